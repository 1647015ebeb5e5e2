Namespace Forms
''' <summary>
''' Asistente de creación de un proyecto nuevo de la licencia: recibe la licencia y el proxy del
''' servidor de licencias, propone los nombres de las bases de datos y crea el proyecto con
''' CreateProjectXtraUserControl.CreateProject.
''' </summary>
Public Class xCNC230010

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece la licencia a la cual se asociará el proyecto.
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
    ''' Obtiene o establece el proxy del servidor de licencias que registra el proyecto.
    ''' </summary>
    Public Property LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
        Get
            Return CreateProjectXtraUserControl1.LicenseServiceProxy
        End Get
        Set(value As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy)
            CreateProjectXtraUserControl1.LicenseServiceProxy = value
        End Set
    End Property

#End Region

#Region "Todos los eventos"

    Private Sub xCNC230010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Me.Cursor = Cursors.WaitCursor
                FormNameBarStaticItem.Caption = Name
                UserNameBarStaticItem.Caption = ""
                Try
                    ' Los nombres propuestos se derivan del número de serie de la licencia.
                    If LicenseInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(LicenseInfo.SerialKey) Then
                        CreateProjectXtraUserControl1.SuggestDatabaseNames(LicenseInfo.SerialKey)
                    Else
                        MessageBox.Show("No ha especificado la licencia para crear el proyecto.")
                    End If
                Catch ex As Exception
                    MessageBox.Show($"xCNC230010_Load: {ex.Message}")
                Finally
                    SetProgramMessage("")
                    bEnableEvents = True
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

    Private Sub CreateProjectSimpleButton_Click(sender As Object, e As EventArgs) Handles CreateProjectSimpleButton.Click
        If bEnableEvents Then
            bEnableEvents = False
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim Message As String = SaveProject()
                If Message IsNot Nothing Then
                    MessageBox.Show(Message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    DialogResult = DialogResult.OK
                    Close()
                End If
            Catch ex As Exception
                MessageBox.Show($"CreateProjectSimpleButton_Click: {ex.Message}")
            Finally
                SetProgramMessage("")
                bEnableEvents = True
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

#End Region

#Region "Métodos protegidos"

    ''' <summary>
    ''' Crea el proyecto con CreateProjectXtraUserControl.CreateProject.
    ''' </summary>
    ''' <returns>El mensaje de éxito, o Nothing si el proyecto no se creó.</returns>
    Protected Overridable Function SaveProject() As String
        SetProgramMessage("Creando el proyecto...")
        Return If(CreateProjectXtraUserControl1.CreateProject(), "Bases de datos creadas correctamente.", Nothing)
    End Function

#End Region

End Class
End Namespace
