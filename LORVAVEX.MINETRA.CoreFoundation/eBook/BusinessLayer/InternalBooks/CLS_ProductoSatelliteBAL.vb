Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports LORVAVEX.MINETRA.CoreFoundation.Common.DataLayer.DataAccess.SQL

Namespace eBook.BusinessLayer.InternalBooks
    ''' <summary>
    ''' Products (satellite programs) of the projects.
    ''' </summary>
    Public Class CLS_ProductoSatelliteBAL

#Region "Metodos"

        ''' <summary>
        ''' Maps a products row (central table ProductoSatelite: NUM_DOC or CVE_ENC, Name, Version,
        ''' Description, URL, ExeFile, Icon, ProductLicense, InstallationDate, ExpirationDate) to
        ''' CLS_ProductoSatelliteInfo. A missing or NULL column leaves its default.
        ''' </summary>
        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_ProductoSatelliteInfo
            Try
                If Row Is Nothing Then Throw New Exception("No se especificó el registro del producto.")

                Return New CLS_ProductoSatelliteInfo With {
                    .Id = If(Row.Table.Columns.Contains("NUM_DOC"), CLS_SqlCommandHelper.RowInteger(Row, "NUM_DOC"), CLS_SqlCommandHelper.RowInteger(Row, "CVE_ENC")),
                    .Name = CLS_SqlCommandHelper.RowText(Row, "Name"),
                    .Version = CLS_SqlCommandHelper.RowText(Row, "Version"),
                    .Description = CLS_SqlCommandHelper.RowText(Row, "Description"),
                    .URL = CLS_SqlCommandHelper.RowText(Row, "URL"),
                    .ExeFile = CLS_SqlCommandHelper.RowText(Row, "ExeFile"),
                    .Icon = CLS_SqlCommandHelper.RowText(Row, "Icon"),
                    .License = CLS_SqlCommandHelper.RowText(Row, "ProductLicense"),
                    .InstallationDate = CLS_SqlCommandHelper.RowDate(Row, "InstallationDate"),
                    .ExpirationDate = CLS_SqlCommandHelper.RowDate(Row, "ExpirationDate")}
            Catch ex As Exception
                Throw New Exception($"GetEntityObject: {ex.Message}")
            End Try
        End Function

#End Region

    End Class
End Namespace
