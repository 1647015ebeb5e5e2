Namespace Forms
''' <summary>
''' Copia de un proyecto a un proyecto nuevo de la licencia: recibe el proyecto origen, la licencia
''' y el proxy del servidor de licencias, y copia con CreateProjectXtraUserControl.CopyProject.
''' Regresa DialogResult.OK cuando el proyecto se copió.
''' </summary>
Public Class xCNC210010

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece la licencia a la cual se asociará el proyecto nuevo.
    ''' </summary>
    Public Property LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
        Get
            Return CreateProjectXtraUserControl1.LicenseInfo
        End Get
        Set(value As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo)
            CreateProjectXtraUserControl1.LicenseInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o establece el proxy del servidor de licencias que registra el proyecto nuevo.
    ''' </summary>
    Public Property LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
        Get
            Return CreateProjectXtraUserControl1.LicenseServiceProxy
        End Get
        Set(value As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
            CreateProjectXtraUserControl1.LicenseServiceProxy = value
        End Set
    End Property

    ''' <summary>
    ''' Obtiene o establece el proyecto que se copiará.
    ''' </summary>
    Public Property SourceProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Propone el servidor de base de datos que entrega el servidor de licencias para proyectos nuevos.
    ''' </summary>
    Public Sub GetNewProjectDefaultDatabase()
        CreateProjectXtraUserControl1.GetNewProjectDefaultDatabase()
    End Sub

    ''' <summary>
    ''' Propone los nombres de las bases de datos del proyecto nuevo (requiere LicenseInfo).
    ''' </summary>
    Public Sub SuggestDatabaseNames()
        CreateProjectXtraUserControl1.SuggestDatabaseNames(LicenseInfo.SerialKey)
    End Sub

#End Region

#Region "Todos los eventos"

    Private Sub xCNC210010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bStart Then
            bStart = False
            FormNameBarStaticItem.Caption = Name
            UserNameBarStaticItem.Caption = ""
            If SourceProjectInfo IsNot Nothing Then
                Me.Text = $"{Me.Text} [{SourceProjectInfo.ConfigurationName}]"
            End If
        End If
    End Sub

    Private Sub ValidateConfigurationSimpleButton_Click(sender As Object, e As EventArgs) Handles ValidateConfigurationSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                SetProgramMessage("Validando la configuracion del proyecto...")
                If CreateProjectXtraUserControl1.ValidateActualConfiguration() Then
                    MessageBox.Show("Configuracion OK", "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show($"ValidateConfigurationSimpleButton_Click: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    Private Sub CopyProjectSimpleButton_Click(sender As Object, e As EventArgs) Handles CopyProjectSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                SetProgramMessage("Copiando el proyecto...")
                ' CopyProject regresa el Id que el servidor de licencias asignó al proyecto nuevo.
                If CreateProjectXtraUserControl1.CopyProject(SourceProjectInfo) > 0 Then
                    MessageBox.Show("Proyecto copiado correctamente.", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    DialogResult = DialogResult.OK
                    Close()
                End If
            Catch ex As Exception
                MessageBox.Show($"CopyProjectSimpleButton_Click: {ex.Message}")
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
