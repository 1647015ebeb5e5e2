Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.Funciones

Namespace Classes
    ''' <summary>
    ''' Usuario (tabla dbTABPASS; grupos en dbREL_GROUP_USER). Los métodos de la base de datos central usan la base
    ''' de datos central (llave CVE_ENC, puesto por CVEPUESS), los ...DbPass, InsertUser, UpdateUser
    ''' y DeleteUser la base de datos de passwords del proyecto (GLOBAL.CONFIG; llave ID, puesto por
    ''' PUESTO), y los terminados en "_" la que indique la bandera LoadFromDbMinetra de GLOBAL. La contraseña se
    ''' guarda en PASET con Funciones.Codifica_.
    ''' </summary>
    Public Class CLS_USUARIO
        Inherits CLS_ELEMENTO

#Region "   CONSTANTS"
        ''' <summary>Primer grupo (por nombre) de cada usuario.</summary>
        Private Const FIRST_GROUP As String = "(SELECT INICPW, MIN(GROUP_NAME) AS GROUP_NAME FROM dbREL_GROUP_USER GROUP BY INICPW) rel ON rel.INICPW = usr.INICPW"
        ''' <summary>Usuarios de la base de datos central con su primer grupo.</summary>
        Private Const SELECT_DBMINETRA As String = "SELECT usr.*, rel.GROUP_NAME FROM dbTABPASS usr LEFT JOIN " & FIRST_GROUP
        ''' <summary>Usuarios de una base de datos de passwords con la clave de su puesto y su primer grupo.</summary>
        Private Const SELECT_DBPASS As String = "SELECT usr.*, pue.CVEPUESS, rel.GROUP_NAME FROM dbTABPASS usr " &
                                                "LEFT JOIN dbTABPUESS pue ON pue.ID = usr.PUESTO LEFT JOIN " & FIRST_GROUP
#End Region

#Region "   PROPERTIES"
        Public Property Iniciales As String = String.Empty
        Public Property Nombre As String = String.Empty
        Public Property Login As String = String.Empty
        ''' <summary>Contraseña en claro (se codifica al guardarla).</summary>
        Public Property Password As String = String.Empty
        Public Property Correo As String = String.Empty
        Public Property Telefono As String = String.Empty
        Public Property Codigo As String = String.Empty
        ''' <summary>Clave del puesto (CVEPUESS).</summary>
        Public Property ClavePuesto As String = String.Empty
        ''' <summary>ID del puesto en la base de datos de passwords (PUESTO).</summary>
        Public Property Puesto As Integer
        ''' <summary>Clave del (primer) grupo.</summary>
        Public Property GroupCode As String = String.Empty
        Public Property GroupId As Integer
        Public Property GroupsIds As List(Of Integer) = New List(Of Integer)
        Public Property GroupsNames As List(Of String) = New List(Of String)
        Public Property InicialesJefe As String = String.Empty
        Public Property IsSuperUser As Boolean
        ''' <summary>1 = enviar correo, 0 = no.</summary>
        Public Property UseEmail As Integer
#End Region

#Region "   PROJECT DATABASE"
        ''' <summary>
        ''' Inserta el usuario en la base de datos de passwords del proyecto, con una relación por
        ''' cada nombre de GroupsNames. Devuelve el nuevo ID.
        ''' </summary>
        Public Function InsertUser() As Integer
            Try
                Dim sql As String = "INSERT INTO dbTABPASS (INICPW, NOMBREPW, LOGIN, PASET, EMAIL, CODIGO, PUESTO, NIVEL, DIAINI, DIAFIN, HORAINI, HORAFIN, DIAS, " &
                                    "USAR_EMAIL, INICPW_JEFE, TELEFONO, IS_SUPER_USER, FHA_ALTA) VALUES (@INICPW, @NOMBREPW, @LOGIN, @PASET, @EMAIL, @CODIGO, @PUESTO, " &
                                    "@NIVEL, @DIAINI, @DIAFIN, @HORAINI, @HORAFIN, @DIAS, @USAR_EMAIL, @INICPW_JEFE, @TELEFONO, @IS_SUPER_USER, GETDATE());" &
                                    "SELECT SCOPE_IDENTITY() AS ID;"
                Dim parameters As List(Of SqlParameter) = UserParameters()
                parameters.Add(New SqlParameter("@PUESTO", Me.Puesto))
                Dim newId As Integer = ToId(SqlHelper.ExecuteScalar(sql, DbPassConnectionString, parameters.ToArray()))
                If newId > 0 Then SaveGroupRelations(DbPassConnectionString)
                Return newId
            Catch ex As Exception
                Throw New Exception($"InsertUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Actualiza por ID el usuario en la base de datos de passwords del proyecto y rehace sus
        ''' relaciones con GroupsNames. Devuelve los renglones afectados.
        ''' </summary>
        Public Function UpdateUser() As Integer
            Try
                Dim sql As String = "UPDATE dbTABPASS SET INICPW = @INICPW, NOMBREPW = @NOMBREPW, LOGIN = @LOGIN, PASET = @PASET, EMAIL = @EMAIL, " &
                                    "CODIGO = @CODIGO, PUESTO = @PUESTO, NIVEL = @NIVEL, DIAINI = @DIAINI, DIAFIN = @DIAFIN, HORAINI = @HORAINI, " &
                                    "HORAFIN = @HORAFIN, DIAS = @DIAS, USAR_EMAIL = @USAR_EMAIL, INICPW_JEFE = @INICPW_JEFE, TELEFONO = @TELEFONO, " &
                                    "IS_SUPER_USER = @IS_SUPER_USER, FHA_CAMBIO = GETDATE() WHERE ID = @ID"
                Dim parameters As List(Of SqlParameter) = UserParameters()
                parameters.Add(New SqlParameter("@PUESTO", Me.Puesto))
                parameters.Add(New SqlParameter("@ID", Me.ID))
                Dim result As Integer = SqlHelper.ExecuteNonQuery(sql, DbPassConnectionString, parameters.ToArray())
                If result > 0 Then SaveGroupRelations(DbPassConnectionString)
                Return result
            Catch ex As Exception
                Throw New Exception($"UpdateUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Elimina por ID el usuario de la base de datos de passwords del proyecto, con sus
        ''' relaciones y permisos. Devuelve los usuarios eliminados.
        ''' </summary>
        Public Function DeleteUser() As Integer
            Try
                Dim result As Integer = SqlHelper.ExecuteNonQuery("DELETE FROM dbTABPASS WHERE ID = @ID", DbPassConnectionString, New SqlParameter("@ID", Me.ID))
                SqlHelper.ExecuteNonQuery("DELETE FROM dbREL_GROUP_USER WHERE INICPW = @INICPW", DbPassConnectionString, New SqlParameter("@INICPW", If(Me.Iniciales, String.Empty)))
                SqlHelper.ExecuteNonQuery("DELETE FROM dbPERMISOS WHERE USUARIO_ID = @ID", DbPassConnectionString, New SqlParameter("@ID", Me.ID))
                Return result
            Catch ex As Exception
                Throw New Exception($"DeleteUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>Todos los usuarios de la base de datos de passwords del proyecto actual.</summary>
        Public Shared Function GetAllUsuarioDbPass() As DataTable
            Return GetAllUsuario_(DbPassConnectionString)
        End Function

        ''' <summary>
        ''' Todos los usuarios de la base de datos de passwords indicada (todas las columnas de
        ''' dbTABPASS, más CVEPUESS de su puesto y GROUP_NAME de su primer grupo).
        ''' </summary>
        Public Shared Function GetAllUsuario_(ByVal connectionString As String) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable(SELECT_DBPASS, connectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllUsuario_: {ex.Message}")
            End Try
        End Function

        ''' <summary>Primer usuario de la base de datos actual, o Nothing.</summary>
        Public Shared Function GetFirstUser() As CLS_USUARIO
            Try
                Dim current As String = CurrentConnectionString
                Dim row As DataRow = FirstRow("SELECT TOP 1 INICPW FROM dbTABPASS", current)
                If row Is Nothing Then Return Nothing
                Return GetUser(current, [GLOBAL].LoadFromDbMinetra, "INICPW", CStr(row("INICPW")))
            Catch ex As Exception
                Throw New Exception($"GetFirstUser: {ex.Message}")
            End Try
        End Function

        ''' <summary>Usuario por iniciales en la base de datos de passwords del proyecto, o Nothing.</summary>
        Public Shared Function GetUsuaurioByInicialesDbPass(ByVal iniciales As String) As CLS_USUARIO
            Return FindUser(NameOf(GetUsuaurioByInicialesDbPass), False, "INICPW", iniciales)
        End Function

        ''' <summary>Usuario por iniciales en la base de datos actual (la bandera LoadFromDbMinetra de GLOBAL), o Nothing.</summary>
        Public Shared Function GetUsuaurioByIniciales_(ByVal iniciales As String) As CLS_USUARIO
            Return FindUser(NameOf(GetUsuaurioByIniciales_), [GLOBAL].LoadFromDbMinetra, "INICPW", iniciales)
        End Function

        ''' <summary>Usuario por login en la base de datos actual (la bandera LoadFromDbMinetra de GLOBAL), o Nothing.</summary>
        Public Shared Function GetUsuaurioByLogin_(ByVal login As String) As CLS_USUARIO
            Return FindUser(NameOf(GetUsuaurioByLogin_), [GLOBAL].LoadFromDbMinetra, "LOGIN", login)
        End Function
#End Region

#Region "   CENTRAL DATABASE"
        ''' <summary>
        ''' Inserta el usuario en la base de datos central con la licencia, y su relación con el
        ''' grupo de relationRow (GROUP_NAME, STATUS). Devuelve el nuevo CVE_ENC.
        ''' </summary>
        Public Function ImportToDbMinetra(ByVal relationRow As DataRow, ByVal license As String) As Integer
            Try
                Dim sql As String = "INSERT INTO dbTABPASS (FHA_ALTA, INICPW, NOMBREPW, LOGIN, PASET, EMAIL, CVEPUESS, NIVEL, DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN, " &
                                    "CODIGO, INICPW_JEFE, USAR_EMAIL, TELEFONO, IS_SUPER_USER, LICENSE) VALUES (GETDATE(), @INICPW, @NOMBREPW, @LOGIN, @PASET, @EMAIL, " &
                                    "@CVEPUESS, @NIVEL, @DIAINI, @DIAFIN, @DIAS, @HORAINI, @HORAFIN, @CODIGO, @INICPW_JEFE, @USAR_EMAIL, @TELEFONO, @IS_SUPER_USER, @LICENSE);" &
                                    "SELECT SCOPE_IDENTITY() AS ID;"
                Dim parameters As List(Of SqlParameter) = UserParameters()
                parameters.Add(New SqlParameter("@CVEPUESS", If(Me.ClavePuesto, String.Empty)))
                parameters.Add(New SqlParameter("@LICENSE", If(license, String.Empty)))
                Dim newId As Integer = ToId(SqlHelper.ExecuteScalar(sql, DbMinetraConnectionString, parameters.ToArray()))

                If newId > 0 AndAlso relationRow IsNot Nothing Then
                    Dim groupName As String = GetString(relationRow, "GROUP_NAME")
                    If groupName = "" Then groupName = Me.GroupCode
                    Dim sqlRel As String = "INSERT INTO dbREL_GROUP_USER (GROUP_NAME, INICPW, STATUS, CREATE_DATE, CREATE_USER, CREATE_USER_INICPW, LICENSE) " &
                                           "VALUES (@GROUP_NAME, @INICPW, @STATUS, GETDATE(), @CREATE_USER, @CREATE_USER_INICPW, @LICENSE)"
                    SqlHelper.ExecuteNonQuery(sqlRel, DbMinetraConnectionString,
                                              New SqlParameter("@GROUP_NAME", groupName),
                                              New SqlParameter("@INICPW", If(Me.Iniciales, String.Empty)),
                                              New SqlParameter("@STATUS", GetInt(relationRow, "STATUS", 0)),
                                              New SqlParameter("@CREATE_USER", If([GLOBAL].gUsuario Is Nothing, 0, [GLOBAL].gUsuario.ID)),
                                              New SqlParameter("@CREATE_USER_INICPW", If([GLOBAL].gUsuario Is Nothing, String.Empty, [GLOBAL].gUsuario.Iniciales)),
                                              New SqlParameter("@LICENSE", If(license, String.Empty)))
                End If
                Return newId
            Catch ex As Exception
                Throw New Exception($"ImportToDbMinetra: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' True si en la base de datos central existe el login y su contraseña (PASET decodificada
        ''' con Funciones.Decodifica_) es igual a password.
        ''' </summary>
        Public Shared Function ExistUsuarioDbMinetra(ByVal login As String, ByVal password As String, ByVal connectionString As String) As Boolean
            Try
                Dim dt As DataTable = SqlHelper.ExecuteDatatable("SELECT PASET FROM dbTABPASS WHERE LOGIN = @LOGIN", connectionString,
                                                                 New SqlParameter("@LOGIN", If(login, String.Empty).Trim()))
                For Each row As DataRow In dt.Rows
                    Dim stored As String = If(IsDBNull(row("PASET")), String.Empty, CStr(row("PASET")).Trim())
                    If String.Equals(Decodifica_(stored), If(password, String.Empty), StringComparison.Ordinal) Then Return True
                Next
                Return False
            Catch ex As Exception
                Throw New Exception($"ExistUsuarioDbMinetra: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Todos los usuarios de la base de datos central (todas las columnas de dbTABPASS más
        ''' GROUP_NAME de su primer grupo).
        ''' </summary>
        Public Shared Function GetAllUsuarioDbMinetra(ByVal connectionString As String) As DataTable
            Try
                Return SqlHelper.ExecuteDatatable(SELECT_DBMINETRA, connectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllUsuarioDbMinetra: {ex.Message}")
            End Try
        End Function

        ''' <summary>Usuario por iniciales en la base de datos central, o Nothing.</summary>
        Public Shared Function GetUsuarioByInicialesDbMinetra(ByVal iniciales As String) As CLS_USUARIO
            Return FindUser(NameOf(GetUsuarioByInicialesDbMinetra), True, "INICPW", iniciales)
        End Function

        ''' <summary>Usuario por login en la base de datos central (GLOBAL.CONFIG_CORP), o Nothing.</summary>
        Public Shared Function GetUsuarioByLoginDbMinetra(ByVal login As String) As CLS_USUARIO
            Return FindUser(NameOf(GetUsuarioByLoginDbMinetra), True, "LOGIN", login)
        End Function
#End Region

#Region "   SHARED"
        ''' <summary>
        ''' Usuario a partir de un renglón de dbTABPASS (central o de passwords, con las columnas
        ''' CVEPUESS y GROUP_NAME cuando las trae); Nothing si row es Nothing.
        ''' </summary>
        Public Shared Function GetEntityObject(ByVal row As DataRow) As CLS_USUARIO
            Try
                If row Is Nothing Then Return Nothing
                Dim user As New CLS_USUARIO
                user.LoadElemento(row)
                user.Iniciales = GetString(row, "INICPW")
                user.Nombre = GetString(row, "NOMBREPW")
                user.Login = GetString(row, "LOGIN")
                user.Password = Decodifica_(GetString(row, "PASET"))
                user.Correo = GetString(row, "EMAIL")
                user.Telefono = GetString(row, "TELEFONO")
                user.Codigo = GetString(row, "CODIGO")
                user.ClavePuesto = GetString(row, "CVEPUESS")
                user.Puesto = GetInt(row, "PUESTO", 0)
                user.GroupCode = GetString(row, "GROUP_NAME")
                If user.GroupCode <> "" Then user.GroupsNames.Add(user.GroupCode)
                user.InicialesJefe = GetString(row, "INICPW_JEFE")
                user.IsSuperUser = GetBool(row, "IS_SUPER_USER")
                user.UseEmail = GetInt(row, "USAR_EMAIL", 0)
                Return user
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Usuario de la base de datos indicada cuya columna (INICPW o LOGIN) es igual a value, con
        ''' todos sus grupos (GroupsNames, GroupsIds); Nothing si no existe.
        ''' </summary>
        Private Shared Function GetUser(ByVal connectionString As String, ByVal central As Boolean, ByVal column As String, ByVal value As String) As CLS_USUARIO
            Dim sql As String = If(central, SELECT_DBMINETRA, SELECT_DBPASS) & $" WHERE usr.{column} = @VALUE"
            Dim user As CLS_USUARIO = GetEntityObject(FirstRow(sql, connectionString, New SqlParameter("@VALUE", If(value, String.Empty).Trim())))
            If user Is Nothing Then Return Nothing

            Dim keyColumn As String = If(central, "CVE_ENC", "ID")
            Dim dtGroups As DataTable = SqlHelper.ExecuteDatatable($"SELECT rel.GROUP_NAME, grp.{keyColumn} AS GROUP_ID FROM dbREL_GROUP_USER rel " &
                                                                   "LEFT JOIN dbGROUPS grp ON grp.GROUP_NAME = rel.GROUP_NAME WHERE rel.INICPW = @INICPW",
                                                                   connectionString, New SqlParameter("@INICPW", user.Iniciales))
            user.GroupsNames.Clear()
            user.GroupsIds.Clear()
            For Each row As DataRow In dtGroups.Rows
                user.GroupsNames.Add(GetString(row, "GROUP_NAME"))
                user.GroupsIds.Add(GetInt(row, "GROUP_ID", 0))
            Next
            If user.GroupsIds.Count > 0 Then user.GroupId = user.GroupsIds(0)
            Return user
        End Function

        ''' <summary>GetUser en la base de datos central (central) o en la de passwords; un error se informa con el nombre del llamador.</summary>
        Private Shared Function FindUser(ByVal caller As String, ByVal central As Boolean, ByVal column As String, ByVal value As String) As CLS_USUARIO
            Try
                Return GetUser(If(central, DbMinetraConnectionString, DbPassConnectionString), central, column, value)
            Catch ex As Exception
                Throw New Exception($"{caller}: {ex.Message}")
            End Try
        End Function

        ''' <summary>Parámetros comunes de dbTABPASS (sin la llave ni el puesto).</summary>
        Private Function UserParameters() As List(Of SqlParameter)
            Dim parameters As List(Of SqlParameter) = ScheduleParameters()
            parameters.Add(New SqlParameter("@INICPW", If(Me.Iniciales, String.Empty)))
            parameters.Add(New SqlParameter("@NOMBREPW", If(Me.Nombre, String.Empty)))
            parameters.Add(New SqlParameter("@LOGIN", If(Me.Login, String.Empty)))
            parameters.Add(New SqlParameter("@PASET", Codifica_(Me.Password)))
            parameters.Add(New SqlParameter("@EMAIL", If(Me.Correo, String.Empty)))
            parameters.Add(New SqlParameter("@CODIGO", If(Me.Codigo, String.Empty)))
            parameters.Add(New SqlParameter("@USAR_EMAIL", Me.UseEmail))
            parameters.Add(New SqlParameter("@INICPW_JEFE", If(Me.InicialesJefe, String.Empty)))
            parameters.Add(New SqlParameter("@TELEFONO", If(Me.Telefono, String.Empty)))
            parameters.Add(New SqlParameter("@IS_SUPER_USER", Me.IsSuperUser))
            Return parameters
        End Function

        ''' <summary>Reemplaza las relaciones del usuario con una por cada nombre de GroupsNames.</summary>
        Private Sub SaveGroupRelations(ByVal connectionString As String)
            SqlHelper.ExecuteNonQuery("DELETE FROM dbREL_GROUP_USER WHERE INICPW = @INICPW", connectionString, New SqlParameter("@INICPW", If(Me.Iniciales, String.Empty)))
            If Me.GroupsNames Is Nothing Then Exit Sub
            For Each groupName As String In Me.GroupsNames.Distinct(StringComparer.OrdinalIgnoreCase)
                SqlHelper.ExecuteNonQuery("INSERT INTO dbREL_GROUP_USER (GROUP_NAME, INICPW, STATUS, CREATE_DATE, CREATE_USER, CREATE_USER_INICPW) " &
                                          "VALUES (@GROUP_NAME, @INICPW, 0, GETDATE(), @CREATE_USER, @CREATE_USER_INICPW)", connectionString,
                                          New SqlParameter("@GROUP_NAME", groupName),
                                          New SqlParameter("@INICPW", If(Me.Iniciales, String.Empty)),
                                          New SqlParameter("@CREATE_USER", If([GLOBAL].gUsuario Is Nothing, 0, [GLOBAL].gUsuario.ID)),
                                          New SqlParameter("@CREATE_USER_INICPW", If([GLOBAL].gUsuario Is Nothing, String.Empty, [GLOBAL].gUsuario.Iniciales)))
            Next
        End Sub
#End Region

    End Class
End Namespace
