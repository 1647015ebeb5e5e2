Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xESC320010
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xESC320010))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem2 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.passImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.CompletionWizardPage1 = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.SmtpWizardPage = New DevExpress.XtraWizard.WizardPage()
        Me.GroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.TestMailSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.smtploginTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.SmtpPortSpinEdit = New DevExpress.XtraEditors.SpinEdit()
        Me.ServerTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.EmailTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.SmtpSSLCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.SmtpPassTextEdit = New DevExpress.XtraEditors.ButtonEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem11 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ProxyWizardPage = New DevExpress.XtraWizard.WizardPage()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.ProxyConfigurationXtraUserControl1 = New LORVAVEX.MINETRA.WinForms.Common.Controls.ProxyConfigurationXtraUserControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.Service11 = New LORVAVEX.MINETRA.CoreFoundation.MinetraToolService.Service1()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.passImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.SmtpWizardPage.SuspendLayout()
        CType(Me.GroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.smtploginTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmtpPortSpinEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmailTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmtpSSLCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SmtpPassTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ProxyWizardPage.SuspendLayout()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonImageOptions.Image = CType(resources.GetObject("RibbonControl.ApplicationButtonImageOptions.Image"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.SearchEditItem.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.RibbonControl.SearchEditItem.EditWidth = 150
        Me.RibbonControl.SearchEditItem.Id = -5000
        Me.RibbonControl.SearchEditItem.ImageOptions.AllowGlyphSkinning = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl.Size = New System.Drawing.Size(782, 58)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.WizardControl1)
        Me.ClientPanel.Size = New System.Drawing.Size(782, 497)
        '
        'GeneralSmallImageCollection
        '
        Me.GeneralSmallImageCollection.ImageStream = CType(resources.GetObject("GeneralSmallImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.GeneralSmallImageCollection.Images.SetKeyName(0, "exit_24_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(1, "user_32.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(2, "win_32_hot.png")
        Me.GeneralSmallImageCollection.Images.SetKeyName(3, "Help.png")
        '
        'passImageCollection
        '
        Me.passImageCollection.ImageStream = CType(resources.GetObject("passImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.passImageCollection.Images.SetKeyName(0, "show_16x16.png")
        Me.passImageCollection.Images.SetKeyName(1, "hide_16x16.png")
        '
        'WizardControl1
        '
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.CompletionWizardPage1)
        Me.WizardControl1.Controls.Add(Me.SmtpWizardPage)
        Me.WizardControl1.Controls.Add(Me.ProxyWizardPage)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.FinishText = "&Finalizar"
        Me.WizardControl1.HelpText = "&Ayuda"
        Me.WizardControl1.ImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.SmtpWizardPage, Me.ProxyWizardPage, Me.CompletionWizardPage1})
        Me.WizardControl1.PreviousText = "< &Regresar"
        Me.WizardControl1.Size = New System.Drawing.Size(782, 497)
        Me.WizardControl1.Text = "Asistente de Configuracion"
        Me.WizardControl1.UseCancelButton = False
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.AllowCancel = False
        Me.WelcomeWizardPage1.IntroductionText = resources.GetString("WelcomeWizardPage1.IntroductionText")
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.ProceedText = "Para continuar, Presione el botón ""Siguiente"""
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(565, 365)
        Me.WelcomeWizardPage1.Text = "Bienvenido a TorsaVex"
        '
        'CompletionWizardPage1
        '
        Me.CompletionWizardPage1.FinishText = "Usted ha terminado este asistente de forma correcta."
        Me.CompletionWizardPage1.Name = "CompletionWizardPage1"
        Me.CompletionWizardPage1.Size = New System.Drawing.Size(565, 365)
        Me.CompletionWizardPage1.Text = "Completando el Asistente"
        '
        'SmtpWizardPage
        '
        Me.SmtpWizardPage.Controls.Add(Me.GroupControl)
        Me.SmtpWizardPage.DescriptionText = "Es importante llenar la configuracion del servidor de correo de salida."
        Me.SmtpWizardPage.Name = "SmtpWizardPage"
        Me.SmtpWizardPage.Size = New System.Drawing.Size(750, 354)
        Me.SmtpWizardPage.Text = "Configuracion de TorsaVex"
        '
        'GroupControl
        '
        Me.GroupControl.Controls.Add(Me.LayoutControl1)
        Me.GroupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl.Name = "GroupControl"
        Me.GroupControl.Size = New System.Drawing.Size(750, 354)
        Me.GroupControl.TabIndex = 0
        Me.GroupControl.Text = "Configuracion del SMTP"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.TestMailSimpleButton)
        Me.LayoutControl1.Controls.Add(Me.smtploginTextEdit)
        Me.LayoutControl1.Controls.Add(Me.SmtpPortSpinEdit)
        Me.LayoutControl1.Controls.Add(Me.ServerTextEdit)
        Me.LayoutControl1.Controls.Add(Me.EmailTextEdit)
        Me.LayoutControl1.Controls.Add(Me.SmtpSSLCheckEdit)
        Me.LayoutControl1.Controls.Add(Me.SmtpPassTextEdit)
        Me.LayoutControl1.Location = New System.Drawing.Point(16, 72)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(312, 309, 250, 350))
        Me.LayoutControl1.OptionsView.UseDefaultDragAndDropRendering = False
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(660, 142)
        Me.LayoutControl1.TabIndex = 21
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'TestMailSimpleButton
        '
        Me.TestMailSimpleButton.Location = New System.Drawing.Point(519, 100)
        Me.TestMailSimpleButton.Name = "TestMailSimpleButton"
        Me.TestMailSimpleButton.Size = New System.Drawing.Size(129, 22)
        Me.TestMailSimpleButton.StyleController = Me.LayoutControl1
        Me.TestMailSimpleButton.TabIndex = 24
        Me.TestMailSimpleButton.Text = "Probar Correo"
        '
        'smtploginTextEdit
        '
        Me.smtploginTextEdit.EditValue = "rallenia@gmail.com"
        Me.smtploginTextEdit.Location = New System.Drawing.Point(115, 36)
        Me.smtploginTextEdit.MenuManager = Me.RibbonControl
        Me.smtploginTextEdit.Name = "smtploginTextEdit"
        Me.smtploginTextEdit.Size = New System.Drawing.Size(219, 20)
        Me.smtploginTextEdit.StyleController = Me.LayoutControl1
        Me.smtploginTextEdit.TabIndex = 23
        '
        'SmtpPortSpinEdit
        '
        Me.SmtpPortSpinEdit.EditValue = New Decimal(New Integer() {587, 0, 0, 0})
        Me.SmtpPortSpinEdit.Location = New System.Drawing.Point(451, 12)
        Me.SmtpPortSpinEdit.Name = "SmtpPortSpinEdit"
        Me.SmtpPortSpinEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SmtpPortSpinEdit.Properties.IsFloatValue = False
        Me.SmtpPortSpinEdit.Properties.Mask.EditMask = "N00"
        Me.SmtpPortSpinEdit.Size = New System.Drawing.Size(197, 20)
        Me.SmtpPortSpinEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem1.Text = "Puerto"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Especifique el numero de puerto que se utilizará para enviar los correos electró" &
    "nicos."
        ToolTipTitleItem2.LeftIndent = 6
        ToolTipTitleItem2.Text = "MiamiHtek"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.SmtpPortSpinEdit.SuperTip = SuperToolTip1
        Me.SmtpPortSpinEdit.TabIndex = 9
        '
        'ServerTextEdit
        '
        Me.ServerTextEdit.EditValue = "smtp.gmail.com"
        Me.ServerTextEdit.Location = New System.Drawing.Point(115, 12)
        Me.ServerTextEdit.MenuManager = Me.RibbonControl
        Me.ServerTextEdit.Name = "ServerTextEdit"
        Me.ServerTextEdit.Size = New System.Drawing.Size(219, 20)
        Me.ServerTextEdit.StyleController = Me.LayoutControl1
        Me.ServerTextEdit.TabIndex = 6
        '
        'EmailTextEdit
        '
        Me.EmailTextEdit.Location = New System.Drawing.Point(115, 100)
        Me.EmailTextEdit.MenuManager = Me.RibbonControl
        Me.EmailTextEdit.Name = "EmailTextEdit"
        Me.EmailTextEdit.Size = New System.Drawing.Size(400, 20)
        Me.EmailTextEdit.StyleController = Me.LayoutControl1
        ToolTipTitleItem3.Text = "Email Administrador"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Establece la cuenta de email de el adinistrador."
        ToolTipTitleItem4.LeftIndent = 6
        ToolTipTitleItem4.Text = "RalleNia"
        SuperToolTip2.Items.Add(ToolTipTitleItem3)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip2.Items.Add(ToolTipTitleItem4)
        Me.EmailTextEdit.SuperTip = SuperToolTip2
        Me.EmailTextEdit.TabIndex = 4
        '
        'SmtpSSLCheckEdit
        '
        Me.SmtpSSLCheckEdit.EditValue = True
        Me.SmtpSSLCheckEdit.Location = New System.Drawing.Point(12, 64)
        Me.SmtpSSLCheckEdit.MenuManager = Me.RibbonControl
        Me.SmtpSSLCheckEdit.Name = "SmtpSSLCheckEdit"
        Me.SmtpSSLCheckEdit.Properties.Caption = "Activar SSL"
        Me.SmtpSSLCheckEdit.Size = New System.Drawing.Size(503, 20)
        Me.SmtpSSLCheckEdit.StyleController = Me.LayoutControl1
        Me.SmtpSSLCheckEdit.TabIndex = 20
        '
        'SmtpPassTextEdit
        '
        Me.SmtpPassTextEdit.EditValue = "SMTP_PASSWORD_PLACEHOLDER"
        Me.SmtpPassTextEdit.Location = New System.Drawing.Point(451, 36)
        Me.SmtpPassTextEdit.MenuManager = Me.RibbonControl
        Me.SmtpPassTextEdit.Name = "SmtpPassTextEdit"
        EditorButtonImageOptions1.ImageIndex = 0
        EditorButtonImageOptions1.ImageList = Me.passImageCollection
        Me.SmtpPassTextEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.SmtpPassTextEdit.Properties.UseSystemPasswordChar = True
        Me.SmtpPassTextEdit.Size = New System.Drawing.Size(197, 24)
        Me.SmtpPassTextEdit.StyleController = Me.LayoutControl1
        Me.SmtpPassTextEdit.TabIndex = 0
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem5, Me.LayoutControlItem6, Me.LayoutControlItem4, Me.EmptySpaceItem1, Me.EmptySpaceItem3, Me.EmptySpaceItem4, Me.LayoutControlItem3, Me.LayoutControlItem11, Me.EmptySpaceItem2, Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(660, 142)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.EmailTextEdit
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 88)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(507, 24)
        Me.LayoutControlItem2.Text = "Email Administrador :"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(100, 13)
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.ServerTextEdit
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(326, 24)
        Me.LayoutControlItem5.Text = "Servidor :"
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(100, 13)
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.SmtpPassTextEdit
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem6"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(336, 24)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(304, 28)
        Me.LayoutControlItem6.Text = "Password :"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(100, 13)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.SmtpPortSpinEdit
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(336, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(304, 24)
        Me.LayoutControlItem4.Text = "Puerto :"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(100, 13)
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(326, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(10, 52)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(0, 76)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(507, 12)
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.CustomizationFormText = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(507, 52)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(133, 36)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.smtploginTextEdit
        Me.LayoutControlItem3.CustomizationFormText = "Usuario :"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 24)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(326, 28)
        Me.LayoutControlItem3.Text = "Usuario :"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(100, 13)
        '
        'LayoutControlItem11
        '
        Me.LayoutControlItem11.Control = Me.TestMailSimpleButton
        Me.LayoutControlItem11.CustomizationFormText = "LayoutControlItem11"
        Me.LayoutControlItem11.Location = New System.Drawing.Point(507, 88)
        Me.LayoutControlItem11.Name = "LayoutControlItem11"
        Me.LayoutControlItem11.Size = New System.Drawing.Size(133, 34)
        Me.LayoutControlItem11.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem11.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(0, 112)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(507, 10)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.SmtpSSLCheckEdit
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 52)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(507, 24)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'ProxyWizardPage
        '
        Me.ProxyWizardPage.Controls.Add(Me.GroupControl3)
        Me.ProxyWizardPage.DescriptionText = "En caso de contar con un proxy es necesario especificarlo."
        Me.ProxyWizardPage.Name = "ProxyWizardPage"
        Me.ProxyWizardPage.Size = New System.Drawing.Size(750, 354)
        Me.ProxyWizardPage.Text = "Configuracion de TorsaVex"
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.ProxyConfigurationXtraUserControl1)
        Me.GroupControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl3.Location = New System.Drawing.Point(0, 0)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(750, 354)
        Me.GroupControl3.TabIndex = 0
        Me.GroupControl3.Text = "Configuración de Proxy"
        '
        'ProxyConfigurationXtraUserControl1
        '
        Me.ProxyConfigurationXtraUserControl1.Location = New System.Drawing.Point(134, 83)
        Me.ProxyConfigurationXtraUserControl1.Name = "ProxyConfigurationXtraUserControl1"
        Me.ProxyConfigurationXtraUserControl1.ProxyDomain = ""
        Me.ProxyConfigurationXtraUserControl1.ProxyPass = Nothing
        Me.ProxyConfigurationXtraUserControl1.ProxyPort = 80
        Me.ProxyConfigurationXtraUserControl1.ProxyServer = Nothing
        Me.ProxyConfigurationXtraUserControl1.ProxyUserName = Nothing
        Me.ProxyConfigurationXtraUserControl1.Size = New System.Drawing.Size(516, 233)
        Me.ProxyConfigurationXtraUserControl1.TabIndex = 0
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(12, 84)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(490, 22)
        Me.SimpleButton1.TabIndex = 11
        Me.SimpleButton1.Text = "Probar Correo"
        '
        'Service11
        '
        Me.Service11.Credentials = Nothing
        Me.Service11.Url = "http://www.minetra.example/ToolService/service.asmx"
        Me.Service11.UseDefaultCredentials = False
        '
        'xESC320010
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(782, 579)
        Me.DescripcionFormulario = "Asistente que permite hacer modificaciones a la configuración general de Minetra." &
    ""
        Me.FechaCreacionFormulario = New Date(2019, 5, 13, 13, 17, 53, 0)
        Me.IconOptions.Icon = CType(resources.GetObject("xESC320010.IconOptions.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(792, 580)
        Me.MinimumSize = New System.Drawing.Size(784, 580)
        Me.Name = "xESC320010"
        Me.ProgramadorAutor = "Ing. Juan Pérez López"
        Me.Text = "Asistente de configuracion"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.passImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardControl1.ResumeLayout(False)
        Me.SmtpWizardPage.ResumeLayout(False)
        CType(Me.GroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.smtploginTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmtpPortSpinEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmailTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmtpSSLCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SmtpPassTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ProxyWizardPage.ResumeLayout(False)
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents WizardControl1 As DevExpress.XtraWizard.WizardControl
    Friend WithEvents WelcomeWizardPage1 As DevExpress.XtraWizard.WelcomeWizardPage
    Friend WithEvents CompletionWizardPage1 As DevExpress.XtraWizard.CompletionWizardPage
    Friend WithEvents SmtpWizardPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents GroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents SmtpSSLCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EmailTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SmtpPortSpinEdit As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents ServerTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents smtploginTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TestMailSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem11 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents ProxyWizardPage As DevExpress.XtraWizard.WizardPage
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ProxyConfigurationXtraUserControl1 As LORVAVEX.MINETRA.WinForms.Common.Controls.ProxyConfigurationXtraUserControl
    Friend WithEvents Service11 As LORVAVEX.MINETRA.CoreFoundation.MinetraToolService.Service1
    Friend WithEvents SmtpPassTextEdit As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents passImageCollection As DevExpress.Utils.ImageCollection
End Class
End Namespace
