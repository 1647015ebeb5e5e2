Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports LORVAVEX.PROCNASA.Classes
Imports LORVAVEX.PROCNASA
Imports LORVAVEX.PROCNASA.Classes.Lists
Imports LORVAVEX.MINETRA.Corporate.Forms
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.WinForms.Estuder.Forms
Imports LORVAVEX.MINETRA.CoreFoundation

Namespace ABCP.Forms
    ''' <summary>
    ''' Edits one user account at a time: typing or picking initials loads a stored user into the
    ''' fields through VerifyChanges, and Save either updates that loaded user (mUSUARIO) or, when
    ''' none was found, inserts the pending new user (mUSER) after a license count check. Whether
    ''' mUSUARIO is Nothing is the switch read by save, delete, the system buttons and the group
    ''' dialog, and only Limpia_campos_ and VerifyChanges assign it. Many handlers clear
    ''' bEnableEvents on entry and restore it in their Finally blocks, so controls changed by code
    ''' inside a handler do not start another guarded handler. The group combo is bound to dtGroups,
    ''' rebuilt from the one-row dtGroupsDefault template plus dtAllGroups, or left with only the
    ''' "&lt;Más de un Grupo&gt;" row when a user belongs to two or more groups. Per-system
    ''' permissions edited through the system buttons are kept in aPERMISOS.
    ''' </summary>
    Public Class UserConfigForm
        ''' <summary>
        ''' The stored user found by VerifyChanges for the typed initials; Nothing means the form is
        ''' describing a user that does not exist yet, so Save takes the insert branch.
        ''' </summary>
        Private mUSUARIO As PROCNASA.Classes.CLS_USUARIO
        ''' <summary>
        ''' Pending new user filled by Save's insert branch and by the group dialog when no stored
        ''' user is loaded; its ID is also the success flag Save tests after either branch.
        ''' </summary>
        Private mUSER As PROCNASA.Classes.CLS_USUARIO = New PROCNASA.Classes.CLS_USUARIO
        ''' <summary>
        ''' Permissions per system gathered from the system buttons, at most one entry per system ID
        ''' because btnSistema_Click replaces an existing entry before adding.
        ''' </summary>
        Private aPERMISOS As New CLS_PERMISOS_COLLECTION
        ''' <summary>
        ''' Initials set by the caller before the form loads; when not empty, Load fills the fields
        ''' for that user.
        ''' </summary>
        Public UserInitialsParm As String = ""
        ''' <summary>
        ''' Bound to cmbGroup; starts as the single "&lt;Más de un Grupo&gt;" row and gets all
        ''' groups appended in Load, and is later replaced by fresh copies rather than edited in
        ''' place.
        ''' </summary>
        Dim dtGroups As DataTable = GetGroupDefaultOption()
        ''' <summary>
        ''' Untouched one-row template that every rebuild of dtGroups copies, so the multi-group row
        ''' is always present and always first.
        ''' </summary>
        Dim dtGroupsDefault As DataTable = GetGroupDefaultOption()
        ''' <summary>
        ''' All groups, merged into each full rebuild of dtGroups; read at field initialization,
        ''' before Load runs.
        ''' </summary>
        Dim dtAllGroups As DataTable = CLS_GROUP.GetAllGroups_()
        Dim EstuderGeneralConfig As CoreFoundation.Estuder.EntityObjects.CLS_EstuderConfigurationInfo

        Private Sub UserConfigForm_Load(sender As Object, e As EventArgs) Handles Me.Load
            ' bStart makes the setup below run only once, even if Load is raised again.
            If bStart Then
                bStart = False
                If bEnableEvents Then
                    ' Events stay off for the whole setup, so setting SelectedIndex and
                    ' SelectedValue below fires no guarded handler.
                    bEnableEvents = False
                    Cursor = Cursors.WaitCursor
                    FormNameBarStaticItem.Caption = Name

                    Try
                        ' Combo position maps straight to the value: day index i is day i + 1
                        ' (index 30 is day 31), while hour and minute indexes equal the hour and
                        ' minute; Save and VerifyChanges rely on this mapping.
                        Llena_combo_(cmbDiaIni, 1, 31)
                        Llena_combo_(cmbDiaFin, 1, 31)
                        Llena_combo_(cmbHrIni, 0, 23)
                        Llena_combo_(cmbHrFin, 0, 23)
                        Llena_combo_(cmbMinIni, 0, 59)
                        Llena_combo_(cmbMinFin, 0, 59)
                        ' Defaults allow the whole month, from 00:00 to 23:59.
                        cmbDiaIni.SelectedIndex = 0
                        cmbDiaFin.SelectedIndex = cmbDiaFin.Items.Count - 1
                        cmbHrIni.SelectedIndex = 0
                        cmbMinIni.SelectedIndex = 0
                        cmbHrFin.SelectedIndex = cmbHrFin.Items.Count - 1
                        cmbMinFin.SelectedIndex = cmbMinFin.Items.Count - 1


                        Dim dtPuestos As DataTable = CLS_PUESTO.GetAllPuestos_()

                        If dtPuestos IsNot Nothing Then
                            ' The combo displays the table through its DefaultView, so this sort
                            ' orders the list by description.
                            dtPuestos.DefaultView.Sort = "DESPUESS"
                            cmbPuesto.DataSource = dtPuestos
                            cmbPuesto.DisplayMember = "DESPUESS"
                            cmbPuesto.ValueMember = "CVEPUESS"
                            ' Selects by value member, so the position whose CVEPUESS is "SIST" is
                            ' chosen when present.
                            cmbPuesto.SelectedValue = "SIST"
                        End If

                        ' Appends every group row after the "<Más de un Grupo>" row; the copy
                        ' keeps dtAllGroups itself unchanged for later rebuilds.
                        dtGroups.Merge(dtAllGroups.Copy())

                        If dtGroups IsNot Nothing Then
                            dtGroups.DefaultView.Sort = "GROUP_DESCRIPTION"
                            cmbGroup.DataSource = dtGroups
                            cmbGroup.DisplayMember = "GROUP_DESCRIPTION"
                            cmbGroup.ValueMember = "GROUP_NAME"
                            ' Selects by GROUP_NAME, so "Grupo Default" must be the stored name of
                            ' that group.
                            cmbGroup.SelectedValue = "Grupo Default"
                        End If

                        If UserInitialsParm.Length > 0 Then
                            Try
                                Dim user As CLS_USUARIO
                                InicialesTextEdit.Text = UserInitialsParm
                                user = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(InicialesTextEdit.Text)
                                If user IsNot Nothing Then
                                    ' bEnableEvents is still False here, so this call returns
                                    ' without work; VerifyChanges on the next line is what
                                    ' actually fills the fields.
                                    InicialesTextEdit_LostFocus(InicialesTextEdit, Nothing)
                                    VerifyChanges()
                                End If

                            Catch ex As Exception
                                ' SE CONTIENE SI NO SE ENCUENTRA EL USUARIO PARAMETRO
                            End Try

                        End If

                    Catch ex As Exception
                        MessageBox.Show(String.Format("xPWC100012_Load: {0}", ex.Message))
                    Finally
                        ' The Finally runs on success, error and Exit Sub alike, so the cursor and
                        ' the event flag are always restored.
                        SetProgramMessage("")
                        Cursor = Cursors.Default
                        bEnableEvents = True
                    End Try
                End If
            End If
        End Sub

        Private Sub UserConfigForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
            ' Enter acts like Tab and moves focus to the next control in tab order.
            If e.KeyCode = Keys.Enter Then
                Me.ProcessTabKey(True)
            End If
        End Sub

        ''' <summary>
        ''' Leaving the initials box loads that user, or resets the fields to new-user defaults,
        ''' through VerifyChanges.
        ''' </summary>
        Private Sub InicialesTextEdit_LostFocus(sender As Object, e As EventArgs) Handles InicialesTextEdit.LostFocus
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try
                    VerifyChanges()
                Catch ex As Exception
                    MessageBox.Show(String.Format("InicialesTextEdit_LostFocus: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Saves the form: validates fields, then updates mUSUARIO when a stored user is loaded,
        ''' otherwise inserts mUSER if the license allows one more user; success clears the form for
        ''' the next user.
        ''' </summary>
        Private Sub SaveBarButtonItem_ItemClick(sender As Object, e As EventArgs) Handles SaveBarButtonItem.ItemClick
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try
                    If Not validaCampos_() Then
                        ' Exit Sub inside the Try still runs the Finally below, so the flag and
                        ' cursor are restored on every early return in this handler.
                        Exit Sub
                    End If
                    Dim r As Integer
                    Dim userLeader As PROCNASA.Classes.CLS_USUARIO
                    Dim nMaxUsers As Integer
                    If InicialesTextEdit.Text.Trim() <> String.Empty Then
                        If mUSUARIO IsNot Nothing Then
                            mUSUARIO.Nombre = txtNombre.Text
                            mUSUARIO.Login = txtLogin.Text
                            mUSUARIO.Password = txtPassword.Text
                            mUSUARIO.Correo = txtMail.Text
                            ' Reads SelectedValue with no null check, so an empty position combo
                            ' raises an error that the Catch reports.
                            mUSUARIO.ClavePuesto = cmbPuesto.SelectedValue.ToString()
                            mUSUARIO.Telefono = TelefonoTextBox.Text.Trim()
                            mUSUARIO.GroupCode = cmbGroup.SelectedValue.ToString()
                            ' A list of two or more groups came from the multi-group dialog and is
                            ' kept as is; with zero or one entry the list becomes just the combo's
                            ' group.
                            If mUSUARIO.GroupsNames.Count <= 1 Then
                                mUSUARIO.GroupsNames.Clear()
                                mUSUARIO.GroupsNames.Add(cmbGroup.SelectedValue.ToString())
                            End If
                            mUSUARIO.Codigo = txtCodigo.Text
                            mUSUARIO.IsSuperUser = chkSuperUser.Checked
                            ' Super users get level 0, everyone else level 99.
                            If chkSuperUser.Checked Then
                                mUSUARIO.Nivel = 0
                            Else
                                mUSUARIO.Nivel = 99
                            End If
                            ' Index plus one turns combo positions back into day numbers, e.g.
                            ' index 0 saves day 1.
                            mUSUARIO.DiaInicio = cmbDiaIni.SelectedIndex + 1
                            mUSUARIO.DiaFin = cmbDiaFin.SelectedIndex + 1
                            mUSUARIO.HoraInicial = cmbHrIni.SelectedIndex
                            mUSUARIO.MinutoInicial = cmbMinIni.SelectedIndex
                            mUSUARIO.HoraFinal = cmbHrFin.SelectedIndex
                            mUSUARIO.MinutoFinal = cmbMinFin.SelectedIndex
                            ' Saved as 1 when the mail box is checked, otherwise 0; VerifyChanges
                            ' reads back only 1 as checked.
                            mUSUARIO.UseEmail = IIf(chkSendMail.Checked = True, 1, 0)
                            mUSUARIO.Lunes = chkDia0.Checked
                            mUSUARIO.Martes = chkDia1.Checked
                            mUSUARIO.Miercoles = chkDia2.Checked
                            mUSUARIO.Jueves = chkDia3.Checked
                            mUSUARIO.Viernes = chkDia4.Checked
                            mUSUARIO.Sabado = chkDia5.Checked
                            mUSUARIO.Domingo = chkDia6.Checked
                            If txtIniJefe.Text.Trim().Length > 0 Then
                                ' The leader's initials are checked again at save time, and the
                                ' value stored is the one returned by the lookup rather than the
                                ' raw text.
                                userLeader = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(txtIniJefe.Text.Trim())
                                If userLeader Is Nothing Then
                                    MessageBox.Show("Las iniciales del jefe no son validas", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    txtIniJefe.Focus()
                                    Exit Sub
                                Else
                                    mUSUARIO.InicialesJefe = userLeader.Iniciales
                                End If
                            Else
                                ' An empty leader box clears the leader on update; the insert
                                ' branch has no such else and leaves InicialesJefe as mUSER
                                ' already holds it.
                                mUSUARIO.InicialesJefe = String.Empty
                            End If
                            r = BusinessLayer.CLS_Usuario_BAL.Update(mUSUARIO)
                            ' Update's result is folded into mUSER.ID, so the single check after
                            ' both branches decides success: a positive result copies the stored
                            ' ID, anything else sets 0.
                            If r > 0 Then mUSER.ID = mUSUARIO.ID Else mUSER.ID = 0
                        Else
                            'SE VALIDA SI NO EXCEDE LAS LICENCIAS
                            If Not canCreateUser(nMaxUsers) Then
                                ' When canCreateUser reports a negative maximum, no message is
                                ' shown and the save simply stops; e.g. a maximum of 10 with 10
                                ' users already gives "Maximo Permitido: 10".
                                If nMaxUsers >= 0 Then MessageBox.Show("Por la configuracion de su licencia no es posible generar usuarios adicionales" & vbCrLf & "Maximo Permitido: " & nMaxUsers, "Informacion de Licencias", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                            mUSER.Iniciales = InicialesTextEdit.Text
                            mUSER.Nombre = txtNombre.Text
                            mUSER.Login = txtLogin.Text
                            mUSER.Password = txtPassword.Text
                            mUSER.Correo = txtMail.Text
                            mUSER.ClavePuesto = cmbPuesto.SelectedValue.ToString()
                            mUSER.Telefono = TelefonoTextBox.Text.Trim()
                            mUSER.GroupCode = cmbGroup.SelectedValue.ToString()
                            If mUSER.GroupsNames.Count <= 1 Then
                                mUSER.GroupsNames.Clear()
                                mUSER.GroupsNames.Add(cmbGroup.SelectedValue.ToString())
                            End If
                            mUSER.Codigo = txtCodigo.Text
                            mUSER.IsSuperUser = chkSuperUser.Checked
                            If chkSuperUser.Checked Then
                                mUSER.Nivel = 0
                            Else
                                mUSER.Nivel = 99
                            End If
                            mUSER.DiaInicio = cmbDiaIni.SelectedIndex + 1
                            mUSER.DiaFin = cmbDiaFin.SelectedIndex + 1
                            mUSER.HoraInicial = cmbHrIni.SelectedIndex
                            mUSER.MinutoInicial = cmbMinIni.SelectedIndex
                            mUSER.HoraFinal = cmbHrFin.SelectedIndex
                            mUSER.MinutoFinal = cmbMinFin.SelectedIndex
                            mUSER.UseEmail = IIf(chkSendMail.Checked = True, 1, 0)
                            mUSER.Lunes = chkDia0.Checked
                            mUSER.Martes = chkDia1.Checked
                            mUSER.Miercoles = chkDia2.Checked
                            mUSER.Jueves = chkDia3.Checked
                            mUSER.Viernes = chkDia4.Checked
                            mUSER.Sabado = chkDia5.Checked
                            mUSER.Domingo = chkDia6.Checked
                            If txtIniJefe.Text.Trim().Length > 0 Then
                                Dim userLeaderNew As PROCNASA.Classes.CLS_USUARIO
                                userLeaderNew = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(txtIniJefe.Text.Trim())
                                If userLeaderNew Is Nothing Then
                                    MessageBox.Show("Las iniciales del jefe no son validas", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    txtIniJefe.Focus()
                                    Exit Sub
                                Else
                                    mUSER.InicialesJefe = userLeaderNew.Iniciales
                                End If
                            End If
                            ' The value returned by Insert becomes the ID, and only a value above
                            ' zero counts as a successful save.
                            mUSER.ID = BusinessLayer.CLS_Usuario_BAL.Insert(mUSER)
                        End If
                        If mUSER.ID > 0 Then
                            MessageBox.Show("La información ha sido actualizada.", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            ' Events are turned back on before clearing, so handlers fired by the
                            ' clearing and the refocus are not suppressed.
                            bEnableEvents = True
                            ' Clearing sets mUSUARIO to Nothing and creates a fresh mUSER, so the
                            ' next save starts from the insert path.
                            Limpia_campos_()
                            enableSistemas_(False)
                            InicialesTextEdit.Focus()
                        Else
                            MessageBox.Show("Ocurrio un error al tratar de guardar la información", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        MessageBox.Show("Especifique iniciales del usuario.", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        InicialesTextEdit.Focus()
                    End If
                Catch ex As Exception
                    MessageBox.Show(String.Format("SaveBarButtonItem_ItemClick: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Deletes the loaded user after confirmation; the administrator initials "LORVAVEX" are
        ''' refused, and typed initials with no loaded user do nothing.
        ''' </summary>
        Private Sub DeleteBarButtonItem_ItemClick(sender As Object, e As EventArgs) Handles DeleteBarButtonItem.ItemClick
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try
                    If InicialesTextEdit.Text.Trim() <> String.Empty Then
                        ' Compares the trimmed text exactly, so the check is case-sensitive.
                        If InicialesTextEdit.Text.Trim() <> "LORVAVEX" Then
                            If mUSUARIO IsNot Nothing Then
                                If MessageBox.Show(String.Format("Esta seguro de borrar el usuario '{0}'?", mUSUARIO.Nombre), "Confirmacion", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
                                    Exit Sub
                                End If
                                ' Deletes by the stored initials of the loaded user, not by the
                                ' raw text in the box.
                                BusinessLayer.CLS_Usuario_BAL.Delete(mUSUARIO.Iniciales)
                                MessageBox.Show("El usuario ha sido borrado.", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                Limpia_campos_()
                                enableSistemas_(False)
                                InicialesTextEdit.Focus()
                            End If
                        Else
                            MessageBox.Show("Por seguridad el usuario LORVAVEX (Administrador) no puede ser borrado.", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    Else
                        MessageBox.Show("Especifique iniciales del usuario.", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        InicialesTextEdit.Focus()
                    End If
                Catch ex As Exception
                    MessageBox.Show(String.Format("DeleteBarButtonItem_ItemClick: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        ''' <summary>
        ''' One handler serves all twelve system buttons; each button's Tag holds the system ID
        ''' placed there by Show_sistemas_.
        ''' </summary>
        Private Sub btnSistema_Click(sender As Object, e As EventArgs) Handles btnSistema0.Click, btnSistema1.Click, btnSistema2.Click, btnSistema3.Click, btnSistema4.Click, btnSistema5.Click, btnSistema6.Click, btnSistema7.Click, btnSistema8.Click, btnSistema9.Click, btnSistema10.Click, btnSistema11.Click
            Dim btnSistema As Button = DirectCast(sender, Button)
            Dim sc As xPWC110011
            Try
                ' The cached entry for this system wins, so edits made in an earlier dialog are
                ' not reloaded from storage.
                Dim nIndex As Integer = aPERMISOS.GetIndexByID_(btnSistema.Tag)
                Dim permisos As PROCNASA.Classes.CLS_PERMISOS

                If mUSUARIO IsNot Nothing Then
                    If nIndex >= 0 Then
                        permisos = aPERMISOS(nIndex)
                    Else
                        ' Not cached yet: an existing user's stored permissions for this system
                        ' are read.
                        permisos = PROCNASA.Classes.CLS_PERMISOS.GetPermisosByUserAndSystem_(btnSistema.Tag, mUSUARIO.ID)
                    End If
                    sc = New xPWC110011(btnSistema.Tag, permisos)
                Else
                    If nIndex >= 0 Then
                        permisos = aPERMISOS(nIndex)
                    Else
                        ' A user that is not saved yet starts from an empty permissions object.
                        permisos = New PROCNASA.Classes.CLS_PERMISOS
                    End If
                    sc = New xPWC110011(btnSistema.Tag, permisos)
                End If
                sc.ShowDialog(Me)
                ' The index is looked up again after the dialog, then the same permisos object
                ' handed to it is stored back, so whatever the dialog did to that object is kept
                ' in aPERMISOS.
                nIndex = aPERMISOS.GetIndexByID_(btnSistema.Tag)
                If nIndex >= 0 Then
                    aPERMISOS(nIndex) = permisos
                Else
                    aPERMISOS.Add(permisos)
                End If
            Catch ex As Exception
                MessageBox.Show("Error 306: +" & ex.Message)
            End Try
        End Sub

        Private Sub InicialesTextEdit_KeyDown(sender As Object, e As KeyEventArgs) Handles InicialesTextEdit.KeyDown
            Try
                ' F1 opens the general help, F4 the user lookup that writes the chosen initials
                ' into this box.
                If e.KeyCode = Keys.F1 Then
                    Funciones.ayudaF1_(sender, [GLOBAL].gUSUARIO)
                ElseIf e.KeyCode = Keys.F4 Then
                    ayudaUsuarios_(InicialesTextEdit)
                End If
            Catch ex As Exception
                MessageBox.Show("InicialesTextEdit_KeyDown: " + ex.Message)
            End Try
        End Sub

        Private Sub txtPassword_GotFocus(sender As Object, e As EventArgs) Handles txtPassword.GotFocus
            ' The password is shown in plain text while its box has focus and masked with '*'
            ' again when focus leaves.
            txtPassword.PasswordChar = Nothing
        End Sub

        Private Sub txtPassword_LostFocus(sender As Object, e As EventArgs) Handles txtPassword.LostFocus
            txtPassword.PasswordChar = "*"
        End Sub

        Private Sub InicialesTextEdit_GotFocus(sender As Object, e As EventArgs) Handles InicialesTextEdit.GotFocus
            SetProgramMessage("<F4> Ayuda usuarios")
        End Sub

        ''' <summary>
        ''' Turns the system buttons on only when initials are present; e.Cancel is never set, so
        ''' this never holds focus in the box.
        ''' </summary>
        Private Sub InicialesTextEdit_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles InicialesTextEdit.Validating
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try
                    If InicialesTextEdit.Text.Trim() <> "" Then
                        enableSistemas_(True)
                    Else
                        enableSistemas_(False)
                    End If
                Catch ex As Exception
                    MessageBox.Show(String.Format("InicialesTextEdit_Validating: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Double-click opens the same user lookup as F4.
        ''' </summary>
        Private Sub InicialesTextEdit_DoubleClick(sender As Object, e As EventArgs) Handles InicialesTextEdit.DoubleClick
            ayudaUsuarios_(InicialesTextEdit)
        End Sub

        ''' <summary>
        ''' F4 and double-click on the leader box reuse the user lookup, writing the choice into the
        ''' leader box instead.
        ''' </summary>
        Private Sub txtIniJefe_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIniJefe.KeyDown
            Try
                If e.KeyCode = Keys.F4 Then
                    ayudaUsuarios_(txtIniJefe)
                End If
            Catch ex As Exception
                MessageBox.Show("txtIniJefe_KeyDown: " + ex.Message)
            End Try
        End Sub

        Private Sub txtIniJefe_DoubleClick(sender As Object, e As EventArgs) Handles txtIniJefe.DoubleClick
            ayudaUsuarios_(txtIniJefe)
        End Sub

        Private Sub txtIniJefe_GotFocus(sender As Object, e As EventArgs) Handles txtIniJefe.GotFocus
            SetProgramMessage("<F4> Ayuda usuarios")
        End Sub

        Private Sub txtIniJefe_LostFocus(sender As Object, e As EventArgs) Handles txtIniJefe.LostFocus
            SetProgramMessage("")
        End Sub

        ''' <summary>
        ''' Opens the menu permission editor only for a user already stored in the ABCP user store;
        ''' each failure is raised as an exception whose text the Catch shows as information.
        ''' </summary>
        Private Sub MenuPermitionsBarButtonItem_ItemClick(sender As Object, e As EventArgs) Handles MenuPermitionsBarButtonItem.ItemClick
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try
                    If Not String.IsNullOrEmpty(Me.InicialesTextEdit.Text) Then
                        Dim usr As CoreFoundation.ABCP.BusinessLayer.CLS_User
                        Dim userABCP As CoreFoundation.ABCP.EntityObjects.CLS_UserInfo
                        usr = New CoreFoundation.ABCP.BusinessLayer.CLS_User([GLOBAL].CONFIG.PassConnectionString)
                        userABCP = New CoreFoundation.ABCP.EntityObjects.CLS_UserInfo
                        ' Looks the user up with the pass connection string; Nothing or empty
                        ' initials mean the configuration has not been saved yet.
                        userABCP = usr.GetUser(InicialesTextEdit.Text)
                        If userABCP IsNot Nothing Then
                            If Not String.IsNullOrEmpty(userABCP.Initials) Then
                                [GLOBAL].CONFIG = [GLOBAL].CONFIG
                                Dim form As New xESC120011
                                ' The dialog receives the trimmed initials as its suggested user.
                                form.suggestedUser = InicialesTextEdit.Text.Trim
                                form.ShowDialog()
                                form.Dispose()
                            Else
                                Throw New Exception(String.Format("Antes de continuar debe guardar la configuración del usuario."))
                            End If
                        Else
                            Throw New Exception(String.Format("Antes de continuar debe guardar la configuración del usuario."))
                        End If
                    Else
                        Throw New Exception("Debe seleccionar un usuario.")
                    End If
                Catch ex As Exception
                    MessageBox.Show(String.Format("{0}", ex.Message), "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        Private Sub lnkPosition_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkPosition.LinkClicked
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try

                    ' Passes the selected position code to the position form; Using disposes it
                    ' when the dialog closes.
                    Using sForm As New xPWC120011 With {.PositionCodeParm = cmbPuesto.SelectedValue}
                        sForm.ShowDialog()
                    End Using
                Catch ex As Exception
                    MessageBox.Show(String.Format("lnkPosition_LinkClicked: {0}", ex.Message))
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Opens the group form for the selected group; this handler is not guarded by
        ''' bEnableEvents and has no Try, so an error here is not caught in this method.
        ''' </summary>
        Private Sub lnkGroup_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
            Dim form As New xPWC170011
            form.GroupCodeParm = cmbGroup.SelectedValue
            form.ShowDialog()
            form.Dispose()
        End Sub

        ''' <summary>
        ''' Shows the permission summary only for initials that already belong to a stored user.
        ''' </summary>
        Private Sub PermitionResumeBarButtonItem_ItemClick(sender As Object, e As EventArgs) Handles PermitionResumeBarButtonItem.ItemClick
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try

                    ' The length test uses the untrimmed text, while the lookup uses the trimmed
                    ' text.
                    If InicialesTextEdit.Text.Length > 0 Then
                        Dim user = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(InicialesTextEdit.Text.Trim)


                        If user IsNot Nothing AndAlso
                           Not String.IsNullOrEmpty(user.Iniciales) Then
                            Using sForm As New xPWC180011 With {.userInitials = InicialesTextEdit.Text}
                                sForm.ShowDialog()
                            End Using
                        Else
                            ' Thrown so that the Catch shows the message with the information
                            ' icon.
                            Throw New Exception(String.Format("Antes de continuar debe guardar la configuración del usuario."))
                        End If

                    Else
                        MessageBox.Show("Debe seleccionar un usuario antes de ver el resumen", "Aviso")
                    End If


                Catch ex As Exception
                    MessageBox.Show(String.Format("{0}", ex.Message), "Informacion", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Finally
                    SetProgramMessage("")
                    Cursor = Cursors.Default
                    bEnableEvents = True
                End Try
            End If
        End Sub

        ''' <summary>
        ''' SelectionChangeCommitted fires only on a user's choice, not when code sets
        ''' SelectedValue, so the rebuilds below do not trigger this handler again.
        ''' </summary>
        Private Sub cmbGroup_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbGroup.SelectionChangeCommitted
            Try

                ' SelectedItem is a DataRowView; column 1 is GROUP_NAME in the layout built by
                ' GetGroupDefaultOption, and merged rows fill columns by name, so this tests the
                ' chosen group name.
                If cmbGroup.SelectedItem.Row(1) = "<Más de un Grupo>" Then

                    Dim user_BackEnd As CoreFoundation.ABCP.BusinessLayer.CLS_User
                    Dim user As CoreFoundation.ABCP.EntityObjects.CLS_UserInfo
                    Dim formGroupsMultiplesOption As xPWC320010

                    user_BackEnd = New CoreFoundation.ABCP.BusinessLayer.CLS_User([GLOBAL].CONFIG.PassConnectionString)
                    user = New CoreFoundation.ABCP.EntityObjects.CLS_UserInfo


                    formGroupsMultiplesOption = New xPWC320010

                    ' The dialog edits the groups of whichever user the form holds: the stored one
                    ' when loaded, otherwise the pending new one.
                    If mUSUARIO IsNot Nothing Then
                        formGroupsMultiplesOption.GroupsIds = mUSUARIO.GroupsIds
                        formGroupsMultiplesOption.GroupNames = mUSUARIO.GroupsNames


                        formGroupsMultiplesOption.ShowDialog()

                        mUSUARIO.GroupsIds = formGroupsMultiplesOption.GroupsIds
                        mUSUARIO.GroupsNames = formGroupsMultiplesOption.GroupNames

                        ' Two or more groups: the list is cut to the single "<Más de un Grupo>"
                        ' row so no single group can be picked, and Save then keeps the
                        ' multi-group list because it has more than one entry.
                        If mUSUARIO.GroupsNames.Count >= 2 Then

                            dtGroups.Clear()
                            dtGroups = dtGroupsDefault.Copy()
                            cmbGroup.DataSource = dtGroups
                            cmbGroup.SelectedValue = "<Más de un Grupo>"

                        Else

                            ' One group or none: the full list is restored and its first name
                            ' selected; with an empty list FirstOrDefault gives Nothing.
                            dtGroups.Clear()
                            dtGroups = dtGroupsDefault.Copy()
                            dtGroups.Merge(dtAllGroups)
                            cmbGroup.DataSource = dtGroups

                            cmbGroup.SelectedValue = mUSUARIO.GroupsNames.FirstOrDefault()

                        End If
                    Else
                        formGroupsMultiplesOption.GroupsIds = mUSER.GroupsIds
                        formGroupsMultiplesOption.GroupNames = mUSER.GroupsNames


                        formGroupsMultiplesOption.ShowDialog()

                        mUSER.GroupsIds = formGroupsMultiplesOption.GroupsIds
                        mUSER.GroupsNames = formGroupsMultiplesOption.GroupNames

                        If mUSER.GroupsNames.Count >= 2 Then

                            dtGroups.Clear()
                            dtGroups = dtGroupsDefault.Copy()
                            cmbGroup.DataSource = dtGroups
                            cmbGroup.SelectedValue = "<Más de un Grupo>"

                        Else

                            dtGroups.Clear()
                            dtGroups = dtGroupsDefault.Copy()
                            dtGroups.Merge(dtAllGroups)
                            cmbGroup.DataSource = dtGroups

                            ' For a new user with no group chosen, the selection falls back to
                            ' "Grupo Default".
                            cmbGroup.SelectedValue = If(mUSER.GroupsNames.FirstOrDefault(), "Grupo Default")

                        End If
                    End If
                    ' Disposed only on this path; the dialog is created only when the multi-group
                    ' row was chosen.
                    formGroupsMultiplesOption.Dispose()
                End If

            Catch ex As Exception
                MessageBox.Show(String.Format("cmbGroup_SelectionChangeCommitted: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End Sub

        ''' <summary>
        ''' Adds one item per value from nini to nfin inclusive, padded to two digits: 5 becomes
        ''' "05", 12 stays "12"; item i holds nini + i.
        ''' </summary>
        Private Sub Llena_combo_(ByVal cmb As ComboBox, ByVal nini As Integer, ByVal nfin As Integer)
            Dim Y As Integer
            Dim cadena As String
            For Y = nini To nfin
                cadena = IIf(Y < 10, "0" + Y.ToString(), Y.ToString())
                cmb.Items.Add(cadena)
            Next
        End Sub

        ''' <summary>
        ''' Resets the form for a new entry; dropping mUSUARIO and creating a new mUSER makes the
        ''' next save an insert, while aPERMISOS is not touched here.
        ''' </summary>
        Private Sub Limpia_campos_()
            mUSER = New PROCNASA.Classes.CLS_USUARIO
            mUSUARIO = Nothing
            InicialesTextEdit.Text = ""
            txtNombre.Text = ""
            txtLogin.Text = ""
            txtPassword.Text = ""
            txtMail.Text = ""
            cmbPuesto.SelectedIndex = 0
            ' SelectedValue is matched against GROUP_NAME values.
            cmbGroup.SelectedValue = 1
            txtCodigo.Text = ""
            chkSuperUser.Checked = True
            txtIniJefe.Text = ""
            cmbDiaIni.SelectedIndex = 0
            cmbDiaFin.SelectedIndex = 0
            cmbHrIni.SelectedIndex = 0
            cmbMinIni.SelectedIndex = 0
            cmbHrFin.SelectedIndex = cmbHrFin.Items.Count - 1
            cmbMinFin.SelectedIndex = cmbMinFin.Items.Count - 1
            chkDia0.Checked = True
            chkDia1.Checked = True
            chkDia2.Checked = True
            chkDia3.Checked = True
            chkDia4.Checked = True
            chkDia5.Checked = True
            chkDia6.Checked = True
            chkSendMail.Checked = False
        End Sub

        ''' <summary>
        ''' Fills up to twelve buttons of gbSistemas in order from the systems table, placing each
        ''' system's ID in Tag and its DESSIS99 text as caption; rows beyond the twelfth are
        ''' skipped.
        ''' </summary>
        Private Sub Show_sistemas_()
            Dim y As Integer = 0
            Dim registros As DataTable
            Dim row As DataRow
            Dim btnSistema As Button
            Dim can_btn As Short = 12

            Try
                registros = CLS_SISTEMA.GetAllSistemas_()
                If registros IsNot Nothing Then
                    For Each row In registros.Rows
                        If y < can_btn Then
                            ' Buttons are taken by their position in gbSistemas.Controls, so the
                            ' control order there decides which system each button gets.
                            btnSistema = CType(gbSistemas.Controls(y), Button)
                            btnSistema.Tag = row("ID")
                            btnSistema.Text = row("DESSIS99")
                            btnSistema.Visible = True
                            y += 1
                        End If
                    Next
                End If
            Catch ex As Exception
                MessageBox.Show("Error 305: +" + ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Every child control of gbSistemas is cast to Button; any other control type raises an
        ''' error that the Catch reports.
        ''' </summary>
        Private Sub enableSistemas_(Flag As Boolean)
            Dim btnSistema As Button
            Try
                For Each btnSistema In gbSistemas.Controls
                    btnSistema.Enabled = Flag
                Next
            Catch ex As Exception
                MessageBox.Show("enableSistemas_: " + ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Checks fields in a fixed order and stops at the first failure with a message and focus
        ''' on that field: initials, name, login, password, mail, mail format, leader different from
        ''' user, then leader existence.
        ''' </summary>
        Private Function validaCampos_() As Boolean
            If InicialesTextEdit.Text.Trim() = "" Then
                MessageBox.Show("Especifique iniciales del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                InicialesTextEdit.Focus()
                Return False
            ElseIf txtNombre.Text.Trim() = "" Then
                MessageBox.Show("Especifique nombre del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNombre.Focus()
                Return False
            ElseIf txtLogin.Text.Trim() = "" Then
                MessageBox.Show("Especifique login del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtLogin.Focus()
                Return False
            ElseIf txtPassword.Text.Trim() = "" Then
                MessageBox.Show("Especifique contraseña del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtPassword.Focus()
                Return False
            ElseIf txtMail.Text.Trim() = "" Then
                MessageBox.Show("Especifique correo del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtMail.Focus()
                Return False
            ElseIf Not EmailAddressCheck(txtMail.Text.Trim()) Then
                MessageBox.Show("Por favor revise el correo del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtMail.Focus()
                Return False
            ElseIf InicialesTextEdit.Text.Trim() = txtIniJefe.Text.Trim() Then
                MessageBox.Show("Las iniciales del jefe no pueden ser las mismas que las del usuario", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtIniJefe.Focus()
                Return False
            Else
                If txtIniJefe.Text.Trim().Length > 0 Then
                    Dim user As PROCNASA.Classes.CLS_USUARIO
                    ' An existing leader is required only when leader initials were typed.
                    user = CLS_USUARIO.GetUsuaurioByIniciales_(txtIniJefe.Text.Trim())
                    If user Is Nothing Then
                        MessageBox.Show("Las iniciales del jefe no son validas", "Presione el botón para continuar", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtIniJefe.Focus()
                        Return False
                    End If
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Copies the defaults of a position into the form: level 1 checks super user, the schedule
        ''' and weekdays follow the position, and aPERMISOS is replaced by the position's
        ''' permissions.
        ''' </summary>
        Private Sub setDefaultPermisosPuesto_(ByVal nIdPuesto As Integer)
            Dim puesto As CLS_PUESTO
            Try
                puesto = CLS_PUESTO.GetPuestoById_(nIdPuesto)
                If puesto IsNot Nothing Then
                    If puesto.Nivel = 1 Then
                        chkSuperUser.Checked = True
                    Else
                        chkSuperUser.Checked = False
                    End If
                    ' Stored day numbers map back to indexes by subtracting one, e.g. day 1
                    ' selects index 0.
                    cmbDiaIni.SelectedIndex = puesto.DiaInicio - 1
                    cmbDiaFin.SelectedIndex = puesto.DiaFin - 1
                    cmbHrIni.SelectedIndex = puesto.HoraInicial
                    cmbMinIni.SelectedIndex = puesto.MinutoInicial
                    cmbHrFin.SelectedIndex = puesto.HoraFinal
                    cmbMinFin.SelectedIndex = puesto.MinutoFinal
                    chkDia0.Checked = puesto.Lunes
                    chkDia1.Checked = puesto.Martes
                    chkDia2.Checked = puesto.Miercoles
                    chkDia3.Checked = puesto.Jueves
                    chkDia4.Checked = puesto.Viernes
                    chkDia5.Checked = puesto.Sabado
                    chkDia6.Checked = puesto.Domingo
                    aPERMISOS = CLS_PERMISOS_COLLECTION.GetPuestoPermisosCollection_(nIdPuesto)
                End If
            Catch ex As Exception
                MessageBox.Show("setDefaultPermisosPuesto_: " + ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' The parameter shadows the field of the same name, so the chosen INICPW is written into
        ''' whichever box was passed; Text is read and set late-bound on the Object.
        ''' </summary>
        Private Sub ayudaUsuarios_(InicialesTextEdit As Object)
            Dim dtUsuarios As DataTable
            Dim dRow As DataRow
            Try
                dtUsuarios = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetAllUsers()
                ' Shows a lookup over all users by initials and name, starting from the box's
                ' current text; a Nothing row means nothing was chosen and the box is left as is.
                dRow = Funciones.ayudaF4x_(dtUsuarios, InicialesTextEdit.Text.Trim(),
                    "Ayuda de usuarios",
                    "INICPW", "Iniciales",
                    "NOMBREPW", "Nombre",
                    "", "",
                    "", "")

                If dRow IsNot Nothing Then
                    InicialesTextEdit.Text = dRow("INICPW")
                End If

            Catch ex As Exception
                MessageBox.Show("ayudaUsuarios_: " + ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True only when the current count is zero or more and below the licensed maximum,
        ''' which is also handed back through maxUsers; e.g. max 5 with 4 users gives True, 5 users
        ''' gives False.
        ''' </summary>
        Private Function canCreateUser(ByRef maxUsers As Integer) As Boolean
            maxUsers = BusinessLayer.CLS_License_BAL.GetMaxUsers()
            Dim currentNumberOfUsers As Integer = BusinessLayer.CLS_License_BAL.GetCurrentNumberOfUsers()

            ' A negative count signals that counting failed, so no user may be created.
            If currentNumberOfUsers < 0 Then
                Return False
            Else
                If currentNumberOfUsers < maxUsers Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Function

        ''' <summary>
        ''' Counts the rows of dbTABPASS and returns the count, or -1 when no row comes back or any
        ''' error occurs, the same negative signal canCreateUser tests for.
        ''' </summary>
        Private Function getCurrentNumberOfUsers() As Integer

            Dim numberOfUsers As Integer
            Dim ADataAccess As New PROCNASA.DataAccess.CLS_DATA
            Dim dtData = New DataSet("DS")
            Try
                Call ADataAccess.SetConnection_([GLOBAL].CONFIG.CONN_STRING_PASS)
                Call ADataAccess.SetDataAdapter_("SELECT count(*) as numberUsers FROM dbTABPASS;")
                ADataAccess.DataAdapter.Fill(dtData, "Licencia")
                If dtData.Tables("Licencia").Rows.Count > 0 Then
                    numberOfUsers = dtData.Tables("Licencia").Rows(0)("numberUsers")

                Else
                    numberOfUsers = -1
                End If
            Catch ex As Exception
                numberOfUsers = -1
            Finally
                ADataAccess = Nothing
            End Try

            Return numberOfUsers
        End Function

        Private Function EmailAddressCheck(ByVal emailAddress As String) As Boolean

            Dim pattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
            Dim emailAddressMatch As Match = Regex.Match(emailAddress, pattern)
            If emailAddressMatch.Success Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Looks up the typed initials: a stored user fills every field and its group selection, no
        ''' user resets the fields to new-user defaults; in both cases cached permissions are
        ''' dropped and the super-user box is set up.
        ''' </summary>
        Private Sub VerifyChanges()
            aPERMISOS.Clear()
            mUSUARIO = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(InicialesTextEdit.Text)
            If mUSUARIO IsNot Nothing Then
                ' Rewrites the box with the stored initials so later lookups and deletes use the
                ' stored form.
                InicialesTextEdit.Text = mUSUARIO.Iniciales
                txtNombre.Text = mUSUARIO.Nombre
                txtLogin.Text = mUSUARIO.Login
                txtPassword.Text = mUSUARIO.Password
                txtMail.Text = mUSUARIO.Correo
                cmbPuesto.SelectedValue = mUSUARIO.ClavePuesto
                txtCodigo.Text = mUSUARIO.Codigo
                TelefonoTextBox.Text = mUSUARIO.Telefono
                If mUSUARIO.GroupsNames IsNot Nothing Then


                    ' Same group-list rule as the group dialog: two or more groups leave only the
                    ' multi-group row, otherwise the full list with the first group selected.
                    If mUSUARIO.GroupsNames.Count >= 2 Then
                        dtGroups.Clear()
                        dtGroups = dtGroupsDefault.Copy()
                        cmbGroup.DataSource = dtGroups
                        cmbGroup.SelectedValue = "<Más de un Grupo>"
                    Else
                        dtGroups.Clear()
                        dtGroups = dtGroupsDefault.Copy()
                        dtGroups.Merge(dtAllGroups)
                        cmbGroup.DataSource = dtGroups
                        cmbGroup.SelectedValue = mUSUARIO.GroupsNames.FirstOrDefault()
                    End If
                End If
                chkSuperUser.Checked = mUSUARIO.IsSuperUser
                ' Converts stored day numbers back to indexes; hours and minutes are used as
                ' indexes directly.
                cmbDiaIni.SelectedIndex = mUSUARIO.DiaInicio - 1
                cmbDiaFin.SelectedIndex = mUSUARIO.DiaFin - 1
                cmbHrIni.SelectedIndex = mUSUARIO.HoraInicial
                cmbMinIni.SelectedIndex = mUSUARIO.MinutoInicial
                cmbHrFin.SelectedIndex = mUSUARIO.HoraFinal
                cmbMinFin.SelectedIndex = mUSUARIO.MinutoFinal
                chkDia0.Checked = mUSUARIO.Lunes
                chkDia1.Checked = mUSUARIO.Martes
                chkDia2.Checked = mUSUARIO.Miercoles
                chkDia3.Checked = mUSUARIO.Jueves
                chkDia4.Checked = mUSUARIO.Viernes
                chkDia5.Checked = mUSUARIO.Sabado
                chkDia6.Checked = mUSUARIO.Domingo
                If mUSUARIO.UseEmail = 1 Then chkSendMail.Checked = True Else chkSendMail.Checked = False
                Dim jefe As PROCNASA.Classes.CLS_USUARIO
                ' The leader is looked up again by the stored leader initials, and the box is left
                ' empty when none is found.
                jefe = CoreFoundation.Corp.BusinessLayer.CLS_User_BAL.GetUserByInitials(mUSUARIO.InicialesJefe)
                If jefe IsNot Nothing Then
                    txtIniJefe.Text = jefe.Iniciales
                Else
                    txtIniJefe.Text = ""
                End If
            Else
                ' New-user defaults: the "SIST" position, the default group, no super user, mail
                ' off, the whole month and all week from 00:00 to 23:59.
                txtNombre.Text = ""
                txtLogin.Text = ""
                txtPassword.Text = ""
                cmbPuesto.SelectedValue = "SIST"
                ' After a user in several groups the list holds only "<Más de un Grupo>", so it is
                ' filled again before Grupo Default is chosen.
                dtGroups = dtGroupsDefault.Copy()
                dtGroups.Merge(dtAllGroups)
                cmbGroup.DataSource = dtGroups
                cmbGroup.SelectedValue = "Grupo Default"
                txtCodigo.Text = ""
                txtIniJefe.Text = ""
                TelefonoTextBox.Text = ""
                chkSuperUser.Checked = False
                chkSendMail.Checked = False
                txtMail.Text = ""
                cmbDiaIni.SelectedIndex = 0
                cmbDiaFin.SelectedIndex = cmbDiaFin.Items.Count - 1
                cmbHrIni.SelectedIndex = 0
                cmbMinIni.SelectedIndex = 0
                cmbHrFin.SelectedIndex = cmbHrFin.Items.Count - 1
                cmbMinFin.SelectedIndex = cmbMinFin.Items.Count - 1
                chkDia0.Checked = True
                chkDia1.Checked = True
                chkDia2.Checked = True
                chkDia3.Checked = True
                chkDia4.Checked = True
                chkDia5.Checked = True
                chkDia6.Checked = True
            End If
            ' The user with ID 1 is always shown as the default super administrator with the box
            ' locked; any other user gets the regular caption and an enabled box.
            If Not mUSUARIO Is Nothing AndAlso mUSUARIO.ID = 1 Then
                chkSuperUser.Font = New Font(chkSuperUser.Font, FontStyle.Bold)
                chkSuperUser.Text = "Marcar como Súper Administrador (Default) "
                chkSuperUser.Enabled = False
            Else
                chkSuperUser.Enabled = True
                chkSuperUser.Font = New Font(chkSuperUser.Font, FontStyle.Regular)
                chkSuperUser.Text = "Marcar como Súper Administrador"
            End If
        End Sub

        ''' <summary>
        ''' Builds the one-row table holding "&lt;Más de un Grupo&gt;" with ID 0; its column order
        ''' ID, GROUP_NAME, GROUP_DESCRIPTION is what the group combo handler indexes, and it is
        ''' called from the field initializers before Load runs.
        ''' </summary>
        Private Function GetGroupDefaultOption() As System.Data.DataTable

            Dim dtGroups As New DataTable

            Try
                dtGroups.Columns.Add("ID", Type.GetType("System.Int32"))
                dtGroups.Columns.Add("GROUP_NAME", Type.GetType("System.String"))
                dtGroups.Columns.Add("GROUP_DESCRIPTION", Type.GetType("System.String"))

                dtGroups.Rows.Add(0, "<Más de un Grupo>", "<Más de un Grupo>")

            Catch ex As Exception
                MessageBox.Show(String.Format("GetGroupDefaultOption: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

            Return dtGroups

        End Function

    End Class
End Namespace
