Imports DevExpress.XtraBars
Imports LORVAVEX.PROCNASA.Classes

Namespace ABCP.Forms
''' <summary>
''' Permisos de un usuario en un sistema. Edita en el mismo objeto CLS_PERMISOS que recibe; quien
''' lo abrió conserva el objeto con los cambios al aceptar. Cerrar sin aceptar no cambia nada.
''' </summary>
Public Class xPWC110011

    Private ReadOnly SystemId As Object
    Private ReadOnly Permisos As CLS_PERMISOS

    ''' <summary>
    ''' SystemId es el ID del sistema en dbSISTEMAS (el Tag del botón del sistema).
    ''' </summary>
    Public Sub New(ByVal SystemId As Object, ByVal Permisos As CLS_PERMISOS)
        InitializeComponent()
        Me.SystemId = SystemId
        Me.Permisos = Permisos
    End Sub

#Region "Events"
    Private Sub xPWC110011_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name

                Try
                    SistemaTextEdit.Text = GetSystemDescription()

                    If Permisos Is Nothing Then
                        Throw New Exception("No se recibieron los permisos a editar.")
                    End If
                    PermisosMemoEdit.Text = If(Permisos.Permisos, "")
                Catch ex As Exception
                    MessageBox.Show($"xPWC110011_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    Private Sub AcceptBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AcceptBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                If Permisos IsNot Nothing Then
                    ' A new permission object comes without its system; it belongs to this one.
                    If SystemId IsNot Nothing AndAlso Not IsDBNull(SystemId) Then
                        Permisos.SistemaId = CInt(SystemId)
                    End If

                    ' One allowed option per line; blank lines and surrounding spaces are dropped.
                    Dim Opciones = PermisosMemoEdit.Text.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries).
                        Select(Function(x) x.Trim).Where(Function(x) x <> "")
                    Permisos.Permisos = String.Join(vbCrLf, Opciones)
                End If

                DialogResult = DialogResult.OK
                Me.Close()
            Catch ex As Exception
                MessageBox.Show($"AcceptBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Clave y descripción del sistema en dbSISTEMAS.
    ''' </summary>
    Private Function GetSystemDescription() As String
        Try
            If SystemId Is Nothing OrElse IsDBNull(SystemId) Then Return ""

            Dim dtSistemas As DataTable = CLS_SISTEMA.GetAllSistemas_()
            If dtSistemas IsNot Nothing Then
                For Each Row As DataRow In dtSistemas.Rows
                    If CInt(Row("ID")) = CInt(SystemId) Then
                        Return $"{Row("CVESIS99").ToString.Trim} - {Row("DESSIS99").ToString.Trim}"
                    End If
                Next
            End If

            Return CStr(SystemId)
        Catch ex As Exception
            Throw New Exception($"GetSystemDescription: {ex.Message}")
        End Try
    End Function
#End Region

End Class
End Namespace
