' Static data access for the groups table whose name comes from [GLOBAL].DBGrupos. Each method
' builds a SQL string and passes it to SqlHelper with a connection string, then returns a
' DataTable, a new identity or an affected-row count. Text values go through EscapeSql before they
' are placed inside quotes, while numeric values are written bare. Every method catches any
' failure and rethrows it as a new Exception whose message starts with the method name.
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes

Namespace DataLayer
Public Class CLS_Grupo_DAL

#Region "CAPA DE ACCESO A DATOS"

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' literal, e.g. O'Brien becomes
    ''' O''Brien; Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function EscapeSql(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    Public Shared Function GetGroupsRelated(ConnectionString As String)
        Try

            ' The left outer join keeps groups with no user rows, which come back once with INICPW
            ' null; a group linked to three users comes back three times. Unlike the other
            ' methods, the caller supplies the connection string.
            Dim query As String = "select grpusr.INICPW, grp.CVE_ENC as " _
                                       & "GROUP_ID, grp.GROUP_NAME, " _
                                       & "grp.GROUP_DESCRIPTION" _
                                       & " from " & [GLOBAL].DBGrupos & " grp" _
                                       & " left outer join dbREL_GROUP_USER grpusr on grp.GROUP_NAME = grpusr.GROUP_NAME"

            Return SqlHelper.ExecuteDatatable(query, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetGroupsRelated: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function GetAllInTable() As DataTable

        Try
            Dim query As String
            ' CVE_ENC is renamed ID here, while GetGroupsRelated returns the same column as
            ' GROUP_ID.
            query = "SELECT CVE_ENC AS ID, GROUP_NAME, GROUP_DESCRIPTION from " & [GLOBAL].DBGrupos

            Return SqlHelper.ExecuteDatatable(query, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetAllInTable: {0}", ex.Message))
        End Try

    End Function

    Public Shared Function Insert(Group As CLS_GROUP) As Integer
        Try
            Dim sql As New Text.StringBuilder
            With Group
                sql.Append("INSERT INTO " & [GLOBAL].DBGrupos & " (")
                sql.Append("FHA_ALTA, GROUP_NAME, GROUP_DESCRIPTION, STATUS, NIVEL,")
                sql.Append("DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN,")
                sql.Append("CREATE_DATE, CREATE_USER, LICENSE")
                sql.Append(" ) VALUES ( ")
                ' FHA_ALTA and, further down, CREATE_DATE take the database server's clock rather
                ' than the client's; STATUS and CREATE_USER are fixed at 0.
                sql.Append("GETDATE(),")
                sql.AppendFormat("'{0}',", EscapeSql(.Clave))
                sql.AppendFormat("'{0}',", EscapeSql(.Descripcion))
                sql.Append("0,")
                sql.AppendFormat("{0},", .Nivel)
                sql.AppendFormat("{0},", .DiaInicio)
                sql.AppendFormat("{0},", .DiaFin)
                sql.AppendFormat("'{0}',", EscapeSql(.Dias))
                ' Hour and minute are padded to two digits and parsed back, e.g. 7 and 5 give
                ' "07:05:00"; an hour above 23 or a minute above 59 fails in Convert.ToDateTime
                ' and surfaces as an "Insert:" exception before any SQL runs.
                Dim s As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                sql.AppendFormat("'{0}',", Convert.ToDateTime(s).ToString("HH:mm:ss"))
                s = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                sql.AppendFormat("'{0}',", Convert.ToDateTime(s).ToString("HH:mm:ss"))
                sql.Append("GETDATE(),")
                sql.Append("0,")
                sql.AppendFormat("'{0}'", [GLOBAL].CONFIG_CORP.LicenseSerial)
                sql.Append(");")
                sql.Append("SELECT @@IDENTITY As 'Identity'")
            End With

            Dim identity As Integer = CType(SqlHelper.ExecuteScalar(sql.ToString, [GLOBAL].CONFIG_CORP.DbMinetraConnectionString), Integer)
            Return identity
        Catch ex As Exception

            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Rewrites the schedule and description of the group whose CVE_ENC equals .ID and returns the
    ''' affected-row count, which is 0 when no such group exists; GROUP_NAME, STATUS and LICENSE
    ''' keep their stored values.
    ''' </summary>
    Public Shared Function Update(Group As CLS_GROUP) As Integer
        Try
            Dim sql As New Text.StringBuilder
            sql.Append("UPDATE " & [GLOBAL].DBGrupos & " SET ")
            With Group
                sql.Append("FHA_CAMBIO = GETDATE(),")
                sql.AppendFormat("GROUP_DESCRIPTION = '{0}',", EscapeSql(.Descripcion))
                sql.AppendFormat("NIVEL = {0},", .Nivel)
                sql.AppendFormat("DIAINI = {0},", .DiaInicio)
                sql.AppendFormat("DIAFIN = {0},", .DiaFin)
                sql.AppendFormat("DIAS = '{0}',", EscapeSql(.Dias))
                ' Uses the same two-digit time building as Insert, so out-of-range hours or
                ' minutes throw here too.
                Dim s As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                sql.AppendFormat("HORAINI = '{0}',", Convert.ToDateTime(s).ToString("HH:mm:ss"))
                s = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                sql.AppendFormat("HORAFIN = '{0}'", Convert.ToDateTime(s).ToString("HH:mm:ss"))
                sql.AppendFormat(" WHERE CVE_ENC = {0}", .ID)
            End With
            Dim affectedRows As Integer =
SqlHelper.ExecuteNonQuery(sql.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)
            Return affectedRows

        Catch ex As Exception
            Throw New Exception(String.Format("Update: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' The DELETE runs between BEGIN TRAN and COMMIT TRAN in one batch; the result is the count
    ''' ExecuteNonQuery reports for that batch, 0 when no group has the given CVE_ENC.
    ''' </summary>
    Public Shared Function Delete(Id As Int32) As Integer

        Try
            Dim sql As New Text.StringBuilder

            sql.Append("BEGIN TRAN;")
            sql.AppendFormat("DELETE " & [GLOBAL].DBGrupos & " WHERE CVE_ENC = {0};", Id)
            sql.Append("COMMIT TRAN;")
            Dim reg As Integer =
           SqlHelper.ExecuteNonQuery(sql.ToString(), [GLOBAL].CONFIG_CORP.DbMinetraConnectionString)

            Return reg


        Catch ex As Exception
            Throw New Exception(String.Format("Delete: {0}", ex.Message))
        End Try
    End Function

#End Region


End Class
End Namespace
