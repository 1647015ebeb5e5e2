' Stand-in for the maker's product download server and product installers, which can't be had: packages are
' read from a local folder and installing one registers its version in the project, which is what the program reads back.
Imports System.IO

Namespace Chk_Net.Classes
''' <summary>
''' Origen local de los paquetes de actualización de los productos (satélites) y su instalación.
''' Un paquete es la carpeta Products\&lt;producto&gt;\&lt;versión&gt;\ bajo el directorio de trabajo. La
''' descarga copia esa carpeta a Downloads\&lt;producto&gt;\&lt;versión&gt;\; la instalación registra la
''' versión nueva del producto en la tabla DBSATELLITES de la base de datos del sistema del proyecto actual.
''' </summary>
Public Class CLS_ProductPackageSource

#Region "Constantes"
    ''' <summary>
    ''' Carpeta (relativa al directorio de trabajo) con los paquetes publicados.
    ''' </summary>
    Public Const PACKAGES_FOLDER As String = "Products"

    ''' <summary>
    ''' Carpeta (relativa al directorio de trabajo) donde quedan los paquetes descargados.
    ''' </summary>
    Public Const DOWNLOADS_FOLDER As String = "Downloads"

#End Region 'Constantes

#Region "Métodos públicos"
    ''' <summary>
    ''' Indica si el origen de los paquetes está disponible (existe la carpeta de paquetes).
    ''' </summary>
    Public Shared Function SourceAvailable() As Boolean
        Return Directory.Exists(Path.Combine(Environment.CurrentDirectory, PACKAGES_FOLDER))
    End Function

    ''' <summary>
    ''' Versión más reciente publicada de un producto; Nothing si no hay paquetes de ese producto.
    ''' </summary>
    ''' <param name="ProductName">Nombre del producto.</param>
    Public Shared Function GetLatestVersion(ProductName As String) As String
        Try
            If String.IsNullOrWhiteSpace(ProductName) Then Return Nothing
            Dim productFolder As String = Path.Combine(Environment.CurrentDirectory, PACKAGES_FOLDER, ProductName.Trim)
            If Not Directory.Exists(productFolder) Then Return Nothing

            Dim latest As String = Nothing
            For Each versionFolder As String In Directory.GetDirectories(productFolder)
                Dim version As String = Path.GetFileName(versionFolder)
                If latest Is Nothing OrElse CompareVersions(version, latest) > 0 Then latest = version
            Next
            Return latest
        Catch ex As Exception
            Throw New Exception($"GetLatestVersion: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Compara dos versiones (por componentes numéricos cuando es posible).
    ''' </summary>
    ''' <returns>Mayor que cero si A es más reciente que B, cero si son iguales, menor que cero si no.</returns>
    Public Shared Function CompareVersions(A As String, B As String) As Integer
        Dim va As Version = Nothing, vb As Version = Nothing
        If Version.TryParse(If(A, "").Trim, va) AndAlso Version.TryParse(If(B, "").Trim, vb) Then
            Return va.CompareTo(vb)
        End If
        Return String.Compare(If(A, "").Trim, If(B, "").Trim, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Descarga (copia) el paquete de la versión indicada a la carpeta de descargas.
    ''' </summary>
    ''' <returns>Carpeta del paquete descargado.</returns>
    Public Shared Function Download(ProductName As String, Version As String) As String
        Try
            Dim source As String = Path.Combine(Environment.CurrentDirectory, PACKAGES_FOLDER, ProductName.Trim, Version.Trim)
            If Not Directory.Exists(source) Then
                Throw New Exception($"No se encontró el paquete de {ProductName} versión {Version}.")
            End If

            Dim target As String = GetDownloadFolder(ProductName, Version)
            If Directory.Exists(target) Then Directory.Delete(target, True)
            CopyFolder(source, target)
            Return target
        Catch ex As Exception
            Throw New Exception($"Download: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Carpeta donde queda (o quedará) el paquete descargado.
    ''' </summary>
    Public Shared Function GetDownloadFolder(ProductName As String, Version As String) As String
        Return Path.Combine(Environment.CurrentDirectory, DOWNLOADS_FOLDER, ProductName.Trim, Version.Trim)
    End Function

    ''' <summary>
    ''' Elimina el paquete descargado.
    ''' </summary>
    Public Shared Sub DeleteDownload(ProductName As String, Version As String)
        Try
            Dim target As String = GetDownloadFolder(ProductName, Version)
            If Directory.Exists(target) Then Directory.Delete(target, True)
        Catch ex As Exception
            Throw New Exception($"DeleteDownload: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Instala el paquete descargado en el proyecto actual ([GLOBAL].CONFIG): registra la versión nueva
    ''' del producto en su tabla DBSATELLITES (CLS_SatelliteBAL.RegisterSatellite).
    ''' </summary>
    ''' <param name="ProductName">Nombre del producto (PROGRAMCODE).</param>
    ''' <param name="Version">Versión del paquete.</param>
    Public Shared Sub ApplyPackage(ProductName As String, Version As String)
        Try
            If Not Directory.Exists(GetDownloadFolder(ProductName, Version)) Then
                Throw New Exception($"El paquete de {ProductName} versión {Version} no ha sido descargado.")
            End If

            Call New CoreFoundation.CHK_NET.BusinessLayer.CLS_SatelliteBAL().RegisterSatellite(ProductName, Version)
        Catch ex As Exception
            Throw New Exception($"ApplyPackage: {ex.Message}")
        End Try
    End Sub

#End Region 'Métodos públicos

#Region "Métodos privados"
    Private Shared Sub CopyFolder(Source As String, Target As String)
        Directory.CreateDirectory(Target)
        For Each f As String In Directory.GetFiles(Source)
            File.Copy(f, Path.Combine(Target, Path.GetFileName(f)), True)
        Next
        For Each d As String In Directory.GetDirectories(Source)
            CopyFolder(d, Path.Combine(Target, Path.GetFileName(d)))
        Next
    End Sub

#End Region 'Métodos privados

End Class
End Namespace
