Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects

Namespace Forms
''' <summary>
''' Instalación de los programas prefabricados en las bases de datos de un proyecto, con
''' CHK_NET.BusinessLayer.CLS_Project.ImportLibrary; la cuadrícula muestra el resultado de cada paso.
''' </summary>
Public Class xCNC100014

#Region "Variables privadas"

    ''' <summary>
    ''' Lógica de negocios que instala la librería y llena la tabla de pasos.
    ''' </summary>
    Private ProjectBAL As CHK_NET.BusinessLayer.CLS_Project

#End Region

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece el proyecto en el que se instalan los programas.
    ''' </summary>
    Public Property Project As CLS_ProjectInfo

    ''' <summary>
    ''' Obtiene o establece el proxy del servidor de licencias de la pantalla que abre esta.
    ''' </summary>
    Public Property LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy

#End Region

#Region "Todos los eventos"

    Private Sub xCNC100014_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bStart Then
            bStart = False
            FormNameBarStaticItem.Caption = Name
            UserNameBarStaticItem.Caption = ""
            Try
                If Project IsNot Nothing Then Me.Text = $"{Me.Text} [{Project.ConfigurationName}]"
                Me.ProjectBAL = New CHK_NET.BusinessLayer.CLS_Project
                Me.StepsGridControl.DataSource = Me.ProjectBAL.ImportLibraryProgressTable
            Catch ex As Exception
                MessageBox.Show($"xCNC100014_Load: {ex.Message}")
            End Try
        End If
    End Sub

    Private Sub InstallSimpleButton_Click(sender As Object, e As EventArgs) Handles InstallSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                If Project Is Nothing Then Throw New Exception("No ha especificado el proyecto.")
                SetProgramMessage("Instalando los programas prefabricados...")
                ' Un usuario vacío en la configuración del proyecto indica autenticación de Windows.
                If Me.ProjectBAL.ImportLibrary(Project, String.IsNullOrWhiteSpace(Project.PasswordUser), String.IsNullOrWhiteSpace(Project.EstuderUser), String.IsNullOrWhiteSpace(Project.EbookUser)) Then
                    Me.StepsGridView.RefreshData()
                    ' ImportLibrary regresa True aunque fallen pasos: el resultado está en cada fila.
                    Dim failed As Integer = Me.ProjectBAL.ImportLibraryProgressTable.Select("StepResult IS NULL OR StepResult = False").Length
                    If failed = 0 Then
                        MessageBox.Show("Programas prefabricados instalados correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show($"No se completaron {failed} de los pasos. Revise el mensaje de cada paso.", "Importante", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show($"InstallSimpleButton_Click: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

#End Region

End Class
End Namespace
