' Stand-in for DevExpress.Utils.VisualEffects (badges and their adorner manager): stored values only.
Namespace DevExpress.Utils.VisualEffects

    ''' <summary>Estilo de pintado de una insignia.</summary>
    Public Enum BadgePaintStyle
        [Default] = 0
        Critical = 1
        Question = 3
    End Enum

    ''' <summary>Zona del elemento destino sobre la que se coloca una insignia.</summary>
    Public Enum TargetElementRegion
        [Default] = 0
        Text = 2
    End Enum

    ''' <summary>Propiedades de una insignia (texto, imagen, posición).</summary>
    Public Class BadgeProperties
        Public Property Text As String = String.Empty
        Public Property Image As Image
        Public Property AllowImage As DefaultBoolean = DefaultBoolean.Default
        Public Property Location As Nullable(Of ContentAlignment)
        Public Property Offset As Nullable(Of Point)
        Public Property PaintStyle As Nullable(Of BadgePaintStyle)
    End Class

    ''' <summary>Propiedades por defecto de las insignias de un AdornerUIManager.</summary>
    Public Class BadgeDefaultProperties
        Public Property PaintStyle As BadgePaintStyle = BadgePaintStyle.Default
    End Class

    ''' <summary>Elemento decorativo sobre otro elemento de la interfaz.</summary>
    Public MustInherit Class AdornerElement
        Inherits Component

        Public Property TargetElement As Object
        Public Property TargetElementRegion As TargetElementRegion = TargetElementRegion.Default
    End Class

    ''' <summary>Insignia (contador o aviso) sobre un elemento de destino.</summary>
    Public Class Badge
        Inherits AdornerElement

        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property Properties As New BadgeProperties
    End Class

    ''' <summary>Gestor de elementos decorativos de un formulario.</summary>
    Public Class AdornerUIManager
        Inherits Component
        Implements ISupportInitialize

        Public Property Owner As Control
        Public ReadOnly Property BadgeProperties As New BadgeDefaultProperties

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
