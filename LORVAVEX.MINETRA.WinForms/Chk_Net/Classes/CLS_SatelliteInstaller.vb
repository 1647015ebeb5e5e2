Imports System.Reflection
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.BackgroundTask
Imports LORVAVEX.PROCNASA.BusinessLayer

Namespace Chk_Net.Classes
''' <summary>
''' Actualización de los productos (satélites) de los proyectos: revisa los requerimientos, descarga
''' los paquetes de las versiones nuevas y los instala en cada proyecto (respaldo, scripts de base de
''' datos y versión nueva). Se ejecuta en un hilo de CLS_BackgroundCallBack y reporta cada paso con
''' CallBack.FireEvent (StepCustom BEGIN, SHOWLOADING, PROGRESS_REQUIREMENT, FINISHVERIFY, PROGRESS,
''' FINISHED, ERROR). Los paquetes se obtienen de CLS_ProductPackageSource.
''' </summary>
Public Class CLS_SatelliteInstaller

#Region "Clases anidadas"
    ''' <summary>
    ''' Producto de un proyecto con la versión nueva disponible y el resultado de su actualización
    ''' (0 sin procesar, 1 en proceso, 2 actualizado, 3 error).
    ''' </summary>
    Public Class CLS_ProductInfo
        Inherits CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo

        Public Property NewVersion As String = String.Empty
        Public Property UpdateCompleted As Integer = 0

        ''' <summary>
        ''' Copia un producto en una instancia nueva de CLS_ProductInfo.
        ''' </summary>
        Public Shared Function Convert(Info As CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo) As CLS_ProductInfo
            If Info Is Nothing Then Return Nothing
            Dim result As New CLS_ProductInfo
            CopyProperties(Info, result, GetType(CoreFoundation.eBook.EntityObjects.InternalBooks.CLS_ProductoSatelliteInfo))
            Dim p As CLS_ProductInfo = TryCast(Info, CLS_ProductInfo)
            If p IsNot Nothing Then
                result.NewVersion = p.NewVersion
                result.UpdateCompleted = p.UpdateCompleted
            End If
            Return result
        End Function
    End Class

    ''' <summary>
    ''' Proyecto a actualizar con sus productos, la indicación de respaldo y el resultado de su
    ''' actualización (0 sin procesar, 1 en proceso, 2 actualizado, 3 error).
    ''' </summary>
    Public Class CLS_ProjectInfo
        Inherits CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo

        Public Property DoBackup As Boolean = False
        Public Property UpdateCompleted As Integer = 0
        Public Property ProductsListInfo As New List(Of CLS_ProductInfo)

        ''' <summary>
        ''' Copia un proyecto en una instancia nueva de CLS_ProjectInfo.
        ''' </summary>
        Public Shared Function Convert(Info As CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo) As CLS_ProjectInfo
            If Info Is Nothing Then Return Nothing
            Dim result As New CLS_ProjectInfo
            CopyProperties(Info, result, GetType(CoreFoundation.CHK_NET.EntityObjects.CLS_ProjectInfo))
            Return result
        End Function
    End Class

    ''' <summary>
    ''' Avance de un paso de la descarga o de la actualización.
    ''' </summary>
    Public Class StatusStep
        Public Property ProyectId As Integer
        Public Property ProductName As String = String.Empty
        Public Property Version As String = String.Empty
        Public Property CurrentStep As CLS_Process.StepTypeUpdate
        Public Property Status As CLS_Process.StatusStepType
        Public Property Message As String
        ''' <summary>
        ''' Avance 0..100; negativo deja el avance anterior.
        ''' </summary>
        Public Property ProgressAmount As Integer = -1
    End Class

    ''' <summary>
    ''' Resultado de un requerimiento (CurrentStep es el número de requerimiento).
    ''' </summary>
    Public Class StatusVerifyStep
        Public Property CurrentStep As Integer
        Public Property Status As CLS_Process.StatusStepType
        Public Property Message As String = String.Empty
    End Class

#End Region 'Clases anidadas

#Region "Propiedades"
    ''' <summary>
    ''' Canal por el que se reporta el avance al formulario.
    ''' </summary>
    Public Property CallBack As CLS_BackgroundCallBack

    ''' <summary>
    ''' Conservar los paquetes descargados después de la actualización.
    ''' </summary>
    Public Property KeepDownloadedFile As Boolean = False

#End Region 'Propiedades

#Region "Métodos públicos"
    ''' <summary>
    ''' Busca la versión más reciente publicada de cada producto de los proyectos y la compara con la
    ''' versión instalada en la base de datos eBook del proyecto. A cada producto le asigna NewVersion
    ''' (igual a la versión instalada cuando no hay una más reciente) y regresa la lista, sin repetir,
    ''' de los productos que tienen una versión nueva para descargar.
    ''' </summary>
    ''' <param name="Projects">Proyectos con sus productos.</param>
    Public Shared Function GetAllSatellitesUpdates(Projects As List(Of CLS_ProjectInfo)) As List(Of CLS_ProductInfo)
        Dim result As New List(Of CLS_ProductInfo)
        Try
            If Projects Is Nothing Then Return result
            For Each project In Projects
                If project.ProductsListInfo Is Nothing Then Continue For
                Dim installed As Dictionary(Of String, String) = GetInstalledVersions(project)
                For Each product In project.ProductsListInfo
                    Dim current As String = String.Empty
                    installed.TryGetValue(product.Name, current)
                    Dim latest As String = CLS_ProductPackageSource.GetLatestVersion(product.Name)
                    If latest IsNot Nothing AndAlso CLS_ProductPackageSource.CompareVersions(latest, current) > 0 Then
                        product.NewVersion = latest
                        If Not result.Exists(Function(x) String.Equals(x.Name, product.Name, StringComparison.OrdinalIgnoreCase) AndAlso x.NewVersion = latest) Then
                            result.Add(CLS_ProductInfo.Convert(product))
                        End If
                    Else
                        product.NewVersion = If(current, String.Empty)
                    End If
                Next
            Next
            Return result
        Catch ex As Exception
            Throw New Exception($"GetAllSatellitesUpdates: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Revisa los requerimientos de la actualización: conexión con las bases de datos de cada
    ''' proyecto y acceso al origen de los paquetes. Reporta PROGRESS_REQUIREMENT por requerimiento
    ''' y termina con FINISHVERIFY.
    ''' </summary>
    Public Sub VerifyRequirements(Projects As List(Of CLS_ProjectInfo))
        Try
            Fire("BEGIN")
            Fire("SHOWLOADING")

            ' Requerimiento 1: conexión con las bases de datos de cada proyecto.
            FireRequirement(CLS_Process.REQUIREMENT_DATABASES, CLS_Process.StatusStepType.Waiting, "Verificando la conexión...")
            Dim failed As New List(Of String)
            If Projects IsNot Nothing Then
                Dim projectBAL As New CoreFoundation.CHK_NET.BusinessLayer.CLS_Project
                For Each project In Projects
                    Try
                        If Not projectBAL.VerifyConnectionToProjectDatabases(project) Then failed.Add(project.ConfigurationName)
                    Catch ex As Exception
                        failed.Add($"{project.ConfigurationName} ({ex.Message})")
                    End Try
                Next
            End If
            If failed.Count = 0 Then
                FireRequirement(CLS_Process.REQUIREMENT_DATABASES, CLS_Process.StatusStepType.CompletedStep, "Conexión correcta con las bases de datos de los proyectos.")
            Else
                FireRequirement(CLS_Process.REQUIREMENT_DATABASES, CLS_Process.StatusStepType.ErrorStep, $"No hay conexión con las bases de datos de: {String.Join(", ", failed)}")
            End If

            ' Requerimiento 2: origen de los paquetes de actualización.
            If CLS_ProductPackageSource.SourceAvailable() Then
                FireRequirement(CLS_Process.REQUIREMENT_PACKAGES, CLS_Process.StatusStepType.CompletedStep, "Origen de los paquetes disponible.")
            Else
                FireRequirement(CLS_Process.REQUIREMENT_PACKAGES, CLS_Process.StatusStepType.ErrorStep, $"No se encontró la carpeta de paquetes ""{CLS_ProductPackageSource.PACKAGES_FOLDER}"".")
            End If

            Fire("FINISHVERIFY")
        Catch ex As Exception
            FireError($"VerifyRequirements: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Descarga el paquete de la versión nueva de cada producto. Reporta PROGRESS por producto y
    ''' termina con FINISHED.
    ''' </summary>
    Public Sub DownloadSatellites(Products As List(Of CLS_ProductInfo))
        Try
            Fire("BEGIN")
            Fire("SHOWLOADING")
            If Products IsNot Nothing Then
                For Each product In Products
                    FireStep(0, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.DescargarProducto, CLS_Process.StatusStepType.Waiting, "Descargando...", 10)
                    Try
                        CLS_ProductPackageSource.Download(product.Name, product.NewVersion)
                        FireStep(0, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.DescargarProducto, CLS_Process.StatusStepType.CompletedStep, "Paquete descargado.", 100)
                    Catch ex As Exception
                        FireStep(0, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.DescargarProducto, CLS_Process.StatusStepType.ErrorStep, ex.Message, 0)
                    End Try
                Next
            End If
            Fire("FINISHED")
        Catch ex As Exception
            FireError($"DownloadSatellites: {ex.Message}")
        End Try
    End Sub

    ''' <summary>
    ''' Actualiza cada proyecto: respalda sus bases de datos si se pidió e instala en su base de datos
    ''' del sistema el paquete de cada producto con una versión más reciente que la instalada. Al terminar elimina
    ''' los paquetes descargados (salvo KeepDownloadedFile). Reporta PROGRESS por paso y termina con
    ''' FINISHED.
    ''' </summary>
    Public Sub UpdateSatellites(Projects As List(Of CLS_ProjectInfo))
        Dim previousConfig As CLS_Config99 = [GLOBAL].CONFIG
        Try
            Fire("BEGIN")
            Fire("SHOWLOADING")
            Dim applied As New List(Of CLS_ProductInfo)
            Dim projectBAL As New CoreFoundation.CHK_NET.BusinessLayer.CLS_Project

            If Projects IsNot Nothing Then
                For Each project In Projects
                    project.UpdateCompleted = 1
                    Dim allOk As Boolean = True
                    Dim config As CLS_Config99 = projectBAL.GetConnectionStringsObject(project)
                    Dim installed As Dictionary(Of String, String) = GetInstalledVersions(project)
                    ' Mientras se instala, el proyecto en curso es el de la configuración global y el de
                    ' LORVAVEX.sys, que es de donde lo toman los instaladores de los productos.
                    [GLOBAL].CONFIG = config
                    config.Save()

                    ' Respaldo de las bases de datos del proyecto.
                    Dim backupOk As Boolean = True
                    If project.DoBackup Then
                        FireStep(project.Id, "", "", CLS_Process.StepTypeUpdate.GetBackupData, CLS_Process.StatusStepType.Waiting, "Respaldando las bases de datos...", 10)
                        Try
                            backupOk = projectBAL.BackupProject(config)
                            If backupOk Then
                                FireStep(project.Id, "", "", CLS_Process.StepTypeUpdate.GetBackupData, CLS_Process.StatusStepType.CompletedStep, "Respaldo terminado.", 100)
                            Else
                                FireStep(project.Id, "", "", CLS_Process.StepTypeUpdate.GetBackupData, CLS_Process.StatusStepType.ErrorStep, "No fue posible respaldar las bases de datos.", 0)
                            End If
                        Catch ex As Exception
                            backupOk = False
                            FireStep(project.Id, "", "", CLS_Process.StepTypeUpdate.GetBackupData, CLS_Process.StatusStepType.ErrorStep, ex.Message, 0)
                        End Try
                    Else
                        FireStep(project.Id, "", "", CLS_Process.StepTypeUpdate.GetBackupData, CLS_Process.StatusStepType.CompletedStep, "No se solicitó respaldo.", 100)
                    End If

                    ' Instalación de cada producto (no se instala nada si el respaldo pedido falló).
                    If project.ProductsListInfo IsNot Nothing Then
                        For Each product In project.ProductsListInfo
                            If Not backupOk Then
                                product.UpdateCompleted = 3
                                allOk = False
                                FireStep(project.Id, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.SetNewVersion, CLS_Process.StatusStepType.ErrorStep, "No se actualizó porque falló el respaldo.", 0)
                                Continue For
                            End If
                            Dim current As String = String.Empty
                            installed.TryGetValue(product.Name, current)
                            If String.IsNullOrEmpty(product.NewVersion) OrElse CLS_ProductPackageSource.CompareVersions(product.NewVersion, current) <= 0 Then
                                ' Sin una versión publicada más reciente que la instalada: está al día si la
                                ' instalada alcanza la registrada; si no, no hay paquete con qué actualizar.
                                If current <> "" AndAlso CLS_ProductPackageSource.CompareVersions(current, product.Version) >= 0 Then
                                    product.UpdateCompleted = 2
                                    FireStep(project.Id, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.SetNewVersion, CLS_Process.StatusStepType.CompletedStep, "Ya cuenta con la versión más reciente.", 100)
                                Else
                                    product.UpdateCompleted = 3
                                    allOk = False
                                    FireStep(project.Id, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.SetNewVersion, CLS_Process.StatusStepType.ErrorStep, $"No hay un paquete publicado de {product.Name} más reciente que la versión instalada.", 0)
                                End If
                                Continue For
                            End If

                            product.UpdateCompleted = 1
                            FireStep(project.Id, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.SetNewVersion, CLS_Process.StatusStepType.Waiting, "Instalando el paquete...", 10)
                            Try
                                CLS_ProductPackageSource.ApplyPackage(product.Name, product.NewVersion)
                                product.UpdateCompleted = 2
                                If Not applied.Exists(Function(x) String.Equals(x.Name, product.Name, StringComparison.OrdinalIgnoreCase) AndAlso x.NewVersion = product.NewVersion) Then applied.Add(product)
                                FireStep(project.Id, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.SetNewVersion, CLS_Process.StatusStepType.CompletedStep, $"Versión {product.NewVersion} instalada.", 100)
                            Catch ex As Exception
                                product.UpdateCompleted = 3
                                allOk = False
                                FireStep(project.Id, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.SetNewVersion, CLS_Process.StatusStepType.ErrorStep, ex.Message, 0)
                            End Try
                        Next
                    End If

                    project.UpdateCompleted = If(allOk AndAlso backupOk, 2, 3)
                Next
            End If

            ' Paquetes descargados: se eliminan al terminar, salvo que se pida conservarlos.
            If Not KeepDownloadedFile Then
                For Each product In applied
                    Try
                        CLS_ProductPackageSource.DeleteDownload(product.Name, product.NewVersion)
                        FireStep(0, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.EliminarDescarga, CLS_Process.StatusStepType.CompletedStep, "Archivos descargados eliminados.", 100)
                    Catch ex As Exception
                        FireStep(0, product.Name, product.NewVersion, CLS_Process.StepTypeUpdate.EliminarDescarga, CLS_Process.StatusStepType.ErrorStep, ex.Message, 0)
                    End Try
                Next
            End If

            Fire("FINISHED")
        Catch ex As Exception
            FireError($"UpdateSatellites: {ex.Message}")
        Finally
            [GLOBAL].CONFIG = previousConfig
        End Try
    End Sub

#End Region 'Métodos públicos

#Region "Métodos privados"
    ''' <summary>
    ''' Versión instalada de cada producto en la base de datos eBook del proyecto (DBSATELLITES), por nombre.
    ''' </summary>
    Private Shared Function GetInstalledVersions(Project As CLS_ProjectInfo) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim connectionString As String = DataAccess.SqlHelper.BuildSQLConnectionString(Project.EbookServer, Project.EbookUser, Project.EbookPassword, Project.EbookDatabase)
        For Each satellite In New CoreFoundation.CHK_NET.BusinessLayer.CLS_SatelliteBAL().GetSatellites(connectionString)
            result(If(satellite.ProgramCode, String.Empty).Trim) = If(satellite.Version, String.Empty).Trim
        Next
        Return result
    End Function

    ''' <summary>
    ''' Copia los valores de las propiedades públicas de lectura y escritura de BaseType.
    ''' </summary>
    Private Shared Sub CopyProperties(Source As Object, Target As Object, BaseType As Type)
        For Each p As PropertyInfo In BaseType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If p.CanRead AndAlso p.CanWrite AndAlso p.GetIndexParameters().Length = 0 Then
                p.SetValue(Target, p.GetValue(Source, Nothing), Nothing)
            End If
        Next
    End Sub

    Private Sub Fire(StepCustom As String)
        If CallBack Is Nothing Then Return
        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = StepCustom})
    End Sub

    Private Sub FireError(Message As String)
        If CallBack Is Nothing Then Return
        ' Una cancelación del usuario no se reporta como error.
        If CallBack.CancellationPending Then Return
        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {.StepCustom = "ERROR", .MssgGral = Message, .MssgError = Message})
    End Sub

    Private Sub FireRequirement(Requirement As Integer, Status As CLS_Process.StatusStepType, Message As String)
        If CallBack Is Nothing Then Return
        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {
            .StepCustom = "PROGRESS_REQUIREMENT",
            .Obj = New StatusVerifyStep With {.CurrentStep = Requirement, .Status = Status, .Message = Message}})
    End Sub

    Private Sub FireStep(ProjectId As Integer, ProductName As String, Version As String, CurrentStep As CLS_Process.StepTypeUpdate, Status As CLS_Process.StatusStepType, Message As String, Progress As Integer)
        If CallBack Is Nothing Then Return
        CallBack.FireEvent(New CLS_BackgroundResponseInfo With {
            .StepCustom = "PROGRESS",
            .Obj = New StatusStep With {.ProyectId = ProjectId, .ProductName = If(ProductName, ""), .Version = If(Version, ""),
                                        .CurrentStep = CurrentStep, .Status = Status, .Message = Message, .ProgressAmount = Progress}})
    End Sub

#End Region 'Métodos privados

End Class
End Namespace
