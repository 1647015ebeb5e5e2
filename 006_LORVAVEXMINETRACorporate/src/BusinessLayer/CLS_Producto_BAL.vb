Imports LORVAVEX.MINETRA.Corporate.DataLayer
Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA.Classes


Namespace BusinessLayer
''' <summary>
''' Business wrapper over CLS_Producto_DAL. It stores satellite products in the local database and
''' also registers them on the Minetra web service.
''' </summary>
Public Class CLS_Producto_BAL
    Public Const m_BookName As String = "ProductoSatelite"
    Public Const m_BookDescription As String = "Book para los satelites disponibles."
    Public Const m_Version As String = "4.0.0.3"

    Private m_SateliteDAL As CLS_Producto_DAL
    ''' <summary>
    ''' Reads and writes the connection string of the DAL instance created in the constructor.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return m_SateliteDAL.ConnectionString
        End Get
        Set(value As String)
            m_SateliteDAL.ConnectionString = value
        End Set
    End Property
    Public Sub New()
        m_SateliteDAL = New CLS_Producto_DAL()
    End Sub

    ''' <summary>
    ''' Obtiene un satelite.
    ''' </summary>
    ''' <param name="ProjectId">El ID del proyecto.</param>
    ''' <param name="Name">El nombre del producto.</param>
    ''' <param name="License">La licencia.</param>
    ''' <returns>Satelite que se obtuvo.</returns>

    Public Function GetProductSatelliteInfo(ProjectId As Integer, Name As String, License As String) As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
        Try
            Return m_SateliteDAL.GetProductSatelliteInfo(ProjectId, Name, License)
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductSatelliteInfo: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Guarda un satelite.
    ''' </summary>
    ''' <param name="SateliteInfo">Satelite a guardar.</param>
    ''' <param name="ProjectId">El ID del proyecto.</param>
    ''' <returns>ID del satelite.</returns>
    Public Function SaveByName(SateliteInfo As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo, ProjectId As Integer, ProjectKey As String) As Integer
        Dim AffectedRows As Integer = 0
        Try
            Dim ws As New DbMinetraWS.Minetra
            If (Not (SateliteInfo Is Nothing) AndAlso Not String.IsNullOrEmpty(SateliteInfo.Name)) Then
                Dim SateliteServidor As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
                ' The lookup uses the configured license serial, not SateliteInfo.License.
                SateliteServidor = GetProductSatelliteInfo(ProjectId, SateliteInfo.Name, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                Dim _productWS As New DbMinetraWS.CLS_ProductoSatelliteInfo
                _productWS.Name = SateliteInfo.Name
                _productWS.URL = SateliteInfo.URL
                ' The stored version is kept unless the incoming version is greater. Only the
                ' web-service copy gets this value, and the local update below uses SateliteInfo
                ' as given.
                If (Not (SateliteServidor Is Nothing)) AndAlso If(SateliteServidor IsNot Nothing, SateliteInfo.Version > SateliteServidor.Version, False) = False Then
                    _productWS.Version = SateliteServidor.Version
                Else
                    _productWS.Version = SateliteInfo.Version
                End If
                _productWS.ExeFile = SateliteInfo.ExeFile
                _productWS.Description = SateliteInfo.Description
                _productWS.Icon = SateliteInfo.Icon
                _productWS.InstallationDate = SateliteInfo.InstallationDate
                _productWS.License = SateliteInfo.License

                ' The stored Id is adopted so the local row and the web-service record share one
                ' Id.
                If Not (SateliteServidor Is Nothing) AndAlso SateliteServidor.Id > 0 Then
                    SateliteInfo.Id = SateliteServidor.Id
                    _productWS.Id = SateliteInfo.Id
                    m_SateliteDAL.UpdateInDbMinetra(SateliteInfo, ProjectId, ProjectKey, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                    ' The local update has already run when this call is made. If this call fails,
                    ' that change is not undone here.
                    ws.SaveProducto(_productWS, ProjectId, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                    Return SateliteInfo.Id
                Else
                    AffectedRows = m_SateliteDAL.InsertInDbMinetra(SateliteInfo, ProjectId, ProjectKey, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                    Dim _newProduct As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
                    ' The row is read again after the insert to learn its local Id, which the
                    ' web-service record then takes.
                    _newProduct = GetProductSatelliteInfo(ProjectId, SateliteInfo.Name, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                    _productWS.Id = _newProduct.Id
                    ws.SaveProducto(_productWS, ProjectId, LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial)
                    Return _newProduct.Id
                End If
            End If
        Catch ex As Exception
            Throw New Exception(String.Format("SaveByName: {0}", ex.Message))
        End Try
    End Function

    ''' <summary>
    ''' Convierte un registro con datos de CPR_Producto en un objeto de tipo CLS_ProductoSatelliteInfo.
    ''' </summary>
    ''' <param name="Row">Registro con datos</param>
    ''' <returns>Un objeto de tipo CLS_ProductoSatelliteInfo con los datos del registro.</returns>
    Public Function GetEntityObject(Row As DataRow) As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo
        Try
            Return m_SateliteDAL.GetEntityObject(Row)
        Catch ex As Exception
            Throw New Exception(String.Format("GetEntityObject: {0}", ex.Message))
        End Try
    End Function
    ''' <summary>
    ''' Obtiene la tabla de Producto.
    ''' </summary>
    ''' <returns>Datatable con la tabla de Producto.</returns>
    Public Function GetProductosTable() As DataTable
        Try
            Return m_SateliteDAL.GetProductosTable()
        Catch ex As Exception
            Throw New Exception(String.Format("GetProductosAsTable: {0}", ex.Message))
        End Try
    End Function
End Class
End Namespace
