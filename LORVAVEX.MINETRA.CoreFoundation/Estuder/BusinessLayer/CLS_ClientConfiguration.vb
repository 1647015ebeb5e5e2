Imports LORVAVEX.MINETRA.CoreFoundation.Estuder.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace Estuder.BusinessLayer
    ''' <summary>
    ''' Client configuration of the current project (GLOBAL.CONFIG), Estuder database.
    ''' </summary>
    Public Class CLS_ClientConfiguration

#Region "Metodos"

        ''' <summary>
        ''' The configuration row of dbCLIENTCONFIGURATION, or Nothing when there is none.
        ''' </summary>
        Public Function GetConfig() As CLS_EstuderConfigurationInfo
            Try
                Dim Table As DataTable = CLS_SqlCommandHelper.ExecuteDatatable(
                    "SELECT TOP 1 [BACKUPNOTIFICATION] FROM [dbCLIENTCONFIGURATION]",
                    LORVAVEX.PROCNASA.GLOBAL.CONFIG.EstuderConnectionString)

                If Table.Rows.Count = 0 Then Return Nothing

                Return New CLS_EstuderConfigurationInfo With {
                    .BackupNotification = CLS_SqlCommandHelper.RowBoolean(Table.Rows(0), "BACKUPNOTIFICATION")}
            Catch ex As Exception
                Throw New Exception($"GetConfig: {ex.Message}")
            End Try
        End Function

#End Region

    End Class
End Namespace
