Imports System.Data.SqlClient
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.DataAccess
Imports LORVAVEX.MINETRA.CoreFoundation.CHK_NET.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.eBook.EntityObjects.InternalBooks

Namespace Chk_Net.Classes
''' <summary>
''' Consultas de los productos (satélites) instalados en los proyectos.
''' </summary>
Public Class CLS_ProductsProcess

#Region "Métodos públicos"
    ''' <summary>
    ''' Productos instalados en la base de datos del sistema de un proyecto (satélites registrados). El proyecto
    ''' se busca en la base de datos corporativa por su Id y su número de serie de licencia, y de ahí se toman
    ''' los datos de conexión de su base de datos del sistema; uno que aún no está ahí se lee con los suyos.
    ''' </summary>
    ''' <param name="Project">Proyecto (Id y LicenseSerial; o su conexión al sistema, si aún no está registrado).</param>
    ''' <returns>Lista de productos instalados; vacía si el proyecto no está registrado.</returns>
    Public Shared Function GetProducts(Project As CLS_ProjectInfo) As List(Of CLS_ProductoSatelliteInfo)
        Dim result As New List(Of CLS_ProductoSatelliteInfo)
        Try
            If Project Is Nothing Then Return result

            ' A project not registered yet (the licence's list, on import) is read with the connection it was handed.
            Dim info As CLS_ProjectInfo = Project
            Dim dtProject As DataTable = SqlHelper.ExecuteDatatable(
                "SELECT TOP 1 * FROM dbPROJECTS WHERE PROJECTID = @PROJECTID AND LICENSESERIAL = @LICENSESERIAL",
                [GLOBAL].CONFIG_CORP.DbMinetraConnectionString,
                New SqlParameter("@PROJECTID", Project.Id), New SqlParameter("@LICENSESERIAL", If(Project.LicenseSerial, String.Empty)))
            If dtProject IsNot Nothing AndAlso dtProject.Rows.Count > 0 Then
                info = New CoreFoundation.CHK_NET.BusinessLayer.CLS_Project().GetEntityObjectDecrypt(dtProject.Rows(0))
            ElseIf String.IsNullOrWhiteSpace(Project.EbookDatabase) Then
                Return result
            End If
            Dim connectionString As String = SqlHelper.BuildSQLConnectionString(info.EbookServer, info.EbookUser, info.EbookPassword, info.EbookDatabase)

            Dim satellites As List(Of CLS_SatelliteInfo) = New CoreFoundation.CHK_NET.BusinessLayer.CLS_SatelliteBAL().GetSatellites(connectionString)
            If satellites Is Nothing Then Return result
            For Each satellite In satellites
                result.Add(New CLS_ProductoSatelliteInfo With {
                    .Name = If(satellite.ProgramCode, String.Empty).Trim,
                    .Version = If(satellite.Version, String.Empty).Trim,
                    .License = If(satellite.SerialKey, String.Empty),
                    .InstallationDate = satellite.CreationDate,
                    .ExpirationDate = satellite.ExpirationDate,
                    .Description = String.Empty,
                    .URL = String.Empty,
                    .ExeFile = String.Empty,
                    .Icon = String.Empty})
            Next
            Return result
        Catch ex As Exception
            Throw New Exception($"GetProducts: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Tamaño en MB de las bases de datos del proyecto actual ([GLOBAL].CONFIG): contraseñas, configuración
    ''' y sistema (suma de los archivos de cada base de datos).
    ''' </summary>
    Public Shared Function CheckSizeDB_InMB() As Double
        Try
            Dim total As Double = 0
            For Each connectionString As String In New String() {[GLOBAL].CONFIG.PassConnectionString, [GLOBAL].CONFIG.EstuderConnectionString, [GLOBAL].CONFIG.SystemConnectionString}
                ' size está en páginas de 8 KB.
                Dim value As Object = SqlHelper.ExecuteScalar("SELECT SUM(CAST(size AS BIGINT)) * 8 / 1024.0 FROM sys.database_files", connectionString)
                If value IsNot Nothing AndAlso Not IsDBNull(value) Then total += CDbl(value)
            Next
            Return total
        Catch ex As Exception
            Throw New Exception($"CheckSizeDB_InMB: {ex.Message}")
        End Try
    End Function

#End Region 'Métodos públicos

End Class
End Namespace
