' Main MDI window of the corporate module, built on a DevExpress ribbon. Most ribbon buttons
' follow one pattern: they close every open child form and open a single maximized child form,
' while a few open modal dialogs instead. The shared flags bStart and bEnableEvents coordinate
' this: bStart lets the load-time setup run once, and bEnableEvents is cleared while a handler
' works so that other guarded handlers do nothing until it is restored in their Finally blocks. On
' load the form sets its title, adds a version label to the status bar and assigns keyboard key
' tips across the application menu. The import button checks a license through a service proxy
' before it opens its wizard.
Imports DevExpress.XtraBars
Imports LORVAVEX.MINETRA.WinForms
Imports LORVAVEX.MINETRA.Corporate.Classes
Imports System.Windows.Forms


Namespace Forms


Public Class xCCM100010

    Public Data As DataSet

    Private m_LicenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo
    Private m_AdminMode As Boolean = False
    Private m_LicenseServiceProxy As CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy

    ''' <summary>
    ''' Setup runs only the first time bStart is true, and only if no other guarded handler is
    ''' running. Finally restores bEnableEvents and the cursor even when setup throws, so a failed
    ''' load does not leave the ribbon unresponsive. SetBarItemLinkKeyTip sits outside both checks,
    ''' so it runs on every Load whatever the flags say.
    ''' </summary>
    Private Sub xCCM100010_Load(sender As Object, e As EventArgs) Handles Me.Load
        If bStart Then
            bStart = False
            If bEnableEvents Then
                bEnableEvents = False
                Cursor = Cursors.WaitCursor
                Try
                    Text = "Minetra Corporativo"

                    ' A failure here, such as the status bar having too few links for the insert,
                    ' is caught below and shown as a message, and loading goes on.
                    ShowModuleVersion()

                Catch ex As Exception
                    MessageBox.Show(String.Format("xCCM100010_Load: {0}", ex.Message))
                Finally
                    bEnableEvents = True
                    Cursor = Cursors.Default
                End Try
            End If
        End If

        SetBarItemLinkKeyTip(MainApplicationMenu.ItemLinks)

    End Sub

    ''' <summary>
    ''' Template for the MDI handlers that follow: check and clear bEnableEvents, close the current
    ''' children, then show the new form maximized inside this window. A click that arrives while
    ''' the flag is false is ignored rather than queued.
    ''' </summary>
    Private Sub UsuariosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles UsuariosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                ' Closing the children first means only one module screen is open at a time,
                ' because each click replaces whatever was showing.
                Funciones.CloseChildForms(Me)

                ' The form must be made an MDI child before Show; otherwise it opens as a separate
                ' top-level window.
                Dim frm As New xCCP110010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("UsuariosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub GruposBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles GruposBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP120010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("GruposBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub PuestosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles PuestosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP130010()
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("PuestosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub ProyectosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ProyectosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP140010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("ProyectosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub ProductosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ProductosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP150010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("ProductosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub LicenciasBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles LicenciasBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP170010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("ProductosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub ProyectosMigradosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ProyectosMigradosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP160010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("ProductosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub UpdateProductsBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles UpdateProductsBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP300010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("UpdateProductsBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub PrivilegiosBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles PrivilegiosBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Funciones.CloseChildForms(Me)

                Dim frm As New xCCP260010
                With frm
                    .WindowState = FormWindowState.Maximized
                    .MdiParent = Me
                    .Show()
                End With

            Catch ex As Exception
                MessageBox.Show(String.Format("PrivilegiosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one never reads or changes bEnableEvents, so it can run
    ''' while a guarded handler is in progress. The status bar text is cleared in Finally on every
    ''' path, including a failed license check and an exception.
    ''' </summary>
    Private Sub ImportPorjectsBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImportPorjectsBarButtonItem.ItemClick
        Try

            Me.SetProgramMessage("Iniciando asistente de importación...")

            Dim serviceProxy As New CoreFoundation.Chk_Net.BusinessLayer.CLS_LicenseServiceProxy
            ' The service is checked before the license is requested. If either call throws, the
            ' catch below reports it and no wizard opens.
            serviceProxy.LicenseServiceActive()

            ' The configured serial is trimmed so that surrounding spaces do not change the
            ' lookup.
            Dim licenseInfo As CoreFoundation.CHK_NET.EntityObjects.CLS_LicenseInfo = serviceProxy.GetLicense(PROCNASA.GLOBAL.CONFIG_CORP.LicenseSerial.Trim())

            ' If validation returns false the handler ends without any message. Only the status
            ' text is reset.
            If serviceProxy.ValidateLicense(licenseInfo) Then

                ' The same proxy and license objects are passed into the wizard so it reuses them
                ' instead of fetching them again. IsFirstImport = False marks this as an import
                ' started from the menu. Using disposes the dialog once ShowDialog returns.
                Using frm As New xCCP180011 With {.LicenseInfo = licenseInfo, .LicenseServiceProxy = serviceProxy, .IsFirstImport = False}
                    frm.ShowDialog()
                End Using

            End If

        Catch ex As Exception
            MessageBox.Show(String.Format("ImportPorjectsBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Me.SetProgramMessage(String.Empty)
        End Try
    End Sub

    ''' <summary>
    ''' Modal dialogs such as this one leave the MDI children open. bEnableEvents stays false until
    ''' the dialog closes, so ribbon clicks are ignored while it is up.
    ''' </summary>
    Private Sub LevelsBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles LevelsBarButtonItem.ItemClick
        If bEnableEvents Then
            Try
                bEnableEvents = False
                Using frm As New xCCP270010()
                    frm.ShowDialog()
                End Using
            Catch ex As Exception
                MessageBox.Show(String.Format("LevelsBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub ProjectAdminBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ProjectAdminBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Using frm As New xCNM100011
                    ' The flag is set before ShowDialog so the dialog sees it from the moment it
                    ' opens.
                    frm.ValidateLicense = False
                    frm.ShowDialog()
                End Using
            Catch ex As Exception
                MessageBox.Show(String.Format("PrivilegiosBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    Private Sub CHKBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles CHKBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                ' The action is picked by the key "CHK" passed to CLS_MenuOption and run by
                ' PerformOption, not by a form created in this class.
                Dim oMO As New CLS_MenuOption("CHK")
                oMO.PerformOption()
            Catch ex As Exception
                MessageBox.Show(String.Format("CHKBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' F5 opens the same configuration dialog as ConfigGeneralBarButtonItem. This path does not
    ''' check or clear bEnableEvents, and an exception here is not caught.
    ''' </summary>
    Private Sub xCCM100010_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            Using frm As New xESC320010
                frm.ShowDialog()
            End Using
        End If
    End Sub

    Private Sub ConfigGeneralBarButtonItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ConfigGeneralBarButtonItem.ItemClick
        If bEnableEvents Then
            bEnableEvents = False
            Try
                Using frm As New xESC320010
                    frm.ShowDialog()
                End Using
            Catch ex As Exception
                MessageBox.Show(String.Format("ConfigGeneralBarButtonItem_ItemClick: {0}", ex.Message), "Información", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Finally
                bEnableEvents = True
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the first MDI child whose Tag equals FrmTag, or Nothing when there are no children
    ''' or none match. Children with no Tag are skipped before the comparison. For example, with
    ''' children tagged "A", "B" and "B", asking for "B" returns the first "B" child.
    ''' </summary>
    Private Function GetMdiChildByTag(ByVal FrmTag As String) As Form
        If MdiChildren IsNot Nothing Then
            If MdiChildren.Length > 0 Then
                Dim frms As Form() = MdiChildren.Where(Function(ByVal frm As Form)
                                                           Return frm.Tag IsNot Nothing AndAlso frm.Tag = FrmTag
                                                       End Function).ToArray()
                If frms IsNot Nothing Then
                    If frms.Length > 0 Then
                        Return frms(0)
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Assigns letter key tips to the links in their order in the collection, starting at "A", and
    ''' prefixes each caption with "&amp;" plus that letter. For example, the third link gets KeyTip
    ''' "C" and a caption of "&amp;C. " followed by its item caption. Each sub-menu is handled by a
    ''' recursive call that starts again at "A", so letters are unique only within one level.
    ''' </summary>
    Private Sub SetBarItemLinkKeyTip(ByVal ItemLinkCollection As BarItemLinkCollection)
        If ItemLinkCollection IsNot Nothing Then
            If ItemLinkCollection.Count > 0 Then
                Dim KeyTip As Char = "A"c
                For Each bil As BarItemLink In ItemLinkCollection
                    bil.KeyTip = KeyTip
                    ' The caption is rebuilt from the item's caption, not the link's, so calling
                    ' this again replaces the prefix instead of adding a second one.
                    bil.Caption = String.Format("&{0}. {1}", KeyTip, bil.Item.Caption)

                    Dim sil As BarSubItemLink = TryCast(bil, BarSubItemLink)
                    If sil IsNot Nothing Then
                        ' Only sub-menu links are affected: one with no large image (index below
                        ' 0) gets image 21, and one that already has an image keeps it.
                        If sil.ImageOptions.LargeImageIndex < 0 Then
                            sil.ImageOptions.LargeImageIndex = 21
                        End If
                        SetBarItemLinkKeyTip(sil.Item.ItemLinks)
                    End If

                    ' Moves to the next character code. After "Z" (code 90) this gives "[" (code
                    ' 91), so a level with 27 links gives the last one "[" as its tip.
                    KeyTip = Chr(Asc(KeyTip) + 1)
                Next
            End If
        End If
    End Sub

    Private Sub ShowModuleVersion()
        Dim VersionItem As New BarStaticItem With {.ImageIndex = 3,
                                                   .Caption = String.Format("{0}.v{1}", Me.GetType().Assembly.GetName().Name, Me.GetType().Assembly.GetName().Version)}
        ' The item is inserted before the link now at position 1, so it becomes the second link.
        ' This needs at least two links already in the status bar.
        RibbonControl.StatusBar.ItemLinks.Insert(RibbonControl.StatusBar.ItemLinks(1), VersionItem)
    End Sub

End Class


End Namespace
