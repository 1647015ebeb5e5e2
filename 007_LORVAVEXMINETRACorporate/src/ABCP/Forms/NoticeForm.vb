' A Windows form that shows a list of notices held in FlagsBindingSource, lets the user change
' each notice's recipient through a user lookup, and marks notices with the Attente status. Load
' runs once. It binds the editors to the source and fills the recipient's initials and name for
' the first notice. After that, each change of the current notice refills those two fields from
' the user record for its DestinationId. Every handler except CurrentChanged is guarded by the
' shared bEnableEvents flag, which is cleared while it works and restored in Finally.
' Acknowledging a notice saves it, removes it from the list, and closes the form once the list is
' empty.
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.EntityObjects
Imports LORVAVEX.MINETRA.CoreFoundation.ABCP.BusinessLayer
Imports LORVAVEX.PROCNASA

Namespace ABCP.Forms
Public Class NoticeForm
    Private Sub NoticeForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' bStart makes this setup run only once. Adding a second binding for the same control
        ' property would throw.
        If bStart Then
            bStart = False

            Me.Cursor = Cursors.WaitCursor

            FormNameBarStaticItem.Caption = Me.Name

            ' While bEnableEvents is False, the other guarded handlers return without doing
            ' anything. This stops lookups or saves from running in the middle of initialization.
            If bEnableEvents Then
                bEnableEvents = False

                Try
                    SetProgramMessage("Cargando la información de Avisos...")

                    ' The navigator moves the same source the editors are bound to, so each
                    ' navigation step raises CurrentChanged and rebinds every field.
                    FlagsBindingNavigator.BindingSource = FlagsBindingSource
                    Dim FlagObj As CLS_MessageInfo = FlagsBindingSource.Current

                    ' The read-only check is made only here, for the notice that is current at
                    ' load. If the source is empty, FlagObj is Nothing, so reading Status throws
                    ' and the Catch shows the message.
                    If FlagObj.Status = CLS_MessageInfo.eStatus.Attente Then DisablingControls()

                    'Iniciamos el binding de los controles
                    DestinationIdLabelControl.DataBindings.Add(New Binding("Text", FlagsBindingSource, "DestinationId", True))
                    SubjectTextEdit.DataBindings.Add(New Binding("EditValue", FlagsBindingSource, "Asunto", True))
                    UbicacionTextEdit.DataBindings.Add(New Binding("EditValue", FlagsBindingSource, "Ubicacion", True))
                    InititalDateEdit.DataBindings.Add(New Binding("EditValue", FlagsBindingSource, "InitialDate", True))
                    InitialTimeEdit.DataBindings.Add(New Binding("EditValue", FlagsBindingSource, "InitialHour", True))
                    MessageMemoEdit.DataBindings.Add(New Binding("EditValue", FlagsBindingSource, "Message", True))

                    ' The reminder combo is not bound to the source. It always starts on its first
                    ' entry.
                    ReminderComboBoxEdit.SelectedIndex = 0

                    'Cargamos los datos del primer aviso
                    FlagsBindingSource_CurrentChanged(sender, New EventArgs)

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                Finally
                    SetProgramMessage("")
                    Me.Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The initials and name are not bound to the notice. They are resolved here from DestinationId
    ''' through CLS_User on every change of the current notice, including the manual call at the end
    ''' of Load.
    ''' </summary>
    Private Sub FlagsBindingSource_CurrentChanged(sender As System.Object, e As System.EventArgs) Handles FlagsBindingSource.CurrentChanged
        Dim FlagObj As CLS_MessageInfo = FlagsBindingSource.Current

        ' When the list has no current item, the two fields keep whatever they last showed.
        If Not FlagObj Is Nothing Then
            Dim UserDC As New CLS_User
            Dim UserObj As CLS_UserInfo = UserDC.GetEntityObject(FlagObj.DestinationId)

            ' When no user matches DestinationId, the initials and name are cleared.
            If Not UserObj Is Nothing Then
                ToInititalsButtonEdit.Text = UserObj.Initials
                ToNameButtonEdit.Text = UserObj.Name
            Else
                ToInititalsButtonEdit.Text = ""
                ToNameButtonEdit.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' The lookup starts from the text already in the name editor and shows the name column before
    ''' the initials column.
    ''' </summary>
    Private Sub ToNameButtonEdit_DoubleClick(sender As Object, e As EventArgs) Handles ToNameButtonEdit.DoubleClick
        If bEnableEvents Then
            bEnableEvents = False

            Try
                SetProgramMessage("Obteniendo la tabla de usuarios...")
                'Obtenemos los usuarios
                Dim UsersDC As New CLS_User
                Dim UsersHelpTableDT As DataTable = UsersDC.GetSimpleHelpTable

                ' The lookup opens only when the table exists and has at least one row. Otherwise
                ' the user is told that there are no users to display.
                If Not UsersHelpTableDT Is Nothing AndAlso UsersHelpTableDT.Rows.Count > 0 Then
                    'Enviamos a llamar la forma general de ayuda
                    Dim NewUser As DataRow = Funciones.ayudaF4x_(UsersHelpTableDT, sender.EditValue, "Ayuda de usuarios", UsersHelpTableDT.Columns(2).ColumnName, "Nombre", _
                        UsersHelpTableDT.Columns(1).ColumnName, "Iniciales", "", "", "", "")

                    If Not NewUser Is Nothing Then
                        ' The table's columns are read by position: 0 is written to the
                        ' DestinationId label, 1 to initials and 2 to name. If the lookup returns
                        ' Nothing, all three fields stay unchanged.
                        DestinationIdLabelControl.Text = NewUser(UsersHelpTableDT.Columns(0).ColumnName).ToString
                        ToInititalsButtonEdit.EditValue = NewUser(UsersHelpTableDT.Columns(1).ColumnName).ToString
                        ToNameButtonEdit.EditValue = NewUser(UsersHelpTableDT.Columns(2).ColumnName).ToString
                    End If
                Else
                    MessageBox.Show("No existen usuarios para ser desplegados")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' This is the same lookup as the name variant, except that the search starts empty and the
    ''' initials column comes first.
    ''' </summary>
    Private Sub ToInititalsButtonEdit_DoubleClick(sender As Object, e As EventArgs) Handles ToInititalsButtonEdit.DoubleClick
        If bEnableEvents Then
            bEnableEvents = False

            Try
                SetProgramMessage("Obteniendo la tabla de usuarios...")
                'Obtenemos los usuarios
                Dim UsersDC As New CLS_User
                Dim UsersHelpTableDT As DataTable = UsersDC.GetSimpleHelpTable

                If Not UsersHelpTableDT Is Nothing AndAlso UsersHelpTableDT.Rows.Count > 0 Then
                    'Enviamos a llamar la forma general de ayuda
                    Dim NewUser As DataRow = Funciones.ayudaF4x_(UsersHelpTableDT, "", "Ayuda de usuarios", UsersHelpTableDT.Columns(1).ColumnName, "Iniciales", _
                        UsersHelpTableDT.Columns(2).ColumnName, "Nombre", "", "", "", "")

                    If Not NewUser Is Nothing Then
                        DestinationIdLabelControl.Text = NewUser(UsersHelpTableDT.Columns(0).ColumnName).ToString
                        ToInititalsButtonEdit.EditValue = NewUser(UsersHelpTableDT.Columns(1).ColumnName).ToString
                        ToNameButtonEdit.EditValue = NewUser(UsersHelpTableDT.Columns(2).ColumnName).ToString
                    End If
                Else
                    MessageBox.Show("No existen usuarios para ser desplegados")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The editor's button and the F4 key both run the same lookup as a double-click.
    ''' </summary>
    Private Sub ToInititalsButtonEdit_ButtonClick(sender As System.Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ToInititalsButtonEdit.ButtonClick
        ToInititalsButtonEdit_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub ToInititalsButtonEdit_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ToInititalsButtonEdit.KeyDown
        If e.KeyCode = Keys.F4 Then ToInititalsButtonEdit_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' The editor's button and the F4 key both run the same lookup as a double-click.
    ''' </summary>
    Private Sub ToNameButtonEdit_ButtonClick(sender As System.Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ToNameButtonEdit.ButtonClick
        ToNameButtonEdit_DoubleClick(sender, New EventArgs)
    End Sub

    Private Sub ToNameButtonEdit_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ToNameButtonEdit.KeyDown
        If e.KeyCode = Keys.F4 Then ToNameButtonEdit_DoubleClick(sender, New EventArgs)
    End Sub

    ''' <summary>
    ''' Acknowledging sets the notice to Attente so it stops appearing. The form closes once no
    ''' notices are left.
    ''' </summary>
    Private Sub SetAcknowledgeBarButtonItem_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SetAcknowledgeBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False

            Try
                SetProgramMessage("Cambiando el estatus del aviso...")

                Dim MessageObj As CLS_MessageInfo = FlagsBindingSource.Current

                ' Only a notice with a positive Id is handled. Otherwise the click does nothing.
                If Not MessageObj Is Nothing AndAlso MessageObj.Id > 0 Then
                    ' A notice that already has the Attente status needs no save, so the form
                    ' simply closes.
                    If MessageObj.Status = CLS_MessageInfo.eStatus.Attente Then
                        'Si el aviso ya esta enterado se cierra la forma
                        Me.Close()
                    Else
                        Dim MessageDC As New CLS_Message

                        'Actualizamos el estado del aviso para que el aviso no siga saliendo en pantalla
                        MessageObj.Status = CLS_MessageInfo.eStatus.Attente

                        ' The save happens before the removal. If Save throws, the notice stays in
                        ' the list and keeps its changed status in memory.
                        MessageDC.Save(MessageObj)

                        ' Removing the notice moves Current to another item. CurrentChanged is not
                        ' guarded by bEnableEvents, so it still fires and refills the recipient
                        ' fields.
                        FlagsBindingSource.Remove(MessageObj)

                        ' For example, if three notices are acknowledged one after another, the
                        ' count goes 2, 1, 0, and the form closes on the third.
                        If FlagsBindingSource.Count <= 0 Then Me.Close()
                    End If

                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                SetProgramMessage("")
                Me.Cursor = Cursors.Default
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Only the editors' ReadOnly properties change here. Nothing sets them back, so they stay
    ''' read-only for every notice the user moves to afterwards.
    ''' </summary>
    Private Sub DisablingControls()
        ToInititalsButtonEdit.Properties.ReadOnly = True
        ToNameButtonEdit.Properties.ReadOnly = True
        SubjectTextEdit.Properties.ReadOnly = True
        UbicacionTextEdit.Properties.ReadOnly = True
        InititalDateEdit.Properties.ReadOnly = True
        InitialTimeEdit.Properties.ReadOnly = True
        ReminderComboBoxEdit.Properties.ReadOnly = True
        MessageMemoEdit.Properties.ReadOnly = True
    End Sub
End Class
End Namespace
