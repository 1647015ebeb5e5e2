' Stores a group's project permissions in dbPROJECT_PERMIT_GROUPS, reads them back, and checks
' whether a user may access a project. SavePermissions replaces a group's whole set in one
' transaction. GetListPermissions reads the rows back and maps each one through
' GetProjectPermission. UserHasPermition adds group grants and direct user grants together into a
' single bit. Values are inlined as SQL literals, with quotes doubled by SqlText.
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer
Public Class CLS_ProjectPermitGroup_DAL

    Public Property ConnectionString As String

    ''' <summary>
    ''' The test is on DbMinetraServer, but the value copied is DbMinetraConnectionString.
    ''' ConnectionString stays Nothing when the config is missing.
    ''' </summary>
    Sub New()
        If [GLOBAL].CONFIG_CORP IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace([GLOBAL].CONFIG_CORP.DbMinetraServer) Then
            Me.ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
        End If
    End Sub

    Private Shared Function SqlText(Value As Object) As String
        If Value Is Nothing Then Return ""
        Return Value.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Deletes and then re-inserts inside a transaction with XACT_ABORT ON, so a failing statement
    ''' rolls back the whole batch and the group keeps its old set. An empty list clears the group,
    ''' and duplicate items give duplicate rows. Every row gets the global license serial rather
    ''' than item.License. Returns True on success and throws otherwise.
    ''' </summary>
    Public Function SavePermissions(GroupCode As String, ListPermissions As List(Of CLS_ProjectGroupPermission_Info)) As Boolean
        Try
            Dim Query As New System.Text.StringBuilder
            Query.Append("SET XACT_ABORT ON;BEGIN TRAN;")
            Query.Append(String.Format("DELETE dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = '{0}';", SqlText(GroupCode)))
            For Each item As CLS_ProjectGroupPermission_Info In ListPermissions
                Query.Append("INSERT INTO dbPROJECT_PERMIT_GROUPS (")
                Query.Append("PROJECT_CODE,GROUP_CODE,PERMIT, LICENSE")
                Query.Append(") VALUES (")
                Query.AppendFormat("'{0}',", SqlText(item.ProjectCode))
                Query.AppendFormat("'{0}',", SqlText(GroupCode))
                ' Permit is sent as the quoted text '1' or '0', and the server converts it to the
                ' column's type.
                Query.AppendFormat("'{0}',", If(item.Permit, 1, 0))
                Query.AppendFormat("'{0}' ", SqlText([GLOBAL].CONFIG_CORP.LicenseSerial))
                Query.Append(");")
            Next
            Query.Append("COMMIT TRAN;")
            SqlHelper.ExecuteNonQuery(Query.ToString, ConnectionString)
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("SavePermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns an empty list, never Nothing, when the group has no rows.
    ''' </summary>
    Public Function GetListPermissions(GroupCode As String) As List(Of CLS_ProjectGroupPermission_Info)
        Try
            Dim result As New List(Of CLS_ProjectGroupPermission_Info)
            Dim Query As String = String.Format("SELECT * FROM dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = '{0}'", SqlText(GroupCode))
            Dim Table As DataTable = SqlHelper.ExecuteDatatable(Query, ConnectionString)
            If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                For Each row As DataRow In Table.Rows
                    result.Add(GetProjectPermission(row))
                Next
            End If
            Return result
        Catch ex As Exception
            Throw New Exception(String.Format("GetListPermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' A DBNull column leaves its property at the default. A column missing from the row throws,
    ''' and that error is wrapped.
    ''' </summary>
    Public Function GetProjectPermission(RowPermission As DataRow) As CLS_ProjectGroupPermission_Info
        Try
            Dim NewPermission As New CLS_ProjectGroupPermission_Info
            With NewPermission
                If Not IsDBNull(RowPermission("NUM_DOC")) Then
                    .Id = CInt(RowPermission("NUM_DOC"))
                End If
                If Not IsDBNull(RowPermission("GROUP_CODE")) Then
                    .GroupCode = CStr(RowPermission("GROUP_CODE"))
                End If
                If Not IsDBNull(RowPermission("LICENSE")) Then
                    .License = CStr(RowPermission("LICENSE"))
                End If
                If Not IsDBNull(RowPermission("PERMIT")) Then
                    .Permit = CBool(RowPermission("PERMIT"))
                End If
                If Not IsDBNull(RowPermission("PROJECT_CODE")) Then
                    .ProjectCode = CStr(RowPermission("PROJECT_CODE"))
                End If
            End With
            Return NewPermission
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectPermission: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Counts the permit=1 rows for the project held by groups the user belongs to, skipping the
    ''' group passed as Group, then adds the user's own PERMIT = 1 rows from dbPROJECTPERMIT. For
    ''' example, a user whose only granting group is A, checked with Group = "A" and no direct
    ''' grant, gets False.
    ''' </summary>
    Public Shared Function UserHasPermition(Iniciales As String, Group As String, ProjectKey As String) As Boolean
        Try
            Dim Sentencia As New System.Text.StringBuilder
            Sentencia.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", SqlText(Iniciales))
            Sentencia.AppendFormat("Declare @Grupo nvarchar(50); Set @Grupo = '{0}';", SqlText(Group))
            Sentencia.AppendFormat("Declare @Proyecto nvarchar(50); Set @Proyecto = '{0}';", SqlText(ProjectKey))
            Sentencia.AppendLine("Declare @Permit integer; set @Permit = 0;")
            Sentencia.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
            Sentencia.AppendLine("select @Permit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto and GROUP_CODE <> @Grupo")
            Sentencia.AppendLine("select @Permit = @Permit + count(1) from dbPROJECTPERMIT where INICIALES = @Usuario and PROJECTKEY = @Proyecto and PERMIT = 1")
            Sentencia.AppendLine("Select cast(case when @Permit>0 then 1 else 0 end as bit) as [HAS_PERMITION]")
            Sentencia.AppendLine("drop table #UserGroups")
            Dim Table As DataTable = SqlHelper.ExecuteDatatable(Sentencia.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            If Table IsNot Nothing AndAlso Table.Rows.Count > 0 Then
                ' The first cell is the HAS_PERMITION bit. A missing or empty table gives False.
                Return CBool(Table.Rows.Item(0)(0))
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("UserHasPermition: {0}", ex.Message))
        End Try
    End Function

End Class

End Namespace
