Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess

Namespace ABCP.Controls
''' <summary>
''' Captura del súper usuario (administrador raíz) en el asistente de instalación. El asistente
''' valida los datos con ControlConfigurationIsValid, registra al usuario en el servicio con los
''' mismos campos y, si el servicio lo acepta, lo crea en la base de datos corporativa con CreateUser.
''' </summary>
Public Class BasicCreateSuperUserUserControl

#Region "Constantes"
    ''' <summary>
    ''' Puesto y grupo que recibe el súper usuario; se dan de alta si todavía no existen.
    ''' </summary>
    Private Const DEFAULT_PUESTO As String = "SIST"
    Private Const DEFAULT_GROUP As String = "Grupo Default"

#End Region 'Constantes

#Region "Propiedades"
    ''' <summary>
    ''' Número de serie de la licencia a la que se liga el usuario.
    ''' </summary>
    Public Property License As String

#End Region 'Propiedades

#Region "Constructores"
    Public Sub New()
        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()
    End Sub

#End Region 'Constructores

#Region "Métodos públicos"
    ''' <summary>
    ''' Revisa los campos capturados. Muestra el primer problema encontrado, pone el foco en su campo
    ''' y regresa False.
    ''' </summary>
    Public Function ControlConfigurationIsValid() As Boolean
        Dim message As String = Nothing
        Dim editor As DevExpress.XtraEditors.TextEdit = Nothing
        If InitialsTextEdit.Text.Trim = "" Then
            message = "Especifique iniciales del usuario" : editor = InitialsTextEdit
        ElseIf InitialsTextEdit.Text.Trim.Contains(" ") Then
            message = "Las iniciales del usuario no pueden contener espacios" : editor = InitialsTextEdit
        ElseIf NameTextEdit.Text.Trim = "" Then
            message = "Especifique nombre del usuario" : editor = NameTextEdit
        ElseIf UserNameTextEdit.Text.Trim = "" Then
            message = "Especifique login del usuario" : editor = UserNameTextEdit
        ElseIf PasswordTextEdit.Text.Trim = "" Then
            message = "Especifique contraseña del usuario" : editor = PasswordTextEdit
        ElseIf EmailTextEdit.Text.Trim = "" Then
            message = "Especifique correo del usuario" : editor = EmailTextEdit
        ElseIf Not Regex.IsMatch(EmailTextEdit.Text.Trim, "^[^@\s]+@[^@\s]+\.[^@\s]+$") Then
            message = "Por favor revise el correo del usuario" : editor = EmailTextEdit
        End If

        If message Is Nothing Then Return True
        MessageBox.Show(message, "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        editor.Focus()
        Return False
    End Function

    ''' <summary>
    ''' Crea el súper usuario (IS_SUPER_USER = 1) en la base de datos corporativa, ligado a la
    ''' licencia, con el puesto y el grupo por omisión. Corre en el hilo de trabajo del asistente, por
    ''' eso no muestra mensajes: un error se lanza al asistente.
    ''' </summary>
    ''' <returns>True si el usuario quedó creado.</returns>
    Public Function CreateUser() As Boolean
        Dim previousUser As CLS_USUARIO = [GLOBAL].gUsuario
        Try
            If String.IsNullOrWhiteSpace(License) Then
                Throw New Exception("No se ha indicado la licencia del súper usuario.")
            End If

            EnsureDefaultPuesto()
            EnsureDefaultGroup()

            Dim user As New CLS_USUARIO
            With user
                .Iniciales = InitialsTextEdit.Text.Trim
                .Nombre = NameTextEdit.Text.Trim
                .Login = UserNameTextEdit.Text.Trim
                .Password = PasswordTextEdit.Text
                .Correo = EmailTextEdit.Text.Trim
                .Telefono = TelefonoTextEdit.Text.Trim
                .Codigo = ""
                .InicialesJefe = ""
                .ClavePuesto = DEFAULT_PUESTO
                .GroupCode = DEFAULT_GROUP
                .IsSuperUser = True
                .Nivel = 0
                .UseEmail = 0
            End With
            SetFullSchedule(user)

            ' La relación con el grupo registra quién la crea; en la instalación nadie ha iniciado
            ' sesión, así que el primer súper usuario queda como su propio creador.
            If previousUser Is Nothing Then [GLOBAL].gUsuario = user

            Dim relation As New DataTable
            relation.Columns.Add("GROUP_NAME", GetType(String))
            relation.Columns.Add("STATUS", GetType(Integer))
            Dim relationRow As DataRow = relation.Rows.Add(DEFAULT_GROUP, 0)

            user.ID = user.ImportToDbMinetra(relationRow, License.Trim)
            Return user.ID > 0
        Catch ex As Exception
            Throw New Exception($"CreateUser: {ex.Message}")
        Finally
            [GLOBAL].gUsuario = previousUser
        End Try
    End Function

#End Region 'Métodos públicos

#Region "Métodos privados"
    ''' <summary>
    ''' Da de alta en la base corporativa el puesto por omisión del súper usuario si no existe.
    ''' </summary>
    Private Sub EnsureDefaultPuesto()
        Try
            Dim dt As DataTable = SqlHelper.ExecuteDatatable("SELECT TOP 1 CVEPUESS FROM dbTABPUESS WHERE CVEPUESS = @CVEPUESS",
                                                             [GLOBAL].CONFIG_CORP.DbMinetraConnectionString, New SqlParameter("@CVEPUESS", DEFAULT_PUESTO))
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return
            Dim puesto As New CLS_PUESTO With {.Clave = DEFAULT_PUESTO, .Descripcion = "SISTEMAS", .Nivel = 1}
            SetFullSchedule(puesto)
            puesto.SaveInDbMinetra(License.Trim)
        Catch ex As Exception
            Throw New Exception($"EnsureDefaultPuesto: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Da de alta en la base corporativa el grupo por omisión si no existe.
    ''' </summary>
    Private Sub EnsureDefaultGroup()
        Try
            Dim dt As DataTable = SqlHelper.ExecuteDatatable("SELECT TOP 1 GROUP_NAME FROM dbGROUPS WHERE GROUP_NAME = @GROUP_NAME",
                                                             [GLOBAL].CONFIG_CORP.DbMinetraConnectionString, New SqlParameter("@GROUP_NAME", DEFAULT_GROUP))
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then Return
            Dim group As New CLS_GROUP With {.Clave = DEFAULT_GROUP, .Descripcion = DEFAULT_GROUP, .Nivel = 99}
            SetFullSchedule(group)
            group.SaveInDbMinetra(0, License.Trim)
        Catch ex As Exception
            Throw New Exception($"EnsureDefaultGroup: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Acceso sin restricción: todo el mes, de 00:00 a 23:59, los siete días.
    ''' </summary>
    Private Sub SetFullSchedule(Element As CLS_ELEMENTO)
        With Element
            .DiaInicio = 1
            .DiaFin = 31
            .HoraInicial = 0
            .MinutoInicial = 0
            .HoraFinal = 23
            .MinutoFinal = 59
            .Lunes = True
            .Martes = True
            .Miercoles = True
            .Jueves = True
            .Viernes = True
            .Sabado = True
            .Domingo = True
            .Dias = "XXXXXXX"
        End With
    End Sub

#End Region 'Métodos privados

End Class
End Namespace
