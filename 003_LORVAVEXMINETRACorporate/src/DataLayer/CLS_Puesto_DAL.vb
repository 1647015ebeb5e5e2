Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA.Classes

Namespace DataLayer
''' <summary>
''' Static data-access methods for the dbTABPUESS position table; each one builds its SQL text by
''' hand and runs it through SqlHelper against the corporate connection string.
''' </summary>
Public Class CLS_Puesto_DAL

    ''' <summary>
    ''' Returns all positions with CVE_ENC renamed to ID, so the caller's grid or binding code sees
    ''' the key column as ID.
    ''' </summary>
    Public Shared Function GetAllInTable() As DataTable
        Try
            Dim dtPuestos As DataTable

            dtPuestos = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable("SELECT CVE_ENC AS ID, CVEPUESS, DESPUESS FROM dbTABPUESS", PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            Return dtPuestos
        Catch ex As Exception
            ' Any failure is rethrown with the method name in front of the message, such as
            ' "GetAllInTable: ..."; only the message is carried over, not the original exception.
            Throw New Exception(String.Format("GetAllInTable: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Inserts a position and returns the new CVE_ENC value, read back by the SELECT appended to
    ''' the same batch.
    ''' </summary>
    Public Shared Function Insert(ByVal Puesto As CLS_PUESTO) As Integer
        Try
            Dim ValorRetorno As Integer

            Dim sSQL As New Text.StringBuilder

            With Puesto
                sSQL.Append("INSERT INTO dbTABPUESS (")
                sSQL.Append("FHA_ALTA,CVEPUESS,DESPUESS,NIVEL,DIAINI,DIAFIN,DIAS,HORAINI,HORAFIN,LICENSE")
                sSQL.Append(") VALUES (")
                sSQL.AppendFormat("GETDATE(),")
                ' Doubling each single quote keeps the text inside its SQL literal, so a key like
                ' O'Neil is written as 'O''Neil'.
                sSQL.AppendFormat("'{0}',", Replace(.Clave, "'", "''"))
                sSQL.AppendFormat("'{0}',", Replace(.Descripcion, "'", "''"))
                sSQL.AppendFormat("'{0}',", .Nivel)
                sSQL.AppendFormat("'{0}',", .DiaInicio)
                sSQL.AppendFormat("'{0}',", .DiaFin)
                sSQL.AppendFormat("'{0}',", Replace(.Dias, "'", "''"))
                Dim HORA_INI As String
                ' The hour and minute are zero-padded into a time string: HoraInicial 7 and
                ' MinutoInicial 5 give "07:05:00". An hour over 23 or a minute over 59 fails to
                ' parse and surfaces as an "Insert: ..." error.
                HORA_INI = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                sSQL.AppendFormat("'{0}',", Convert.ToDateTime(HORA_INI).ToString("HH:mm:ss"))
                Dim HORA_FIN As String
                HORA_FIN = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                sSQL.AppendFormat("'{0}',", Convert.ToDateTime(HORA_FIN).ToString("HH:mm:ss"))
                ' Every inserted row is stamped with the configured license serial.
                sSQL.AppendFormat("'{0}'", PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                sSQL.Append(");")
                ' Both statements run as one batch, so ExecuteScalar returns this identity value,
                ' which is then converted to Integer.
                sSQL.Append("SELECT @@IDENTITY As 'Identity'")
            End With

            ValorRetorno = PROCNASA.DataAccess.SqlHelper.ExecuteScalar(sSQL.ToString, PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            Return ValorRetorno
        Catch ex As Exception
            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try
    End Function


    ''' <summary>
    ''' Updates every editable column except the key. The row is located by Clave, so Update cannot
    ''' change CVEPUESS, and Puesto.ID is not used to find the row.
    ''' </summary>
    Public Shared Function Update(ByVal Puesto As CLS_PUESTO) As Integer
        Try
            Dim sSQL As New Text.StringBuilder
            With Puesto

                sSQL.Append("UPDATE dbTABPUESS SET ")
                sSQL.Append("FHA_CAMBIO = GETDATE(),")
                sSQL.AppendFormat("DESPUESS = '{0}',", Replace(.Descripcion, "'", "''"))
                ' Nivel and the two day fields are written unquoted, as numbers, unlike the Insert
                ' statement.
                sSQL.AppendFormat("NIVEL = {0},", .Nivel)
                sSQL.AppendFormat("DIAINI = {0},", .DiaInicio)
                sSQL.AppendFormat("DIAFIN = {0},", .DiaFin)
                sSQL.AppendFormat("DIAS = '{0}',", Replace(.Dias, "'", "''"))
                Dim HORA_INI As String
                HORA_INI = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                sSQL.AppendFormat("HORAINI ='{0}',", Convert.ToDateTime(HORA_INI).ToString("HH:mm:ss"))
                Dim HORA_FIN As String
                HORA_FIN = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                sSQL.AppendFormat("HORAFIN ='{0}' ", Convert.ToDateTime(HORA_FIN).ToString("HH:mm:ss"))
                sSQL.AppendFormat("WHERE CVEPUESS = '{0}'", Replace(.Clave, "'", "''"))
            End With

            PROCNASA.DataAccess.SqlHelper.ExecuteNonQuery(sSQL.ToString, PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            ' Returns the caller's ID unchanged, whether or not any row matched the Clave.
            Return Puesto.ID
        Catch ex As Exception
            Throw New Exception(String.Format("Update: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Deletes a position by CVE_ENC and returns the number of rows removed: 1 for an existing id,
    ''' 0 for an unknown one.
    ''' </summary>
    Public Shared Function Delete(ByVal Id As Int32) As Integer
        Try
            Dim sSQL As New Text.StringBuilder

            ' The join pairs each position with the dbTABPASS rows whose PUESTO points at it.
            ' Filtering on PUESTO keeps rows only when at least one of those records references
            ' this id.
            sSQL.AppendLine("SELECT * FROM dbTABPUESS ")
            sSQL.AppendLine("LEFT OUTER JOIN ")
            sSQL.AppendLine("dbTABPASS ON dbTABPUESS.CVE_ENC = dbTABPASS.PUESTO ")
            sSQL.AppendFormat("WHERE PUESTO = {0}", Id)

            Dim dtExist As DataTable
            dtExist = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(sSQL.ToString, PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            ' A referenced position is refused. The caller receives the message with the "Delete:
            ' " prefix added by the Catch below.
            If dtExist IsNot Nothing AndAlso dtExist.Rows.Count > 0 Then
                Throw New Exception("El puesto ha sido asignado a un usuario, por lo tanto no se puede eliminar.")
            End If

            sSQL.Clear()
            sSQL.Append("BEGIN TRAN;")
            ' @@RowCount is read right after the DELETE, so the scalar is the count of deleted
            ' rows.
            sSQL.AppendLine(String.Format("DELETE dbTABPUESS WHERE CVE_ENC = {0}; SELECT @@RowCount; ", Id))
            sSQL.Append("COMMIT TRAN;")
            Dim qRowCount As Integer = PROCNASA.DataAccess.SqlHelper.ExecuteScalar(sSQL.ToString(), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            Return qRowCount

        Catch ex As Exception
            Throw New Exception(String.Format("Delete: {0}", ex.Message))
        End Try

    End Function
    ''' <summary>
    ''' Returns the first position whose CVEPUESS equals Clave, or Nothing when none matches.
    ''' </summary>
    Public Shared Function GetPuestoByClave(ByVal Clave As String) As CLS_PUESTO
        Try
            Dim dtPuesto As DataTable

            dtPuesto = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT TOP 1 * FROM dbTABPUESS WHERE CVEPUESS = '{0}'", Replace(Clave, "'", "''")), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            If Not dtPuesto Is Nothing AndAlso dtPuesto.Rows.Count > 0 Then
                Return GetEntityObject(dtPuesto.Rows(0))
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("GetPuestoByClave: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Maps one dbTABPUESS row to a position object, filling defaults for NULL columns. It returns
    ''' Nothing for a Nothing row.
    ''' </summary>
    Private Shared Function GetEntityObject(ByVal row As DataRow) As CLS_PUESTO
        Dim ValorRetorno As CLS_PUESTO
        ValorRetorno = Nothing
        Try
            Dim objRegistro As New CLS_Puesto_Info

            If row IsNot Nothing Then

                If Not IsDBNull(row("CVE_ENC")) Then objRegistro.ID = row("CVE_ENC")
                If Not IsDBNull(row("CVEPUESS")) Then objRegistro.Clave = row("CVEPUESS")
                If Not IsDBNull(row("DESPUESS")) Then objRegistro.Descripcion = row("DESPUESS")
                ' NULL level defaults to 99 and a NULL day range defaults to 1 through 31.
                If Not IsDBNull(row("NIVEL")) Then objRegistro.Nivel = row("NIVEL") Else objRegistro.Nivel = 99
                If Not IsDBNull(row("DIAINI")) Then objRegistro.DiaInicio = row("DIAINI") Else objRegistro.DiaInicio = 1
                If Not IsDBNull(row("DIAFIN")) Then objRegistro.DiaFin = row("DIAFIN") Else objRegistro.DiaFin = 31
                ' Only the hour and minute of the stored time are kept. When the column is NULL,
                ' these properties keep the object's initial values.
                If Not IsDBNull(row("HORAINI")) Then objRegistro.HoraInicial = Convert.ToDateTime(row("HORAINI")).Hour
                If Not IsDBNull(row("HORAINI")) Then objRegistro.MinutoInicial = Convert.ToDateTime(row("HORAINI")).Minute
                If Not IsDBNull(row("HORAFIN")) Then objRegistro.HoraFinal = Convert.ToDateTime(row("HORAFIN")).Hour
                If Not IsDBNull(row("HORAFIN")) Then objRegistro.MinutoFinal = Convert.ToDateTime(row("HORAFIN")).Minute
                ' Dias is a seven-character mask with one position per weekday, Monday first. A
                ' NULL value becomes seven spaces, so every day flag is False.
                If Not IsDBNull(row("DIAS")) Then objRegistro.Dias = row("DIAS") Else objRegistro.Dias = "       "
                ' A day is on when its character is not blank: "L M    " sets Lunes and Miercoles.
                ' Mid past the end of a shorter string yields "", so the missing days read as
                ' False.
                objRegistro.Lunes = (Not Trim(Mid(objRegistro.Dias, 1, 1)) = "")
                objRegistro.Martes = (Not Trim(Mid(objRegistro.Dias, 2, 1)) = "")
                objRegistro.Miercoles = (Not Trim(Mid(objRegistro.Dias, 3, 1)) = "")
                objRegistro.Jueves = (Not Trim(Mid(objRegistro.Dias, 4, 1)) = "")
                objRegistro.Viernes = (Not Trim(Mid(objRegistro.Dias, 5, 1)) = "")
                objRegistro.Sabado = (Not Trim(Mid(objRegistro.Dias, 6, 1)) = "")
                objRegistro.Domingo = (Not Trim(Mid(objRegistro.Dias, 7, 1)) = "")
                Return objRegistro
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' True when at least one dbTABPASS record has this position key in its CVEPUESS column.
    ''' </summary>
    Public Shared Function HasUsers(ByVal ClavePuesto As String) As Boolean
        Try
            Dim dtPuesto As DataTable

            dtPuesto = PROCNASA.DataAccess.SqlHelper.ExecuteDatatable(String.Format("SELECT TOP 1 * FROM dbTABPASS WHERE CVEPUESS = '{0}'", Replace(ClavePuesto, "'", "''")), PROCNASA.GLOBAL.CONFIG_CORP.DbMinetraConnectionString)

            ' A Nothing table or an empty one both give False.
            Return (Not dtPuesto Is Nothing AndAlso dtPuesto.Rows.Count > 0)
        Catch ex As Exception
            Throw New Exception(String.Format("HasUsers: {0}", ex.Message))
        End Try
    End Function
End Class
End Namespace
