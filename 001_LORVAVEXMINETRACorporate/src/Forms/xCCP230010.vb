' A dialog for settling one conflicting job-position row during an import. The caller sets
' Registro, dtPuestosFinal and dtPuestosConflictos before showing it, because Load reads Registro
' at once. The user either saves an edited key and description back into that row, or deletes the
' row from the tables. The outcome comes back through the ConflictResolved and Delete flags. Every
' handler is guarded by bEnableEvents, so a Close issued inside a handler skips the exit prompt in
' FormClosing.
Imports Minetra.Corporate.Core
Imports LORVAVEX.MINETRA.WinForms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.Logic
Imports LORVAVEX.MINETRA.Global
Namespace Forms
''' <summary>
'''Clase que manipula los datos de Puestos en conflicto en proceso de importación a 
''' base de datos DbMinetra
''' </summary>
''' <remarks></remarks>
Public Class xCCP230010
#Region "Variables"
    ''' <summary>
    ''' The row being resolved. Save assigns into it directly, so the caller's table sees the edited
    ''' values.
    ''' </summary>
    Private _Registro As System.Data.DataRow
    ''' <summary>
    ''' Set to True only after a save that passes validation or a confirmed delete. A close through
    ''' the exit prompt leaves it False.
    ''' </summary>
    Private _ConflictResolved As Boolean
    Private _dtPuestosFinal As System.Data.DataTable
    Private _dtPuestosConflictos As System.Data.DataTable
    ''' <summary>
    ''' True only after the delete path, so the caller can tell a removal from an edit.
    ''' </summary>
    Private _Delete As Boolean
#End Region

#Region "Properties"
    Public Property Registro As System.Data.DataRow
        Get
            Return Me._Registro
        End Get
        Set(ByVal value As System.Data.DataRow)
            Me._Registro = value
        End Set
    End Property
    Public Property ConflictResolved As Boolean
        Get
            Return Me._ConflictResolved
        End Get
        Set(ByVal value As Boolean)
            Me._ConflictResolved = value
        End Set
    End Property
    Public Property dtPuestosFinal As System.Data.DataTable
        Get
            Return Me._dtPuestosFinal
        End Get
        Set(ByVal value As System.Data.DataTable)
            Me._dtPuestosFinal = value
        End Set
    End Property
    Public Property dtPuestosConflictos As System.Data.DataTable
        Get
            Return Me._dtPuestosConflictos
        End Get
        Set(ByVal value As System.Data.DataTable)
            Me._dtPuestosConflictos = value
        End Set
    End Property
    Public Property Delete As Boolean
        Get
            Return _Delete
        End Get
        Set(value As Boolean)
            _Delete = value
        End Set
    End Property
#End Region

#Region "Events"
    ''' <summary>
    ''' The Finally block re-enables events even when loading fails, so the form stays usable.
    ''' </summary>
    Private Sub xCNC350010_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            If Me.bEnableEvents Then
                Me.bEnableEvents = False
                Me.FormNameBarStaticItem.Caption = Me.Name
                LoadData()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC350010_Load: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.bEnableEvents = True
        End Try
    End Sub
    Private Sub SaveBarButtonItem_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            If Me.bEnableEvents Then
                Me.bEnableEvents = False
                ' The values are written into the row before validation. A rejected duplicate
                ' therefore still leaves the edited values in Registro.
                Me.Registro("CVEPUESS") = Me.ClaveTextEdit.Text
                Me.Registro("DESPUESS") = Me.DescripcionTextEdit.Text
                ValidatePuesto()
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub
    Private Sub DeleteBarButtonItem_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            If Me.bEnableEvents Then
                Me.bEnableEvents = False
                If MessageBox.Show("¿Seguro que desea eliminar el Puesto?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    ' DeletePuesto rethrows on failure, so the flags are set and the form closes
                    ' only after a successful removal.
                    DeletePuesto()
                    Me.ConflictResolved = True
                    Me.Delete = True
                    ' bEnableEvents is still False here, so FormClosing skips its "conflict not
                    ' resolved" prompt.
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            bEnableEvents = True
        End Try
    End Sub
    ''' <summary>
    ''' The prompt runs only for closes the user starts while events are enabled. Answering No
    ''' cancels the close and re-enables events. Answering Yes closes with both flags unchanged.
    ''' </summary>
    Private Sub xCNC350010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If bEnableEvents Then
                bEnableEvents = False
                If MessageBox.Show("El conflicto no sera resuelto" + System.Environment.NewLine + "¿Seguro que desea salir?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    e.Cancel = False
                Else
                    e.Cancel = True
                    bEnableEvents = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("xCNC350010_FormClosing: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' e.Cancel is not touched on error, so the close goes ahead.
            bEnableEvents = True
        End Try
    End Sub
#End Region

#Region "Subrutinas"
    Private Sub LoadData()
        Me.ProjectTextEdit.Text = Me.Registro("PROJECT_NAME")
        ' A "1" is appended to propose a different key. For example, "ADM" is shown as "ADM1".
        Me.ClaveTextEdit.Text = Me.Registro("CVEPUESS") & "1"
        Me.DescripcionTextEdit.Text = Me.Registro("DESPUESS")
    End Sub
    Private Sub ValidatePuesto()
        Try
            ' The check runs only when the row state is Modified. In any other state nothing
            ' happens and the form stays open.
            If Me.Registro.RowState = DataRowState.Modified Then
                ' A duplicate needs both key and description to match. Single quotes are doubled
                ' so the filter expression stays valid; for example, D'ALBA becomes 'D''ALBA'.
                Dim rows As System.Data.DataRow() = Me.dtPuestosFinal.Select(String.Format("CVEPUESS = '{0}' AND DESPUESS = '{1}'", Me.Registro("CVEPUESS").ToString().Replace("'", "''"), Me.Registro("DESPUESS").ToString().Replace("'", "''")))
                If rows IsNot Nothing AndAlso rows.Length > 0 Then
                    MessageBox.Show("Ya existe un puesto con los mismos datos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.ClaveTextEdit.Focus()
                Else
                    Me.ConflictResolved = True
                    ' bEnableEvents was cleared by the Save handler, so this close also bypasses
                    ' the exit prompt.
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            ' Errors are shown and swallowed. ConflictResolved stays False and the form stays
            ' open.
            MessageBox.Show(String.Format("ValidatePuesto: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    Private Sub DeletePuesto()
        Try
            ' When the row has an IdInterno, matches are looked up by that value in both tables
            ' and the first match is removed from each.
            If Me.Registro("IdInterno") IsNot System.DBNull.Value AndAlso String.IsNullOrEmpty(Me.Registro("IdInterno")) = False Then
                Dim rowsFinal As System.Data.DataRow() = Me.dtPuestosFinal.Select(String.Format("IdInterno = '{0}'", Me.Registro("IdInterno").ToString().Replace("'", "''")))
                Dim rowsConflicto As System.Data.DataRow() = Me.dtPuestosConflictos.Select(String.Format("IdInterno = '{0}'", Me.Registro("IdInterno").ToString().Replace("'", "''")))
                If rowsFinal.Length > 0 Then
                    Me.dtPuestosFinal.Rows.Remove(rowsFinal(0))
                    Me.dtPuestosConflictos.Rows.Remove(rowsConflicto(0))
                Else
                    ' Without a match in the final table, the row itself is removed from the
                    ' conflict table.
                    Me.dtPuestosConflictos.Rows.Remove(Me.Registro)
                End If
            Else
                ' A row without IdInterno is located in the conflict table by ID. Nothing is
                ' removed when no row matches.
                Dim rowsConflicto As System.Data.DataRow() = Me.dtPuestosConflictos.Select(String.Format("ID= '{0}'", Me.Registro("ID").ToString().Replace("'", "''")))
                If rowsConflicto.Length > 0 Then
                    Me.dtPuestosConflictos.Rows.Remove(rowsConflicto(0))
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("DeletePuesto: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Rethrowing makes the delete handler show its own message as well and skip setting
            ' the flags and closing.
            Throw
        End Try
    End Sub
#End Region

End Class
End Namespace
