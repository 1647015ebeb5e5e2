Imports LORVAVEX.PROCNASA.Data
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL
Imports LORVAVEX.MINETRA.CoreFoundation.Common.Utility

Namespace eBook.BusinessLayer
    ''' <summary>
    ''' Verification of the internal books of the current project's eBook database
    ''' (GLOBAL.CONFIG): their tables are brought up to the structure script and each book is
    ''' registered in DBINTERNALBOOKS, stamped with the user who verified it (GLOBAL.gUsuario).
    ''' </summary>
    Public Class CLS_InternalBook_StructVerification

#Region "Constantes"

        ''' <summary>Internal books: code and name.</summary>
        Friend Shared ReadOnly InternalBooks As String(,) = {
            {CLS_InternalBook_StructVerification.BOOK_CICLO_FIRMAS, "Ciclo de firmas"},
            {CLS_InternalBook_StructVerification.BOOK_CICLO_DOC_DEVUELTO, "Ciclo de documentos devueltos"}}

        Friend Const BOOK_CICLO_FIRMAS As String = "CICLOFIRMAS"
        Friend Const BOOK_CICLO_DOC_DEVUELTO As String = "CICLODOCDEVUELTO"

#End Region

#Region "Propiedades"

        ''' <summary>
        ''' Progress table that receives the messages of the verification.
        ''' </summary>
        Public Property ProgressTable As GeneralTables.ProgressTableDataTable

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Runs the eBook structure script on the current project and registers every internal
        ''' book as verified by the current user.
        ''' </summary>
        ''' <returns>True al terminar.</returns>
        Public Function ExecuteBookVerification() As Boolean
            Try
                Dim User = LORVAVEX.PROCNASA.GLOBAL.gUsuario
                If User Is Nothing Then Throw New Exception("No existe un usuario para poder hacer las operaciones.")

                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString

                CLS_ProgressMessage.Send(Me.ProgressTable, "Verificando la estructura de los books internos...")
                CLS_ProjectScripts.RunScripts(ConnectionString, CLS_ProjectScripts.EBOOK_SCRIPT)

                For Index As Integer = 0 To InternalBooks.GetUpperBound(0)
                    Dim BookCode As String = InternalBooks(Index, 0)
                    Dim BookName As String = InternalBooks(Index, 1)

                    CLS_ProgressMessage.Send(Me.ProgressTable, $"Verificando el book interno {BookName}...")

                    Dim Affected As Integer = CLS_SqlCommandHelper.ExecuteNonQuery(
                        "UPDATE [DBINTERNALBOOKS] SET [BOOKNAME] = @BookName, [VERIFIED_BY] = @User, [VERIFIED_DATE] = GETDATE() WHERE [BOOKCODE] = @BookCode",
                        ConnectionString,
                        CLS_SqlCommandHelper.Param("@BookName", BookName),
                        CLS_SqlCommandHelper.Param("@User", User.Iniciales),
                        CLS_SqlCommandHelper.Param("@BookCode", BookCode))

                    If Affected <= 0 Then
                        CLS_SqlCommandHelper.ExecuteNonQuery(
                            "INSERT INTO [DBINTERNALBOOKS] ([BOOKCODE], [BOOKNAME], [VERIFIED_BY], [VERIFIED_DATE]) VALUES (@BookCode, @BookName, @User, GETDATE())",
                            ConnectionString,
                            CLS_SqlCommandHelper.Param("@BookCode", BookCode),
                            CLS_SqlCommandHelper.Param("@BookName", BookName),
                            CLS_SqlCommandHelper.Param("@User", User.Iniciales))
                    End If
                Next

                Return True
            Catch ex As Exception
                Throw New Exception($"ExecuteBookVerification: {ex.Message}")
            End Try
        End Function

#End Region

    End Class
End Namespace
