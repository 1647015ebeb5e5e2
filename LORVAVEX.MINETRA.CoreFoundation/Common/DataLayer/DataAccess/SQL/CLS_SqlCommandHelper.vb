Imports System.Data.SqlClient

Namespace Common.DataLayer.DataAccess.SQL
    ''' <summary>
    ''' Parameterised commands for the classes of this library. Every value travels as a
    ''' SqlParameter; the SQL text never carries a value.
    ''' </summary>
    Friend NotInheritable Class CLS_SqlCommandHelper

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Builds a parameter; Nothing becomes DBNull.
        ''' </summary>
        Friend Shared Function Param(ByVal Name As String, ByVal Value As Object) As SqlParameter
            Return New SqlParameter(Name, If(Value Is Nothing, DBNull.Value, Value))
        End Function

        ''' <summary>
        ''' Fills a DataTable with the result of the SELECT.
        ''' </summary>
        Friend Shared Function ExecuteDatatable(ByVal Sql As String, ByVal ConnectionString As String, ByVal ParamArray Parameters As SqlParameter()) As DataTable
            Dim Result As New DataTable

            Using Connection As New SqlConnection(ConnectionString)
                Using Command As New SqlCommand(Sql, Connection)
                    If Parameters IsNot Nothing Then Command.Parameters.AddRange(Parameters)
                    Using Adapter As New SqlDataAdapter(Command)
                        Adapter.Fill(Result)
                    End Using
                End Using
            End Using

            Return Result
        End Function

        ''' <summary>
        ''' Runs the command and returns the rows affected.
        ''' </summary>
        Friend Shared Function ExecuteNonQuery(ByVal Sql As String, ByVal ConnectionString As String, ByVal ParamArray Parameters As SqlParameter()) As Integer
            Using Connection As New SqlConnection(ConnectionString)
                Connection.Open()
                Using Command As New SqlCommand(Sql, Connection)
                    If Parameters IsNot Nothing Then Command.Parameters.AddRange(Parameters)
                    Return Command.ExecuteNonQuery()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Runs the command and returns the first column of the first row (Nothing when there is
        ''' no row or the value is NULL).
        ''' </summary>
        Friend Shared Function ExecuteScalar(ByVal Sql As String, ByVal ConnectionString As String, ByVal ParamArray Parameters As SqlParameter()) As Object
            Using Connection As New SqlConnection(ConnectionString)
                Connection.Open()
                Using Command As New SqlCommand(Sql, Connection)
                    If Parameters IsNot Nothing Then Command.Parameters.AddRange(Parameters)
                    Dim Value As Object = Command.ExecuteScalar()
                    If Value Is DBNull.Value Then Return Nothing
                    Return Value
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Text of a column of the row, "" for DBNull or a missing column.
        ''' </summary>
        Friend Shared Function RowText(ByVal Row As DataRow, ByVal Column As String) As String
            If Row.Table.Columns.Contains(Column) AndAlso Not IsDBNull(Row(Column)) Then Return CStr(Row(Column))
            Return ""
        End Function

        ''' <summary>
        ''' Integer of a column of the row, 0 for DBNull or a missing column.
        ''' </summary>
        Friend Shared Function RowInteger(ByVal Row As DataRow, ByVal Column As String) As Integer
            If Row.Table.Columns.Contains(Column) AndAlso Not IsDBNull(Row(Column)) Then Return CInt(Row(Column))
            Return 0
        End Function

        ''' <summary>
        ''' Date of a column of the row, Date.MinValue for DBNull or a missing column.
        ''' </summary>
        Friend Shared Function RowDate(ByVal Row As DataRow, ByVal Column As String) As Date
            If Row.Table.Columns.Contains(Column) AndAlso Not IsDBNull(Row(Column)) Then Return CDate(Row(Column))
            Return Date.MinValue
        End Function

        ''' <summary>
        ''' Boolean of a column of the row, False for DBNull or a missing column.
        ''' </summary>
        Friend Shared Function RowBoolean(ByVal Row As DataRow, ByVal Column As String) As Boolean
            If Row.Table.Columns.Contains(Column) AndAlso Not IsDBNull(Row(Column)) Then Return CBool(Row(Column))
            Return False
        End Function

    End Class
End Namespace
