Imports DevExpress.XtraGrid.Views.Grid

Namespace Common
''' <summary>
''' Agrega a una vista de grid la columna de casillas para seleccionar renglones (selección múltiple
''' con casilla) y expone la selección por número de renglón.
''' </summary>
Public Class GridCheckBoxRowSelector

#Region "Variables"
    Private ReadOnly View As GridView

#End Region 'Variables

#Region "Constructores"
    ''' <summary>
    ''' Liga el selector a la vista: activa la selección múltiple con casillas. Si la vista tiene un
    ''' campo de selección (CheckBoxSelectorField) la casilla queda ligada a ese campo del origen de
    ''' datos.
    ''' </summary>
    ''' <param name="GridView">Vista del grid.</param>
    Public Sub New(GridView As GridView)
        If GridView Is Nothing Then Throw New ArgumentNullException(NameOf(GridView))
        Me.View = GridView
        Me.View.OptionsSelection.MultiSelect = True
        Me.View.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CheckBoxRowSelect
    End Sub

#End Region 'Constructores

#Region "Métodos públicos"
    ''' <summary>
    ''' Indica si el renglón tiene la casilla marcada.
    ''' </summary>
    ''' <param name="RowHandle">Renglón de la vista.</param>
    Public Function IsRowSelected(RowHandle As Integer) As Boolean
        Return View.IsRowSelected(RowHandle)
    End Function

    ''' <summary>
    ''' Marca o desmarca la casilla del renglón.
    ''' </summary>
    ''' <param name="RowHandle">Renglón de la vista.</param>
    ''' <param name="Selected">True para marcar, False para desmarcar.</param>
    Public Sub SelectRow(RowHandle As Integer, Selected As Boolean)
        If Selected Then
            View.SelectRow(RowHandle)
        Else
            View.UnselectRow(RowHandle)
        End If
    End Sub

    ''' <summary>
    ''' Desmarca todos los renglones.
    ''' </summary>
    Public Sub ClearSelection()
        View.ClearSelection()
    End Sub

#End Region 'Métodos públicos

End Class
End Namespace
