Imports System.Text.RegularExpressions
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer

Namespace ABCP.Controls
''' <summary>
''' Captura del súper usuario (administrador raíz) en el asistente de instalación. El asistente
''' valida los datos con ControlConfigurationIsValid, registra al usuario en el servicio con los
''' mismos campos y, si el servicio lo acepta, lo crea en la base corporativa con CreateUser.
''' </summary>
Public Class BasicCreateSuperUserUserControl

    ''' <summary>
    ''' Puesto y grupo que recibe el súper usuario; se dan de alta si todavía no existen.
    ''' </summary>
    Private Const DefaultPuesto As String = "SIST"
    Private Const DefaultGroup As String = "Grupo Default"

    ''' <summary>
    ''' Número de serie de la licencia a la que se liga el usuario.
    ''' </summary>
    Public Property License As String

#Region "Validation"
    ''' <summary>
    ''' Revisa los campos capturados. Muestra el primer problema encontrado, pone el foco en su campo
    ''' y regresa False.
    ''' </summary>
    Public Function ControlConfigurationIsValid() As Boolean
        If InitialsTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique iniciales del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            InitialsTextEdit.Focus()
            Return False
        ElseIf InitialsTextEdit.Text.Trim.Contains(" ") Then
            MessageBox.Show("Las iniciales del usuario no pueden contener espacios", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            InitialsTextEdit.Focus()
            Return False
        ElseIf NameTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique nombre del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            NameTextEdit.Focus()
            Return False
        ElseIf UserNameTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique login del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            UserNameTextEdit.Focus()
            Return False
        ElseIf PasswordTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique contraseña del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            PasswordTextEdit.Focus()
            Return False
        ElseIf EmailTextEdit.Text.Trim = "" Then
            MessageBox.Show("Especifique correo del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            EmailTextEdit.Focus()
            Return False
        ElseIf Not EmailAddressCheck(EmailTextEdit.Text.Trim) Then
            MessageBox.Show("Por favor revise el correo del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            EmailTextEdit.Focus()
            Return False
        End If
        Return True
    End Function

    Private Function EmailAddressCheck(ByVal emailAddress As String) As Boolean
        Dim pattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Return Regex.IsMatch(emailAddress, pattern)
    End Function
#End Region

#Region "CRUD"
    ''' <summary>
    ''' Crea el súper usuario en dbTABPASS de la base corporativa (IS_SUPER_USER = 1) con el puesto
    ''' y el grupo por omisión. La contraseña se guarda codificada por CLS_Usuario_DAL con
    ''' Funciones.Codifica_. Corre en el hilo de trabajo del asistente, por eso no muestra mensajes:
    ''' un error se lanza al asistente.
    ''' </summary>
    Public Function CreateUser() As Boolean
        Dim PreviousUser As CLS_USUARIO = [GLOBAL].gUsuario
        Try
            If String.IsNullOrWhiteSpace(License) Then
                Throw New Exception("No se ha indicado la licencia del súper usuario.")
            End If

            ' CLS_Usuario_DAL writes CONFIG_CORP.LicenseSerial as the user's LICENSE; the wizard has
            ' normally set it already to this same serial.
            If String.IsNullOrWhiteSpace([GLOBAL].CONFIG_CORP.LicenseSerial) Then
                [GLOBAL].CONFIG_CORP.LicenseSerial = License.Trim
            End If

            EnsureDefaultPuesto()
            EnsureDefaultGroup()

            Dim User As New CLS_USUARIO
            With User
                .Iniciales = InitialsTextEdit.Text.Trim
                .Nombre = NameTextEdit.Text.Trim
                .Login = UserNameTextEdit.Text.Trim
                .Password = PasswordTextEdit.Text
                .Correo = EmailTextEdit.Text.Trim
                .Telefono = TelefonoTextEdit.Text.Trim
                .Codigo = ""
                .InicialesJefe = ""
                .ClavePuesto = DefaultPuesto
                .GroupCode = DefaultGroup
                .GroupsNames = New List(Of String) From {DefaultGroup}
                .IsSuperUser = True
                .Nivel = 0
                .UseEmail = 0
            End With
            SetFullSchedule(User)

            ' The group relation rows name the user who creates them. At installation nobody is
            ' logged in yet, so the first super user is recorded as its own creator.
            If PreviousUser Is Nothing Then [GLOBAL].gUsuario = User

            User.ID = CLS_Usuario_BAL.Insert(User)

            Return User.ID > 0
        Catch ex As Exception
            Throw New Exception($"CreateUser: {ex.Message}")
        Finally
            [GLOBAL].gUsuario = PreviousUser
        End Try
    End Function

    ''' <summary>
    ''' Da de alta el puesto por omisión del súper usuario (nivel de administrador) si no existe.
    ''' </summary>
    Private Sub EnsureDefaultPuesto()
        Try
            If CLS_Puesto_BAL.GetPuestoByClave(DefaultPuesto) Is Nothing Then
                Dim Puesto As New CLS_PUESTO With {.Clave = DefaultPuesto, .Descripcion = "SISTEMAS", .Nivel = 1}
                SetFullSchedule(Puesto)
                CLS_Puesto_BAL.Insert(Puesto)
            End If
        Catch ex As Exception
            Throw New Exception($"EnsureDefaultPuesto: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Da de alta el grupo por omisión si no existe: la lista de grupos muestra a cada usuario bajo
    ''' su grupo, así que el grupo del súper usuario debe existir.
    ''' </summary>
    Private Sub EnsureDefaultGroup()
        Try
            Dim dtGroups As DataTable = CLS_Grupo_BAL.GetAllInTable()
            If dtGroups IsNot Nothing Then
                For Each Row As DataRow In dtGroups.Rows
                    If String.Equals(Row("GROUP_NAME").ToString.Trim, DefaultGroup, StringComparison.OrdinalIgnoreCase) Then Exit Sub
                Next
            End If

            Dim Group As New CLS_GROUP With {.Clave = DefaultGroup, .Descripcion = DefaultGroup, .Nivel = 99}
            SetFullSchedule(Group)
            CLS_Grupo_BAL.Insert(Group)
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
#End Region

End Class
End Namespace
