Imports DevExpress.Utils

Namespace Chk_Net.Classes
''' <summary>
''' Tablas de pasos que muestra el asistente de actualización de productos (requerimientos, descarga
''' y actualización) y las imágenes de estado de cada paso.
''' </summary>
Public Class CLS_Process

#Region "Enumeradores"
    ''' <summary>
    ''' Estado de un paso. El valor es también el índice de su imagen en la colección de imágenes de
    ''' estado del asistente (0 sin iniciar, 1 en espera, 2 terminado, 3 error).
    ''' </summary>
    Public Enum StatusStepType As Integer
        None = 0
        Waiting = 1
        CompletedStep = 2
        ErrorStep = 3
    End Enum

    ''' <summary>
    ''' Pasos de la descarga y de la actualización. El valor es la columna ID de la tabla de pasos.
    ''' </summary>
    Public Enum StepTypeUpdate As Integer
        DescargarProducto = 9
        EliminarDescarga = 10
        GetBackupData = 11
        SetNewVersion = 12
    End Enum

    ''' <summary>
    ''' Renglón de las tablas de pasos; sus nombres de propiedad son los nombres de las columnas.
    ''' </summary>
    Public Class EntityProcess
        Public Property ID As Integer
        Public Property StepIndicator As Integer
        Public Property ProyectoId As Integer
        Public Property Producto As String
        Public Property Version As String
        Public Property NombreLargo As String
        Public Property Tarea As String
        Public Property Estatus As Image
        Public Property Proceso As Integer
        Public Property Mensaje As String
    End Class

#End Region 'Enumeradores

#Region "Requerimientos"
    ''' <summary>
    ''' Número de requerimiento: conexión con las bases de datos de los proyectos.
    ''' </summary>
    Public Const REQUIREMENT_DATABASES As Integer = 1

    ''' <summary>
    ''' Número de requerimiento: acceso al origen de los paquetes de actualización.
    ''' </summary>
    Public Const REQUIREMENT_PACKAGES As Integer = 2

#End Region 'Requerimientos

#Region "Métodos públicos"
    ''' <summary>
    ''' Tabla de requerimientos que se revisan antes de actualizar (ID, Tarea, Estatus, Mensaje).
    ''' </summary>
    Public Shared Function FillDefaultVerifyRequirement() As DataTable
        Try
            Dim tbl As DataTable = CreateStepsTable()
            AddStep(tbl, REQUIREMENT_DATABASES, 0, "", "", "Requerimientos", "Conexión con las bases de datos de los proyectos", Nothing)
            AddStep(tbl, REQUIREMENT_PACKAGES, 0, "", "", "Requerimientos", "Acceso al origen de los paquetes de actualización", Nothing)
            Return tbl
        Catch ex As Exception
            Throw New Exception($"FillDefaultVerifyRequirement: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Tabla de pasos de la descarga: por cada producto, la descarga del paquete de la versión nueva y
    ''' la eliminación de los archivos descargados al terminar la actualización.
    ''' </summary>
    ''' <param name="Products">Productos a descargar (con su versión nueva).</param>
    ''' <param name="Images">Imágenes de estado.</param>
    Public Shared Function FillDefaultStepsUpdate(Products As List(Of CLS_SatelliteInstaller.CLS_ProductInfo), Images As ImageCollection) As DataTable
        Try
            Dim tbl As DataTable = CreateStepsTable()
            Dim noneImage As Image = GetImageFromCollection(Images, StatusStepType.None)
            If Products IsNot Nothing Then
                For Each p In Products
                    Dim longName As String = $"{p.Name} v{p.NewVersion}"
                    AddStep(tbl, StepTypeUpdate.DescargarProducto, 0, p.Name, p.NewVersion, longName, "Descargar el paquete de actualización", noneImage)
                    AddStep(tbl, StepTypeUpdate.EliminarDescarga, 0, p.Name, p.NewVersion, longName, "Eliminar los archivos descargados", noneImage)
                Next
            End If
            Return tbl
        Catch ex As Exception
            Throw New Exception($"FillDefaultStepsUpdate: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Tabla de pasos de la actualización: por cada proyecto, el respaldo de sus bases de datos y, por
    ''' cada producto del proyecto, la aplicación de la versión nueva.
    ''' </summary>
    ''' <param name="Projects">Proyectos a actualizar con sus productos.</param>
    ''' <param name="Images">Imágenes de estado.</param>
    Public Shared Function FillDefaultStepsUpdate(Projects As List(Of CLS_SatelliteInstaller.CLS_ProjectInfo), Images As ImageCollection) As DataTable
        Try
            Dim tbl As DataTable = CreateStepsTable()
            Dim noneImage As Image = GetImageFromCollection(Images, StatusStepType.None)
            If Projects IsNot Nothing Then
                For Each pr In Projects
                    Dim longName As String = If(String.IsNullOrEmpty(pr.ConfigurationName), pr.ProjectName, pr.ConfigurationName)
                    AddStep(tbl, StepTypeUpdate.GetBackupData, pr.Id, "", "", longName, "Respaldo de las bases de datos del proyecto", noneImage)
                    If pr.ProductsListInfo IsNot Nothing Then
                        For Each p In pr.ProductsListInfo
                            AddStep(tbl, StepTypeUpdate.SetNewVersion, pr.Id, p.Name, p.NewVersion, longName, $"Actualizar {p.Name} a la versión {p.NewVersion}", noneImage)
                        Next
                    End If
                Next
            End If
            Return tbl
        Catch ex As Exception
            Throw New Exception($"FillDefaultStepsUpdate: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Imagen que corresponde al estado (Nothing si la colección no tiene esa imagen).
    ''' </summary>
    ''' <param name="Images">Imágenes de estado.</param>
    ''' <param name="Status">Estado del paso.</param>
    Public Shared Function GetImageFromCollection(Images As ImageCollection, Status As StatusStepType) As Image
        If Images Is Nothing Then Return Nothing
        Return Images.Images(CInt(Status))
    End Function

#End Region 'Métodos públicos

#Region "Métodos privados"
    Private Shared Function CreateStepsTable() As DataTable
        Dim tbl As New DataTable("Steps")
        tbl.Columns.Add(NameOf(EntityProcess.ID), GetType(Integer))
        tbl.Columns.Add(NameOf(EntityProcess.StepIndicator), GetType(Integer))
        tbl.Columns.Add(NameOf(EntityProcess.ProyectoId), GetType(Integer))
        tbl.Columns.Add(NameOf(EntityProcess.Producto), GetType(String))
        tbl.Columns.Add(NameOf(EntityProcess.Version), GetType(String))
        tbl.Columns.Add(NameOf(EntityProcess.NombreLargo), GetType(String))
        tbl.Columns.Add(NameOf(EntityProcess.Tarea), GetType(String))
        tbl.Columns.Add(NameOf(EntityProcess.Estatus), GetType(Image))
        tbl.Columns.Add(NameOf(EntityProcess.Proceso), GetType(Integer))
        tbl.Columns.Add(NameOf(EntityProcess.Mensaje), GetType(String))
        Return tbl
    End Function

    Private Shared Sub AddStep(tbl As DataTable, Id As Integer, ProjectId As Integer, Product As String, Version As String, LongName As String, Task As String, StatusImage As Image)
        Dim row As DataRow = tbl.NewRow()
        row(NameOf(EntityProcess.ID)) = Id
        row(NameOf(EntityProcess.StepIndicator)) = tbl.Rows.Count + 1
        row(NameOf(EntityProcess.ProyectoId)) = ProjectId
        row(NameOf(EntityProcess.Producto)) = If(Product, String.Empty)
        row(NameOf(EntityProcess.Version)) = If(Version, String.Empty)
        row(NameOf(EntityProcess.NombreLargo)) = If(LongName, String.Empty)
        row(NameOf(EntityProcess.Tarea)) = Task
        row(NameOf(EntityProcess.Estatus)) = If(StatusImage, CObj(DBNull.Value))
        row(NameOf(EntityProcess.Proceso)) = 0
        row(NameOf(EntityProcess.Mensaje)) = String.Empty
        tbl.Rows.Add(row)
    End Sub

#End Region 'Métodos privados

End Class
End Namespace
