Namespace Estuder.EntityObjects
    ''' <summary>
    ''' Client configuration of a project's Estuder database (dbCLIENTCONFIGURATION).
    ''' </summary>
    Public Class CLS_EstuderConfigurationInfo

#Region "Propiedades"

        ''' <summary>True si se debe respaldar el proyecto al verificarlo (BACKUPNOTIFICATION).</summary>
        Public Property BackupNotification As Boolean

#End Region

    End Class
End Namespace
