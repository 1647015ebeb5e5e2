Imports System.Reflection
Imports DevExpress.XtraGrid
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes

''' <summary>
''' Drives the wizards' windows from a test thread: waits while the message loop runs, acts on the modal windows they
''' open, clicks grid cells as the mouse does, and makes project databases as a licensed copy has them.
''' </summary>
Public Module WizardDriving

    ''' <summary>Runs the message loop until Condition holds (a minute at most).</summary>
    Public Sub WaitFor(Condition As Func(Of Boolean), Boxes As MessageBoxes)
        Dim Limit As Date = Date.Now.AddSeconds(60)
        While Not Condition()
            If Date.Now > Limit Then Throw New TimeoutException("Messages: " & String.Join("|", Boxes.Texts))
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Runs the message loop until the background work of the callbacks held in Owner's fields has ended.</summary>
    Public Sub WaitForWork(Owner As Object, Boxes As MessageBoxes)
        Dim CallBacks As List(Of BackgroundTask.CLS_BackgroundCallBack) = Owner.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Where(Function(f) f.FieldType Is GetType(BackgroundTask.CLS_BackgroundCallBack)).Select(Function(f) CType(f.GetValue(Owner), BackgroundTask.CLS_BackgroundCallBack)).ToList()
        WaitFor(Function() CallBacks.All(Function(c) c Is Nothing OrElse c.ThreadToRun Is Nothing OrElse Not c.ThreadToRun.IsAlive), Boxes)
    End Sub

    ''' <summary>
    ''' Acts once on each visible window of type T that opens while it lives (modal windows included: a timer of the
    ''' test thread ticks inside their message loop). A failure closes the window, is kept in Failure and is thrown
    ''' again when it is disposed.
    ''' </summary>
    Public Class WhenShown(Of T As Form)
        Implements IDisposable

        Public Property Failure As Exception
        Private ReadOnly Action As Action(Of T)
        Private ReadOnly Seen As New List(Of Form)
        Private WithEvents Ticker As New Timer With {.Interval = 100}
        Public ReadOnly Property Count As Integer
            Get
                Return Seen.Count
            End Get
        End Property

        Public Sub New(Action As Action(Of T))
            Me.Action = Action
            Ticker.Start()
        End Sub

        Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
            For Each Window As T In Application.OpenForms.OfType(Of T).ToList()
                If Window.Visible AndAlso Not Seen.Contains(Window) Then
                    Seen.Add(Window)
                    Ticker.Stop()
                    Try
                        Action(Window)
                    Catch ex As Exception
                        Failure = If(Failure, ex)
                        Window.Close()
                    Finally
                        Ticker.Start()
                    End Try
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Ticker.Stop()
            Ticker.Dispose()
            If Failure IsNot Nothing Then Throw Failure
        End Sub
    End Class

    ''' <summary>A click of the mouse on a grid cell: the pointer moves there, then press, release and click.</summary>
    Public Sub ClickCell(Grid As GridControl, RowHandle As Integer, FieldName As String)
        Dim Inner As DataGridView = Grid.Controls.OfType(Of DataGridView).First()
        Dim Column As DataGridViewColumn = Inner.Columns.Cast(Of DataGridViewColumn).First(
            Function(c) TypeOf c.Tag Is Columns.GridColumn AndAlso CType(c.Tag, Columns.GridColumn).FieldName = FieldName)
        Dim Bounds As Rectangle = Inner.GetCellDisplayRectangle(Column.Index, RowHandle, False)
        Dim Point As New Point(Bounds.Left + Bounds.Width \ 2, Bounds.Top + Bounds.Height \ 2)
        Cursor.Position = Inner.PointToScreen(Point)
        Dim Mouse As New MouseEventArgs(MouseButtons.Left, 1, Point.X, Point.Y, 0)
        For Each Name As String In {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"}
            Dim Method As MethodInfo = GetType(DataGridView).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance)
            Method.Invoke(Inner, {If(Name = "OnClick", EventArgs.Empty, Mouse)})
        Next
    End Sub

    Public Function Member(Target As Object, Name As String) As Object
        Return StartTests.Member(Target, Name)
    End Function

    ''' <summary>
    ''' A project of the licence with its Password, Estuder and eBook databases on the test server, made with
    ''' CoreFoundation's create methods (as the licensed program creates projects).
    ''' </summary>
    Public Function NewProject(Copy As InstalledCopy, Id As Integer, Key As String, License As String) As CLS_ProjectInfo
        Dim Project As New CLS_ProjectInfo With {
            .Id = Id, .ProjectKey = Key, .ProjectName = $"Proyecto {Key}", .ConfigurationName = $"Configuración {Key}",
            .Exe_Version = "5.2.0.0", .LicenseSerial = License, .CreationDate = Date.Today,
            .PasswordServer = Copy.Server, .PasswordUser = InstalledCopy.Login, .PasswordPassword = InstalledCopy.Password, .PasswordDatabase = $"dbPASS_{Key}",
            .EstuderServer = Copy.Server, .EstuderUser = InstalledCopy.Login, .EstuderPassword = InstalledCopy.Password, .EstuderDatabase = $"dbESTUDER_{Key}",
            .EbookServer = Copy.Server, .EbookUser = InstalledCopy.Login, .EbookPassword = InstalledCopy.Password, .EbookDatabase = $"dbEBOOK_{Key}",
            .MinetraServer = Copy.Server, .MinetraUser = InstalledCopy.Login, .MinetraPassword = InstalledCopy.Password, .MinetraDatabase = InstalledCopy.Database,
            .LicenseObjectId = $"LIC-{License}", .Consecutivo = 0}
        Dim Creator As New CoreFoundation.Chk_Net.BusinessLayer.CLS_Project
        Creator.CreatePassDatabase(Project)
        Creator.CreateEstuderDatabase(Project)
        Creator.CreateEbookDatabase(Project)
        Return Project
    End Function

    ''' <summary>Adds a group, a position and users to a project's Password database with PROCNASA's own inserts.</summary>
    Public Sub AddProjectData(Project As CLS_ProjectInfo, Group As String, Puesto As String, ParamArray Users As String())
        Dim PreviousConfig As PROCNASA.BusinessLayer.CLS_Config99 = [GLOBAL].CONFIG
        [GLOBAL].CONFIG = New PROCNASA.BusinessLayer.CLS_Config99 With {.ServerPassword = Project.PasswordServer, .UsernamePassword = Project.PasswordUser,
                                                               .PasswordPassword = Project.PasswordPassword, .DbPass = Project.PasswordDatabase}
        Try
            Dim NewGroup As New CLS_GROUP With {.Clave = Group, .Descripcion = $"Grupo {Group}", .Dias = "1111100"}
            NewGroup.Insert()
            Dim PuestoId As Integer = New CLS_PUESTO With {.Clave = Puesto, .Descripcion = $"Puesto {Puesto}", .Dias = "1111100"}.Insert()
            ' Each user is "INICIALES:correo".
            For Each User As String In Users
                Dim Parts As String() = User.Split(":"c)
                Dim NewUser As New CLS_USUARIO With {.Iniciales = Parts(0), .Nombre = $"Usuario {Parts(0)} de {Project.ProjectKey}", .Login = Parts(0).ToLower(),
                                                     .Password = "Clave1", .Correo = Parts(1), .Puesto = PuestoId, .Dias = "1111100", .Telefono = "55-" & Parts(0)}
                NewUser.GroupsNames.Add(Group)
                NewUser.InsertUser()
            Next
        Finally
            [GLOBAL].CONFIG = PreviousConfig
        End Try
    End Sub

End Module
