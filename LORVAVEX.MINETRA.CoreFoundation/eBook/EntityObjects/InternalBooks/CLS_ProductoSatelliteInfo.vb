Namespace eBook.EntityObjects.InternalBooks
    ''' <summary>
    ''' Product (satellite program) installed in a project, with its licence and dates.
    ''' </summary>
    Public Class CLS_ProductoSatelliteInfo

#Region "Propiedades"

        Public Property Id As Integer
        Public Property Name As String
        Public Property Version As String
        Public Property Description As String
        Public Property URL As String
        Public Property ExeFile As String
        Public Property Icon As String
        ''' <summary>Licencia del producto.</summary>
        Public Property License As String
        Public Property InstallationDate As Date
        Public Property ExpirationDate As Date

#End Region

    End Class
End Namespace
