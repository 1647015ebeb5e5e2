Namespace Forms
''' <summary>
''' Copia de un proyecto a un proyecto nuevo de la licencia: la ventana de creación (xCNC230010) con el proyecto
''' origen, que copia con CreateProjectXtraUserControl.CopyProject. Regresa DialogResult.OK cuando el proyecto se copió.
''' </summary>
Public Class xCNC210010
    Inherits xCNC230010

#Region "Propiedades públicas"

    ''' <summary>
    ''' Obtiene o establece el proyecto que se copiará.
    ''' </summary>
    Public Property SourceProjectInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo

#End Region

#Region "Constructores"

    Public Sub New()
        MyBase.New()
        Name = "xCNC210010"
        Text = "COPIA DE PROYECTO DE MINETRA"
        CreateProjectSimpleButton.Text = "Copiar Proyecto"
    End Sub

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
        If SourceProjectInfo IsNot Nothing Then
            Me.Text = $"{Me.Text} [{SourceProjectInfo.ConfigurationName}]"
        End If
    End Sub

#End Region

#Region "Métodos protegidos"

    ''' <summary>
    ''' Copia el proyecto origen; CopyProject regresa el Id que el servidor de licencias asignó al proyecto nuevo.
    ''' </summary>
    Protected Overrides Function SaveProject() As String
        SetProgramMessage("Copiando el proyecto...")
        Return If(CreateProjectXtraUserControl1.CopyProject(SourceProjectInfo) > 0, "Proyecto copiado correctamente.", Nothing)
    End Function

#End Region

End Class
End Namespace
