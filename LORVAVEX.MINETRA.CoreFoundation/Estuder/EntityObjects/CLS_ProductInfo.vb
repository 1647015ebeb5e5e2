Namespace Estuder.EntityObjects
    ''' <summary>
    ''' Version information of a project's Estuder database (dbPRODUCTINFO).
    ''' </summary>
    Public Class CLS_ProductInfo

#Region "Propiedades"

        ''' <summary>Versión de la estructura del proyecto (ESTUDERVERSION).</summary>
        Public Property EstuderVersion As String

#End Region

    End Class
End Namespace
