' Builds SQL text for the group table dbGROUPS and its user links in dbREL_GROUP_USER, and runs it
' through SqlHelper. Every method except GetGroupsRelated uses
' CONFIG_CORP.DbMinetraConnectionString. String values are quoted after their single quotes are
' doubled, while numbers are written as they are. Each method rethrows errors with its own name as
' a prefix.
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA
Imports System.Text

Namespace DataLayer
Public Class CLS_Grupo_DAL

    ''' <summary>
    ''' The left outer join on GROUP_NAME gives one row with INICPW null for a group with no users.
    ''' A group with three users gives three rows.
    ''' </summary>
    Public Shared Function GetGroupsRelated(ByVal ConnectionString As String)
        Try
            Dim SQL As String

            SQL = "select grpusr.INICPW, grp.CVE_ENC as GROUP_ID, grp.GROUP_NAME, grp.GROUP_DESCRIPTION " & _
                  "from dbGROUPS grp " & _
                  "left outer join dbREL_GROUP_USER grpusr on grp.GROUP_NAME = grpusr.GROUP_NAME"

            Return SqlHelper.ExecuteDatatable(SQL, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetGroupsRelated: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function GetAllInTable() As DataTable
        Try
            Dim SQL As String
            SQL = "SELECT CVE_ENC AS ID, GROUP_NAME, GROUP_DESCRIPTION from dbGROUPS"

            Return SqlHelper.ExecuteDatatable(SQL, CONFIG_CORP.DbMinetraConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetAllInTable: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' GROUP_NAME is filled from Clave and GROUP_DESCRIPTION from Descripcion. STATUS and
    ''' CREATE_USER are fixed at 0, and LICENSE holds the configured serial.
    ''' </summary>
    Public Shared Function Insert(ByVal Group As CLS_GROUP) As Integer
        Try
            Dim SQL As New StringBuilder
            Dim Id As Integer
            With Group
                SQL.Append("INSERT INTO dbGROUPS (")
                SQL.Append("FHA_ALTA, GROUP_NAME, GROUP_DESCRIPTION, STATUS, NIVEL,")
                SQL.Append("DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN,")
                SQL.Append("CREATE_DATE, CREATE_USER, LICENSE")
                SQL.Append(" ) VALUES ( ")
                SQL.Append("GETDATE(),")
                SQL.AppendFormat("'{0}',", Replace(.Clave, "'", "''"))
                SQL.AppendFormat("'{0}',", Replace(.Descripcion, "'", "''"))
                SQL.Append("0,")
                SQL.AppendFormat("{0},", .Nivel)
                SQL.AppendFormat("{0},", .DiaInicio)
                SQL.AppendFormat("{0},", .DiaFin)
                SQL.AppendFormat("'{0}',", Replace(.Dias, "'", "''"))
                ' Hour and minute are padded to two digits and parsed back as a time; for example,
                ' hour 7 and minute 5 give "07:05:00". A value that is not a valid time, such as
                ' hour 25, makes Convert.ToDateTime throw, and the error surfaces as "Insert:
                ' ...".
                Dim Inicial As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                SQL.AppendFormat("'{0}',", Convert.ToDateTime(Inicial).ToString("HH:mm:ss"))
                Dim Final As String = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                SQL.AppendFormat("'{0}',", Convert.ToDateTime(Final).ToString("HH:mm:ss"))
                SQL.Append("GETDATE(),")
                SQL.Append("0,")
                SQL.AppendFormat("'{0}'", Replace(CONFIG_CORP.LicenseSerial, "'", "''"))
                SQL.Append(");")
                ' The second statement in the same batch returns the new row's identity, which
                ' ExecuteScalar reads and the method returns.
                SQL.Append("SELECT @@IDENTITY As 'Identity'")
            End With

            Id = SqlHelper.ExecuteScalar(SQL.ToString, CONFIG_CORP.DbMinetraConnectionString)

            Return Id
        Catch ex As Exception
            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Only the description, level, days and hours change. GROUP_NAME is never updated, and
    ''' HasUsers and the user links match on that column. The method returns whatever
    ''' ExecuteNonQuery reports.
    ''' </summary>
    Public Shared Function Update(ByVal Group As CLS_GROUP) As Integer
        Try
            Dim SQL As New StringBuilder
            Dim Result As Integer

            SQL.Append("UPDATE dbGROUPS SET ")

            With Group
                SQL.Append("FHA_CAMBIO = GETDATE(),")
                SQL.AppendFormat("GROUP_DESCRIPTION = '{0}',", Replace(.Descripcion, "'", "''"))
                SQL.AppendFormat("NIVEL = {0},", .Nivel)
                SQL.AppendFormat("DIAINI = {0},", .DiaInicio)
                SQL.AppendFormat("DIAFIN = {0},", .DiaFin)
                SQL.AppendFormat("DIAS = '{0}',", Replace(.Dias, "'", "''"))

                Dim Inicial As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                SQL.AppendFormat("HORAINI = '{0}',", Convert.ToDateTime(Inicial).ToString("HH:mm:ss"))

                Dim Final As String = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                SQL.AppendFormat("HORAFIN = '{0}'", Convert.ToDateTime(Final).ToString("HH:mm:ss"))

                SQL.AppendFormat(" WHERE CVE_ENC = {0}", .ID)
            End With

            Result = SqlHelper.ExecuteNonQuery(SQL.ToString, CONFIG_CORP.DbMinetraConnectionString)

            Return Result
        Catch ex As Exception
            Throw New Exception(String.Format("Update: {0}", ex.Message))
        End Try
    End Function

    Public Shared Function Delete(ByVal Id As Integer) As Integer

        Dim QUERY As String
        Dim result As Integer

        Try
            ' Deletes by CVE_ENC only and leaves rows in dbREL_GROUP_USER untouched; HasUsers is
            ' the separate check for remaining links.
            QUERY = "BEGIN TRAN;" & _
                    String.Format("DELETE dbGROUPS WHERE CVE_ENC = {0};", Id) & _
                    "COMMIT TRAN;"

            result = SqlHelper.ExecuteNonQuery(QUERY, CONFIG_CORP.DbMinetraConnectionString)

            Return result
        Catch ex As Exception
            Throw New Exception(String.Format("Delete: {0}", ex.Message))
        End Try

    End Function

    Public Shared Function HasUsers(ByVal GroupName As String) As Boolean
        Try
            Dim QUERY As String
            Dim dtbData As DataTable

            ' TOP 1 is enough because only existence matters. A null table is treated as no users.
            QUERY = String.Format("SELECT TOP 1 * FROM dbREL_GROUP_USER WHERE GROUP_NAME = '{0}'", Replace(GroupName, "'", "''"))

            dtbData = SqlHelper.ExecuteDatatable(QUERY, CONFIG_CORP.DbMinetraConnectionString)
            If Not dtbData Is Nothing Then
                Return (dtbData.Rows.Count > 0)
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("HasUsers: {0}", ex.Message))
        End Try
    End Function

End Class
End Namespace
