' Handles satellite products for a project. Each record is stored in the local Minetra database
' through CLS_Producto_DAL and is also sent to a web service through CLS_TorsaVexWebService_BAL.
' SaveByName looks up the stored product by project, name and the configured license serial. It
' then decides between update and insert, and builds a separate web-service object whose version
' never falls below the stored one. Shared members pass log entries and eBook version updates
' directly to the DAL.
Imports System.Data.SqlClient
Imports LORVAVEX.MINETRA.Corporate.EntityObjects
Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports Minetra.DataLayer.AdminProcess
Imports Minetra.DataLayer
Imports Minetra.DataLayer.Corp
Imports LORVAVEX.PROCNASA.GLOBAL
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks
Imports System.Windows.Forms.Form
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.MINETRA.CoreFoundation.eBook

Namespace BusinessLayer

    Public Class CLS_Producto_BAL

#Region " Constants "

        ''' <summary>
        ''' Name, description and version that identify this component's book.
        ''' </summary>
        Public Const m_BookName As String = "ProductoSatelite"
        Public Const m_BookDescription As String = "Book para los satelites disponibles."
        Public Const m_Version As String = "4.0.0.3"

#End Region

#Region " Variables "

        Private m_SateliteDAL As CLS_Producto_DAL

#End Region

#Region " Properties "

        ''' <summary>
        ''' Reads and writes the connection string on the DAL instance, so setting it changes where
        ''' every later call in this class goes.
        ''' </summary>
        Public Property ConnectionString() As String
            Get
                Return m_SateliteDAL.ConnectionString
            End Get
            Set(ByVal value As String)
                m_SateliteDAL.ConnectionString = value
            End Set
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' New Instance
        ''' </summary>
        Public Sub New()
            m_SateliteDAL = New CLS_Producto_DAL()
        End Sub
#End Region

#Region " Métodos Públicos "

        Public Function GetProductByName(ByVal ProjectId As Integer, ByVal Name As String, ByVal License As String) As CLS_ProductoSatelliteInfo
            Try
                Return m_SateliteDAL.GetProductByName(ProjectId, Name, License)
            Catch ex As Exception
                Throw New Exception(String.Format("GetProductByName: {0}", ex.Message))
            End Try
        End Function

        ''' <summary>
        ''' Returns the Id of the saved product. It returns 0 when the input is Nothing or has an
        ''' empty name, because then nothing is saved.
        ''' </summary>
        Public Function SaveByName(ByVal SateliteInfo As CLS_ProductoSatelliteInfo, ByVal ProjectId As Integer, ByVal ProjectKey As String) As Integer
            Dim Id As Integer = 0
            Try
                Dim webServiceBal As New CLS_TorsaVexWebService_BAL
                If Not SateliteInfo Is Nothing AndAlso Not String.IsNullOrEmpty(SateliteInfo.Name) Then
                    ' The lookup always uses CONFIG_CORP.LicenseSerial, not the License on the
                    ' incoming object.
                    Dim storedProduct As CLS_ProductoSatelliteInfo = GetProductByName(ProjectId, SateliteInfo.Name, CONFIG_CORP.LicenseSerial)
                    Dim ProductSatelliteInfo As New TorsaVexWebService.CLS_ProductoSatelliteInfo()
                    ProductSatelliteInfo.Name = SateliteInfo.Name
                    ProductSatelliteInfo.URL = SateliteInfo.URL

                    ' The web-service copy gets the greater of the incoming and stored versions,
                    ' so a lower incoming version cannot lower the remote record. The local DAL
                    ' calls below still receive SateliteInfo with its own Version.
                    If storedProduct Is Nothing OrElse SateliteInfo.Version > storedProduct.Version Then
                        ProductSatelliteInfo.Version = SateliteInfo.Version
                    Else
                        ProductSatelliteInfo.Version = storedProduct.Version
                    End If

                    ProductSatelliteInfo.ExeFile = SateliteInfo.ExeFile
                    ProductSatelliteInfo.Description = SateliteInfo.Description
                    ProductSatelliteInfo.Icon = SateliteInfo.Icon
                    ProductSatelliteInfo.InstallationDate = SateliteInfo.InstallationDate
                    ProductSatelliteInfo.ExpirationDate = SateliteInfo.ExpirationDate
                    ProductSatelliteInfo.License = SateliteInfo.License

                    ' A stored product with a positive Id means an update. Its Id is copied onto
                    ' both objects, and the local database is written before the web service.
                    If Not storedProduct Is Nothing AndAlso storedProduct.Id > 0 Then
                        SateliteInfo.Id = storedProduct.Id
                        ProductSatelliteInfo.Id = SateliteInfo.Id
                        Me.m_SateliteDAL.UpdateInDbMinetra(SateliteInfo, ProjectId, ProjectKey, CONFIG_CORP.LicenseSerial)
                        webServiceBal.SaveProduct(CONFIG_CORP.LicenseSerial, ProjectId, ProductSatelliteInfo)
                        Id = SateliteInfo.Id
                    Else
                        ' The Id from the local insert becomes the Id of the web-service record
                        ' and the value returned.
                        ProductSatelliteInfo.Id = Me.m_SateliteDAL.InsertInDbMinetra(SateliteInfo, ProjectId, ProjectKey, CONFIG_CORP.LicenseSerial)
                        webServiceBal.SaveProduct(CONFIG_CORP.LicenseSerial, ProjectId, ProductSatelliteInfo)
                        Id = ProductSatelliteInfo.Id
                    End If
                End If
            Catch ex As Exception
                Throw New Exception(String.Format("SaveByName: {0}", ex.Message))
            End Try
            Return Id
        End Function

        Public Function GetEntityObject(ByVal Row As DataRow) As CLS_ProductoSatelliteInfo
            Try
                Return m_SateliteDAL.GetEntityObject(Row)
            Catch ex As Exception
                Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
            End Try
        End Function

        Public Function GetProductosTable() As DataTable
            Try
                Return m_SateliteDAL.GetProductosTable()
            Catch ex As Exception
                Throw New Exception(String.Format("GetProductosAsTable: {0}", ex.Message))
            End Try
        End Function

#End Region

#Region " Métodos Públicos Shared "

        ''' <summary>
        ''' Unlike the instance methods, these shared calls do not catch or wrap exceptions.
        ''' </summary>
        Public Shared Function SaveBitacora(ByVal Status As Object, ByVal ProjectKey As String) As Integer
            Return CLS_Producto_DAL.SaveBitacora(Status, ProjectKey)
        End Function

        Public Shared Function UpdateProductVersionInEbook(ByVal ProgramCode As String, ByVal Version As String, PassConnectionString As String)
            Return CLS_Producto_DAL.UpdateProductVersionInEbook(ProgramCode, Version, PassConnectionString)
        End Function

#End Region

    End Class

End Namespace
