' Reads and writes users' project permission rows in dbProjectPermit, and works out access that
' also comes through group membership. Instance methods run against the ConnectionString the
' constructor takes from the global corporate configuration. Shared methods read that
' configuration's connection string directly on each call. Every query is built as text, and user
' values go through SqlText, which doubles single quotes, before being placed inside quoted
' literals. Saving replaces a user's whole permission set in one batch, and reading maps rows
' either to tuples or to CLS_ProjectPermission_Info objects built by GetProjectPermission.
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports System.Text

Namespace DataLayer
Public Class CLS_ProjectPermit_DAL

    Private _ConnectionString As String
    ''' <summary>
    ''' Every instance query uses this value. It stays Nothing when the constructor finds no usable
    ''' configuration, unless a caller assigns it afterwards.
    ''' </summary>
    Public Property ConnectionString As String
        Set(value As String)
            _ConnectionString = value
        End Set
        Get
            Return _ConnectionString
        End Get
    End Property

#Region "Constructoress"
    Public Sub New()
        ' The connection string is copied only when the configuration exists and names a server.
        ' If the server name is empty, the connection string is never read, and the property keeps
        ' its default.
        If PROCNASA.GLOBAL.CONFIG_CORP IsNot Nothing AndAlso Not String.IsNullOrEmpty(PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraServer) Then
            Me.ConnectionString = PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Duplica las comillas simples de un valor de texto para usarlo en una sentencia SQL
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        ' A Nothing input stays Nothing. String.Format then renders it as an empty string, so a
        ' quoted literal becomes '' rather than the word NULL.
        If Value Is Nothing Then Return Nothing
        ' Doubling the quote keeps it inside the literal, so "O'Neil" becomes "O''Neil" in the
        ' generated SQL.
        Return Value.Replace("'", "''")
    End Function

#Region "Metodos Originales"
    ''' <summary>
    ''' Guarda los permisos en la tabla de permisos de dbMinetra
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario al cual le guardaran los permisos</param>
    ''' <param name="Permission">True si se quiere guardar un permiso</param>
    ''' <returns></returns>
    Public Function SaveProjectPermitionsDbMinetra(ByVal Iniciales As String,
                                                   ByVal Permission As List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))) As Integer
        ' DELETE and all INSERTs are built as one text batch and sent in a single ExecuteNonQuery
        ' call. With an empty list only the DELETE is sent, which clears the user's permissions.
        Dim SQLscripts As New StringBuilder
        SQLscripts.AppendLine(String.Format("DELETE dbProjectPermit WHERE INICIALES= '{0}';", SqlText(Iniciales)))
        ' A Nothing list throws NullReferenceException here, before anything reaches the database,
        ' because ForEach is called on the list itself.
        Permission.ForEach(Sub(Permit As (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))
                               SQLscripts.Append("INSERT INTO dbProjectPermit (INICIALES,PROJECTKEY,PERMIT,NIVEL,REPLICATED) ")
                               ' Booleans are written as 1 or 0 and Nivel as a bare integer. Only
                               ' the two text values are quoted and escaped. For example, ("P1",
                               ' True, 2, False) becomes VALUES ('AB','P1',1,2,0).
                               SQLscripts.Append(String.Format("VALUES ('{0}','{1}',{2},{3},{4});", SqlText(Iniciales), SqlText(Permit.ProjectKey), If(Permit.Permit, 1, 0), Permit.Nivel, If(Permit.Replicated, 1, 0)))
                           End Sub)
        ' The value returned is whatever SqlHelper.ExecuteNonQuery reports for the whole batch.
        Return PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(SQLscripts.ToString(), Me.ConnectionString)
    End Function

    ''' <summary>
    ''' Obtiene los permisos de dbMinetra
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario al cual le obtendran los permisos</param>
    ''' <returns></returns>
    Public Function GetProjectPermitionsDbMinetra(ByVal Iniciales As String) As List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))
        ' Project_Type is created here and not used anywhere else in this method.
        Dim Project_Type As New Hashtable
        Dim Result = New List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))

        Dim Table As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("select * from dbProjectPermit where iniciales = '{0}'", SqlText(Iniciales)), Me.ConnectionString)
        ' A Nothing or empty table gives an empty list, never Nothing.
        If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then

            For Each Row As DataRow In Table.Rows
                ' Null columns fall back to Permit False, Nivel 99 and Replicated False.
                ' ProjectKey has no null check and is taken as it stands. The values go into the
                ' tuple through Visual Basic's late-bound conversions.
                Result.Add((Row("ProjectKey"), If(Not IsDBNull(Row("Permit")), Row("Permit"), False), If(Not IsDBNull(Row("Nivel")), Row("Nivel"), 99), If(Not IsDBNull(Row("Replicated")), Row("Replicated"), False)))
            Next
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Retorna la tabla completa de permisos activos
    ''' </summary>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Function GetAllProjectPermitionsTable() As DataTable
        Try
            ' Only rows with PERMIT = 1 are read. Rows for all users are returned together.
            Dim Result = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("select * from dbPROJECTPERMIT where PERMIT = 1", Me.ConnectionString)
            ' An empty result is returned as Nothing, not as an empty table, so callers must check
            ' for Nothing.
            If Result IsNot Nothing AndAlso Result.Rows.Count > 0 Then
                Return Result
            Else
                Return Nothing
            End If

        Catch ex As Exception
            ' Only the message is carried over, prefixed with the method name. The original
            ' exception is not attached as the inner exception.
            Throw New Exception(String.Format("GetAllProjectPermitionsTable: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Guarda los permisos en la tabla de permisos de fast document
    ''' </summary>
    ''' <param name="Iniciales">Usario al cual se le guardacionara los permisos</param>
    ''' <param name="Permissions">Permisos a asignar</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Function SaveProjectPermissions(ByVal Iniciales As String, ByVal Permissions As List(Of CLS_ProjectPermission_Info)) As Integer
        Dim com As StringBuilder
        Try
            com = New StringBuilder
            ' This uses the same replace-all pattern as SaveProjectPermitionsDbMinetra: the
            ' user's existing rows are deleted before the new ones are inserted.
            com.AppendLine(String.Format("DELETE dbProjectPermit WHERE INICIALES= '{0}';", SqlText(Iniciales)))
            ' A Nothing Permissions list fails here. The failure comes out as a wrapped Exception
            ' whose message starts with SaveProjectPermissions.
            For Each Permit As CLS_ProjectPermission_Info In Permissions
                com.Append("INSERT INTO dbProjectPermit (INICIALES,PROJECTKEY,PERMIT,NIVEL,REPLICATED) ")
                ' The SQL text is the same as in SaveProjectPermitionsDbMinetra, but the values
                ' are read from the info object's properties instead of tuple fields.
                com.Append(String.Format("VALUES ('{0}','{1}',{2},{3},{4});", SqlText(Iniciales), SqlText(Permit.ProjectKey), If(Permit.Permit, 1, 0), Permit.Nivel, If(Permit.Replicated, 1, 0)))
            Next
            Return PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(com.ToString(), Me.ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("SaveProjectPermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtiene los permisos de fast doc
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario al cual se le obtendran los permisos</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Function GetProjectPermissions(ByVal Iniciales As String) As List(Of CLS_ProjectPermission_Info)
        Dim Result As List(Of CLS_ProjectPermission_Info)
        Dim Table As DataTable
        Dim RowPermission As DataRow
        Dim Permission_Project As CLS_ProjectPermission_Info
        Try
            Result = New List(Of CLS_ProjectPermission_Info)
            ' The query is the same as in GetProjectPermitionsDbMinetra. Here each row is turned
            ' into a CLS_ProjectPermission_Info by GetProjectPermission instead of a tuple, with
            ' no 99 fallback for Nivel.
            Table = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("select * from dbProjectPermit where iniciales = '{0}'", SqlText(Iniciales)), Me.ConnectionString)
            If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                For Each RowPermission In Table.Rows
                    Permission_Project = GetProjectPermission(RowPermission)
                    Result.Add(Permission_Project)
                Next
            End If
            ' With no matching rows this returns an empty list.
            Return Result
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectPermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtiene el objeto de permisos a partir de una fila
    ''' </summary>
    ''' <param name="RowPermission">Fila de permisos</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Function GetProjectPermission(ByVal RowPermission As DataRow) As CLS_ProjectPermission_Info
        Dim Permission As CLS_ProjectPermission_Info
        Try
            Permission = New CLS_ProjectPermission_Info
            With Permission
                ' Each property is set only when its column is not DBNull, so null columns keep
                ' the object's default values. The row must contain all seven columns named here,
                ' or the DataRow indexer throws and the error is rewrapped below.
                If Not IsDBNull(RowPermission("NUM_DOC")) Then .Id = RowPermission("NUM_DOC")
                If Not IsDBNull(RowPermission("INICIALES")) Then .Iniciales = RowPermission("INICIALES")
                If Not IsDBNull(RowPermission("LICENSE")) Then .License = RowPermission("LICENSE")
                If Not IsDBNull(RowPermission("NIVEL")) Then .Nivel = RowPermission("NIVEL")
                If Not IsDBNull(RowPermission("PERMIT")) Then .Permit = RowPermission("PERMIT")
                If Not IsDBNull(RowPermission("PROJECTKEY")) Then .ProjectKey = RowPermission("PROJECTKEY")
                If Not IsDBNull(RowPermission("REPLICATED")) Then .Replicated = RowPermission("REPLICATED")
            End With
            Return Permission
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectPermission: {0}", ex.Message))
        End Try
    End Function
#End Region

#Region "Metodos Resolutivo"

    ''' <summary>
    ''' Obtiene todos los permisos generales que existen en la tabla de permisos
    ''' </summary>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Function GetResolutiveProjectPermissions() As DataTable
        Try

            Dim GetPermit As New StringBuilder()
            ' The INTO on the first SELECT stores the result of the whole UNION ALL in #tmp. That
            ' result holds direct user permits together with permits inherited through groups.
            GetPermit.AppendLine("select PROJECTKEY,INICIALES into #tmp from dbPROJECTPERMIT where permit = 1")
            GetPermit.AppendLine("union all")
            ' Group permits are expanded to one row per group member, paired with the group's
            ' PROJECT_CODE. Only permitted groups (permit = 1) are included.
            GetPermit.AppendLine("select prmgrp.PROJECT_CODE as [PROJECTKEY], grpusr.INICPW as [INICIALES] from dbREL_GROUP_USER grpusr inner join dbPROJECT_PERMIT_GROUPS prmgrp on grpusr.GROUP_NAME = prmgrp.GROUP_CODE and prmgrp.permit = 1;")
            ' DISTINCT removes the pairs that appear both directly and through a group, or through
            ' several groups. The temp table is dropped within the same batch.
            GetPermit.AppendLine("select distinct * from #tmp;")
            GetPermit.AppendLine("drop table #tmp;")

            ' The SELECT INTO returns no result set, so the table produced here comes from the
            ' DISTINCT query. An empty result comes back as Nothing.
            Dim Result = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(GetPermit.ToString(), Me.ConnectionString)
            If Result IsNot Nothing AndAlso Result.Rows.Count > 0 Then
                Return Result
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("GetResolutiveProjectPermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Verfica si el usuario tiene permisos en un proyecto
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario a validar</param>
    ''' <param name="ProjectKey">Identificador del proyecto</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal ProjectKey As String) As Boolean
        Try

            Dim Query As New StringBuilder
            ' Both values are assigned to nvarchar(50) variables, so SQL Server silently truncates
            ' any text longer than 50 characters before the comparison.
            Query.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", SqlText(Iniciales))
            Query.AppendFormat("Declare @Proyecto nvarchar(50);Set @Proyecto = '{0}';", SqlText(ProjectKey))
            Query.AppendLine("Declare @Permit integer; set @Permit = 0;")
            ' This check looks only at group membership. Direct rows in dbPROJECTPERMIT are not
            ' consulted here, unlike in UserHasPermition_Resolutive.
            Query.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
            ' @Permit counts the user's groups that are permitted on the project. For example,
            ' membership in two permitted groups gives 2, which the next line turns into 1.
            Query.AppendLine("select @Permit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto")
            Query.AppendLine("Select cast(case when @Permit>0 then 1 else 0 end as bit) as [HAS_PERMITION]")
            Query.AppendLine(" drop table #UserGroups")
            ' Being Shared, this method takes its connection string from the global configuration,
            ' not from an instance.
            Dim Result = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(Query.ToString(), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            If Result IsNot Nothing AndAlso Result.Rows.Count > 0 Then
                ' The bit column becomes a Boolean through Visual Basic's late-bound conversion. A
                ' missing row yields False.
                Return Result.Rows(0)("HAS_PERMITION")
            Else
                Return False
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("UserHasPermition: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Verfica si el usuario tiene permisos en un proyecto
    ''' </summary>
    ''' <param name="Iniciales">Iniciales del usuario a validar</param>
    ''' <param name="ProjectKey">Identificador del proyecto</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Shared Function UserHasPermition_Resolutive(ByVal Iniciales As String, ByVal ProjectKey As String) As Boolean
        Try

            Dim Query As New StringBuilder
            Query.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", SqlText(Iniciales))
            Query.AppendFormat("Declare @Proyecto nvarchar(50);Set @Proyecto = '{0}';", SqlText(ProjectKey))
            Query.AppendLine("Declare @UserPermit integer; set @UserPermit = 0;")
            Query.AppendLine("Declare @GroupPermit integer; set @GroupPermit = 0;")
            ' @UserPermit counts the user's direct, permitted rows for the project.
            Query.AppendLine("select @UserPermit = count(1) from dbPROJECTPERMIT where INICIALES = @Usuario AND PROJECTKEY = @Proyecto and PERMIT = 1")
            Query.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
            Query.AppendLine("select @GroupPermit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto")
            ' Access is granted when either source counts at least one. For example, no direct row
            ' plus one permitted group gives 0 + 1 > 0, which is True.
            Query.AppendLine("Select cast(case when (@UserPermit + @GroupPermit) > 0 then 1 else 0 end as bit) as [HAS_PERMITION]")
            Query.AppendLine(" drop table #UserGroups")

            Dim Result = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(Query.ToString(), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            If Result IsNot Nothing AndAlso Result.Rows.Count > 0 Then
                Return Result.Rows(0)("HAS_PERMITION")
            Else
                Return False
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("UserHasPermition_Resolutive: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtiene los proyectos donde se tiene permisos en la base de dbMinetra
    ''' </summary>
    ''' <param name="ClavePuesto">Clave del puesto</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Shared Function GetProjectsToReplicatePuestos(ByVal ClavePuesto As String) As List(Of String)
        Try

            Dim Query As New StringBuilder
            Dim ProjectKeysToReplicate = New List(Of String)

            'DECLARES
            Query.AppendFormat("DECLARE @CVEPUESS NVARCHAR(50); SET @CVEPUESS = '{0}';", SqlText(ClavePuesto))

            'BUSCA POR PUESTO LOS PROYECTOS DONDE TIENE PERMISOS
            Query.Append("SELECT PROJECTKEY FROM DBPROJECTPERMIT As PERMITS INNER JOIN (Select INICPW FROM DBTABPASS WHERE CVEPUESS = @CVEPUESS) As USERS On USERS.INICPW = PERMITS.INICIALES GROUP BY PROJECTKEY")

            Dim dtProjects As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(Query.ToString(), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then
                For Each Row As DataRow In dtProjects.Rows
                    ' An empty or Nothing result leaves the list empty, so callers always get a
                    ' list.
                    ProjectKeysToReplicate.Add(Row("PROJECTKEY"))
                Next
            End If

            Return ProjectKeysToReplicate
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectsToReplicatePuestos: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Obtiene los proyectos donde se tiene permisos en la base de dbMinetra
    ''' </summary>
    ''' <param name="GroupName">Nombre del grupo</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Shared Function GetProjectsToReplicateGrupos(ByVal GroupName As String) As List(Of String)
        Try

            Dim Query As New StringBuilder
            Dim ProjectKeysToReplicate = New List(Of String)
            Query.Append("Declare @GROUP_NAME NVARCHAR(50);")
            Query.AppendFormat("Set @GROUP_NAME = '{0}';", SqlText(GroupName))
            ' This works like the puesto lookup, except that users are selected by membership in
            ' dbREL_GROUP_USER. It reads the members' own permission rows, not
            ' dbPROJECT_PERMIT_GROUPS.
            Query.Append("Select PROJECTKEY FROM DBPROJECTPERMIT As PERMITS INNER JOIN (Select INICPW FROM dbREL_GROUP_USER WHERE GROUP_NAME = @GROUP_NAME) As USERS On USERS.INICPW = PERMITS.INICIALES GROUP BY PROJECTKEY")

            Dim dtProjects As DataTable = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(Query.ToString(), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            If dtProjects IsNot Nothing AndAlso dtProjects.Rows.Count > 0 Then
                For Each Row As DataRow In dtProjects.Rows
                    ProjectKeysToReplicate.Add(Row("PROJECTKEY"))
                Next
            End If

            Return ProjectKeysToReplicate
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectsToReplicateGrupos: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Elimina todos los permisos de un usuario
    ''' </summary>
    ''' <param name="Initials">Iniciales del usuario</param>
    ''' <returns></returns>
    ''' <exception cref="Exception"></exception>
    Public Shared Function DeletePermissions(ByVal Initials As String) As Integer
        Try
            ' This removes every row for the initials, whatever their PERMIT value. It uses the
            ' global connection string, so it does not depend on an instance's ConnectionString.
            Return PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(String.Format("DELETE FROM dbPROJECTPERMIT WHERE INICIALES = '{0}'", SqlText(Initials)), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("DeletePermissions: {0}", ex.Message))
        End Try
    End Function

#End Region

End Class
End Namespace
