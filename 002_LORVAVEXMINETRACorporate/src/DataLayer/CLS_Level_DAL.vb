' Reads and writes organisational levels in dbLEVELS and their project assignments in
' dbLEVELS_PROJECT. It builds SQL text and hands it, with the instance connection string, to
' SqlHelper. GetEntityObject maps query rows into CLS_Level_Info objects, either a single row for
' the GetLevelBy lookups or every row for GetListLevels over GetAllLevels. String values are
' embedded after SqlText doubles their quotes, and LevelSum passes through SqlNumber so it is
' written in invariant numeric form. Most methods rethrow failures as a new Exception whose
' message is prefixed with the method name.
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA.GLOBAL
Imports System.Text
Imports System.Globalization

Namespace DataLayer
Public Class CLS_Level_DAL
    ''' <summary>
    ''' Set only by the constructor and stays Nothing when the configuration or its server name is
    ''' missing; every query below passes it on as is.
    ''' </summary>
    Private ConnectionString As String
    Sub New()
        If CONFIG_CORP IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(CONFIG_CORP.DbMinetraServer) Then
            ConnectionString = CONFIG_CORP.DbMinetraConnectionString
        End If
    End Sub
    Function GetAllLevels() As DataTable
        Dim SQLstring As New StringBuilder

        ' Keeps, for each CLAVE, only the project row with the highest CVE_ENC; e.g. rows 3 and 7
        ' sharing a CLAVE leave only row 7, so each level joins to at most one project.
        SQLstring.AppendLine("SELECT LP.CVE_ENC, LP.PROJECTID, LP.PROJECTNAME, LP.ALIAS, LP.CLAVE INTO #TMP FROM DBLEVELS_PROJECT LP INNER JOIN (SELECT MAX(CVE_ENC) AS CVE_ENC, CLAVE FROM DBLEVELS_PROJECT GROUP BY CLAVE) P ON LP.CVE_ENC = P.CVE_ENC;")
        ' The LEFT JOIN keeps levels with no assignment, and their PROJECTID and PROJECTNAME come
        ' back as DBNull.
        SQLstring.AppendLine("SELECT L.CVE_ENC, L.LEVEL_SUM, L.CLAVE,L.ALIAS,[LEVEL],LEVEL_PARENT,LP.PROJECTID,LP.PROJECTNAME FROM dbLEVELS AS L LEFT JOIN #TMP AS LP ON L.CLAVE = LP.CLAVE;")
        ' Dropped in the same batch because a second SELECT ... INTO #TMP in a session where the
        ' table still exists would fail.
        SQLstring.AppendLine("DROP TABLE #TMP;")
        Return SqlHelper.ExecuteDatatable(SQLstring.ToString, ConnectionString)
    End Function
    ''' <summary>
    ''' Maps one row to CLS_Level_Info, and a DBNull column leaves its property at the default.
    ''' CVE_ENC, LEVEL, LEVEL_PARENT, LEVEL_SUM, CLAVE and ALIAS must exist as columns. PROJECTID
    ''' and PROJECTNAME are checked first because the SELECT * lookups below may return rows without
    ''' them.
    ''' </summary>
    Function GetEntityObject(ByVal row As DataRow) As CLS_Level_Info
        Try
            Dim LevelInfo As New CLS_Level_Info
            With LevelInfo
                If Not IsDBNull(row("CVE_ENC")) Then .Id = CInt(row("CVE_ENC"))
                If Not IsDBNull(row("LEVEL")) Then .Level = row("LEVEL").ToString.Trim
                If Not IsDBNull(row("LEVEL_PARENT")) Then .LevelParent = row("LEVEL_PARENT").ToString.Trim
                ' LEVEL_SUM is kept as text, and SqlNumber parses it back to a number when Insert
                ' or Update writes it.
                If Not IsDBNull(row("LEVEL_SUM")) Then .LevelSum = CStr(row("LEVEL_SUM"))
                If Not IsDBNull(row("CLAVE")) Then .Clave = row("CLAVE").ToString.Trim
                If row.Table.Columns.Contains("PROJECTID") AndAlso Not IsDBNull(row("PROJECTID")) Then .ProjectId = CStr(row("PROJECTID"))
                If row.Table.Columns.Contains("PROJECTNAME") AndAlso Not IsDBNull(row("PROJECTNAME")) Then .ProjectName = row("PROJECTNAME").ToString.Trim
                If Not IsDBNull(row("ALIAS")) Then .LevelAlias = row("ALIAS").ToString.Trim
            End With
            Return LevelInfo
        Catch ex As Exception
            ' Only the message is carried over, prefixed with the method name.
            Throw New Exception($"GetEntityObject: {ex.Message}")
        End Try
    End Function
    Function GetListLevels() As List(Of CLS_Level_Info)
        Try
            Dim ListLevels As New List(Of CLS_Level_Info)
            Dim dt As DataTable = GetAllLevels()
            ' Nothing or an empty table yields an empty list rather than Nothing.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                For Each Row As DataRow In dt.Rows
                    ListLevels.Add(GetEntityObject(Row))
                Next
            End If
            Return ListLevels
        Catch ex As Exception
            Throw New Exception($"GetListLevels: {ex.Message}")
        End Try
    End Function
    Function Insert(ByVal LevelInfo As CLS_Level_Info) As Integer
        Try
            Dim strsql As New StringBuilder
            strsql.Append("INSERT INTO dbLEVELS (")
            strsql.Append("LEVEL,")
            strsql.Append("LEVEL_PARENT,")
            strsql.Append("LEVEL_SUM,")
            strsql.Append("CLAVE,")
            strsql.Append("LICENSE,")
            strsql.Append("ALIAS ")
            strsql.Append(") VALUES ( ")
            With LevelInfo
                strsql.AppendFormat("'{0}',", SqlText(.Level))
                strsql.AppendFormat("'{0}',", SqlText(.LevelParent))
                ' LEVEL_SUM is written unquoted; SqlNumber turns e.g. "1,234.50" into 1234.50 and
                ' throws on Nothing or non-numeric text, which the catch reports as "Insert: ...".
                strsql.AppendFormat(" {0} ,", SqlNumber(.LevelSum))
                strsql.AppendFormat("'{0}',", SqlText(.Clave))
                ' LICENSE comes from the configuration, not from LevelInfo.
                strsql.AppendFormat("'{0}',", CONFIG_CORP.LicenseSerial)
                strsql.AppendFormat("'{0}' ", SqlText(.LevelAlias))
            End With
            strsql.Append(");")
            strsql.Append("SELECT @@IDENTITY")
            Return CInt(SqlHelper.ExecuteScalar(strsql.ToString, ConnectionString))
        Catch ex As Exception
            Throw New Exception($"Insert: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the level's columns where CVE_ENC = Id and stamps FHA_CAMBIO with the server
    ''' time. It then copies the alias onto every dbLEVELS_PROJECT row that shares the level's
    ''' CLAVE, and returns what SqlHelper.ExecuteNonQuery reports for the two-statement batch.
    ''' </summary>
    Function Update(ByVal LevelInfo As CLS_Level_Info) As Integer
        Try
            Dim strsql As New StringBuilder
            strsql.Append("UPDATE dbLEVELS SET ")
            With LevelInfo
                strsql.AppendFormat("{0} ='{1}',", "LEVEL", SqlText(.Level))
                strsql.AppendFormat("{0} ='{1}',", "LEVEL_PARENT", SqlText(.LevelParent))
                strsql.AppendFormat("{0} = {1} ,", "LEVEL_SUM", SqlNumber(.LevelSum))
                strsql.AppendFormat("{0} ='{1}',", "CLAVE", SqlText(.Clave))
                strsql.AppendFormat("{0} ='{1}',", "ALIAS", SqlText(.LevelAlias))
                strsql.Append(" FHA_CAMBIO = GETDATE() ")
                strsql.AppendFormat(" WHERE {0} = {1}; ", "CVE_ENC", .Id)
            End With
            strsql.AppendFormat("UPDATE DBLEVELS_PROJECT SET ALIAS = '{0}' WHERE CLAVE = '{1}'", SqlText(LevelInfo.LevelAlias), SqlText(LevelInfo.Clave))
            Return SqlHelper.ExecuteNonQuery(strsql.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception($"Update: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Has no Try block, so failures reach the caller unwrapped; assignments are removed by the
    ''' passed LevelAlias, not by CLAVE.
    ''' </summary>
    Function Delete(Level As CLS_Level_Info) As Integer
        Dim strsql As New StringBuilder
        strsql.AppendFormat("DELETE FROM dbLEVELS WHERE {0} = {1} AND {0} <> 1;", "CVE_ENC", Level.Id) ''NO disminuir NIVEL Organizacion
        ' This runs only when the first statement deletes the level row, so links for CVE_ENC 1
        ' are kept.
        strsql.AppendFormat("IF @@ROWCOUNT > 0 DELETE FROM dbLEVELS_PROJECT WHERE {0} = '{1}'", "ALIAS", SqlText(Level.LevelAlias))
        Return SqlHelper.ExecuteNonQuery(strsql.ToString(), ConnectionString)
    End Function
    ''' <summary>
    ''' TOP 1 has no ORDER BY, so if several levels share the alias, which one comes back is not
    ''' fixed; returns Nothing when no row matches.
    ''' </summary>
    Function GetLevelByAlias(LevelAlias As String) As CLS_Level_Info
        Try
            Dim SQLstring As New StringBuilder
            SQLstring.AppendFormat("SELECT TOP 1 * FROM dbLEVELS WHERE {0} = '{1}'", "ALIAS", SqlText(LevelAlias))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(SQLstring.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim Row As DataRow = dt.Rows(0)
                Return GetEntityObject(Row)
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception($"GetlLevelByAlias: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Same lookup as GetLevelByAlias but on CLAVE, returning Nothing when no row matches.
    ''' </summary>
    Function GetLevelByClave(Clave As String) As CLS_Level_Info
        Try
            Dim SQLstring As New StringBuilder
            SQLstring.AppendFormat("SELECT TOP 1 * FROM dbLEVELS WHERE {0} = '{1}'", "CLAVE", SqlText(Clave))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(SQLstring.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim Row As DataRow = dt.Rows(0)
                Return GetEntityObject(Row)
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception($"GetlLevelByAlias: {ex.Message}")
        End Try
    End Function
    Function GetLevelById(Id As Integer) As CLS_Level_Info
        Try
            Dim SQLstring As New StringBuilder
            ' Id is an Integer, so it needs no quote escaping before being placed in the literal.
            SQLstring.AppendFormat("SELECT TOP 1 * FROM dbLEVELS WHERE {0} = '{1}'", "CVE_ENC", Id)
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(SQLstring.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Dim Row As DataRow = dt.Rows(0)
                Return GetEntityObject(Row)
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception($"GetLevelById: {ex.Message}")
        End Try
    End Function
    Function InsertAssignmentProject(Assignment As (LevelAlias As String, ProjectId As Integer, ProjectName As String, Clave As String)) As Integer
        Try
            Dim strsql As New StringBuilder
            strsql.Append("INSERT INTO dbLEVELS_PROJECT ")
            strsql.Append("(")
            strsql.Append("ALIAS, PROJECTID, PROJECTNAME, CLAVE")
            strsql.Append(") VALUES (")
            strsql.AppendFormat("'{0}',", SqlText(Assignment.LevelAlias))
            strsql.AppendFormat(" {0} ,", Assignment.ProjectId)
            strsql.AppendFormat("'{0}',", SqlText(Assignment.ProjectName))
            strsql.AppendFormat("'{0}' ", SqlText(Assignment.Clave))
            strsql.Append(");")
            strsql.Append("SELECT @@IDENTITY ")
            Return CInt(SqlHelper.ExecuteScalar(strsql.ToString, ConnectionString))
        Catch ex As Exception
            Throw New Exception($"AssignProject: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Rows are found by the alias being written, so the alias itself cannot change here; every row
    ''' with that alias gets the new project id, name and CLAVE, and the ExecuteNonQuery count is
    ''' returned.
    ''' </summary>
    Function UpdateAssignmentProject(Assignment As (LevelAlias As String, ProjectId As Integer, ProjectName As String, Clave As String)) As Integer
        Try
            Dim strsql As New StringBuilder
            strsql.Append("UPDATE dbLEVELS_PROJECT SET ")
            strsql.AppendFormat("ALIAS = '{0}', ", SqlText(Assignment.LevelAlias))
            strsql.AppendFormat("PROJECTID = {0}, ", Assignment.ProjectId)
            strsql.AppendFormat("CLAVE = '{0}', ", SqlText(Assignment.Clave))
            strsql.AppendFormat("PROJECTNAME = '{0}' ", SqlText(Assignment.ProjectName))
            strsql.AppendFormat("WHERE ALIAS = '{0}' ;", SqlText(Assignment.LevelAlias))
            strsql.Append("SELECT @@IDENTITY ")
            Return SqlHelper.ExecuteNonQuery(strsql.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception($"AssignProject: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Returns all assignment rows for the alias as a raw DataTable, without mapping.
    ''' </summary>
    Function GetProjectsAssigned(LevelAlias As String) As DataTable
        Try
            Dim strsql As New StringBuilder
            strsql.AppendFormat("SELECT * FROM dbLEVELS_PROJECT WHERE ALIAS = '{0}'", SqlText(LevelAlias))
            Return SqlHelper.ExecuteDatatable(strsql.ToString(), ConnectionString)
        Catch ex As Exception
            Throw New Exception($"GetProjectsAssigned: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Matches on project name, not project id, and is true as soon as one assignment row exists.
    ''' </summary>
    Function AssignmentExistByProject(ProjectName As String) As Boolean
        Try
            Dim strsql As New StringBuilder
            strsql.AppendFormat("SELECT TOP 1 * FROM dbLEVELS_PROJECT WHERE PROJECTNAME = '{0}'", SqlText(ProjectName))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(strsql.ToString(), ConnectionString)
            Return If(dt IsNot Nothing AndAlso dt.Rows.Count > 0, True, False)
        Catch ex As Exception
            Throw New Exception($"AssignmentExistByAlias: {ex.Message}")
        End Try
    End Function
    Function AssignmentExistByAlias(LevelAlias As String) As Boolean
        Try
            Dim strsql As New StringBuilder
            strsql.AppendFormat("SELECT TOP 1 * FROM dbLEVELS_PROJECT WHERE ALIAS = '{0}'", SqlText(LevelAlias))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(strsql.ToString(), ConnectionString)
            Return If(dt IsNot Nothing AndAlso dt.Rows.Count > 0, True, False)
        Catch ex As Exception
            Throw New Exception($"AssignmentExistByAlias: {ex.Message}")
        End Try
    End Function
    ''' <summary>
    ''' Doubles each single quote for use inside a quoted literal, e.g. O'Neil becomes O''Neil;
    ''' Nothing stays Nothing, which AppendFormat renders as empty text, giving ''.
    ''' </summary>
    Private Shared Function SqlText(Value As String) As String
        Return If(Value Is Nothing, Nothing, Value.Replace("'", "''"))
    End Function
    ''' <summary>
    ''' Parses with invariant culture and NumberStyles.Number (sign, thousands separators, decimal
    ''' point) and prints back in invariant form; Decimal keeps its scale, so "2.50" stays 2.50.
    ''' </summary>
    Private Shared Function SqlNumber(Value As String) As String
        Return Decimal.Parse(Value, NumberStyles.Number, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

End Class
End Namespace
