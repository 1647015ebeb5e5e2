Imports System.Data.SqlClient
Imports System.IO
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Forms
''' <summary>
''' Restauración de un proyecto de la licencia a partir de los respaldos que escribe
''' CLS_Project.BackupProject (un archivo .bak por base de datos en la carpeta de respaldos). Cada base
''' se restaura con RESTORE DATABASE sobre el servidor y con las credenciales que el proyecto tiene configurados.
''' </summary>
Public Class xCNC260010

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece la licencia cuyos proyectos se pueden restaurar.
    ''' </summary>
    Public Property LicenseInfo As CLS_LicenseInfo

    ''' <summary>
    ''' Obtiene o establece el proxy del servidor de licencias que lista los proyectos de la licencia.
    ''' </summary>
    Public Property LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy

#End Region

#Region "Todos los eventos"

    Private Sub xCNC260010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Me.Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name
                UserNameBarStaticItem.Caption = ""
                Try
                    If LicenseInfo Is Nothing Then
                        MessageBox.Show("No ha especificado la licencia para obtener los proyectos.")
                    Else
                        SetProgramMessage("Obteniendo la informacion de los proyectos...")
                        Dim projects As List(Of CLS_ProjectInfo) = LicenseServiceProxy.GetProjects(LicenseInfo.SerialKey)
                        ProjectsLookUpEdit.Properties.ValueMember = "Id"
                        ProjectsLookUpEdit.Properties.DisplayMember = "ConfigurationName"
                        ProjectsLookUpEdit.Properties.DataSource = projects
                    End If
                Catch ex As Exception
                    MessageBox.Show($"xCNC260010_Load: {ex.Message}")
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Private Sub BackupButtonEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles PasswordBackupButtonEdit.ButtonClick, EstuderBackupButtonEdit.ButtonClick, EbookBackupButtonEdit.ButtonClick
        Try
            Dim edit As DevExpress.XtraEditors.ButtonEdit = CType(sender, DevExpress.XtraEditors.ButtonEdit)
            Dim backupFolder As String = Path.Combine(Directory.GetCurrentDirectory(), CoreFoundation.Chk_Net.BusinessLayer.CLS_Project.BACKUP_FOLDER_NAME)
            Using dialog As New OpenFileDialog With {.Filter = "Respaldo de base de datos (*.bak)|*.bak", .Title = "Seleccione el archivo de respaldo"}
                If Directory.Exists(backupFolder) Then dialog.InitialDirectory = backupFolder
                ' Se propone el respaldo más reciente de la base de datos que el proyecto tiene configurada.
                Dim project As CLS_ProjectInfo = TryCast(ProjectsLookUpEdit.GetSelectedDataRow(), CLS_ProjectInfo)
                If project IsNot Nothing AndAlso String.IsNullOrWhiteSpace(edit.Text) Then
                    Dim latest As String = LatestBackupFile(backupFolder, GetDatabaseName(project, edit))
                    If latest IsNot Nothing Then
                        dialog.InitialDirectory = Path.GetDirectoryName(latest)
                        dialog.FileName = Path.GetFileName(latest)
                    End If
                End If
                If dialog.ShowDialog(Me) = DialogResult.OK Then
                    edit.Text = dialog.FileName
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show($"BackupButtonEdit_ButtonClick: {ex.Message}")
        End Try
    End Sub

    Private Sub RestoreSimpleButton_Click(sender As Object, e As EventArgs) Handles RestoreSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim project As CLS_ProjectInfo = TryCast(ProjectsLookUpEdit.GetSelectedDataRow(), CLS_ProjectInfo)
                If project Is Nothing Then
                    MessageBox.Show("No ha seleccionado el proyecto a restaurar.")
                    ProjectsLookUpEdit.Focus()
                    Return
                End If
                If String.IsNullOrWhiteSpace(PasswordBackupButtonEdit.Text) AndAlso String.IsNullOrWhiteSpace(EstuderBackupButtonEdit.Text) AndAlso String.IsNullOrWhiteSpace(EbookBackupButtonEdit.Text) Then
                    MessageBox.Show("No ha especificado ningún archivo de respaldo.")
                    PasswordBackupButtonEdit.Focus()
                    Return
                End If
                If MessageBox.Show(String.Format("Confirma que desea restaurar el proyecto [{0}]. Las bases de datos con respaldo indicado se reemplazarán, por lo que LOS DATOS ACTUALES SE PERDERAN. {1}{1}¿Confirma que desea restaurar el proyecto?", project.ConfigurationName, vbNewLine),
                                   "Importante", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    If Not String.IsNullOrWhiteSpace(PasswordBackupButtonEdit.Text) Then
                        SetProgramMessage("Restaurando la base de datos de password...")
                        RestoreDatabase(project.PasswordServer, project.PasswordUser, project.PasswordPassword, project.PasswordDatabase, PasswordBackupButtonEdit.Text.Trim)
                    End If
                    If Not String.IsNullOrWhiteSpace(EstuderBackupButtonEdit.Text) Then
                        SetProgramMessage("Restaurando la base de datos de estuder...")
                        RestoreDatabase(project.EstuderServer, project.EstuderUser, project.EstuderPassword, project.EstuderDatabase, EstuderBackupButtonEdit.Text.Trim)
                    End If
                    If Not String.IsNullOrWhiteSpace(EbookBackupButtonEdit.Text) Then
                        SetProgramMessage("Restaurando la base de datos de ebook...")
                        RestoreDatabase(project.EbookServer, project.EbookUser, project.EbookPassword, project.EbookDatabase, EbookBackupButtonEdit.Text.Trim)
                    End If
                    MessageBox.Show("Proyecto restaurado correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    DialogResult = DialogResult.OK
                    Close()
                End If
            Catch ex As Exception
                MessageBox.Show($"RestoreSimpleButton_Click: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Nombre de la base de datos del proyecto que corresponde al editor de respaldo indicado.
    ''' </summary>
    Private Function GetDatabaseName(Project As CLS_ProjectInfo, Edit As DevExpress.XtraEditors.ButtonEdit) As String
        If Edit Is PasswordBackupButtonEdit Then Return Project.PasswordDatabase
        If Edit Is EstuderBackupButtonEdit Then Return Project.EstuderDatabase
        Return Project.EbookDatabase
    End Function

    ''' <summary>
    ''' Archivo de respaldo más reciente (&lt;base de datos&gt;.bak en la carpeta de respaldos o sus
    ''' subcarpetas) de una base de datos, o Nothing si no hay ninguno.
    ''' </summary>
    Private Shared Function LatestBackupFile(BackupFolder As String, Database As String) As String
        If String.IsNullOrWhiteSpace(Database) OrElse Not Directory.Exists(BackupFolder) Then Return Nothing
        Return Directory.GetFiles(BackupFolder, Database & ".bak", SearchOption.AllDirectories).
            OrderByDescending(Function(f) File.GetLastWriteTime(f)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Restaura una base de datos desde su respaldo (.bak) con RESTORE DATABASE ... FROM DISK en la
    ''' base master del servidor del proyecto; WITH REPLACE sobrescribe la base de datos existente.
    ''' </summary>
    Private Shared Sub RestoreDatabase(Server As String, User As String, Password As String, Database As String, BackupFile As String)
        Try
            If String.IsNullOrWhiteSpace(Database) Then Throw New Exception("El proyecto no tiene el nombre de la base de datos.")
            If Not File.Exists(BackupFile) Then Throw New Exception($"No existe el archivo de respaldo [{BackupFile}].")

            ' El nombre de la base de datos no puede ir como parámetro: va entre corchetes.
            Using connection As New SqlConnection(PROCNASA.DataAccess.SqlHelper.BuildSQLConnectionString(Server, User, Password, "master"))
                connection.Open()
                Using command As New SqlCommand($"RESTORE DATABASE [{Database.Replace("]", "]]")}] FROM DISK = @Path WITH REPLACE", connection)
                    command.Parameters.AddWithValue("@Path", Path.GetFullPath(BackupFile))
                    command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New Exception($"RestoreDatabase [{Database}]: {ex.Message}")
        End Try
    End Sub

#End Region

End Class
End Namespace
