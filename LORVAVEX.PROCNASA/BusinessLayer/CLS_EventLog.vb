Imports System.Text

Namespace BusinessLayer
    ''' <summary>
    ''' Bitácora de eventos. El registro de eventos de Windows no existe en esta plataforma, así que
    ''' cada entrada se agrega al archivo EventLog.log del directorio de trabajo.
    ''' </summary>
    Public Class CLS_EventLog

#Region "   CONSTANTS"
        Private Const LOG_FILE As String = "EventLog.log"
        Private Shared ReadOnly m_Lock As New Object
#End Region

#Region "   METHODS"
        ''' <summary>
        ''' Escribe una entrada: fecha, registro, origen, tipo y mensaje, en una línea.
        ''' </summary>
        Public Shared Sub WriteToEventLog(ByVal message As String, ByVal appName As String, ByVal entryType As EventLogEntryType, ByVal logName As String)
            Try
                Dim line As String = String.Format("{0:yyyy-MM-dd HH:mm:ss}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & "{3}" & vbTab & "{4}",
                                                   DateTime.Now, logName, appName, entryType, If(message, String.Empty).Replace(vbCrLf, " ").Replace(vbLf, " "))
                SyncLock m_Lock
                    IO.File.AppendAllText(LOG_FILE, line & Environment.NewLine, Encoding.UTF8)
                End SyncLock
            Catch ex As Exception
                Throw New Exception($"WriteToEventLog: {ex.Message}")
            End Try
        End Sub
#End Region

    End Class
End Namespace
