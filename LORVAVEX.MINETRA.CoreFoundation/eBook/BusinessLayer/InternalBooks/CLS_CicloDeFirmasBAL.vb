Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace eBook.BusinessLayer.InternalBooks
    ''' <summary>
    ''' Signature cycle of the current project's eBook database (GLOBAL.CONFIG).
    ''' </summary>
    Public Class CLS_CicloDeFirmasBAL

#Region "Constantes"

        ''' <summary>Permissions of the signature cycle: key and description.</summary>
        Private Shared ReadOnly Permisos As String(,) = {
            {"FIRMAR", "Firmar documentos del ciclo de firmas"},
            {"RECHAZAR", "Rechazar documentos del ciclo de firmas"},
            {"DEVOLVER", "Devolver documentos del ciclo de firmas"}}

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Adds to DBCICLOFIRMAS_PERMISOS every permission of the signature cycle that is not
        ''' there yet.
        ''' </summary>
        Public Sub VerificaPermisivoCicloFirmas()
            ' Any failure in the loop stops it and is rethrown with the method name prefixed to
            ' its message.
            Try
                ' The connection comes from GLOBAL.CONFIG's system connection string, read once
                ' for all permissions.
                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString

                ' GetUpperBound(0) is the last row index of Permisos, so three permissions give
                ' indices 0 to 2.
                For Index As Integer = 0 To Permisos.GetUpperBound(0)
                    ' The key goes to the query as a parameter, and ExecuteScalar returns the
                    ' count as an Object.
                    Dim Count As Object = CLS_SqlCommandHelper.ExecuteScalar(
                        "SELECT COUNT(*) FROM [DBCICLOFIRMAS_PERMISOS] WHERE [CLAVE] = @Clave", ConnectionString,
                        CLS_SqlCommandHelper.Param("@Clave", Permisos(Index, 0)))

                    ' A Nothing or zero count means the key is missing; OrElse keeps CInt from
                    ' seeing Nothing, and inserting only then lets repeated runs add no duplicate
                    ' keys.
                    If Count Is Nothing OrElse CInt(Count) = 0 Then
                        ' The new row takes the key, its description and the server's current
                        ' date.
                        CLS_SqlCommandHelper.ExecuteNonQuery(
                            "INSERT INTO [DBCICLOFIRMAS_PERMISOS] ([CLAVE], [DESCRIPCION], [FHA_ALTA]) VALUES (@Clave, @Descripcion, GETDATE())",
                            ConnectionString,
                            CLS_SqlCommandHelper.Param("@Clave", Permisos(Index, 0)),
                            CLS_SqlCommandHelper.Param("@Descripcion", Permisos(Index, 1)))
                    End If
                Next
            Catch ex As Exception
                Throw New Exception($"VerificaPermisivoCicloFirmas: {ex.Message}")
            End Try
        End Sub

#End Region

    End Class
End Namespace
