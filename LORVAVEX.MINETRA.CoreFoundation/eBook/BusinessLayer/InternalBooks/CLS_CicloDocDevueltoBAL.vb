Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace eBook.BusinessLayer.InternalBooks
    ''' <summary>
    ''' Returned-document cycle of the current project's eBook database (GLOBAL.CONFIG). Its
    ''' triggers (actions run when a document is returned) are rows of DBCICLODOCDEVUELTO_TRIGGERS.
    ''' </summary>
    Public Class CLS_CicloDocDevueltoBAL

#Region "Constantes"

        Private Const TRIGGERS_TABLE As String = "DBCICLODOCDEVUELTO_TRIGGERS"
        Private Const DEFAULT_TRIGGER_NAME As String = "DEFAULT"
        Private Const DEFAULT_TRIGGER_ACTION As String = "NOTIFICAR_AUTOR"

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Adds the default trigger (notify the author of the returned document) when the cycle
        ''' has no default trigger.
        ''' </summary>
        Public Sub VerifyDefaultTrigger()
            Try
                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString

                Dim Count As Object = CLS_SqlCommandHelper.ExecuteScalar(
                    $"SELECT COUNT(*) FROM [{TRIGGERS_TABLE}] WHERE [ES_DEFAULT] = @EsDefault", ConnectionString,
                    CLS_SqlCommandHelper.Param("@EsDefault", True))

                If Count Is Nothing OrElse CInt(Count) = 0 Then
                    CLS_SqlCommandHelper.ExecuteNonQuery(
                        $"INSERT INTO [{TRIGGERS_TABLE}] ([NOMBRE], [ACCION], [ES_DEFAULT], [FHA_ALTA]) VALUES (@Nombre, @Accion, @EsDefault, GETDATE())",
                        ConnectionString,
                        CLS_SqlCommandHelper.Param("@Nombre", DEFAULT_TRIGGER_NAME),
                        CLS_SqlCommandHelper.Param("@Accion", DEFAULT_TRIGGER_ACTION),
                        CLS_SqlCommandHelper.Param("@EsDefault", True))
                End If
            Catch ex As Exception
                Throw New Exception($"VerifyDefaultTrigger: {ex.Message}")
            End Try
        End Sub

        ''' <summary>
        ''' Drops the columns of the triggers table that the current eBook structure script no
        ''' longer defines (left over from an older structure).
        ''' </summary>
        Public Sub DeleteFieldsIfExists()
            Try
                Dim ConnectionString As String = LORVAVEX.PROCNASA.GLOBAL.CONFIG.SystemConnectionString
                Dim Defined As List(Of String) = CLS_ProjectScripts.GetColumnNames(CLS_ProjectScripts.EBOOK_SCRIPT, TRIGGERS_TABLE)

                ' An empty read still brings the table's columns.
                Dim Current As DataTable = CLS_SqlCommandHelper.ExecuteDatatable($"SELECT * FROM [{TRIGGERS_TABLE}] WHERE 1 = 0", ConnectionString)

                For Each Column As DataColumn In Current.Columns
                    If Defined.Exists(Function(x) String.Compare(x, Column.ColumnName, True) = 0) Then Continue For

                    ' A column name cannot travel as a parameter; it goes as a bracketed
                    ' identifier with any closing bracket doubled.
                    CLS_SqlCommandHelper.ExecuteNonQuery($"ALTER TABLE [{TRIGGERS_TABLE}] DROP COLUMN [{Column.ColumnName.Replace("]", "]]")}]", ConnectionString)
                Next
            Catch ex As Exception
                Throw New Exception($"DeleteFieldsIfExists: {ex.Message}")
            End Try
        End Sub

#End Region

    End Class
End Namespace
