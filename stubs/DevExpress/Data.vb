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
        Count = 3
    End Enum

    ''' <summary>Tipo de datos de una columna no enlazada.</summary>
    Public Enum UnboundColumnType
        Bound = 0
        [Integer] = 1
        [Boolean] = 5
    End Enum

    ''' <summary>Argumentos del evento SelectionChanged de una vista.</summary>
    Public Class SelectionChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace

Namespace DevExpress.Data.Filtering

    ''' <summary>Operador de criterio de filtro (el código sólo importa este espacio de nombres).</summary>
    Public MustInherit Class CriteriaOperator
    End Class

End Namespace
