Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace Classes
''' <summary>
''' Estados que las pantallas guardan en las celdas de sus tablas (como Integer) y los editores de
''' las columnas de la cuadrícula que los muestran con imagen y descripción.
''' </summary>
Partial Public Class Funciones

#Region "Enumeradores"

    ''' <summary>
    ''' Estado de la actualización de un producto o de los productos de un proyecto.
    ''' </summary>
    Public Enum StatusProduct
        ''' <summary>Pendiente de actualizar.</summary>
        Unpdated = 1
        ''' <summary>Actualizado por el proceso de actualización.</summary>
        Updated = 2
        ''' <summary>La actualización falló.</summary>
        UpdateFail = 3
        ''' <summary>Instalado en su última versión (mismo estado que Updated).</summary>
        Actualizado = Updated
        ''' <summary>No instalado o con una versión anterior.</summary>
        SinInstalar = 4
    End Enum

    ''' <summary>
    ''' Estado de un paso del proceso de migración de proyectos.
    ''' </summary>
    Public Enum StatusProcess
        Processing = 0
        Success = 1
        Fail = 2
        Downloading = 3
    End Enum

    ''' <summary>
    ''' Estado de la licencia de un producto según su fecha de expiración.
    ''' </summary>
    Public Enum StatusLicense
        ''' <summary>Vigente.</summary>
        Active = 1
        ''' <summary>Expira en los próximos 90 días.</summary>
        NearToExpire = 2
        ''' <summary>Expirada.</summary>
        Expired = 3
    End Enum

#End Region

#Region "Métodos públicos"

    ''' <summary>
    ''' Obtiene el editor de columna que muestra un StatusProcess.
    ''' </summary>
    ''' <param name="ShowDescription">Indica si junto a la imagen se muestra la descripción del estado.</param>
    Public Shared Function GetStatusRepositoryItemImageComboBox(ShowDescription As Boolean) As RepositoryItemImageComboBox
        Try
            Return CreateImageComboBox(ShowDescription, False,
                                       {StatusProcess.Processing, StatusProcess.Success, StatusProcess.Fail, StatusProcess.Downloading},
                                       {"Procesando", "Correcto", "Error", "Descargando"},
                                       {My.Resources.Resources.wait_16px, My.Resources.Resources.accept_16px, My.Resources.Resources.error_16px, My.Resources.Resources.info_16px})
        Catch ex As Exception
            Throw New Exception($"GetStatusRepositoryItemImageComboBox: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Obtiene el editor de columna que muestra un StatusLicense.
    ''' </summary>
    ''' <param name="ShowDescription">Indica si junto a la imagen se muestra la descripción del estado.</param>
    ''' <param name="IncludeUnknown">Indica si el valor 0 (sin productos o sin información) tiene su propio elemento.</param>
    Public Shared Function GetStatusLicenseRepositoryItemImageComboBox(ShowDescription As Boolean, IncludeUnknown As Boolean) As RepositoryItemImageComboBox
        Try
            Return CreateImageComboBox(ShowDescription, IncludeUnknown,
                                       {StatusLicense.Active, StatusLicense.NearToExpire, StatusLicense.Expired},
                                       {"Vigente", "Cerca de expirar", "Expirado"},
                                       {My.Resources.Resources.accept_16px, My.Resources.Resources.info_16px, My.Resources.Resources.error_16px})
        Catch ex As Exception
            Throw New Exception($"GetStatusLicenseRepositoryItemImageComboBox: {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Obtiene el editor de columna que muestra un StatusProduct.
    ''' </summary>
    ''' <param name="ShowDescription">Indica si junto a la imagen se muestra la descripción del estado.</param>
    ''' <param name="IncludeUnknown">Indica si el valor 0 (sin productos o sin información) tiene su propio elemento.</param>
    Public Shared Function GetStatusProductRepositoryItemImageComboBox(ShowDescription As Boolean, IncludeUnknown As Boolean) As RepositoryItemImageComboBox
        Try
            ' Actualizado comparte el valor de Updated, por eso tiene un solo elemento.
            Return CreateImageComboBox(ShowDescription, IncludeUnknown,
                                       {StatusProduct.Unpdated, StatusProduct.Updated, StatusProduct.UpdateFail, StatusProduct.SinInstalar},
                                       {"Pendiente", "Actualizado", "Error al actualizar", "Sin instalar"},
                                       {My.Resources.Resources.wait_16px, My.Resources.Resources.accept_16px, My.Resources.Resources.error_16px, My.Resources.Resources.info_16px})
        Catch ex As Exception
            Throw New Exception($"GetStatusProductRepositoryItemImageComboBox: {ex.Message}")
        End Try
    End Function

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Crea el editor con un elemento por valor; el elemento i usa la imagen i de la colección.
    ''' </summary>
    Private Shared Function CreateImageComboBox(ShowDescription As Boolean, IncludeUnknown As Boolean, Values As [Enum](), Descriptions As String(), Images As Image()) As RepositoryItemImageComboBox
        Dim imageCollection As New DevExpress.Utils.ImageCollection()
        Dim repositoryItem As New RepositoryItemImageComboBox With {
            .AutoHeight = False,
            .GlyphAlignment = If(ShowDescription, DevExpress.Utils.HorzAlignment.Default, DevExpress.Utils.HorzAlignment.Center),
            .SmallImages = imageCollection}
        Dim items As New List(Of ImageComboBoxItem)

        If IncludeUnknown Then
            items.Add(New ImageComboBoxItem(If(ShowDescription, "Sin información", ""), 0, -1))
        End If
        For index As Integer = 0 To Values.Length - 1
            imageCollection.InsertImage(Images(index), Values(index).ToString, GetType(My.Resources.Resources), index)
            items.Add(New ImageComboBoxItem(If(ShowDescription, Descriptions(index), ""), Convert.ToInt32(Values(index)), index))
        Next
        repositoryItem.Items.AddRange(items.ToArray)

        Return repositoryItem
    End Function

#End Region

End Class
End Namespace
