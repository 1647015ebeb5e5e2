' Stores and reads which projects each user group may open, and answers whether one user may open
' a project. SavePermissions replaces a group's whole set of rows in one transaction.
' GetListPermissions reads that set back, mapping each row through GetProjectPermission.
' UserHasPermition combines group grants with grants made directly to the user. Strings enter the
' SQL text through EscapeSql, which doubles single quotes.
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.MINETRA.CoreFoundation.CORP.EntityObjects
Imports System.Text
Namespace DataLayer
    Public Class CLS_ProjectPermitGroup_DAL
        Private _ConnectionString As String

        Public Property ConnectionString() As String
            Get
                Return _ConnectionString
            End Get
            Set(ByVal value As String)
                _ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' The connection string is only taken when a server name is configured; otherwise the
        ''' property must be set before the instance methods run.
        ''' </summary>
        Sub New()
            If CONFIG_CORP IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(CONFIG_CORP.DbMinetraServer) Then
                ConnectionString = CONFIG_CORP.DbMinetraConnectionString
            End If
        End Sub

        Private Shared Function EscapeSql(Value As Object) As String
            If Value Is Nothing Then Return ""
            Return Value.ToString().Replace("'", "''")
        End Function

        ''' <summary>
        ''' Replaces every permission row of the group with the given list and returns True, or
        ''' throws. An empty list deletes the group's rows and inserts none.
        ''' </summary>
        Public Function SavePermissions(GroupCode As String, ListPermissions As List(Of CLS_ProjectGroupPermission_Info)) As Boolean
            Try
                Dim strSQL As New StringBuilder()
                ' With XACT_ABORT ON, an error in any INSERT rolls back the whole transaction, so
                ' the DELETE never takes effect without the new rows.
                strSQL.Append("SET XACT_ABORT ON;BEGIN TRAN;")
                strSQL.Append(String.Format("DELETE dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = '{0}';", EscapeSql(GroupCode)))

                For Each Permission As CLS_ProjectGroupPermission_Info In ListPermissions
                    strSQL.Append("INSERT INTO dbPROJECT_PERMIT_GROUPS (")
                    strSQL.Append("PROJECT_CODE,GROUP_CODE,PERMIT, LICENSE")
                    strSQL.Append(") VALUES (")
                    strSQL.AppendFormat("'{0}',", EscapeSql(Permission.ProjectCode))
                    strSQL.AppendFormat("'{0}',", EscapeSql(GroupCode))
                    ' Permit is stored as 1 or 0.
                    strSQL.AppendFormat("'{0}',", If(Permission.Permit, 1, 0))
                    ' Every row gets the configured license serial, not a value from the list
                    ' item.
                    strSQL.AppendFormat("'{0}' ", CONFIG_CORP.LicenseSerial)
                    strSQL.Append(");")
                Next
                strSQL.Append("COMMIT TRAN;")
                LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(strSQL.ToString, ConnectionString)
                Return True
            Catch ex As Exception
                Throw New Exception(String.Format("SavePermissions: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns an empty list, not Nothing, when the group has no rows.
        ''' </summary>
        Public Function GetListPermissions(GroupCode As String) As List(Of CLS_ProjectGroupPermission_Info)
            Try
                Dim ListPermissions As New List(Of CLS_ProjectGroupPermission_Info)
                Dim dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT * FROM dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = '{0}'", EscapeSql(GroupCode)), ConnectionString)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    For Each Row As DataRow In dt.Rows
                        ListPermissions.Add(GetProjectPermission(Row))
                    Next
                End If
                Return ListPermissions
            Catch ex As Exception
                Throw New Exception(String.Format("GetListPermissions: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' A NULL column leaves the matching property at its default; values are assigned by
        ''' implicit conversion, so a value that cannot convert throws here.
        ''' </summary>
        Public Function GetProjectPermission(RowPermission As DataRow) As CLS_ProjectGroupPermission_Info
            Try
                Dim oInfo As New CLS_ProjectGroupPermission_Info
                With oInfo
                    If Not IsDBNull(RowPermission("NUM_DOC")) Then .Id = RowPermission("NUM_DOC")
                    If Not IsDBNull(RowPermission("GROUP_CODE")) Then .GroupCode = RowPermission("GROUP_CODE")
                    If Not IsDBNull(RowPermission("LICENSE")) Then .License = RowPermission("LICENSE")
                    If Not IsDBNull(RowPermission("PERMIT")) Then .Permit = RowPermission("PERMIT")
                    If Not IsDBNull(RowPermission("PROJECT_CODE")) Then .ProjectCode = RowPermission("PROJECT_CODE")
                End With
                Return oInfo
            Catch ex As Exception
                Throw New Exception(String.Format("GetProjectPermission: {0}", ex.Message))
            End Try
        End Function


        ''' <summary>
        ''' True when the user has at least one grant to the project. It counts PERMIT = 1 rows for
        ''' each group the user belongs to, except the group named by Group, plus direct PERMIT = 1
        ''' rows in dbPROJECTPERMIT. For example, a user in groups A and B where only A grants the
        ''' project gets False when Group is A and there is no direct grant, and True when Group is
        ''' B.
        ''' </summary>
        Public Shared Function UserHasPermition(Iniciales As String, [Group] As String, ProjectKey As String) As Boolean
            Try
                Dim strSQL As New StringBuilder()
                strSQL.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", EscapeSql(Iniciales))
                strSQL.AppendFormat("Declare @Grupo nvarchar(50); Set @Grupo = '{0}';", EscapeSql([Group]))
                strSQL.AppendFormat("Declare @Proyecto nvarchar(50); Set @Proyecto = '{0}';", EscapeSql(ProjectKey))
                strSQL.AppendLine("Declare @Permit integer; set @Permit = 0;")

                ' Copies the user's group names into a temporary table for the join below; it is
                ' dropped after the result SELECT.
                strSQL.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
                strSQL.AppendLine("select @Permit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto and GROUP_CODE <> @Grupo")
                strSQL.AppendLine("select @Permit = @Permit + count(1) from dbPROJECTPERMIT where INICIALES = @Usuario and PROJECTKEY = @Proyecto and PERMIT = 1")
                strSQL.AppendLine("Select cast(case when @Permit>0 then 1 else 0 end as bit) as [HAS_PERMITION]")
                strSQL.AppendLine("drop table #UserGroups")
                Dim dt As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(strSQL.ToString, CONFIG_CORP.DbMinetraConnectionString)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    ' The single bit column comes back as a Boolean; an empty result gives False.
                    Return dt.Rows(0)(0)
                End If
                Return False
            Catch ex As Exception
                Throw New Exception(String.Format("UserHasPermition: {0}", ex.Message))
            End Try
        End Function

    End Class
End Namespace
