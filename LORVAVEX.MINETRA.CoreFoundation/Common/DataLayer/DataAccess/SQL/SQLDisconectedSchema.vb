Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace Common.DataLayer.DataAccess.SQL
    ''' <summary>
    ''' Runs structure scripts (creation or verification) on a database without keeping the
    ''' connection open between calls.
    ''' </summary>
    Public Class SQLDisconectedSchema

#Region "Metodos"

        ''' <summary>
        ''' Runs a script that may hold several batches. A line that holds only GO ends a batch;
        ''' each batch is sent on its own, in order, over one connection.
        ''' </summary>
        ''' <param name="Script">Texto del script.</param>
        ''' <param name="ConnectionString">Cadena de conexión de la base de datos destino.</param>
        ''' <returns>La suma de los registros afectados que informó cada lote.</returns>
        Public Shared Function ExecuteNonQuery(ByVal Script As String, ByVal ConnectionString As String) As Integer
            Try
                Dim Total As Integer = 0

                If String.IsNullOrWhiteSpace(Script) Then Return 0

                Using Connection As New SqlConnection(ConnectionString)
                    Connection.Open()

                    For Each Batch As String In SplitBatches(Script)
                        Using Command As New SqlCommand(Batch, Connection)
                            Command.CommandTimeout = 0
                            Dim Affected As Integer = Command.ExecuteNonQuery()
                            ' A batch that only holds DDL reports -1; it adds nothing.
                            If Affected > 0 Then Total += Affected
                        End Using
                    Next
                End Using

                Return Total
            Catch ex As Exception
                Throw New Exception($"ExecuteNonQuery: {ex.Message}")
            End Try
        End Function

        ''' <summary>
        ''' Splits the script on lines that hold only GO (any case, surrounding blanks allowed).
        ''' Empty batches are dropped.
        ''' </summary>
        Friend Shared Function SplitBatches(ByVal Script As String) As List(Of String)
            Dim Result As New List(Of String)
            Dim Parts As String() = Regex.Split(Script, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)

            For Each Part As String In Parts
                If Not String.IsNullOrWhiteSpace(Part) Then Result.Add(Part.Trim())
            Next

            Return Result
        End Function

#End Region

    End Class
End Namespace
