' Instance data access for levels (dbLEVELS) and their project assignments (dbLEVELS_PROJECT),
' which are linked through the ALIAS column. The constructor fixes one connection string, and
' every query then uses it. Readers join the two tables and turn rows into CLS_Level_Info through
' GetEntityObject, while writers build INSERT, UPDATE or DELETE text with quoted values escaped by
' EscapeSql. Single-row lookups return Nothing when no row matches, GetListLevels returns an empty
' list, and most methods rethrow errors with a method-name prefix.
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.PROCNASA.Classes


Namespace DataLayer
Public Class CLS_Level_DAL

    ''' <summary>
    ''' Stays Nothing when the constructor's configuration checks fail, and that Nothing is then
    ''' passed to every SqlHelper call in the class.
    ''' </summary>
    Dim ConnectionString As String
    Sub New()
        ' Reads the connection string only when [GLOBAL].CONFIG exists and
        ' CONFIG_CORP.DbMinetraServer is not blank.
        If [GLOBAL].CONFIG IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace([GLOBAL].CONFIG_CORP.DbMinetraServer) Then ConnectionString = [GLOBAL].CONFIG_CORP.DbMinetraConnectionString
    End Sub

    ''' <summary>
    ''' Doubles single quotes, so a value such as O'Brien is written as O''Brien inside a quoted
    ''' literal.
    ''' </summary>
    Private Shared Function EscapeSql(value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

#Region "Consult"
    ''' <summary>
    ''' Returns every level joined to its projects. A level with no assignment appears once with
    ''' null PROJECTID and PROJECTNAME, and a level with two assignments appears twice. Errors are
    ''' not wrapped here.
    ''' </summary>
    Public Function GetAllLevels() As DataTable
        Dim Sql As New Text.StringBuilder
        Sql.Append("SELECT L.CVE_ENC, L.LEVEL_SUM, L.CLAVE,L.ALIAS,[LEVEL],LEVEL_PARENT,LP.PROJECTID,LP.PROJECTNAME FROM dbLEVELS AS L" & vbCrLf &
"LEFT JOIN dbLEVELS_PROJECT AS LP ON L.ALIAS = LP.ALIAS ")

        Return SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
    End Function

    ''' <summary>
    ''' Maps one joined row. LEVEL_PARENT, PROJECTID, PROJECTNAME and ALIAS become String.Empty when
    ''' null, while CVE_ENC, LEVEL, LEVEL_SUM and CLAVE are copied without a DBNull check.
    ''' </summary>
    Public Function GetEntityObject(row As DataRow) As CLS_Level_Info
        Try
            Dim C As New CLS_Level_Info
            C.Id = row("CVE_ENC")
            C.Level = row("LEVEL")
            C.LevelParent = If(row("LEVEL_PARENT") Is DBNull.Value, String.Empty, row("LEVEL_PARENT"))
            C.LevelSum = row("LEVEL_SUM")
            C.Clave = row("CLAVE")
            C.ProjectId = If(row("PROJECTID") Is DBNull.Value, String.Empty, row("PROJECTID"))
            C.ProjectName = If(row("PROJECTNAME") Is DBNull.Value, String.Empty, row("PROJECTNAME"))
            C.LevelAlias = If(row("ALIAS") Is DBNull.Value, String.Empty, row("ALIAS"))
            Return C
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' GetAllLevels repeats a level once per assigned project, so the list can hold several entries
    ''' with the same Id.
    ''' </summary>
    Public Function GetListLevels() As List(Of CLS_Level_Info)
        Try
            Dim lst As New List(Of CLS_Level_Info)
            Dim dt As DataTable = GetAllLevels()
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                For Each row As DataRow In dt.Rows
                    lst.Add(GetEntityObject(row))
                Next
            End If
            Return lst
        Catch ex As Exception
            Throw New Exception(String.Format("GetListLevels: {0}", ex.Message))
        End Try
    End Function

#End Region

#Region "Insert"
    Public Function Insert(LevelInfo As CLS_Level_Info) As Integer
        Try
            Dim Sql As New Text.StringBuilder
            Sql.Append("INSERT INTO dbLEVELS (")
            Sql.Append(String.Format("{0},", "LEVEL"))
            Sql.Append(String.Format("{0},", "LEVEL_PARENT"))
            Sql.Append(String.Format("{0},", "LEVEL_SUM"))
            Sql.Append(String.Format("{0},", "CLAVE"))
            Sql.Append("LICENSE,")
            Sql.Append(String.Format("{0} ", "ALIAS"))
            Sql.Append(") VALUES ( ")
            With LevelInfo
                Sql.AppendFormat("'{0}',", EscapeSql(.Level))
                Sql.AppendFormat("'{0}',", EscapeSql(.LevelParent))
                Sql.AppendFormat(" {0} ,", .LevelSum)
                Sql.AppendFormat("'{0}',", EscapeSql(.Clave))
                Sql.AppendFormat("'{0}',", [GLOBAL].CONFIG_CORP.LicenseSerial)
                Sql.AppendFormat("'{0}' ", EscapeSql(.LevelAlias))
            End With

            Sql.Append(");")
            Sql.Append("SELECT @@IDENTITY")
            Return CType(SqlHelper.ExecuteScalar(Sql.ToString(), ConnectionString), Integer)
        Catch ex As Exception
            Throw New Exception(String.Format("Insert: {0}", ex.Message))
        End Try
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Overwrites the five editable columns and FHA_CAMBIO for the level whose CVE_ENC equals .Id.
    ''' LICENSE is left untouched, and the result is the affected-row count, 0 when the Id is
    ''' unknown.
    ''' </summary>
    Public Function Update(LevelInfo As CLS_Level_Info) As Integer

        Try
            Dim Sql As New Text.StringBuilder
            Sql.Append("UPDATE dbLEVELS SET ")

            With LevelInfo
                Sql.AppendFormat("{0} ='{1}',", "LEVEL", EscapeSql(.Level))
                Sql.AppendFormat("{0} ='{1}',", "LEVEL_PARENT", EscapeSql(.LevelParent))
                Sql.AppendFormat("{0} = {1} ,", "LEVEL_SUM", .LevelSum)
                Sql.AppendFormat("{0} ='{1}',", "CLAVE", EscapeSql(.Clave))
                Sql.AppendFormat("{0} ='{1}',", "ALIAS", EscapeSql(.LevelAlias))
                ' Comes last in the SET list, which is why it has no trailing comma before the
                ' WHERE clause.
                Sql.Append(" FHA_CAMBIO = GETDATE() ")
                Sql.AppendFormat(" WHERE {0} = {1}", "CVE_ENC", .Id)
            End With

            Return SqlHelper.ExecuteNonQuery(Sql.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("Update: {0}", ex.Message))
        End Try

    End Function

#End Region

#Region "Delete"
    ''' <summary>
    ''' Both deletes run as one batch, and the returned count covers both statements. The level with
    ''' CVE_ENC 1 is never deleted, and neither are the project rows for its alias.
    ''' </summary>
    Public Function Delete(Level As CLS_Level_Info) As Integer
        Dim Sql As New Text.StringBuilder
        Sql.AppendFormat("DELETE FROM dbLEVELS WHERE {0} = {1} AND {0} <> 1;", "CVE_ENC", Level.Id)
        ' The alias comes from the passed object, not from the deleted row, so project rows are
        ' removed only when Level.LevelAlias matches the stored alias.
        Sql.AppendFormat("IF @@ROWCOUNT > 0 DELETE FROM dbLEVELS_PROJECT WHERE {0} = '{1}'", "ALIAS", EscapeSql(Level.LevelAlias))
        Return SqlHelper.ExecuteNonQuery(Sql.ToString(), ConnectionString)

    End Function

#End Region
     
#Region "Gets"

    ''' <summary>
    ''' Looks up one level by alias. With the left join and TOP 1 and no ORDER BY, when several
    ''' project rows share the alias, the database decides which one supplies PROJECTID and
    ''' PROJECTNAME.
    ''' </summary>
    Public Function GetLevelByAlias(LevelAlias As String) As CLS_Level_Info
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT TOP 1 L.CVE_ENC, L.LEVEL_SUM, L.CLAVE, L.ALIAS, L.[LEVEL], L.LEVEL_PARENT, LP.PROJECTID, LP.PROJECTNAME FROM dbLEVELS AS L LEFT JOIN dbLEVELS_PROJECT AS LP ON L.ALIAS = LP.ALIAS WHERE L.{0} = '{1}'", "ALIAS", EscapeSql(LevelAlias))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return GetEntityObject(dt.Rows(0))
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetlLevelByAlias: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Has the same shape as GetLevelByAlias but filters on CLAVE; returns Nothing when no level
    ''' matches.
    ''' </summary>
    Public Function GetLevelByClave(Clave As String) As CLS_Level_Info
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT TOP 1 L.CVE_ENC, L.LEVEL_SUM, L.CLAVE, L.ALIAS, L.[LEVEL], L.LEVEL_PARENT, LP.PROJECTID, LP.PROJECTNAME FROM dbLEVELS AS L LEFT JOIN dbLEVELS_PROJECT AS LP ON L.ALIAS = LP.ALIAS WHERE L.{0} = '{1}'", "CLAVE", EscapeSql(Clave))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return GetEntityObject(dt.Rows(0))
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetlLevelByAlias: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns the level whose CVE_ENC equals Id, mapped through GetEntityObject, or Nothing when
    ''' none exists.
    ''' </summary>
    Public Function GetLevelById(Id As Integer) As CLS_Level_Info
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT TOP 1 L.CVE_ENC, L.LEVEL_SUM, L.CLAVE, L.ALIAS, L.[LEVEL], L.LEVEL_PARENT, LP.PROJECTID, LP.PROJECTNAME FROM dbLEVELS AS L LEFT JOIN dbLEVELS_PROJECT AS LP ON L.ALIAS = LP.ALIAS WHERE L.{0} = '{1}'", "CVE_ENC", Id)
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return GetEntityObject(dt.Rows(0))
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetLevelById: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Uses an inner join, so only levels that have an assignment to the given project can be
    ''' found; a project assigned to no level returns Nothing.
    ''' </summary>
    Public Function GetLevelByProjectId(ProjectId As Integer) As CLS_Level_Info
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT TOP 1 L.CVE_ENC, L.LEVEL_SUM, L.CLAVE, L.ALIAS, L.[LEVEL], L.LEVEL_PARENT, LP.PROJECTID, LP.PROJECTNAME FROM dbLEVELS AS L INNER JOIN dbLEVELS_PROJECT AS LP ON L.ALIAS = LP.ALIAS WHERE LP.{0} = {1}", "PROJECTID", ProjectId)
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return GetEntityObject(dt.Rows(0))
            End If
            Return Nothing
        Catch ex As Exception
            Throw New Exception(String.Format("GetLevelByProjectId: {0}", ex.Message))
        End Try
    End Function

#End Region
     

#Region "Assign with project"

    ''' <summary>
    ''' Tuple order is alias, project id, project name, clave. Item3 and Item4 are easy to swap. The
    ''' result is the new row's identity, read from the trailing SELECT.
    ''' </summary>
    Public Function InsertAssignmentProject(Assignment As (String, Integer, String, String)) As Integer
        Try
            Dim Sql As New Text.StringBuilder
            Sql.Append("INSERT INTO dbLEVELS_PROJECT ")
            Sql.Append("(")
            Sql.Append("ALIAS, PROJECTID, PROJECTNAME, CLAVE")
            Sql.Append(") VALUES (")
            Sql.AppendFormat("'{0}',", EscapeSql(Assignment.Item1))
            ' Item2, the project id, is the only value written without quotes.
            Sql.AppendFormat(" {0} ,", Assignment.Item2)
            Sql.AppendFormat("'{0}',", EscapeSql(Assignment.Item3))
            Sql.AppendFormat("'{0}' ", EscapeSql(Assignment.Item4))
            Sql.Append(");")
            Sql.Append("SELECT @@IDENTITY ")
            Return CInt(SqlHelper.ExecuteScalar(Sql.ToString(), ConnectionString))
        Catch ex As Exception
            Throw New Exception(String.Format("AssignProject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Matches rows by Item1 and writes Item1 back, so the alias itself never changes here. Every
    ''' row with that alias receives the same project id, name and clave, and the result is the row
    ''' count ExecuteNonQuery reports.
    ''' </summary>
    Public Function UpdateAssignmentProject(Assignment As (String, Integer, String, String)) As Integer
        Try
            Dim Sql As New Text.StringBuilder
            Sql.Append("UPDATE dbLEVELS_PROJECT SET ")
            Sql.AppendFormat("ALIAS = '{0}', ", EscapeSql(Assignment.Item1))
            Sql.AppendFormat("PROJECTID = {0}, ", Assignment.Item2)
            Sql.AppendFormat("CLAVE = '{0}', ", EscapeSql(Assignment.Item4))
            Sql.AppendFormat("PROJECTNAME = '{0}' ", EscapeSql(Assignment.Item3))
            Sql.AppendFormat("WHERE ALIAS = '{0}' ;", EscapeSql(Assignment.Item1))
            Sql.Append("SELECT @@IDENTITY ")

            Return SqlHelper.ExecuteNonQuery(Sql.ToString(), ConnectionString)

        Catch ex As Exception
            Throw New Exception(String.Format("AssignProject: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns all columns of every assignment for the alias, or an empty table when the alias has
    ''' none.
    ''' </summary>
    Public Function GetProjectsAssigned(LevelAlias As String) As DataTable
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT * FROM dbLEVELS_PROJECT WHERE ALIAS = '{0}'", EscapeSql(LevelAlias))
            Return SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProjectsAssigned: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Returns True when at least one assignment row carries exactly that project name after
    ''' escaping.
    ''' </summary>
    Public Function AssignmentExistByProject(ProjectName As String) As Boolean
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT TOP 1 * FROM dbLEVELS_PROJECT WHERE PROJECTNAME = '{0}'", EscapeSql(ProjectName))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
            Return If(dt IsNot Nothing AndAlso dt.Rows.Count > 0, True, False)
        Catch ex As Exception
            Throw New Exception(String.Format("AssignmentExistByAlias: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Performs the same existence check as AssignmentExistByProject, keyed on ALIAS instead of
    ''' PROJECTNAME.
    ''' </summary>
    Public Function AssignmentExistByAlias(LevelAlias As String) As Boolean
        Try
            Dim Sql As New Text.StringBuilder
            Sql.AppendFormat("SELECT TOP 1 * FROM dbLEVELS_PROJECT WHERE ALIAS = '{0}'", EscapeSql(LevelAlias))
            Dim dt As DataTable = SqlHelper.ExecuteDatatable(Sql.ToString, ConnectionString)
            Return If(dt IsNot Nothing AndAlso dt.Rows.Count > 0, True, False)
        Catch ex As Exception
            Throw New Exception(String.Format("AssignmentExistByAlias: {0}", ex.Message))
        End Try
    End Function

#End Region
End Class
End Namespace
