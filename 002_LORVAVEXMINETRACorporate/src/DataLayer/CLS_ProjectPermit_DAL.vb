' Stores and reads per-user project permission rows in dbProjectPermit, and decides whether a user
' may open a project by combining direct user rows with group grants from dbPROJECT_PERMIT_GROUPS.
' Instance methods use the ConnectionString set by the constructor, while the shared methods read
' DbMinetraConnectionString from [GLOBAL].CONFIG_CORP on every call, so that configuration must be
' loaded first. Each statement is built as SQL text, with string values placed between single
' quotes after SqlText doubles their quotes, and is then run through SqlHelper. Saving deletes all
' of a user's rows and inserts the given list in the same batch, so a save replaces the user's
' whole permission set. Reads turn rows into value tuples or into CLS_ProjectPermission_Info
' objects through GetProjectPermission.
Imports System.Text
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports System.ComponentModel
Imports System.Linq
Imports System.Xml.Serialization

Namespace DataLayer
    Public Class CLS_ProjectPermit_DAL

        ''' <summary>
        ''' Stays Nothing unless the constructor finds both a loaded CONFIG_CORP and a non-empty
        ''' DbMinetraServer, and instance queries then pass Nothing to SqlHelper.
        ''' </summary>
        Public Property ConnectionString As String

        Public Sub New()

            If [GLOBAL].CONFIG_CORP IsNot Nothing Then

                ' The check is on DbMinetraServer, but the value copied is
                ' DbMinetraConnectionString.
                If Not String.IsNullOrEmpty([GLOBAL].CONFIG_CORP.DbMinetraServer) Then

                    ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString

                End If

            End If

        End Sub

        ''' <summary>
        ''' Doubles every single quote so the value can sit inside a quoted SQL literal. For
        ''' example, O'Neil becomes O''Neil. A Nothing input comes back as Nothing.
        ''' </summary>
        Private Shared Function SqlText(ByVal Value As String) As String

            If Value Is Nothing Then Return Nothing
            Return Value.Replace("'", "''")

        End Function

        ''' <summary>
        ''' Builds one batch: a DELETE of every row for the initials, then one INSERT per tuple.
        ''' Booleans are written as 1 or 0, and Nivel is written as a bare number. An empty list
        ''' leaves only the DELETE, which clears the user's permissions. The result is always -1,
        ''' whatever rows were touched.
        ''' </summary>
        Public Function SaveProjectPermitionsDbMinetra(ByVal Iniciales As String, ByVal Permission As List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))) As Integer

            Dim Initials As String = Iniciales
            Dim SQLQuery As New StringBuilder()
            ' The DELETE runs before the inserts in the same batch, so the list becomes the user's
            ' complete set instead of being added to the rows already stored.
            SQLQuery.AppendLine(String.Format("DELETE dbProjectPermit WHERE INICIALES= '{0}';", SqlText(Initials)))

            Permission.ForEach(Sub(Permit)
                                   SQLQuery.Append("INSERT INTO dbProjectPermit (INICIALES,PROJECTKEY,PERMIT,NIVEL,REPLICATED) ")
                                   ' For initials AB and the tuple ("P01", True, 2, False), this
                                   ' appends VALUES ('AB','P01',1,2,0); after the column list.
                                   SQLQuery.Append(String.Format("VALUES ('{0}','{1}',{2},{3},{4});", SqlText(Initials), SqlText(Permit.ProjectKey), If(Permit.Permit, 1, 0), Permit.Nivel, If(Permit.Replicated, 1, 0)))
                               End Sub)

            ' The whole batch goes to the database in a single call, and the value SqlHelper
            ' returns is not used.
            SqlHelper.ExecuteNonQuery(SQLQuery.ToString(), Me.ConnectionString)

            Return -1

        End Function

        ''' <summary>
        ''' Returns every row stored for the initials as tuples, whatever its Permit value. If there
        ''' are no rows or no table, the result is an empty list, not Nothing.
        ''' </summary>
        Public Function GetProjectPermitionsDbMinetra(ByVal Iniciales As String) As List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))

            Dim nHashConfigInfo As New Hashtable
            Dim AssignedProjects As New List(Of (ProjectKey As String, Permit As Boolean, Nivel As Integer, Replicated As Boolean))

            Dim strSQL As String = String.Format("select * from dbProjectPermit where iniciales = '{0}'", SqlText(Iniciales))
            Dim DT As DataTable = SqlHelper.ExecuteDatatable(strSQL, Me.ConnectionString)

            If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then

                For Each row As DataRow In DT.Rows

                    ' NULL columns get defaults: Permit False, Nivel 99 and Replicated False.
                    ' ProjectKey is converted with CStr and has no default.
                    AssignedProjects.Add((ProjectKey:=CStr(row.Item("ProjectKey")), Permit:=CBool(If(Not IsDBNull(row.Item("Permit")), row.Item("Permit"), False)), Nivel:=CInt(If(Not IsDBNull(row.Item("Nivel")), row.Item("Nivel"), 99)), Replicated:=CBool(If(Not IsDBNull(row.Item("Replicated")), row.Item("Replicated"), False))))

                Next

            End If

            Return AssignedProjects

        End Function

        ''' <summary>
        ''' Returns only rows with PERMIT = 1, across all users. When none exist it returns Nothing,
        ''' not an empty table. Errors are raised again as a new Exception that carries the method
        ''' name and the original message.
        ''' </summary>
        Public Function GetAllProjectPermitionsTable() As DataTable

            Try

                Dim SQLQuery As String = "select * from dbPROJECTPERMIT where PERMIT = 1"
                Dim ResultDT As DataTable = SqlHelper.ExecuteDatatable(SQLQuery, Me.ConnectionString)
                If ResultDT IsNot Nothing AndAlso ResultDT.Rows.Count > 0 Then Return ResultDT

                Return Nothing

            Catch ex As Exception

                Throw New Exception(String.Format("GetAllProjectPermitionsTable: {0}", ex.Message))

            End Try

        End Function

        ''' <summary>
        ''' Same delete-then-insert batch as SaveProjectPermitionsDbMinetra, but it reads
        ''' ProjectKey, Permit, Nivel and Replicated from each CLS_ProjectPermission_Info. Failures
        ''' come back wrapped with the method name.
        ''' </summary>
        Public Function SaveProjectPermissions(ByVal Iniciales As String, ByVal Permissions As List(Of CLS_ProjectPermission_Info)) As Integer

            Try

                Dim SQLQuery As New StringBuilder()
                ' As in SaveProjectPermitionsDbMinetra, the user's rows are replaced, but the row
                ' count from ExecuteNonQuery is passed back.
                SQLQuery.AppendLine(String.Format("DELETE dbProjectPermit WHERE INICIALES= '{0}';", SqlText(Iniciales)))

                For Each Permission As CLS_ProjectPermission_Info In Permissions

                    SQLQuery.Append("INSERT INTO dbProjectPermit (INICIALES,PROJECTKEY,PERMIT,NIVEL,REPLICATED) ")
                    SQLQuery.Append(String.Format("VALUES ('{0}','{1}',{2},{3},{4});", SqlText(Iniciales), SqlText(Permission.ProjectKey), If(Permission.Permit, 1, 0), Permission.Nivel, If(Permission.Replicated, 1, 0)))

                Next

                Return SqlHelper.ExecuteNonQuery(SQLQuery.ToString(), Me.ConnectionString)

            Catch ex As Exception

                Throw New Exception(String.Format("SaveProjectPermissions: {0}", ex.Message))

            End Try

        End Function

        ''' <summary>
        ''' Maps each stored row for the initials through GetProjectPermission. No rows gives an
        ''' empty list.
        ''' </summary>
        Public Function GetProjectPermissions(ByVal Iniciales As String) As List(Of CLS_ProjectPermission_Info)

            Try

                Dim AssignedProjects As New List(Of CLS_ProjectPermission_Info)

                Dim strSQL As String = String.Format("select * from dbProjectPermit where iniciales = '{0}'", SqlText(Iniciales))
                Dim DT As DataTable = SqlHelper.ExecuteDatatable(strSQL, Me.ConnectionString)

                If Not DT Is Nothing AndAlso DT.Rows.Count > 0 Then

                    For Each row As DataRow In DT.Rows

                        AssignedProjects.Add(Me.GetProjectPermission(row))

                    Next

                End If

                Return AssignedProjects

            Catch ex As Exception

                Throw New Exception(String.Format("GetProjectPermissions: {0}", ex.Message))

            End Try

        End Function

        ''' <summary>
        ''' Copies a column only when it is not DBNull, so NULL columns keep whatever
        ''' CLS_ProjectPermission_Info sets by default. The row must contain all seven columns named
        ''' here, because a missing column raises an error that is wrapped with this method's name.
        ''' </summary>
        Public Function GetProjectPermission(ByVal RowPermission As DataRow) As CLS_ProjectPermission_Info

            Try

                Dim Data As New CLS_ProjectPermission_Info()
                With Data

                    If Not IsDBNull(RowPermission.Item("NUM_DOC")) Then .Id = CInt(RowPermission.Item("NUM_DOC"))
                    If Not IsDBNull(RowPermission.Item("INICIALES")) Then .Iniciales = CType(RowPermission.Item("INICIALES"), String)
                    If Not IsDBNull(RowPermission.Item("LICENSE")) Then .License = CType(RowPermission.Item("LICENSE"), String)
                    If Not IsDBNull(RowPermission.Item("NIVEL")) Then .Nivel = CType(RowPermission.Item("NIVEL"), Int32)
                    If Not IsDBNull(RowPermission.Item("PERMIT")) Then .Permit = CType(RowPermission.Item("PERMIT"), Boolean)
                    If Not IsDBNull(RowPermission.Item("PROJECTKEY")) Then .ProjectKey = CType(RowPermission.Item("PROJECTKEY"), String)
                    If Not IsDBNull(RowPermission.Item("REPLICATED")) Then .Replicated = CType(RowPermission.Item("REPLICATED"), Boolean)

                End With

                Return Data

            Catch ex As Exception

                Throw New Exception(String.Format("GetProjectPermission: {0}", ex.Message))

            End Try


        End Function

        ''' <summary>
        ''' Returns each distinct project/user pair that holds a permission, either directly or
        ''' through a group. It returns Nothing when no pair exists.
        ''' </summary>
        Public Function GetResolutiveProjectPermissions() As DataTable

            Try

                Dim SQLQuery As New StringBuilder()
                ' In T-SQL, the INTO on the first SELECT of a UNION ALL creates #tmp from both
                ' halves. The group half aliases PROJECT_CODE and INICPW so its columns line up
                ' with PROJECTKEY and INICIALES.
                SQLQuery.AppendLine("select PROJECTKEY,INICIALES into #tmp from dbPROJECTPERMIT where permit = 1")
                SQLQuery.AppendLine("union all")
                SQLQuery.AppendLine("select prmgrp.PROJECT_CODE as [PROJECTKEY], grpusr.INICPW as [INICIALES] from dbREL_GROUP_USER grpusr inner join dbPROJECT_PERMIT_GROUPS prmgrp on grpusr.GROUP_NAME = prmgrp.GROUP_CODE and prmgrp.permit = 1;")
                ' DISTINCT merges pairs that come from both sources. For example, if user AB is
                ' granted P01 directly and also through a group, the pair appears once. This
                ' SELECT is the batch's only result set, because SELECT INTO returns none.
                SQLQuery.AppendLine("select distinct * from #tmp;")
                SQLQuery.AppendLine("drop table #tmp;")

                Dim ResultDT As DataTable = SqlHelper.ExecuteDatatable(SQLQuery.ToString(), Me.ConnectionString)
                If ResultDT IsNot Nothing AndAlso ResultDT.Rows.Count > 0 Then Return ResultDT

                Return Nothing

            Catch ex As Exception

                Throw New Exception(String.Format("GetResolutiveProjectPermissions: {0}", ex.Message))

            End Try

        End Function

        Public Shared Function UserHasPermition(ByVal Iniciales As String, ByVal ProjectKey As String) As Boolean

            Try

                Dim SQLQuery As New StringBuilder()

                SQLQuery.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", SqlText(Iniciales))
                SQLQuery.AppendFormat("Declare @Proyecto nvarchar(50);Set @Proyecto = '{0}';", SqlText(ProjectKey))
                SQLQuery.AppendLine("Declare @Permit integer; set @Permit = 0;")
                SQLQuery.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
                ' Because permit = 1 is part of the join condition, a group row with permit 0 is
                ' not counted.
                SQLQuery.AppendLine("select @Permit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto")
                SQLQuery.AppendLine("Select cast(case when @Permit>0 then 1 else 0 end as bit) as [HAS_PERMITION]")
                SQLQuery.AppendLine(" drop table #UserGroups")

                Dim ResultDT As DataTable = SqlHelper.ExecuteDatatable(SQLQuery.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
                ' A missing or empty table is treated as no permission.
                If ResultDT IsNot Nothing AndAlso ResultDT.Rows.Count > 0 Then Return CBool(ResultDT.Rows(0).Item("HAS_PERMITION"))
                Return False

            Catch ex As Exception

                Throw New Exception(String.Format("UserHasPermition: {0}", ex.Message))

            End Try


        End Function

        ''' <summary>
        ''' Adds direct user rows to the group check, and either source is enough. For example, no
        ''' group grant (0) plus one direct row with PERMIT = 1 (1) sums to 1, which returns True.
        ''' </summary>
        Public Shared Function UserHasPermition_Resolutive(ByVal Iniciales As String, ByVal ProjectKey As String) As Boolean

            Try

                Dim SQLQuery As New StringBuilder()
                SQLQuery.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", SqlText(Iniciales))
                SQLQuery.AppendFormat("Declare @Proyecto nvarchar(50);Set @Proyecto = '{0}';", SqlText(ProjectKey))
                SQLQuery.AppendLine("Declare @UserPermit integer; set @UserPermit = 0;")
                SQLQuery.AppendLine("Declare @GroupPermit integer; set @GroupPermit = 0;")
                SQLQuery.AppendLine("select @UserPermit = count(1) from dbPROJECTPERMIT where INICIALES = @Usuario AND PROJECTKEY = @Proyecto and PERMIT = 1")
                SQLQuery.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
                SQLQuery.AppendLine("select @GroupPermit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto")
                SQLQuery.AppendLine("Select cast(case when (@UserPermit + @GroupPermit) > 0 then 1 else 0 end as bit) as [HAS_PERMITION]")
                SQLQuery.AppendLine(" drop table #UserGroups")

                Dim ResultDT As DataTable = SqlHelper.ExecuteDatatable(SQLQuery.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
                If ResultDT IsNot Nothing AndAlso ResultDT.Rows.Count > 0 Then Return CBool(ResultDT.Rows(0).Item("HAS_PERMITION"))
                Return False

            Catch ex As Exception

                Throw New Exception(String.Format("UserHasPermition_Resolutive: {0}", ex.Message))

            End Try


        End Function

        ''' <summary>
        ''' Finds the users whose DBTABPASS row has the given CVEPUESS and collects the project keys
        ''' they hold in dbPROJECTPERMIT. GROUP BY lists each key once. PERMIT is not filtered, so
        ''' keys stored with PERMIT 0 are included too. No match gives an empty list.
        ''' </summary>
        Public Shared Function GetProjectsToReplicatePuestos(ByVal ClavePuesto As String) As List(Of String)

            Try

                Dim SQLQuery As New StringBuilder
                Dim ProjectList As New List(Of String)
                SQLQuery.AppendFormat("DECLARE @CVEPUESS NVARCHAR(50); SET @CVEPUESS = '{0}';", SqlText(ClavePuesto))
                SQLQuery.Append("SELECT PROJECTKEY FROM DBPROJECTPERMIT As PERMITS INNER JOIN (Select INICPW FROM DBTABPASS WHERE CVEPUESS = @CVEPUESS) As USERS On USERS.INICPW = PERMITS.INICIALES GROUP BY PROJECTKEY")

                Dim DT As DataTable = SqlHelper.ExecuteDatatable(SQLQuery.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then

                    For Each Row As DataRow In DT.Rows

                        ProjectList.Add(CStr(Row.Item("PROJECTKEY")))

                    Next

                End If

                Return ProjectList

            Catch ex As Exception

                Throw New Exception(String.Format("GetProjectsToReplicatePuestos: {0}", ex.Message))

            End Try

        End Function

        ''' <summary>
        ''' Same lookup as GetProjectsToReplicatePuestos, but the users come from membership of the
        ''' named group in dbREL_GROUP_USER.
        ''' </summary>
        Public Shared Function GetProjectsToReplicateGrupos(ByVal GroupName As String) As List(Of String)

            Try

                Dim SQLQuery As New StringBuilder
                Dim ProjectList As New List(Of String)
                SQLQuery.Append("Declare @GROUP_NAME NVARCHAR(50);")
                SQLQuery.AppendFormat("Set @GROUP_NAME = '{0}';", SqlText(GroupName))
                SQLQuery.Append("Select PROJECTKEY FROM DBPROJECTPERMIT As PERMITS INNER JOIN (Select INICPW FROM dbREL_GROUP_USER WHERE GROUP_NAME = @GROUP_NAME) As USERS On USERS.INICPW = PERMITS.INICIALES GROUP BY PROJECTKEY")

                Dim DT As DataTable = SqlHelper.ExecuteDatatable(SQLQuery.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

                If DT IsNot Nothing AndAlso DT.Rows.Count > 0 Then

                    For Each Row As DataRow In DT.Rows

                        ProjectList.Add(CStr(Row.Item("PROJECTKEY")))

                    Next

                End If

                Return ProjectList

            Catch ex As Exception

                Throw New Exception(String.Format("GetProjectsToReplicateGrupos: {0}", ex.Message))

            End Try

        End Function

        ''' <summary>
        ''' Removes every dbPROJECTPERMIT row for the initials without inserting anything, and
        ''' returns what ExecuteNonQuery reports. It uses the global connection string, not the
        ''' instance ConnectionString.
        ''' </summary>
        Public Shared Function DeletePermissions(ByVal Initials As String) As Integer

            Try

                Dim SQLQuery As String = String.Format("DELETE FROM dbPROJECTPERMIT WHERE INICIALES = '{0}'", SqlText(Initials))
                Return SqlHelper.ExecuteNonQuery(SQLQuery, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            Catch ex As Exception

                Throw New Exception(String.Format("DeletePermissions: {0}", ex.Message))

            End Try

        End Function

    End Class

End Namespace
