Imports System.IO
Imports System.Text.RegularExpressions

Namespace Common.DataLayer.DataAccess.SQL
    ''' <summary>
    ''' The structure scripts of the three databases of a project, embedded in this library
    ''' (Scripts\*.sql, logical name "CoreFoundation.Scripts.&lt;file&gt;"). They are idempotent:
    ''' the same script creates a new database and verifies an existing one.
    ''' </summary>
    Friend NotInheritable Class CLS_ProjectScripts

#Region "Constantes"

        ''' <summary>Base structure of the Passwords database.</summary>
        Friend Const PASSWORD_SCRIPT As String = "Password.sql"
        ''' <summary>Tables of the Passwords database used by the ABCP classes of this library.</summary>
        Friend Const PASSWORD_ABCP_SCRIPT As String = "PasswordABCP.sql"
        ''' <summary>Structure of the Estuder (configuration) database.</summary>
        Friend Const ESTUDER_SCRIPT As String = "Estuder.sql"
        ''' <summary>Structure of the eBook database.</summary>
        Friend Const EBOOK_SCRIPT As String = "eBook.sql"

#End Region

        Private Sub New()
        End Sub

#Region "Metodos"

        ''' <summary>
        ''' Text of one embedded script.
        ''' </summary>
        Friend Shared Function GetScript(ByVal FileName As String) As String
            Dim ResourceName As String = "CoreFoundation.Scripts." & FileName

            Using Stream As Stream = GetType(CLS_ProjectScripts).Assembly.GetManifestResourceStream(ResourceName)
                If Stream Is Nothing Then Throw New Exception($"GetScript: no se encontró el script {ResourceName}.")
                Using Reader As New StreamReader(Stream)
                    Return Reader.ReadToEnd()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Scripts that make up the structure of the Passwords database, in run order.
        ''' </summary>
        Friend Shared Function GetPasswordScripts() As String()
            Return {PASSWORD_SCRIPT, PASSWORD_ABCP_SCRIPT}
        End Function

        ''' <summary>
        ''' Runs the given scripts, in order, on the database of the connection string.
        ''' </summary>
        Friend Shared Function RunScripts(ByVal ConnectionString As String, ByVal ParamArray FileNames As String()) As Boolean
            For Each FileName As String In FileNames
                SQLDisconectedSchema.ExecuteNonQuery(GetScript(FileName), ConnectionString)
            Next
            Return True
        End Function

        ''' <summary>
        ''' Columns that a script defines for one table: those of its CREATE TABLE statement and
        ''' those its ALTER TABLE ... ADD statements add.
        ''' </summary>
        Friend Shared Function GetColumnNames(ByVal FileName As String, ByVal TableName As String) As List(Of String)
            Dim Result As New List(Of String)
            Dim Name As String = Regex.Escape(TableName)

            For Each Line As String In GetScript(FileName).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim Create As Match = Regex.Match(Line, "CREATE\s+TABLE\s+(?:\[?dbo\]?\.)?\[?" & Name & "\]?\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase)
                If Create.Success Then
                    For Each Column As Match In Regex.Matches(Create.Groups(1).Value, "\[(\w+)\]\s+[A-Za-z]")
                        AddName(Result, Column.Groups(1).Value)
                    Next
                End If

                Dim Alter As Match = Regex.Match(Line, "ALTER\s+TABLE\s+(?:\[?dbo\]?\.)?\[?" & Name & "\]?\s+ADD\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)
                If Alter.Success Then AddName(Result, Alter.Groups(1).Value)
            Next

            Return Result
        End Function

        Private Shared Sub AddName(ByVal Names As List(Of String), ByVal Name As String)
            If Not Names.Exists(Function(x) String.Compare(x, Name, True) = 0) Then Names.Add(Name)
        End Sub

#End Region

    End Class
End Namespace
