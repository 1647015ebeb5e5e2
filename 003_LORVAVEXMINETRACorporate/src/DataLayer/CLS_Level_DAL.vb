' Reads and writes organisational levels in dbLEVELS and their project assignments in
' dbLEVELS_PROJECT, which are linked by CLAVE and by ALIAS. Every method runs its SQL on the
' connection string captured at construction. The level lookups turn rows into CLS_Level_Info
' through GetEntityObject, so they all share its column rules. Insert and Update bind values as
' parameters, while the other methods splice values into the SQL text and pass strings through
' SqlText first. Update and Delete also change dbLEVELS_PROJECT in the same batch, so assignment
' rows follow the level.
Imports System.Data.SqlClient
Imports System.Text
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess

Namespace DataLayer
Public Class CLS_Level_DAL
    ''' <summary>
    ''' Stays Nothing unless the global corporate config exists and names a database server.
    ''' </summary>
    Dim ConnectionString As String
    Public Sub New()

        If [GLOBAL].CONFIG_CORP IsNot Nothing Then
            ' The server name only gates the assignment; the string itself comes from
            ' DbMinetraConnectionString.
            If Not String.IsNullOrWhiteSpace([GLOBAL].CONFIG_CORP.DbMinetraServer) Then
                ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
            End If
        End If

    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil. Nothing is returned unchanged, and AppendFormat then writes it as an empty
    ''' string.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function
    Public Function GetAllLevels() As DataTable
        Dim sqlString As New StringBuilder
        ' #TMP keeps, for each CLAVE, only the DBLEVELS_PROJECT row with the highest CVE_ENC: if
        ' CLAVE 'A' has rows 3 and 7, only row 7 is joined to its level.
        sqlString.AppendLine("SELECT LP.CVE_ENC, LP.PROJECTID, LP.PROJECTNAME, LP.ALIAS, LP.CLAVE INTO #TMP FROM DBLEVELS_PROJECT LP INNER JOIN (SELECT MAX(CVE_ENC) AS CVE_ENC, CLAVE FROM DBLEVELS_PROJECT GROUP BY CLAVE) P ON LP.CVE_ENC = P.CVE_ENC;")
        ' The LEFT JOIN keeps levels that have no assignment. Their PROJECTID and PROJECTNAME come
        ' back as DBNull, which GetEntityObject leaves unset. ALIAS is read from dbLEVELS.
        sqlString.AppendLine("SELECT L.CVE_ENC, L.LEVEL_SUM, L.CLAVE,L.ALIAS,[LEVEL],LEVEL_PARENT,LP.PROJECTID,LP.PROJECTNAME FROM dbLEVELS AS L LEFT JOIN #TMP AS LP ON L.CLAVE = LP.CLAVE;")
        sqlString.AppendLine("DROP TABLE #TMP;")
        Return SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
    End Function
    ''' <summary>
    ''' Maps one row, leaving a property at its default when its column is DBNull. CVE_ENC, LEVEL,
    ''' LEVEL_PARENT, LEVEL_SUM, CLAVE and ALIAS must exist in the row. If one is missing, the
    ''' indexer throws and the catch rethrows a new exception that carries only the message, with a
    ''' GetEntityObject prefix.
    ''' </summary>
    Public Function GetEntityObject(row As DataRow) As CLS_Level_Info
        Try
            Dim objReturn As New CLS_Level_Info()
            With objReturn
                If Not IsDBNull(row("CVE_ENC")) Then
                    .Id = CInt(row("CVE_ENC"))
                End If
                If Not IsDBNull(row("LEVEL")) Then
                    .Level = row("LEVEL").ToString.Trim
                End If
                If Not IsDBNull(row("LEVEL_PARENT")) Then
                    .LevelParent = row("LEVEL_PARENT").ToString.Trim
                End If
                If Not IsDBNull(row("LEVEL_SUM")) Then
                    ' LEVEL_SUM is converted with CStr and, unlike the text columns, is not
                    ' trimmed; PROJECTID below is handled the same way.
                    .LevelSum = CStr(row("LEVEL_SUM"))
                End If
                If Not IsDBNull(row("CLAVE")) Then
                    .Clave = row("CLAVE").ToString.Trim
                End If

                ' These columns are read only when present. This lets rows from the lookups below,
                ' which select from dbLEVELS alone, be mapped whether or not that table has them.
                If row.Table.Columns.Contains("PROJECTID") Then
                    If Not IsDBNull(row("PROJECTID")) Then
                        .ProjectId = CStr(row("PROJECTID"))
                    End If
                End If
                If row.Table.Columns.Contains("PROJECTNAME") Then
                    If Not IsDBNull(row("PROJECTNAME")) Then
                        .ProjectName = row("PROJECTNAME").ToString.Trim
                    End If
                End If
                If Not IsDBNull(row("ALIAS")) Then
                    .LevelAlias = row("ALIAS").ToString.Trim
                End If

            End With
            Return objReturn
        Catch ex As Exception
            Throw New Exception($"GetEntityObject: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Returns an empty list rather than Nothing when GetAllLevels yields no table or no rows;
    ''' otherwise it adds one entry per row, in result order.
    ''' </summary>
    Public Function GetListLevels() As List(Of CLS_Level_Info)
        Try
            Dim listBrands As New List(Of CLS_Level_Info)
            Dim table As DataTable = GetAllLevels()
            If table IsNot Nothing Then
                If table.Rows.Count > 0 Then
                    For Each row As DataRow In table.Rows
                        listBrands.Add(GetEntityObject(row))
                    Next
                End If
            End If
            Return listBrands
        Catch ex As Exception
            Throw New Exception($"GetListLevels: {ex.Message}")
        End Try
    End Function
    Public Function Insert(LevelInfo As CLS_Level_Info) As Integer
        Try
            Dim sqlString As New StringBuilder
            sqlString.Append("INSERT INTO dbLEVELS (")
            sqlString.Append("LEVEL,")
            sqlString.Append("LEVEL_PARENT,")
            sqlString.Append("LEVEL_SUM,")
            sqlString.Append("CLAVE,")
            sqlString.Append("LICENSE,")
            sqlString.Append("ALIAS ")
            sqlString.Append(") VALUES ( ")

            sqlString.Append("@Level,")
            sqlString.Append("@LevelParent,")
            sqlString.Append("@LevelSum,")
            sqlString.Append("@Clave,")
            sqlString.Append("@License,")
            sqlString.Append("@Alias ")
            sqlString.Append(");")
            sqlString.Append("SELECT @@IDENTITY")
            Using connection As New SqlConnection(ConnectionString)
                Using command As New SqlCommand(sqlString.ToString, connection)
                    With LevelInfo
                        command.Parameters.AddWithValue("@Level", If(.Level, String.Empty))
                        command.Parameters.AddWithValue("@LevelParent", If(.LevelParent, String.Empty))
                        command.Parameters.AddWithValue("@LevelSum", If(.LevelSum, String.Empty))
                        command.Parameters.AddWithValue("@Clave", If(.Clave, String.Empty))
                        command.Parameters.AddWithValue("@License", $"{[GLOBAL].CONFIG_CORP.LicenseSerial}")
                        command.Parameters.AddWithValue("@Alias", If(.LevelAlias, String.Empty))
                    End With
                    connection.Open()
                    ' ExecuteScalar yields @@IDENTITY as a decimal; CInt narrows it to Integer.
                    Return CInt(command.ExecuteScalar())
                End Using
            End Using
        Catch ex As Exception
            Throw New Exception($"Insert: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Rewrites the level whose CVE_ENC equals LevelInfo.Id and stamps FHA_CAMBIO with the server
    ''' time. It then writes the alias onto every DBLEVELS_PROJECT row with the same CLAVE, so
    ''' assignments follow a renamed level. The return counts the rows changed by both statements
    ''' together, e.g. one level plus two assignments gives 3.
    ''' </summary>
    Public Function Update(LevelInfo As CLS_Level_Info) As Integer
        Try
            Dim sqlString As New StringBuilder
            sqlString.Append("UPDATE dbLEVELS SET ")
            sqlString.AppendFormat("{0} = @Level,", "LEVEL")
            sqlString.AppendFormat("{0} = @LevelParent,", "LEVEL_PARENT")
            sqlString.AppendFormat("{0} = @LevelSum ,", "LEVEL_SUM")
            sqlString.AppendFormat("{0} = @Clave,", "CLAVE")
            sqlString.AppendFormat("{0} = @Alias,", "ALIAS")
            sqlString.Append(" FHA_CAMBIO = GETDATE() ")
            sqlString.AppendFormat(" WHERE {0} = @Id; ", "CVE_ENC")
            sqlString.Append("UPDATE DBLEVELS_PROJECT SET ALIAS = @Alias WHERE CLAVE = @Clave")
            Using connection As New SqlConnection(ConnectionString)
                Using command As New SqlCommand(sqlString.ToString, connection)
                    With LevelInfo
                        command.Parameters.AddWithValue("@Level", If(.Level, String.Empty))
                        command.Parameters.AddWithValue("@LevelParent", If(.LevelParent, String.Empty))
                        command.Parameters.AddWithValue("@LevelSum", If(.LevelSum, String.Empty))
                        command.Parameters.AddWithValue("@Clave", If(.Clave, String.Empty))
                        command.Parameters.AddWithValue("@Alias", If(.LevelAlias, String.Empty))
                        command.Parameters.AddWithValue("@Id", .Id)
                    End With
                    connection.Open()
                    Return command.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New Exception($"Update: {ex.Message}")
        End Try
    End Function
    Public Function Delete(Level As CLS_Level_Info) As Integer
        Dim sqlString As New StringBuilder
        ' The row with CVE_ENC 1 is never deleted by this statement. The assignment delete that
        ' follows runs in the same batch, matches on ALIAS and is skipped for that row too.
        sqlString.AppendFormat("DELETE FROM dbLEVELS WHERE {0} = {1} AND {0} <> 1;", "CVE_ENC", Level.Id)
        ' @@ROWCOUNT reflects the level delete just before it, so assignments stay in place when
        ' the Id matched no row.
        sqlString.AppendFormat("IF @@ROWCOUNT > 0 DELETE FROM dbLEVELS_PROJECT WHERE {0} = '{1}'",
                               "ALIAS",
                               SqlText(Level.LevelAlias))
        Return SqlHelper.ExecuteNonQuery(sqlString.ToString, ConnectionString)
    End Function
    ''' <summary>
    ''' Returns the first dbLEVELS row with this alias, or Nothing when none matches. With no ORDER
    ''' BY, the server decides which of several duplicates TOP 1 returns.
    ''' </summary>
    Public Function GetLevelByAlias(LevelAlias As String) As CLS_Level_Info
        Try
            Dim sqlString As New StringBuilder
            sqlString.AppendFormat("SELECT TOP 1 * FROM dbLEVELS WHERE {0} = '{1}'", "ALIAS", SqlText(LevelAlias))
            Dim table As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
            ' The nested If reduces to "table exists and has rows"; only then is row 0 mapped.
            Return If(If(table Is Nothing, False, If(table.Rows.Count > 0, True, False)) = True, GetEntityObject(table.Rows(0)), Nothing)
        Catch ex As Exception
            Throw New Exception($"GetlLevelByAlias: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Same lookup keyed on CLAVE, returning Nothing when no row matches.
    ''' </summary>
    Public Function GetLevelByClave(Clave As String) As CLS_Level_Info
        Try
            Dim sqlString As New StringBuilder
            sqlString.AppendFormat("SELECT TOP 1 * FROM dbLEVELS WHERE {0} = '{1}'", "CLAVE", SqlText(Clave))
            Dim table As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
            Return If(If(table Is Nothing, False, If(table.Rows.Count > 0, True, False)) = True, GetEntityObject(table.Rows(0)), Nothing)
        Catch ex As Exception
            Throw New Exception($"GetlLevelByAlias: {ex.Message}")
        End Try
    End Function
    Public Function GetLevelById(Id As Integer) As CLS_Level_Info
        Try
            Dim sqlString As New StringBuilder
            ' The Id is written inside quotes, e.g. CVE_ENC = '42', and SQL Server converts the
            ' literal for the comparison.
            sqlString.AppendFormat("SELECT TOP 1 * FROM dbLEVELS WHERE {0} = '{1}'", "CVE_ENC", Id)
            Dim table As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
            Return If(If(table Is Nothing, False, If(table.Rows.Count > 0, True, False)) = True, GetEntityObject(table.Rows(0)), Nothing)
        Catch ex As Exception
            Throw New Exception($"GetLevelById: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Adds one assignment from the tuple and returns its identity. Strings go through SqlText and
    ''' are quoted, while ProjectId is written bare as an integer, e.g. VALUES ('North', 12, 'Pit
    ''' A', 'N1').
    ''' </summary>
    Public Function InsertAssignmentProject(Assignment As (LevelAlias As String, ProjectId As Integer, ProjectName As String, Clave As String)) As Integer
        Try
            Dim sqlString As New StringBuilder
            sqlString.Append("INSERT INTO dbLEVELS_PROJECT ")
            sqlString.Append("(")
            sqlString.Append("ALIAS, PROJECTID, PROJECTNAME, CLAVE")
            sqlString.Append(") VALUES (")
            sqlString.AppendFormat("'{0}',", SqlText(Assignment.LevelAlias))
            sqlString.AppendFormat(" {0} ,", Assignment.ProjectId)
            sqlString.AppendFormat("'{0}',", SqlText(Assignment.ProjectName))
            sqlString.AppendFormat("'{0}' ", SqlText(Assignment.Clave))
            sqlString.Append(");")
            sqlString.Append("SELECT @@IDENTITY ")
            Using connection As New SqlConnection(ConnectionString)
                Using command As New SqlCommand(sqlString.ToString, connection)
                    connection.Open()
                    Return CInt(command.ExecuteScalar())
                End Using
            End Using
        Catch ex As Exception
            Throw New Exception($"AssignProject: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Matches rows on the same alias it writes, so this cannot rename an alias. It rewrites
    ''' PROJECTID, CLAVE and PROJECTNAME on every row that carries that alias.
    ''' </summary>
    Public Function UpdateAssignmentProject(Assignment As (LevelAlias As String, ProjectId As Integer, ProjectName As String, Clave As String)) As Integer
        Try
            Dim sqlString As New StringBuilder
            sqlString.Append("UPDATE dbLEVELS_PROJECT SET ")
            sqlString.AppendFormat("{0} = '{1}', ", "ALIAS", SqlText(Assignment.LevelAlias))
            sqlString.AppendFormat("{0} = {1}, ", "PROJECTID", Assignment.ProjectId)
            sqlString.AppendFormat("{0} = '{1}', ", "CLAVE", SqlText(Assignment.Clave))
            sqlString.AppendFormat("{0} = '{1}' ", "PROJECTNAME", SqlText(Assignment.ProjectName))
            sqlString.AppendFormat("WHERE {0} = '{1}' ;", "ALIAS", SqlText(Assignment.LevelAlias))
            sqlString.Append("SELECT @@IDENTITY ")
            Return SqlHelper.ExecuteNonQuery(sqlString.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception($"AssignProject: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Returns the raw dbLEVELS_PROJECT rows for an alias as a DataTable, without mapping them.
    ''' </summary>
    Public Function GetProjectsAssigned(LevelAlias As String) As DataTable
        Try
            Dim sqlString As New StringBuilder
            sqlString.AppendFormat("SELECT * FROM dbLEVELS_PROJECT WHERE {0} = '{1}'", "ALIAS", SqlText(LevelAlias))
            Return SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception($"GetProjectsAssigned: {ex.Message}")
        End Try
    End Function
    Public Function AssignmentExistByProject(ProjectName As String) As Boolean
        Try
            Dim sqlString As New StringBuilder
            sqlString.AppendFormat("SELECT TOP 1 * FROM dbLEVELS_PROJECT WHERE {0} = '{1}'", "PROJECTNAME", SqlText(ProjectName))
            Dim table As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
            ' The If yields 1 or 0, which the Boolean return turns into True or False; one
            ' matching row is enough.
            Return If(If(table Is Nothing, False, If(table.Rows.Count > 0, True, False)) = True, 1, 0)
        Catch ex As Exception
            Throw New Exception($"AssignmentExistByAlias: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Same check keyed on ALIAS.
    ''' </summary>
    Public Function AssignmentExistByAlias(LevelAlias As String) As Boolean
        Try
            Dim sqlString As New StringBuilder
            sqlString.AppendFormat("SELECT TOP 1 * FROM dbLEVELS_PROJECT WHERE {0} = '{1}'", "ALIAS", SqlText(LevelAlias))
            Dim table As DataTable = SqlHelper.ExecuteDatatable(sqlString.ToString, ConnectionString)
            Return If(If(table Is Nothing, False, If(table.Rows.Count > 0, True, False)) = True, 1, 0)
        Catch ex As Exception
            Throw New Exception($"AssignmentExistByAlias: {ex.Message}")
        End Try
    End Function
End Class

End Namespace
