' Reads and writes user groups in dbGROUPS and checks their memberships in dbREL_GROUP_USER. All
' members are Shared. GetGroupsRelated uses the connection string it is given, while the rest take
' it from the global corporate config. Insert, Update and HasUsers build SQL text directly,
' passing string values through SqlText so that embedded single quotes are doubled. Each method
' rethrows a failure with its own name prefixed to the message.
Imports LORVAVEX.PROCNASA.BusinessLayer
Imports SHR = LORVAVEX.PROCNASA.Classes.Shared
Imports LORVAVEX.MINETRA.DataAccess
Imports SNK = LORVAVEX.PROCNASA.Sankhya
Imports ENT = LORVAVEX.MINETRA.Corporate.EntityObjects
Imports System.Text
Imports LORVAVEX.PROCNASA
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.BusinessLayer.CLS_Grupo


Namespace DataLayer
    Public Class CLS_Grupo_DAL

        ''' <summary>
        ''' The left outer join keeps groups that have no members, with INICPW null. A group with
        ''' three members appears in three rows. The DataTable is returned typed as Object.
        ''' </summary>
        Public Shared Function GetGroupsRelated(ConnectionString As String) As Object
            Try
                Dim SelectGroups As String = "select grpusr.INICPW, grp.CVE_ENC as GROUP_ID, grp.GROUP_NAME, grp.GROUP_DESCRIPTION from dbGROUPS grp left outer join dbREL_GROUP_USER grpusr on grp.GROUP_NAME = grpusr.GROUP_NAME"
                Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(SelectGroups, ConnectionString)
            Catch ex As Exception
                Throw New Exception($"GetGroupsRelated: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' CVE_ENC is exposed as ID, the same key that Update and Delete filter on.
        ''' </summary>
        Public Shared Function GetAllInTable() As DataTable
            Try
                Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("SELECT CVE_ENC AS ID, GROUP_NAME, GROUP_DESCRIPTION from dbGROUPS", LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Catch ex As Exception
                Throw New Exception($"GetAllInTable: {ex.Message}")
            End Try
        End Function

        Public Shared Function Insert(ByVal Group As LORVAVEX.PROCNASA.Classes.CLS_GROUP) As Integer
            Dim _result As Integer

            Try
                Dim sql As New StringBuilder

                With Group
                    ' datos generales.
                    sql.Append("INSERT INTO dbGROUPS (")
                    sql.Append("FHA_ALTA, GROUP_NAME, GROUP_DESCRIPTION, STATUS, NIVEL,")
                    sql.Append("DIAINI, DIAFIN, DIAS, HORAINI, HORAFIN,")
                    sql.Append("CREATE_DATE, CREATE_USER, LICENSE")
                    sql.Append(" ) VALUES ( ")
                    sql.Append("GETDATE(),")
                    ' Clave becomes GROUP_NAME, the text key that dbREL_GROUP_USER joins on and
                    ' HasUsers filters by. STATUS is always inserted as 0.
                    sql.AppendFormat("'{0}',", SqlText(.Clave))
                    sql.AppendFormat("'{0}',", SqlText(.Descripcion))
                    sql.Append("0,") ' <-- status.

                    ' control de privilegios.
                    sql.AppendFormat("{0},", .Nivel)
                    sql.AppendFormat("{0},", .DiaInicio)
                    sql.AppendFormat("{0},", .DiaFin)
                    sql.AppendFormat("'{0}',", SqlText(.Dias))

                    ' Hour and minute are zero-padded and then parsed, which checks them. For
                    ' example, 8 and 5 give "08:05:00". An hour of 24 or a minute of 60 makes
                    ' Convert.ToDateTime throw, which surfaces as an "Insert:" exception.
                    Dim _horaini As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"

                    sql.AppendFormat("'{0}',", Convert.ToDateTime(_horaini).ToString("HH:mm:ss"))

                    Dim _horafin As String = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"

                    sql.AppendFormat("'{0}',", Convert.ToDateTime(_horafin).ToString("HH:mm:ss"))

                    ' datos de sistema.
                    sql.Append("GETDATE(),") ' <-- create date.
                    ' CREATE_USER is fixed at 0, and LICENSE is the license serial from the global
                    ' config.
                    sql.Append("0,") ' <-- create user.
                    sql.AppendFormat("'{0}'", SqlText(LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)) ' <-- license.

                    ' close.
                    sql.Append(");")
                    sql.Append("SELECT @@IDENTITY As 'Identity'")
                End With

                ' Execute sentence.
                _result = CInt(LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteScalar(sql.ToString, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString))

            Catch ex As Exception
                Throw New Exception($"Insert: {ex.Message}")
            End Try

            ' retornar resultados.
            Return _result
        End Function

        ''' <summary>
        ''' GROUP_NAME is left unchanged, so membership rows keyed on the name still match. Returns
        ''' rows affected, which is 0 when no group has that ID.
        ''' </summary>
        Public Shared Function Update(ByVal Group As LORVAVEX.PROCNASA.Classes.CLS_GROUP) As Integer
            Dim _result As Integer

            Try
                Dim sql As New StringBuilder
                sql.Append("UPDATE dbGROUPS SET ")

                With Group
                    sql.Append("FHA_CAMBIO = GETDATE(),")
                    sql.AppendFormat("GROUP_DESCRIPTION = '{0}',", SqlText(.Descripcion))

                    ' control de privilegios.
                    sql.AppendFormat("NIVEL = {0},", .Nivel)
                    sql.AppendFormat("DIAINI = {0},", .DiaInicio)
                    sql.AppendFormat("DIAFIN = {0},", .DiaFin)
                    sql.AppendFormat("DIAS = '{0}',", SqlText(.Dias))

                    ' Uses the same padding and parse check on the start and end times as Insert.
                    Dim _horaini As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"

                    sql.AppendFormat("HORAINI = '{0}',", Convert.ToDateTime(_horaini).ToString("HH:mm:ss"))

                    Dim _horafin As String = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"

                    sql.AppendFormat("HORAFIN = '{0}'", Convert.ToDateTime(_horafin).ToString("HH:mm:ss"))

                    ' where.
                    sql.AppendFormat(" WHERE CVE_ENC = {0}", .ID)

                End With

                ' Execute sentence.
                _result = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sql.ToString, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            Catch ex As Exception
                Throw New Exception($"Update: {ex.Message}")
            End Try

            ' retornar resultados.
            Return _result
        End Function

        ''' <summary>
        ''' Only dbGROUPS is touched. Memberships are keyed by group name and can be checked
        ''' beforehand with HasUsers. Returns rows affected, so an unknown Id gives 0.
        ''' </summary>
        Public Shared Function Delete(ByVal Id As Integer) As Integer
            Try
                Dim sql As New StringBuilder
                sql.Append("BEGIN TRAN;")

                ' delete group principal.
                sql.AppendFormat("DELETE dbGROUPS WHERE CVE_ENC = {0};", Id)
                sql.Append("COMMIT TRAN;")

                ' eliminar.
                Return LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sql.ToString, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
            Catch ex As Exception
                Throw New Exception($"Delete: {ex.Message}")
            End Try
        End Function


        Public Shared Function HasUsers(GroupName As String) As Boolean
            Dim retVal As Boolean
            Try
                ' TOP 1 is enough because only the existence of a row matters.
                Dim dtConsulta As DataTable = LORVAVEX.PROCNASA.DataAccess.SqlHelper.ExecuteDatatable($"SELECT TOP 1 * FROM dbREL_GROUP_USER WHERE GROUP_NAME = '{SqlText(GroupName)}'", LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)
                retVal = ((dtConsulta IsNot Nothing) AndAlso (dtConsulta.Rows.Count > 0))
            Catch ex As Exception
                Throw New Exception($"HasUsers: {ex.Message}")
            End Try
            Return retVal
        End Function

        ''' <summary>
        ''' Nothing becomes an empty string. Quotes are doubled, so a value such as it's becomes
        ''' it''s inside the SQL literal.
        ''' </summary>
        Private Shared Function SqlText(value As Object) As String
            If value Is Nothing Then Return String.Empty
            Return value.ToString().Replace("'", "''")
        End Function
    End Class
End Namespace
