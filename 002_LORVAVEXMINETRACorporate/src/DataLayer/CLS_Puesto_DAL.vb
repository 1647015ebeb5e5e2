' Reads and writes job-position rows of table dbTABPUESS in the MINETRA database through
' SqlHelper, always using the connection string from CONFIG_CORP. Each query is built as literal
' SQL text, with string values passed through SqlText so that embedded single quotes are doubled.
' Insert and Update turn the hour and minute fields of a CLS_PUESTO into "HH:mm:ss" text.
' GetEntityObject does the reverse for rows read back: it splits the time columns into hour and
' minute and expands the seven-character DIAS string into one flag per weekday. Delete and
' HasUsers look up dbTABPASS to find users tied to a position.
Imports System.Text
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA.[GLOBAL]
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.Corporate.EntityObjects

Namespace DataLayer

    ''' <summary>
    ''' Only shared members, so no instance state. Every public method rethrows failures as a new
    ''' Exception whose message is prefixed with the method name, for example "Insert: &lt;original
    ''' message&gt;".
    ''' </summary>
    Public Class CLS_Puesto_DAL

        ''' <summary>
        ''' Entrega todos los Puesto existentes en la base de datos
        ''' </summary>
        Public Shared Function GetAllInTable() As DataTable
            Try
                Dim sqlQuery As String

                ' CVE_ENC is aliased to ID so callers read the key column under that name.
                sqlQuery = "SELECT CVE_ENC AS ID, CVEPUESS, DESPUESS FROM dbTABPUESS"

                Return SqlHelper.ExecuteDatatable(sqlQuery, CONFIG_CORP.DbMinetraConnectionString)

            Catch ex As Exception
                Throw New Exception(String.Format("GetAllInTable: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Inserta un nueva Puesto en la base de datos
        '''     dbTABPUESS  : puesss.frt
        ''' </summary>
        Public Shared Function Insert(ByVal Puesto As CLS_PUESTO) As Integer
            Try
                Dim sqlQuery As New StringBuilder
                Dim result As Integer
                With Puesto
                    sqlQuery.Append("INSERT INTO dbTABPUESS (")
                    sqlQuery.Append("FHA_ALTA,CVEPUESS,DESPUESS,NIVEL,DIAINI,DIAFIN,DIAS,HORAINI,HORAFIN,LICENSE")
                    sqlQuery.Append(") VALUES (")
                    'Fecha de Alta
                    sqlQuery.AppendFormat("GETDATE(),")
                    'Clave de Puesto
                    sqlQuery.AppendFormat("'{0}',", SqlText(.Clave))
                    'Descripcion 
                    sqlQuery.AppendFormat("'{0}',", SqlText(.Descripcion))
                    'Nivel Seguridad
                    sqlQuery.AppendFormat("'{0}',", .Nivel)
                    'Dia de Inicio    
                    sqlQuery.AppendFormat("'{0}',", .DiaInicio)
                    'Dia de Fin       
                    sqlQuery.AppendFormat("'{0}',", .DiaFin)
                    'Dias Operacion
                    sqlQuery.AppendFormat("'{0}',", SqlText(.Dias))
                    'Hora Inicial
                    Dim HoraInicial As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                    ' Hour and minute are each padded to two digits before parsing: hour 7 and
                    ' minute 5 give "07:05:00". Convert.ToDateTime then fails on hours above 23 or
                    ' minutes above 59, and the failure is rethrown with the "Insert:" prefix.
                    sqlQuery.AppendFormat("'{0}',", Convert.ToDateTime(HoraInicial).ToString("HH:mm:ss"))
                    'Hora Final
                    Dim HoraFinal As String = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                    sqlQuery.AppendFormat("'{0}',", Convert.ToDateTime(HoraFinal).ToString("HH:mm:ss"))
                    'Serie de La licencia con que fue dado de alta
                    sqlQuery.AppendFormat("'{0}'", CONFIG_CORP.LicenseSerial)
                    ' The INSERT and the SELECT run as one batch, so the identity is read on the
                    ' same connection as the insert.
                    sqlQuery.Append(");")
                    ' The SELECT is the only statement that returns a result set. ExecuteScalar
                    ' therefore gets the new CVE_ENC value, which is cast to Integer and returned
                    ' as the new position's ID.
                    sqlQuery.Append("SELECT @@IDENTITY As 'Identity'")
                End With
                result = CType(SqlHelper.ExecuteScalar(sqlQuery.ToString, CONFIG_CORP.DbMinetraConnectionString), Integer)
                Return result
            Catch ex As Exception
                Throw New Exception(String.Format("Insert: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Modifica la informacin de un Puesto en la base de datos
        '''     dbTABPUESS  : puesss.frt
        ''' </summary>
        Public Shared Function Update(ByVal Puesto As CLS_PUESTO) As Integer
            Try
                Dim sqlQuery As New StringBuilder
                Dim result As Integer
                With Puesto
                    ' FHA_ALTA and LICENSE are set only by Insert and are left untouched here.
                    ' FHA_CAMBIO records the time of the change instead.
                    sqlQuery.Append("UPDATE dbTABPUESS SET ")
                    'Fecha de Cambio
                    sqlQuery.Append("FHA_CAMBIO = GETDATE(),")
                    'Descripcion
                    sqlQuery.AppendFormat("DESPUESS = '{0}',", SqlText(.Descripcion))
                    'Nivel de Seguridad
                    sqlQuery.AppendFormat("NIVEL = {0},", .Nivel)
                    'Dia de Inicio
                    sqlQuery.AppendFormat("DIAINI = {0},", .DiaInicio)
                    'Dia Final
                    sqlQuery.AppendFormat("DIAFIN = {0},", .DiaFin)
                    'Dias de Operacion
                    sqlQuery.AppendFormat("DIAS = '{0}',", SqlText(.Dias))
                    'Hora Inicial
                    Dim HoraInicial As String = Format(.HoraInicial, "0#") & ":" & Format(.MinutoInicial, "0#") & ":00"
                    sqlQuery.AppendFormat("HORAINI ='{0}',", Convert.ToDateTime(HoraInicial).ToString("HH:mm:ss"))
                    'Hora Final
                    Dim HoraFinal As String = Format(.HoraFinal, "0#") & ":" & Format(.MinutoFinal, "0#") & ":00"
                    ' The trailing space before WHERE is required, because the next fragment is
                    ' appended with no separator.
                    sqlQuery.AppendFormat("HORAFIN ='{0}' ", Convert.ToDateTime(HoraFinal).ToString("HH:mm:ss"))
                    ' The row is found by its position code, not by ID, so Clave itself cannot be
                    ' changed through this method.
                    sqlQuery.AppendFormat("WHERE CVEPUESS = '{0}'", SqlText(.Clave))
                End With
                result = SqlHelper.ExecuteNonQuery(sqlQuery.ToString, CONFIG_CORP.DbMinetraConnectionString)
                ' The value returned is the ID carried by the object passed in, not the row count
                ' from ExecuteNonQuery.
                Return Puesto.ID
            Catch ex As Exception
                Throw New Exception(String.Format("Update: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Elimina la informacin de un Puesto en la base de datos
        '''     dbTABPUESS  : puesss.frt
        ''' </summary>
        Public Shared Function Delete(ByVal Id As Integer) As Integer
            Try
                Dim sqlQuery As New StringBuilder

                ' Because the WHERE clause filters on a dbTABPASS column, only rows where a
                ' dbTABPASS entry has PUESTO equal to Id come back. Any such row means a user
                ' still holds the position.
                sqlQuery.AppendLine("SELECT * FROM dbTABPUESS ")
                sqlQuery.AppendLine("LEFT OUTER JOIN ")
                sqlQuery.AppendLine("dbTABPASS ON dbTABPUESS.CVE_ENC = dbTABPASS.PUESTO ")
                sqlQuery.AppendFormat("WHERE PUESTO = {0}", Id)

                Dim dtUsuarios As DataTable = SqlHelper.ExecuteDatatable(sqlQuery.ToString, CONFIG_CORP.DbMinetraConnectionString)
                ' When users are found, the delete is never sent. The exception's message reaches
                ' the caller as "Delete: El puesto ha sido asignado…".
                If Not dtUsuarios Is Nothing AndAlso dtUsuarios.Rows.Count > 0 Then
                    Throw New Exception("El puesto ha sido asignado a un usuario, por lo tanto no se puede eliminar.")
                End If

                ' The same builder is reused for the delete batch, so it must be cleared first or
                ' the check query would be sent again.
                sqlQuery.Clear()

                sqlQuery.Append("BEGIN TRAN;")
                sqlQuery.AppendLine(String.Format("DELETE dbTABPUESS WHERE CVE_ENC = {0}; SELECT @@RowCount; ", Id))
                sqlQuery.Append("COMMIT TRAN;")
                ' The value returned is the number of rows the DELETE removed, as reported by
                ' @@RowCount: 0 when no row had that CVE_ENC.
                Return CType(SqlHelper.ExecuteScalar(sqlQuery.ToString, CONFIG_CORP.DbMinetraConnectionString), Integer)
            Catch ex As Exception
                Throw New Exception(String.Format("Delete: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Busca si existe un Puesto en la base de datos
        '''     dbTABPUESS  : puesss.frt
        ''' </summary>
        Public Shared Function GetPuestoByClave(ByVal Clave As String) As CLS_PUESTO
            Try
                Dim sqlQuery As String
                Dim result As DataTable

                ' TOP 1 means that if several rows share the same code, only one of them is
                ' mapped.
                sqlQuery = String.Format("SELECT TOP 1 * FROM dbTABPUESS WHERE CVEPUESS = '{0}'", SqlText(Clave))
                result = SqlHelper.ExecuteDatatable(sqlQuery, CONFIG_CORP.DbMinetraConnectionString)
                If Not result Is Nothing AndAlso result.Rows.Count > 0 Then
                    Return GetEntityObject(result.Rows(0))
                End If
                ' Nothing signals that no position has this code. Callers use this to test whether
                ' a code exists.
                Return Nothing
            Catch ex As Exception
                Throw New Exception(String.Format("GetPuestoByClave: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Regresa la estructura del objeto Puesto
        ''' </summary>
        Private Shared Function GetEntityObject(ByVal row As DataRow) As CLS_PUESTO
            Try
                ' The object is created as CLS_Puesto_Info and returned through the CLS_PUESTO
                ' return type.
                Dim result As New CLS_Puesto_Info
                ' A NULL NIVEL, DIAINI or DIAFIN column falls back to 99, 1 or 31. NULL time
                ' columns leave the hour and minute fields at whatever value the object starts
                ' with.
                If Not row Is Nothing Then
                    'Identificador en la base de datos
                    If Not IsDBNull(row("CVE_ENC")) Then result.ID = CType(row("CVE_ENC"), Integer)
                    'Clave de Puesto
                    If Not IsDBNull(row("CVEPUESS")) Then result.Clave = CType(row("CVEPUESS"), String)
                    'Descripcion 
                    If Not IsDBNull(row("DESPUESS")) Then result.Descripcion = CType(row("DESPUESS"), String)
                    'Nivel Seguridad
                    If Not IsDBNull(row("NIVEL")) Then result.Nivel = CType(row("NIVEL"), Integer) Else result.Nivel = 99
                    'Dia de Inicio 
                    If Not IsDBNull(row("DIAINI")) Then result.DiaInicio = CType(row("DIAINI"), Integer) Else result.DiaInicio = 1
                    'Dia de Fin      
                    If Not IsDBNull(row("DIAFIN")) Then result.DiaFin = CType(row("DIAFIN"), Integer) Else result.DiaFin = 31
                    'Hora Inicial
                    If Not IsDBNull(row("HORAINI")) Then result.HoraInicial = Convert.ToDateTime(row("HORAINI")).Hour
                    ' Only the time of day is kept. A stored 14:30:00 becomes HoraInicial 14 and
                    ' MinutoInicial 30, the same split that Insert and Update join back into text.
                    If Not IsDBNull(row("HORAINI")) Then result.MinutoInicial = Convert.ToDateTime(row("HORAINI")).Minute
                    'Hora Final
                    If Not IsDBNull(row("HORAFIN")) Then result.HoraFinal = Convert.ToDateTime(row("HORAFIN")).Hour
                    If Not IsDBNull(row("HORAFIN")) Then result.MinutoFinal = Convert.ToDateTime(row("HORAFIN")).Minute
                    'Dias de operacion
                    If Not IsDBNull(row("DIAS")) Then result.Dias = CType(row("DIAS"), String) Else result.Dias = "       "
                    ' Each character of DIAS stands for one weekday, Monday first. A non-blank
                    ' character sets that day's flag. For "L M V  ", the flags Lunes, Miercoles
                    ' and Viernes are True. A NULL DIAS becomes seven spaces, so all flags are
                    ' False. A string shorter than seven characters gives "" from Mid, so the
                    ' missing days are also False.
                    result.Lunes = (Trim(Mid(result.Dias, 1, 1)) <> "")
                    result.Martes = (Trim(Mid(result.Dias, 2, 1)) <> "")
                    result.Miercoles = (Trim(Mid(result.Dias, 3, 1)) <> "")
                    result.Jueves = (Trim(Mid(result.Dias, 4, 1)) <> "")
                    result.Viernes = (Trim(Mid(result.Dias, 5, 1)) <> "")
                    result.Sabado = (Trim(Mid(result.Dias, 6, 1)) <> "")
                    result.Domingo = (Trim(Mid(result.Dias, 7, 1)) <> "")

                    Return result
                Else
                    ' Nothing is returned for a null row. GetPuestoByClave only passes rows that
                    ' exist.
                    Return Nothing
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Reports True when at least one dbTABPASS row has the given position code in its CVEPUESS
        ''' column. TOP 1 stops the query at the first match.
        ''' </summary>
        Public Shared Function HasUsers(ByVal ClavePuesto As String) As Boolean
            Try
                Dim sqlQuery As String
                Dim result As DataTable

                sqlQuery = String.Format("SELECT TOP 1 * FROM dbTABPASS WHERE CVEPUESS = '{0}'", SqlText(ClavePuesto))
                result = SqlHelper.ExecuteDatatable(sqlQuery, CONFIG_CORP.DbMinetraConnectionString)
                ' A null table or an empty table both count as having no users.
                Return (Not result Is Nothing AndAlso result.Rows.Count > 0)
            Catch ex As Exception
                Throw New Exception(String.Format("HasUsers: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Duplica las comillas simples de un texto para usarlo dentro de una cadena SQL
        ''' </summary>
        Private Shared Function SqlText(ByVal value As String) As String
            ' Nothing is returned unchanged. When String.Format or AppendFormat insert it into the
            ' SQL text, it becomes an empty string, so the SQL gets ''. Other text has every
            ' single quote doubled: O'Neil becomes O''Neil.
            If value Is Nothing Then Return Nothing
            Return value.Replace("'", "''")
        End Function

    End Class

End Namespace
