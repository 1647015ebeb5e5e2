Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors


Namespace Forms
''' <summary>
''' Callers must set Registro and both tables before showing the form. Registro needs PROJECT_NAME,
''' INICPW, NOMBREPW, EMAIL, IdInterno and ID.
''' </summary>
Public Class xCCP200010

#Region "Propiedades"

    ''' <summary>
    ''' La fila del registro que se va a cargar
    ''' </summary>
    ''' <value>La fila del registro que se va a cargar</value>
    ''' <returns>La fila del registro que se va a cargar</returns>
    Public Property Registro As DataRow

    ''' <summary>
    ''' Indica si el código capturado de usuario ya existe
    ''' </summary>
    ''' <value>True: ya existe el código, False: no existe</value>
    ''' <returns>True: el usuario ya existe, False: no existe</returns>
    Public Property IsExist As Boolean

    ''' <summary>
    ''' Indica si el conflicto se resolvió
    ''' </summary>
    ''' <value>True: se resolvio, False: no se resolvio</value>
    ''' <returns>True: se resolvio, False: no se resolvio</returns>
    Public Property ConflictResolved As Boolean

    ''' <summary>
    ''' Tabla de usuarios finales
    ''' </summary>
    ''' <value>Tabla de usuarios</value>
    ''' <returns>Tabla de usuarios</returns>
    Public Property dtUsuariosFinal As DataTable

    ''' <summary>
    ''' Tabla de usuarios en conflicto
    ''' </summary>
    ''' <value>Tabla de usuarios</value>
    ''' <returns>Tabla de usuarios</returns>
    Public Property dtUsuariosConflictos As DataTable

    ''' <summary>
    ''' Indica si el usuario fue eliminado
    ''' </summary>
    ''' <value>True: fue eliminado, False: no fue eliminado</value>
    ''' <returns>True: fue eliminado, False: no fue eliminado</returns>
    Public Property Delete As Boolean

#End Region

#Region "Load"

    Private Sub xCNC320010_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormNameBarStaticItem.Caption = Name
            LoadData()
        Catch ex As Exception
            MessageBox.Show($"xCNC320010_Load: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#Region "Controls"

#Region "Ribbon"

    Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SaveBarButtonItem.ItemClick
        Try
            ' The edits are written into Registro before the duplicate check, so a rejected save
            ' still leaves the new values in the row.
            Registro.Item("INICPW") = InitialsTextEdit.Text
            Registro.Item("NOMBREPW") = UserNameTextEdit.Text
            Registro.Item("EMAIL") = EmailTextEdit.Text

            ValidateUser()

        Catch ex As Exception
            MessageBox.Show($"SaveBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles DeleteBarButtonItem.ItemClick
        Try
            ' bEnableEvents blocks a second delete while the confirmation is open. Finally
            ' restores it on No, on success or on error.
            If bEnableEvents Then
                bEnableEvents = False

                If MessageBox.Show("¿Seguro que desea eliminar el Usuario?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    DeleteUser()

                    ' These flags are set before Close so FormClosing does not prompt, and so the
                    ' caller can tell a deletion from an edit.
                    ConflictResolved = True
                    Delete = True
                    Me.Close()

                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"DeleteBarButtonItem_ItemClick: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            bEnableEvents = True
        End Try
    End Sub

    Private Sub xCNC320010_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Not ConflictResolved Then
                If MessageBox.Show("El conflicto no sera resuelto" + Environment.NewLine + "¿Seguro que desea salir?", "Información", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    e.Cancel = False
                Else
                    ' Cancelling keeps the dialog open with the conflict unresolved.
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"xCNC320010_FormClosing: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

#End Region

#Region "Functions"

    ''' <summary>
    ''' Carga los datos en los controles
    ''' </summary>
    Private Sub LoadData()
        Try
            ProjectTextEdit.Text = Registro.Item("PROJECT_NAME")
            ' Initials are shown with "1" appended, so "ABC" appears as "ABC1". The row keeps its
            ' old value until Save copies the field back.
            InitialsTextEdit.Text = Registro.Item("INICPW") & "1"
            UserNameTextEdit.Text = Registro.Item("NOMBREPW")
            EmailTextEdit.Text = Registro.Item("EMAIL")
        Catch ex As Exception
            MessageBox.Show($"LoadData: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ValidateUser()
        Try
            ' Only a row in Modified state is checked and closes the dialog. Any other state
            ' leaves the form open with no message.
            If Registro.RowState = DataRowState.Modified Then

                'Revisar si ya existe un registro con mis mismos datos
                Dim Rows As DataRow() = dtUsuariosFinal.Select(String.Format("INICPW = '{0}' AND NOMBREPW = '{1}' AND EMAIL = '{2}'", Registro.Item("INICPW").ToString().Replace("'", "''"), Registro.Item("NOMBREPW").ToString().Replace("'", "''"), Registro.Item("EMAIL").ToString().Replace("'", "''")))

                If Rows IsNot Nothing AndAlso Rows.Length > 0 Then
                    'Ya existe un registro con mis mismos datos
                    MessageBox.Show("Ya existe un usuario con los mismos datos", "Información", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    InitialsTextEdit.Focus()
                    Return
                End If

                'No existe registro con mis mismos datos
                'Finalizar la edición
                ConflictResolved = True
                ' ConflictResolved must be set before Close, or FormClosing would ask to confirm
                ' leaving.
                Me.Close()

            End If
        Catch ex As Exception
            MessageBox.Show($"ValidateUser: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub DeleteUser()
        Try
            ' A non-empty IdInterno is treated as an existing user and matched by IdInterno.
            ' Otherwise the row is matched by ID in the conflicts table only.
            If Registro.Item("IdInterno") IsNot DBNull.Value AndAlso Not String.IsNullOrEmpty(Registro.Item("IdInterno")) Then
                'Si es actualización
                Dim Rows As DataRow() = dtUsuariosFinal.Select(String.Format("IdInterno = '{0}'", Registro.Item("IdInterno")))
                Dim RowsConflict As DataRow() = dtUsuariosConflictos.Select(String.Format("IdInterno = '{0}'", Registro.Item("IdInterno")))

                ' Only the first match is removed from each table.
                If Rows.Length > 0 Then
                    dtUsuariosFinal.Rows.Remove(Rows(0))
                    dtUsuariosConflictos.Rows.Remove(RowsConflict(0))
                Else
                    dtUsuariosConflictos.Rows.Remove(Registro)
                End If
            Else
                'Si es un registro nuevo
                Dim Rows As DataRow() = dtUsuariosConflictos.Select(String.Format("ID = '{0}'", Registro.Item("ID")))

                If Rows.Length > 0 Then
                    dtUsuariosConflictos.Rows.Remove(Rows(0))
                End If
            End If
        Catch ex As Exception
            MessageBox.Show($"DeleteUser: {ex.Message}", "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Throw
        End Try
    End Sub

#End Region

End Class
End Namespace
