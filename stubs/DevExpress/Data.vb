' Stand-in for DevExpress.Data (data enums and event arguments shared by grids): plain .NET underneath.
Namespace DevExpress.Data

    ''' <summary>Orden de una columna.</summary>
    Public Enum ColumnSortOrder
        None = 0
        Ascending = 1
        Descending = 2
    End Enum

    ''' <summary>Tipo de totalizador de una columna.</summary>
    Public Enum SummaryItemType
        Sum = 0
        Min = 1
        Max = 2
        Count = 3
        Average = 4
        Custom = 5
        None = 6
    End Enum

    ''' <summary>Tipo de datos de una columna no enlazada.</summary>
    Public Enum UnboundColumnType
        Bound = 0
        [Integer] = 1
        [Decimal] = 2
        DateTime = 3
        [String] = 4
        [Boolean] = 5
        [Object] = 6
    End Enum

    ''' <summary>Acción que cambió la selección.</summary>
    Public Enum CollectionChangeAction
        Add = 1
        Remove = 2
        Refresh = 3
    End Enum

    ''' <summary>Argumentos del evento SelectionChanged de una vista.</summary>
    Public Class SelectionChangedEventArgs
        Inherits EventArgs

        Public Sub New()
            Me.New(CollectionChangeAction.Refresh, Integer.MinValue)
        End Sub

        Public Sub New(ByVal action As CollectionChangeAction, ByVal controllerRow As Integer)
            Me.Action = action
            Me.ControllerRow = controllerRow
        End Sub

        Public ReadOnly Property Action As CollectionChangeAction
        Public ReadOnly Property ControllerRow As Integer
    End Class

    Public Delegate Sub SelectionChangedEventHandler(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)

End Namespace

Namespace DevExpress.Data.Filtering

    ''' <summary>Operador de criterio de filtro (el código sólo importa este espacio de nombres).</summary>
    Public MustInherit Class CriteriaOperator
    End Class

End Namespace
