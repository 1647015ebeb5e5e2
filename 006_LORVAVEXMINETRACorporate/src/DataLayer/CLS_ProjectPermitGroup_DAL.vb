' Maintains which projects each group may use, and answers whether a user may reach a project
' through a group or a direct grant. SavePermissions and GetPermission exchange the same Hashtable
' shape, with project codes as keys and Boolean permits as values. UserHasPermition is shared and
' reads the global connection string, so it works without an instance.
Imports LORVAVEX.PROCNASA
Namespace DataLayer
''' <summary>
''' Clase de Acceso a Datos de la Entidad [ProjectPermitGroup]
''' </summary>
Public Class CLS_ProjectPermitGroup_DAL
    Private _ConnectionString As String
    Public Sub New()
        ' The test checks the server name, but the connection string is what gets copied.
        If Not [GLOBAL].CONFIG_CORP Is Nothing AndAlso Not String.IsNullOrWhiteSpace([GLOBAL].CONFIG_CORP.DbMinetraServer) Then _
            Me.ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
    End Sub

    ''' <summary>
    ''' Cadena de Conexxion
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return Me._ConnectionString
        End Get
        Set(ByVal Value As String)
            Me._ConnectionString = Value
        End Set
    End Property

    Private Shared Function SqlText(Value As Object) As String
        If Value Is Nothing Then Return ""
        Return Value.ToString().Replace("'", "''")
    End Function

    Public Function SavePermissions(GroupCode As String, Permisivos As Hashtable) As Boolean
        Try
            Dim strSQL As New System.Text.StringBuilder
            ' XACT_ABORT rolls back the whole batch if any statement fails, so the group is never
            ' left with its old rows deleted and only some new ones inserted.
            strSQL.Append("SET XACT_ABORT ON;BEGIN TRAN;")
            ' Replaces the group's whole set: an empty Hashtable just removes all of its rows.
            strSQL.Append(String.Format("DELETE dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = '{0}';", SqlText(GroupCode)))
            'recorremos
            For Each Key As String In Permisivos.Keys
                strSQL.Append("INSERT INTO dbPROJECT_PERMIT_GROUPS (")
                strSQL.Append("PROJECT_CODE,GROUP_CODE,PERMIT, LICENSE")
                strSQL.Append(") VALUES (")
                strSQL.AppendFormat("'{0}',", SqlText(Key))
                strSQL.AppendFormat("'{0}',", SqlText(GroupCode))
                ' Each value goes through CBool, so it must convert to Boolean; True is stored as
                ' 1 and False as 0.
                strSQL.AppendFormat("'{0}',", If(CBool(Permisivos(Key)), 1, 0))
                ' Every row gets the license from the global config.
                strSQL.AppendFormat("'{0}' ", SqlText([GLOBAL].CONFIG_CORP.LicenseSerial))
                strSQL.Append(");")
            Next
            strSQL.Append("COMMIT TRAN;")
            'ejecutamos sentencia
            ProcLORVAVEX.DataAccess.SqlHelper.ExecuteNonQuery(strSQL.ToString(), Me.ConnectionString)
            'retornamos 
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("SavePermissions: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Reads the group's permissions into Permisivos, in the form SavePermissions takes: one key per
    ''' project code, True where PERMIT = 1.
    ''' </summary>
    Public Function GetPermission(GroupCode As String, Permisivos As Hashtable) As Boolean
        Try
            Dim dtPermisos As DataTable = ProcLORVAVEX.DataAccess.SqlHelper.ExecuteDatatable("SELECT PROJECT_CODE, PERMIT FROM dbPROJECT_PERMIT_GROUPS WHERE GROUP_CODE = @GroupCode", Me.ConnectionString, New SqlClient.SqlParameter("@GroupCode", GroupCode))
            ' Adds into the given table without clearing it, so keys already present and absent
            ' from the database stay; matching keys are overwritten.
            For Each Row As DataRow In dtPermisos.Rows
                Permisivos(Row("PROJECT_CODE").ToString()) = CBool(Row("PERMIT"))
            Next
            Return True
        Catch ex As Exception
            Throw New Exception(String.Format("GetPermission: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Counts grants from two sources and returns True when the total is above zero, e.g. 0 group
    ''' grants plus 1 direct grant gives 1, so True.
    ''' </summary>
    Public Shared Function UserHasPermition(Iniciales As String, Group As String, ProjectKey As String) As Boolean
        Try
            Dim btnRetorno As Boolean = False
            'entrega todos los permisos Project/Agrupo para este usuario
            Dim strSQL As New System.Text.StringBuilder
            strSQL.AppendFormat("Declare @Usuario nvarchar(50); Set @Usuario = '{0}';", SqlText(Iniciales))
            strSQL.AppendFormat("Declare @Grupo nvarchar(50); Set @Grupo = '{0}';", SqlText(Group))
            strSQL.AppendFormat("Declare @Proyecto nvarchar(50); Set @Proyecto = '{0}';", SqlText(ProjectKey))
            strSQL.AppendLine("Declare @Permit integer; set @Permit = 0;")
            ' The temp table holds the names of the user's groups for the join below.
            strSQL.AppendLine("select GROUP_NAME into #UserGroups from dbREL_GROUP_USER where INICPW = @Usuario")
            ' Group grants for the project with PERMIT 1, leaving out the group passed in as
            ' Group.
            strSQL.AppendLine("select @Permit = count(1) from dbPROJECT_PERMIT_GROUPS inner join #UserGroups on permit = 1 and GROUP_CODE = GROUP_NAME where PROJECT_CODE = @Proyecto and GROUP_CODE <> @Grupo")
            ' Direct per-user grants for the same project are added to the count.
            strSQL.AppendLine("select @Permit = @Permit + count(1) from dbPROJECTPERMIT where INICIALES = @Usuario and PROJECTKEY = @Proyecto and PERMIT = 1")
            strSQL.AppendLine("Select cast(case when @Permit>0 then 1 else 0 end as bit) as [HAS_PERMITION]")
            strSQL.AppendLine("drop table #UserGroups")
            Dim dtReturn = ProcLorvavex.DataAccess.SqlHelper.ExecuteDatatable(strSQL.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            ' Reads the single bit column; with no row the result is False.
            If Not dtReturn Is Nothing AndAlso dtReturn.Rows.Count > 0 Then Return CBool(dtReturn.Rows(0).Item(0))
            'retornamos resultado()
            Return False
        Catch ex As Exception
            Throw New Exception(String.Format("UserHasPermition: {0}", ex.Message))
        End Try
    End Function
End Class

End Namespace
