Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateProjectXtraUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem3 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem7 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem4 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem8 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem5 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem10 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem6 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem7 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem8 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem8 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem17 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem9 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem9 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem18 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem19 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem10 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem10 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem20 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem21 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem11 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem22 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem23 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem12 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem24 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem25 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem13 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem26 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip14 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem27 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem14 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem28 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip15 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem29 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem15 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem30 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip16 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem31 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem16 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem16 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem32 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip17 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem33 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem17 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem17 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem34 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.PrincipalLayoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.WindowsAuthPCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ServerRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.CreateeBookDatabaseCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CreateEstuderDatabaseCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CreatePassDatabaseCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.eBookDatabaseTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.EstuderDatabaseTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PassDatabaseTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordPTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserNamePTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ServerPTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ProjectCodeTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ProjectNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ServerSTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserNameSTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordSTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ServerETextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.UserNameETextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.PasswordETextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.WindowsAuthSCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.WindowsAuthECheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ProjectLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ProjectInfoLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ProjectNameLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ProjectCodeLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.DBConnectionLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ServerLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.UserNameLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PasswordLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PassDatabaseLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EstuderDatabaseLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.eBookDatabaseLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ServerLayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.UserNameLayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PasswordLayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.ServerLayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.UserNameLayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.PasswordLayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem3 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.EmptySpaceItem4 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.SimpleSeparator1 = New DevExpress.XtraLayout.SimpleSeparator()
        Me.SimpleSeparator2 = New DevExpress.XtraLayout.SimpleSeparator()
        Me.LayoutControlItem6 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem7 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(Global.LORVAVEX.MINETRA.WinForms.Chk_Net.WaitForm1), True, True, GetType(System.Windows.Forms.UserControl))
        CType(Me.PrincipalLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PrincipalLayoutControl.SuspendLayout()
        CType(Me.WindowsAuthPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CreateeBookDatabaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CreateEstuderDatabaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CreatePassDatabaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.eBookDatabaseTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EstuderDatabaseTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PassDatabaseTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordPTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNamePTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerPTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectCodeTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerSTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameSTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordSTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerETextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameETextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordETextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WindowsAuthSCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WindowsAuthECheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectInfoLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectNameLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectCodeLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DBConnectionLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PassDatabaseLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EstuderDatabaseLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.eBookDatabaseLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerLayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameLayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordLayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ServerLayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UserNameLayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasswordLayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSeparator2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrincipalLayoutControl
        '
        Me.PrincipalLayoutControl.Controls.Add(Me.WindowsAuthPCheckEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.ServerRadioGroup)
        Me.PrincipalLayoutControl.Controls.Add(Me.CreateeBookDatabaseCheckEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.CreateEstuderDatabaseCheckEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.CreatePassDatabaseCheckEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.eBookDatabaseTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.EstuderDatabaseTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.PassDatabaseTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.PasswordPTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.UserNamePTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.ServerPTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.ProjectCodeTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.ProjectNameTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.ServerSTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.UserNameSTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.PasswordSTextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.ServerETextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.UserNameETextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.PasswordETextEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.WindowsAuthSCheckEdit)
        Me.PrincipalLayoutControl.Controls.Add(Me.WindowsAuthECheckEdit)
        Me.PrincipalLayoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrincipalLayoutControl.Location = New System.Drawing.Point(0, 0)
        Me.PrincipalLayoutControl.Name = "PrincipalLayoutControl"
        Me.PrincipalLayoutControl.OptionsView.UseDefaultDragAndDropRendering = False
        Me.PrincipalLayoutControl.Root = Me.ProjectLayoutControlGroup
        Me.PrincipalLayoutControl.Size = New System.Drawing.Size(650, 500)
        Me.PrincipalLayoutControl.TabIndex = 0
        Me.PrincipalLayoutControl.Text = "LayoutControl1"
        '
        'WindowsAuthPCheckEdit
        '
        Me.WindowsAuthPCheckEdit.Location = New System.Drawing.Point(475, 168)
        Me.WindowsAuthPCheckEdit.Name = "WindowsAuthPCheckEdit"
        Me.WindowsAuthPCheckEdit.Properties.Caption = "Windows Auth"
        Me.WindowsAuthPCheckEdit.Size = New System.Drawing.Size(134, 19)
        Me.WindowsAuthPCheckEdit.StyleController = Me.PrincipalLayoutControl
        Me.WindowsAuthPCheckEdit.TabIndex = 16
        '
        'ServerRadioGroup
        '
        Me.ServerRadioGroup.Location = New System.Drawing.Point(24, 132)
        Me.ServerRadioGroup.Name = "ServerRadioGroup"
        Me.ServerRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Servidor Propio"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Servidor propio (Multiple)"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Servidor Minetra"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Servidor Zalrevik", False)})
        Me.ServerRadioGroup.Size = New System.Drawing.Size(585, 32)
        Me.ServerRadioGroup.StyleController = Me.PrincipalLayoutControl
        Me.ServerRadioGroup.TabIndex = 15
        '
        'CreateeBookDatabaseCheckEdit
        '
        Me.CreateeBookDatabaseCheckEdit.Location = New System.Drawing.Point(475, 462)
        Me.CreateeBookDatabaseCheckEdit.Name = "CreateeBookDatabaseCheckEdit"
        Me.CreateeBookDatabaseCheckEdit.Properties.Caption = "Crear"
        Me.CreateeBookDatabaseCheckEdit.Size = New System.Drawing.Size(134, 19)
        Me.CreateeBookDatabaseCheckEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem1.Text = "Crear"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Indica si la base de datos de eBook se creará como nueva o se conectará a una ba" &
    "se de datos de eBook existente."
        ToolTipTitleItem2.LeftIndent = 6
        ToolTipTitleItem2.Text = "RalleNia"
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.CreateeBookDatabaseCheckEdit.SuperTip = SuperToolTip1
        Me.CreateeBookDatabaseCheckEdit.TabIndex = 14
        '
        'CreateEstuderDatabaseCheckEdit
        '
        Me.CreateEstuderDatabaseCheckEdit.Location = New System.Drawing.Point(475, 354)
        Me.CreateEstuderDatabaseCheckEdit.Name = "CreateEstuderDatabaseCheckEdit"
        Me.CreateEstuderDatabaseCheckEdit.Properties.Caption = "Crear"
        Me.CreateEstuderDatabaseCheckEdit.Size = New System.Drawing.Size(134, 19)
        Me.CreateEstuderDatabaseCheckEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem3.Text = "Crear"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Indica si la base de datos de Estuder se creará como nueva o se conectará a una " &
    "base de datos de estuder existente."
        ToolTipTitleItem4.LeftIndent = 6
        ToolTipTitleItem4.Text = "RalleNia"
        SuperToolTip2.Items.Add(ToolTipTitleItem3)
        SuperToolTip2.Items.Add(ToolTipItem2)
        SuperToolTip2.Items.Add(ToolTipSeparatorItem2)
        SuperToolTip2.Items.Add(ToolTipTitleItem4)
        Me.CreateEstuderDatabaseCheckEdit.SuperTip = SuperToolTip2
        Me.CreateEstuderDatabaseCheckEdit.TabIndex = 13
        '
        'CreatePassDatabaseCheckEdit
        '
        Me.CreatePassDatabaseCheckEdit.Location = New System.Drawing.Point(475, 246)
        Me.CreatePassDatabaseCheckEdit.Name = "CreatePassDatabaseCheckEdit"
        Me.CreatePassDatabaseCheckEdit.Properties.Caption = "Crear"
        Me.CreatePassDatabaseCheckEdit.Size = New System.Drawing.Size(134, 19)
        Me.CreatePassDatabaseCheckEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem5.Text = "Crear"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Indica si la base de datos de Passwords se creará como nueva o se conectará a un" &
    "a base de datos de passwords existente."
        ToolTipTitleItem6.LeftIndent = 6
        ToolTipTitleItem6.Text = "RalleNia"
        SuperToolTip3.Items.Add(ToolTipTitleItem5)
        SuperToolTip3.Items.Add(ToolTipItem3)
        SuperToolTip3.Items.Add(ToolTipSeparatorItem3)
        SuperToolTip3.Items.Add(ToolTipTitleItem6)
        Me.CreatePassDatabaseCheckEdit.SuperTip = SuperToolTip3
        Me.CreatePassDatabaseCheckEdit.TabIndex = 12
        '
        'eBookDatabaseTextEdit
        '
        Me.eBookDatabaseTextEdit.Location = New System.Drawing.Point(176, 462)
        Me.eBookDatabaseTextEdit.Name = "eBookDatabaseTextEdit"
        Me.eBookDatabaseTextEdit.Properties.MaxLength = 50
        Me.eBookDatabaseTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.eBookDatabaseTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem7.Text = "Base de datos eBook"
        ToolTipItem4.LeftIndent = 6
        ToolTipItem4.Text = "Nombre de la base de datos del eBook. El eBook es el módulo de diseño donde se cr" &
    "ean los books y tablas donde se almacenan los datos del sistema."
        ToolTipTitleItem8.LeftIndent = 6
        ToolTipTitleItem8.Text = "RalleNia"
        SuperToolTip4.Items.Add(ToolTipTitleItem7)
        SuperToolTip4.Items.Add(ToolTipItem4)
        SuperToolTip4.Items.Add(ToolTipSeparatorItem4)
        SuperToolTip4.Items.Add(ToolTipTitleItem8)
        Me.eBookDatabaseTextEdit.SuperTip = SuperToolTip4
        Me.eBookDatabaseTextEdit.TabIndex = 11
        '
        'EstuderDatabaseTextEdit
        '
        Me.EstuderDatabaseTextEdit.Location = New System.Drawing.Point(176, 354)
        Me.EstuderDatabaseTextEdit.Name = "EstuderDatabaseTextEdit"
        Me.EstuderDatabaseTextEdit.Properties.MaxLength = 50
        Me.EstuderDatabaseTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.EstuderDatabaseTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem9.Text = "Base de datos de Estuder"
        ToolTipItem5.LeftIndent = 6
        ToolTipItem5.Text = "Nombre de la base de datos del Estuder. Estuder es el módulo para la creación de " &
    "los menus, botones de acceso rápido y pantalla principal del sistema."
        ToolTipTitleItem10.LeftIndent = 6
        ToolTipTitleItem10.Text = "RalleNia"
        SuperToolTip5.Items.Add(ToolTipTitleItem9)
        SuperToolTip5.Items.Add(ToolTipItem5)
        SuperToolTip5.Items.Add(ToolTipSeparatorItem5)
        SuperToolTip5.Items.Add(ToolTipTitleItem10)
        Me.EstuderDatabaseTextEdit.SuperTip = SuperToolTip5
        Me.EstuderDatabaseTextEdit.TabIndex = 10
        '
        'PassDatabaseTextEdit
        '
        Me.PassDatabaseTextEdit.Location = New System.Drawing.Point(176, 246)
        Me.PassDatabaseTextEdit.Name = "PassDatabaseTextEdit"
        Me.PassDatabaseTextEdit.Properties.MaxLength = 50
        Me.PassDatabaseTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.PassDatabaseTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem11.Text = "Base de datos de Passwords"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "Nombre de la base de datos donde se instalarán las tablas para la seguridad del " &
    "proyecto (usuarios y passwords)"
        ToolTipTitleItem12.LeftIndent = 6
        ToolTipTitleItem12.Text = "RalleNia"
        SuperToolTip6.Items.Add(ToolTipTitleItem11)
        SuperToolTip6.Items.Add(ToolTipItem6)
        SuperToolTip6.Items.Add(ToolTipSeparatorItem6)
        SuperToolTip6.Items.Add(ToolTipTitleItem12)
        Me.PassDatabaseTextEdit.SuperTip = SuperToolTip6
        Me.PassDatabaseTextEdit.TabIndex = 9
        '
        'PasswordPTextEdit
        '
        Me.PasswordPTextEdit.Location = New System.Drawing.Point(176, 220)
        Me.PasswordPTextEdit.Name = "PasswordPTextEdit"
        Me.PasswordPTextEdit.Properties.MaxLength = 50
        Me.PasswordPTextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordPTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.PasswordPTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem13.Text = "Password"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Password con el cual se conectará a la base de datos."
        ToolTipTitleItem14.LeftIndent = 6
        ToolTipTitleItem14.Text = "RalleNia"
        SuperToolTip7.Items.Add(ToolTipTitleItem13)
        SuperToolTip7.Items.Add(ToolTipItem7)
        SuperToolTip7.Items.Add(ToolTipSeparatorItem7)
        SuperToolTip7.Items.Add(ToolTipTitleItem14)
        Me.PasswordPTextEdit.SuperTip = SuperToolTip7
        Me.PasswordPTextEdit.TabIndex = 8
        '
        'UserNamePTextEdit
        '
        Me.UserNamePTextEdit.Location = New System.Drawing.Point(176, 194)
        Me.UserNamePTextEdit.Name = "UserNamePTextEdit"
        Me.UserNamePTextEdit.Properties.MaxLength = 50
        Me.UserNamePTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.UserNamePTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem15.Text = "Usuario"
        ToolTipItem8.LeftIndent = 6
        ToolTipItem8.Text = "Usuario con el cual se conectará a la base de datos. Es importante que el usuario" &
    " exista dentro de la seguridad de SQL y tenga permisos para crear bases de datos" &
    "."
        ToolTipTitleItem16.LeftIndent = 6
        ToolTipTitleItem16.Text = "RalleNia"
        SuperToolTip8.Items.Add(ToolTipTitleItem15)
        SuperToolTip8.Items.Add(ToolTipItem8)
        SuperToolTip8.Items.Add(ToolTipSeparatorItem8)
        SuperToolTip8.Items.Add(ToolTipTitleItem16)
        Me.UserNamePTextEdit.SuperTip = SuperToolTip8
        Me.UserNamePTextEdit.TabIndex = 7
        '
        'ServerPTextEdit
        '
        Me.ServerPTextEdit.EditValue = ""
        Me.ServerPTextEdit.Location = New System.Drawing.Point(176, 168)
        Me.ServerPTextEdit.Name = "ServerPTextEdit"
        Me.ServerPTextEdit.Properties.MaxLength = 150
        Me.ServerPTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.ServerPTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem17.Text = "Servidor"
        ToolTipItem9.LeftIndent = 6
        ToolTipItem9.Text = "Dirección IP o nombre del servidor donde se instalarán las bases de datos de este" &
    " proyecto. Debe contar con alguna versión de SQL Server."
        ToolTipTitleItem18.LeftIndent = 6
        ToolTipTitleItem18.Text = "RalleNia"
        SuperToolTip9.Items.Add(ToolTipTitleItem17)
        SuperToolTip9.Items.Add(ToolTipItem9)
        SuperToolTip9.Items.Add(ToolTipSeparatorItem9)
        SuperToolTip9.Items.Add(ToolTipTitleItem18)
        Me.ServerPTextEdit.SuperTip = SuperToolTip9
        Me.ServerPTextEdit.TabIndex = 6
        '
        'ProjectCodeTextEdit
        '
        Me.ProjectCodeTextEdit.Location = New System.Drawing.Point(176, 66)
        Me.ProjectCodeTextEdit.Name = "ProjectCodeTextEdit"
        Me.ProjectCodeTextEdit.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ProjectCodeTextEdit.Properties.MaxLength = 4
        Me.ProjectCodeTextEdit.Size = New System.Drawing.Size(327, 20)
        Me.ProjectCodeTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem19.Text = "Clave del Proyecto"
        ToolTipItem10.LeftIndent = 6
        ToolTipItem10.Text = "Con este campo debe especificar una clave de 4 caracteres la cual le servirán co" &
    "mo clave corta para identificar a su proyecto."
        ToolTipTitleItem20.LeftIndent = 6
        ToolTipTitleItem20.Text = "RalleNia"
        SuperToolTip10.Items.Add(ToolTipTitleItem19)
        SuperToolTip10.Items.Add(ToolTipItem10)
        SuperToolTip10.Items.Add(ToolTipSeparatorItem10)
        SuperToolTip10.Items.Add(ToolTipTitleItem20)
        Me.ProjectCodeTextEdit.SuperTip = SuperToolTip10
        Me.ProjectCodeTextEdit.TabIndex = 5
        '
        'ProjectNameTextEdit
        '
        Me.ProjectNameTextEdit.Location = New System.Drawing.Point(176, 42)
        Me.ProjectNameTextEdit.Name = "ProjectNameTextEdit"
        Me.ProjectNameTextEdit.Properties.MaxLength = 50
        Me.ProjectNameTextEdit.Size = New System.Drawing.Size(327, 20)
        Me.ProjectNameTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem21.Text = "Nombre del Proyecto"
        ToolTipItem11.LeftIndent = 6
        ToolTipItem11.Text = "Indica el nombre con el cual va a identificar el proyecto o sistema que va a crea" &
    "r a continuación"
        ToolTipTitleItem22.LeftIndent = 6
        ToolTipTitleItem22.Text = "RalleNia"
        SuperToolTip11.Items.Add(ToolTipTitleItem21)
        SuperToolTip11.Items.Add(ToolTipItem11)
        SuperToolTip11.Items.Add(ToolTipSeparatorItem11)
        SuperToolTip11.Items.Add(ToolTipTitleItem22)
        Me.ProjectNameTextEdit.SuperTip = SuperToolTip11
        Me.ProjectNameTextEdit.TabIndex = 4
        '
        'ServerSTextEdit
        '
        Me.ServerSTextEdit.EditValue = ""
        Me.ServerSTextEdit.Location = New System.Drawing.Point(176, 282)
        Me.ServerSTextEdit.Name = "ServerSTextEdit"
        Me.ServerSTextEdit.Properties.MaxLength = 150
        Me.ServerSTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.ServerSTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem23.Text = "Servidor"
        ToolTipItem12.LeftIndent = 6
        ToolTipItem12.Text = "Dirección IP o nombre del servidor donde se instalarán las bases de datos de este" &
    " proyecto. Debe contar con alguna versión de SQL Server."
        ToolTipTitleItem24.LeftIndent = 6
        ToolTipTitleItem24.Text = "RalleNia"
        SuperToolTip12.Items.Add(ToolTipTitleItem23)
        SuperToolTip12.Items.Add(ToolTipItem12)
        SuperToolTip12.Items.Add(ToolTipSeparatorItem12)
        SuperToolTip12.Items.Add(ToolTipTitleItem24)
        Me.ServerSTextEdit.SuperTip = SuperToolTip12
        Me.ServerSTextEdit.TabIndex = 6
        '
        'UserNameSTextEdit
        '
        Me.UserNameSTextEdit.Location = New System.Drawing.Point(176, 306)
        Me.UserNameSTextEdit.Name = "UserNameSTextEdit"
        Me.UserNameSTextEdit.Properties.MaxLength = 50
        Me.UserNameSTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.UserNameSTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem25.Text = "Usuario"
        ToolTipItem13.LeftIndent = 6
        ToolTipItem13.Text = "Usuario con el cual se conectará a la base de datos. Es importante que el usuario" &
    " exista dentro de la seguridad de SQL y tenga permisos para crear bases de datos" &
    "."
        ToolTipTitleItem26.LeftIndent = 6
        ToolTipTitleItem26.Text = "RalleNia"
        SuperToolTip13.Items.Add(ToolTipTitleItem25)
        SuperToolTip13.Items.Add(ToolTipItem13)
        SuperToolTip13.Items.Add(ToolTipSeparatorItem13)
        SuperToolTip13.Items.Add(ToolTipTitleItem26)
        Me.UserNameSTextEdit.SuperTip = SuperToolTip13
        Me.UserNameSTextEdit.TabIndex = 7
        '
        'PasswordSTextEdit
        '
        Me.PasswordSTextEdit.Location = New System.Drawing.Point(176, 330)
        Me.PasswordSTextEdit.Name = "PasswordSTextEdit"
        Me.PasswordSTextEdit.Properties.MaxLength = 50
        Me.PasswordSTextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordSTextEdit.Size = New System.Drawing.Size(295, 20)
        Me.PasswordSTextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem27.Text = "Password"
        ToolTipItem14.LeftIndent = 6
        ToolTipItem14.Text = "Password con el cual se conectará a la base de datos."
        ToolTipTitleItem28.LeftIndent = 6
        ToolTipTitleItem28.Text = "RalleNia"
        SuperToolTip14.Items.Add(ToolTipTitleItem27)
        SuperToolTip14.Items.Add(ToolTipItem14)
        SuperToolTip14.Items.Add(ToolTipSeparatorItem14)
        SuperToolTip14.Items.Add(ToolTipTitleItem28)
        Me.PasswordSTextEdit.SuperTip = SuperToolTip14
        Me.PasswordSTextEdit.TabIndex = 8
        '
        'ServerETextEdit
        '
        Me.ServerETextEdit.EditValue = ""
        Me.ServerETextEdit.Location = New System.Drawing.Point(176, 390)
        Me.ServerETextEdit.Name = "ServerETextEdit"
        Me.ServerETextEdit.Properties.MaxLength = 150
        Me.ServerETextEdit.Size = New System.Drawing.Size(295, 20)
        Me.ServerETextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem29.Text = "Servidor"
        ToolTipItem15.LeftIndent = 6
        ToolTipItem15.Text = "Dirección IP o nombre del servidor donde se instalarán las bases de datos de este" &
    " proyecto. Debe contar con alguna versión de SQL Server."
        ToolTipTitleItem30.LeftIndent = 6
        ToolTipTitleItem30.Text = "RalleNia"
        SuperToolTip15.Items.Add(ToolTipTitleItem29)
        SuperToolTip15.Items.Add(ToolTipItem15)
        SuperToolTip15.Items.Add(ToolTipSeparatorItem15)
        SuperToolTip15.Items.Add(ToolTipTitleItem30)
        Me.ServerETextEdit.SuperTip = SuperToolTip15
        Me.ServerETextEdit.TabIndex = 6
        '
        'UserNameETextEdit
        '
        Me.UserNameETextEdit.Location = New System.Drawing.Point(176, 414)
        Me.UserNameETextEdit.Name = "UserNameETextEdit"
        Me.UserNameETextEdit.Properties.MaxLength = 50
        Me.UserNameETextEdit.Size = New System.Drawing.Size(295, 20)
        Me.UserNameETextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem31.Text = "Usuario"
        ToolTipItem16.LeftIndent = 6
        ToolTipItem16.Text = "Usuario con el cual se conectará a la base de datos. Es importante que el usuario" &
    " exista dentro de la seguridad de SQL y tenga permisos para crear bases de datos" &
    "."
        ToolTipTitleItem32.LeftIndent = 6
        ToolTipTitleItem32.Text = "RalleNia"
        SuperToolTip16.Items.Add(ToolTipTitleItem31)
        SuperToolTip16.Items.Add(ToolTipItem16)
        SuperToolTip16.Items.Add(ToolTipSeparatorItem16)
        SuperToolTip16.Items.Add(ToolTipTitleItem32)
        Me.UserNameETextEdit.SuperTip = SuperToolTip16
        Me.UserNameETextEdit.TabIndex = 7
        '
        'PasswordETextEdit
        '
        Me.PasswordETextEdit.Location = New System.Drawing.Point(176, 438)
        Me.PasswordETextEdit.Name = "PasswordETextEdit"
        Me.PasswordETextEdit.Properties.MaxLength = 50
        Me.PasswordETextEdit.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordETextEdit.Size = New System.Drawing.Size(295, 20)
        Me.PasswordETextEdit.StyleController = Me.PrincipalLayoutControl
        ToolTipTitleItem33.Text = "Password"
        ToolTipItem17.LeftIndent = 6
        ToolTipItem17.Text = "Password con el cual se conectará a la base de datos."
        ToolTipTitleItem34.LeftIndent = 6
        ToolTipTitleItem34.Text = "RalleNia"
        SuperToolTip17.Items.Add(ToolTipTitleItem33)
        SuperToolTip17.Items.Add(ToolTipItem17)
        SuperToolTip17.Items.Add(ToolTipSeparatorItem17)
        SuperToolTip17.Items.Add(ToolTipTitleItem34)
        Me.PasswordETextEdit.SuperTip = SuperToolTip17
        Me.PasswordETextEdit.TabIndex = 8
        '
        'WindowsAuthSCheckEdit
        '
        Me.WindowsAuthSCheckEdit.Location = New System.Drawing.Point(475, 282)
        Me.WindowsAuthSCheckEdit.Name = "WindowsAuthSCheckEdit"
        Me.WindowsAuthSCheckEdit.Properties.Caption = "Windows Auth"
        Me.WindowsAuthSCheckEdit.Size = New System.Drawing.Size(134, 19)
        Me.WindowsAuthSCheckEdit.StyleController = Me.PrincipalLayoutControl
        Me.WindowsAuthSCheckEdit.TabIndex = 16
        '
        'WindowsAuthECheckEdit
        '
        Me.WindowsAuthECheckEdit.Location = New System.Drawing.Point(475, 390)
        Me.WindowsAuthECheckEdit.Name = "WindowsAuthECheckEdit"
        Me.WindowsAuthECheckEdit.Properties.Caption = "Windows Auth"
        Me.WindowsAuthECheckEdit.Size = New System.Drawing.Size(134, 19)
        Me.WindowsAuthECheckEdit.StyleController = Me.PrincipalLayoutControl
        Me.WindowsAuthECheckEdit.TabIndex = 16
        '
        'ProjectLayoutControlGroup
        '
        Me.ProjectLayoutControlGroup.CustomizationFormText = "LayoutControlGroup1"
        Me.ProjectLayoutControlGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.ProjectLayoutControlGroup.GroupBordersVisible = False
        Me.ProjectLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ProjectInfoLayoutControlGroup, Me.DBConnectionLayoutControlGroup})
        Me.ProjectLayoutControlGroup.Name = "Root"
        Me.ProjectLayoutControlGroup.Size = New System.Drawing.Size(633, 506)
        Me.ProjectLayoutControlGroup.TextVisible = False
        '
        'ProjectInfoLayoutControlGroup
        '
        Me.ProjectInfoLayoutControlGroup.CustomizationFormText = "Datos del Proyecto"
        Me.ProjectInfoLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ProjectNameLayoutControlItem, Me.ProjectCodeLayoutControlItem, Me.EmptySpaceItem2})
        Me.ProjectInfoLayoutControlGroup.Location = New System.Drawing.Point(0, 0)
        Me.ProjectInfoLayoutControlGroup.Name = "ProjectInfoLayoutControlGroup"
        Me.ProjectInfoLayoutControlGroup.Size = New System.Drawing.Size(613, 90)
        Me.ProjectInfoLayoutControlGroup.Text = "Datos del Proyecto"
        '
        'ProjectNameLayoutControlItem
        '
        Me.ProjectNameLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectNameLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ProjectNameLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.ProjectNameLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.ProjectNameLayoutControlItem.Control = Me.ProjectNameTextEdit
        Me.ProjectNameLayoutControlItem.CustomizationFormText = "Nombre del Proyecto:"
        Me.ProjectNameLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.ProjectNameLayoutControlItem.Name = "ProjectNameLayoutControlItem"
        Me.ProjectNameLayoutControlItem.Size = New System.Drawing.Size(483, 24)
        Me.ProjectNameLayoutControlItem.Text = "Nombre del Proyecto:"
        Me.ProjectNameLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'ProjectCodeLayoutControlItem
        '
        Me.ProjectCodeLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectCodeLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ProjectCodeLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.ProjectCodeLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.ProjectCodeLayoutControlItem.Control = Me.ProjectCodeTextEdit
        Me.ProjectCodeLayoutControlItem.CustomizationFormText = "Clave del Proyecto:"
        Me.ProjectCodeLayoutControlItem.Location = New System.Drawing.Point(0, 24)
        Me.ProjectCodeLayoutControlItem.Name = "ProjectCodeLayoutControlItem"
        Me.ProjectCodeLayoutControlItem.Size = New System.Drawing.Size(483, 24)
        Me.ProjectCodeLayoutControlItem.Text = "Clave del Proyecto:"
        Me.ProjectCodeLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(483, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(106, 48)
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'DBConnectionLayoutControlGroup
        '
        Me.DBConnectionLayoutControlGroup.CustomizationFormText = "Conexión a la Base de Datos"
        Me.DBConnectionLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ServerLayoutControlItem, Me.UserNameLayoutControlItem, Me.PasswordLayoutControlItem, Me.PassDatabaseLayoutControlItem, Me.EstuderDatabaseLayoutControlItem, Me.eBookDatabaseLayoutControlItem, Me.LayoutControlItem3, Me.LayoutControlItem2, Me.LayoutControlItem1, Me.EmptySpaceItem1, Me.LayoutControlItem4, Me.LayoutControlItem5, Me.ServerLayoutControlItem1, Me.UserNameLayoutControlItem1, Me.PasswordLayoutControlItem1, Me.ServerLayoutControlItem2, Me.UserNameLayoutControlItem2, Me.PasswordLayoutControlItem2, Me.EmptySpaceItem3, Me.EmptySpaceItem4, Me.SimpleSeparator1, Me.SimpleSeparator2, Me.LayoutControlItem6, Me.LayoutControlItem7})
        Me.DBConnectionLayoutControlGroup.Location = New System.Drawing.Point(0, 90)
        Me.DBConnectionLayoutControlGroup.Name = "DBConnectionLayoutControlGroup"
        Me.DBConnectionLayoutControlGroup.Size = New System.Drawing.Size(613, 396)
        Me.DBConnectionLayoutControlGroup.Text = "Conexión a la Base de Datos"
        '
        'ServerLayoutControlItem
        '
        Me.ServerLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServerLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ServerLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.ServerLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.ServerLayoutControlItem.Control = Me.ServerPTextEdit
        Me.ServerLayoutControlItem.CustomizationFormText = "Servidor:"
        Me.ServerLayoutControlItem.Location = New System.Drawing.Point(0, 36)
        Me.ServerLayoutControlItem.Name = "ServerLayoutControlItem"
        Me.ServerLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
        Me.ServerLayoutControlItem.Size = New System.Drawing.Size(451, 26)
        Me.ServerLayoutControlItem.Text = "Servidor:"
        Me.ServerLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'UserNameLayoutControlItem
        '
        Me.UserNameLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserNameLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.UserNameLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.UserNameLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.UserNameLayoutControlItem.Control = Me.UserNamePTextEdit
        Me.UserNameLayoutControlItem.CustomizationFormText = "Usuario:"
        Me.UserNameLayoutControlItem.Location = New System.Drawing.Point(0, 62)
        Me.UserNameLayoutControlItem.Name = "UserNameLayoutControlItem"
        Me.UserNameLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
        Me.UserNameLayoutControlItem.Size = New System.Drawing.Size(451, 26)
        Me.UserNameLayoutControlItem.Text = "Usuario:"
        Me.UserNameLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'PasswordLayoutControlItem
        '
        Me.PasswordLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.PasswordLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.PasswordLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.PasswordLayoutControlItem.Control = Me.PasswordPTextEdit
        Me.PasswordLayoutControlItem.CustomizationFormText = "Password:"
        Me.PasswordLayoutControlItem.Location = New System.Drawing.Point(0, 88)
        Me.PasswordLayoutControlItem.Name = "PasswordLayoutControlItem"
        Me.PasswordLayoutControlItem.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 4)
        Me.PasswordLayoutControlItem.Size = New System.Drawing.Size(451, 26)
        Me.PasswordLayoutControlItem.Text = "Contaseña:"
        Me.PasswordLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'PassDatabaseLayoutControlItem
        '
        Me.PassDatabaseLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PassDatabaseLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.PassDatabaseLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.PassDatabaseLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.PassDatabaseLayoutControlItem.Control = Me.PassDatabaseTextEdit
        Me.PassDatabaseLayoutControlItem.CustomizationFormText = "Base de datos [Password]:"
        Me.PassDatabaseLayoutControlItem.Location = New System.Drawing.Point(0, 114)
        Me.PassDatabaseLayoutControlItem.Name = "PassDatabaseLayoutControlItem"
        Me.PassDatabaseLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.PassDatabaseLayoutControlItem.Text = "Base de datos [Password]:"
        Me.PassDatabaseLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'EstuderDatabaseLayoutControlItem
        '
        Me.EstuderDatabaseLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EstuderDatabaseLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.EstuderDatabaseLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.EstuderDatabaseLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.EstuderDatabaseLayoutControlItem.Control = Me.EstuderDatabaseTextEdit
        Me.EstuderDatabaseLayoutControlItem.CustomizationFormText = "Base de datos de Estuder:"
        Me.EstuderDatabaseLayoutControlItem.Location = New System.Drawing.Point(0, 222)
        Me.EstuderDatabaseLayoutControlItem.Name = "EstuderDatabaseLayoutControlItem"
        Me.EstuderDatabaseLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.EstuderDatabaseLayoutControlItem.Text = "Base de datos [Estuder]:"
        Me.EstuderDatabaseLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'eBookDatabaseLayoutControlItem
        '
        Me.eBookDatabaseLayoutControlItem.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.eBookDatabaseLayoutControlItem.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.eBookDatabaseLayoutControlItem.AppearanceItemCaption.Options.UseFont = True
        Me.eBookDatabaseLayoutControlItem.AppearanceItemCaption.Options.UseForeColor = True
        Me.eBookDatabaseLayoutControlItem.Control = Me.eBookDatabaseTextEdit
        Me.eBookDatabaseLayoutControlItem.CustomizationFormText = "Base de datos de eBook:"
        Me.eBookDatabaseLayoutControlItem.Location = New System.Drawing.Point(0, 330)
        Me.eBookDatabaseLayoutControlItem.Name = "eBookDatabaseLayoutControlItem"
        Me.eBookDatabaseLayoutControlItem.Size = New System.Drawing.Size(451, 24)
        Me.eBookDatabaseLayoutControlItem.Text = "Base de datos de [Ebook]:"
        Me.eBookDatabaseLayoutControlItem.TextSize = New System.Drawing.Size(149, 13)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.CreateeBookDatabaseCheckEdit
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(451, 330)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(138, 24)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.CreateEstuderDatabaseCheckEdit
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(451, 222)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(138, 24)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.CreatePassDatabaseCheckEdit
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(451, 114)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(138, 24)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(451, 59)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(138, 55)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.ServerRadioGroup
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.MaxSize = New System.Drawing.Size(0, 36)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(220, 36)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(589, 36)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.WindowsAuthPCheckEdit
        Me.LayoutControlItem5.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem5.Location = New System.Drawing.Point(451, 36)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(138, 23)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem5.TextVisible = False
        '
        'ServerLayoutControlItem1
        '
        Me.ServerLayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ServerLayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ServerLayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.ServerLayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.ServerLayoutControlItem1.Control = Me.ServerSTextEdit
        Me.ServerLayoutControlItem1.CustomizationFormText = "Servidor:"
        Me.ServerLayoutControlItem1.Location = New System.Drawing.Point(0, 150)
        Me.ServerLayoutControlItem1.Name = "ServerLayoutControlItem1"
        Me.ServerLayoutControlItem1.Size = New System.Drawing.Size(451, 24)
        Me.ServerLayoutControlItem1.Text = "Servidor [Estuder]:"
        Me.ServerLayoutControlItem1.TextSize = New System.Drawing.Size(149, 13)
        Me.ServerLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'UserNameLayoutControlItem1
        '
        Me.UserNameLayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.UserNameLayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.UserNameLayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.UserNameLayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.UserNameLayoutControlItem1.Control = Me.UserNameSTextEdit
        Me.UserNameLayoutControlItem1.CustomizationFormText = "Usuario:"
        Me.UserNameLayoutControlItem1.Location = New System.Drawing.Point(0, 174)
        Me.UserNameLayoutControlItem1.Name = "UserNameLayoutControlItem1"
        Me.UserNameLayoutControlItem1.Size = New System.Drawing.Size(451, 24)
        Me.UserNameLayoutControlItem1.Text = "Usuario [Estuder]:"
        Me.UserNameLayoutControlItem1.TextSize = New System.Drawing.Size(149, 13)
        Me.UserNameLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'PasswordLayoutControlItem1
        '
        Me.PasswordLayoutControlItem1.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PasswordLayoutControlItem1.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.PasswordLayoutControlItem1.AppearanceItemCaption.Options.UseFont = True
        Me.PasswordLayoutControlItem1.AppearanceItemCaption.Options.UseForeColor = True
        Me.PasswordLayoutControlItem1.Control = Me.PasswordSTextEdit
        Me.PasswordLayoutControlItem1.CustomizationFormText = "Password:"
        Me.PasswordLayoutControlItem1.Location = New System.Drawing.Point(0, 198)
        Me.PasswordLayoutControlItem1.Name = "PasswordLayoutControlItem1"
        Me.PasswordLayoutControlItem1.Size = New System.Drawing.Size(451, 24)
        Me.PasswordLayoutControlItem1.Text = "Contraseña [Estuder]:"
        Me.PasswordLayoutControlItem1.TextSize = New System.Drawing.Size(149, 13)
        Me.PasswordLayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'ServerLayoutControlItem2
        '
        Me.ServerLayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ServerLayoutControlItem2.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.ServerLayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.ServerLayoutControlItem2.AppearanceItemCaption.Options.UseForeColor = True
        Me.ServerLayoutControlItem2.Control = Me.ServerETextEdit
        Me.ServerLayoutControlItem2.CustomizationFormText = "Servidor:"
        Me.ServerLayoutControlItem2.Location = New System.Drawing.Point(0, 258)
        Me.ServerLayoutControlItem2.Name = "ServerLayoutControlItem2"
        Me.ServerLayoutControlItem2.Size = New System.Drawing.Size(451, 24)
        Me.ServerLayoutControlItem2.Text = "Servidor [Ebook]:"
        Me.ServerLayoutControlItem2.TextSize = New System.Drawing.Size(149, 13)
        Me.ServerLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'UserNameLayoutControlItem2
        '
        Me.UserNameLayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.UserNameLayoutControlItem2.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.UserNameLayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.UserNameLayoutControlItem2.AppearanceItemCaption.Options.UseForeColor = True
        Me.UserNameLayoutControlItem2.Control = Me.UserNameETextEdit
        Me.UserNameLayoutControlItem2.CustomizationFormText = "Usuario:"
        Me.UserNameLayoutControlItem2.Location = New System.Drawing.Point(0, 282)
        Me.UserNameLayoutControlItem2.Name = "UserNameLayoutControlItem2"
        Me.UserNameLayoutControlItem2.Size = New System.Drawing.Size(451, 24)
        Me.UserNameLayoutControlItem2.Text = "Usuario [Ebook]:"
        Me.UserNameLayoutControlItem2.TextSize = New System.Drawing.Size(149, 13)
        Me.UserNameLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'PasswordLayoutControlItem2
        '
        Me.PasswordLayoutControlItem2.AppearanceItemCaption.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PasswordLayoutControlItem2.AppearanceItemCaption.ForeColor = System.Drawing.Color.Red
        Me.PasswordLayoutControlItem2.AppearanceItemCaption.Options.UseFont = True
        Me.PasswordLayoutControlItem2.AppearanceItemCaption.Options.UseForeColor = True
        Me.PasswordLayoutControlItem2.Control = Me.PasswordETextEdit
        Me.PasswordLayoutControlItem2.CustomizationFormText = "Password:"
        Me.PasswordLayoutControlItem2.Location = New System.Drawing.Point(0, 306)
        Me.PasswordLayoutControlItem2.Name = "PasswordLayoutControlItem2"
        Me.PasswordLayoutControlItem2.Size = New System.Drawing.Size(451, 24)
        Me.PasswordLayoutControlItem2.Text = "Contraseña [Ebook]:"
        Me.PasswordLayoutControlItem2.TextSize = New System.Drawing.Size(149, 13)
        Me.PasswordLayoutControlItem2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem3
        '
        Me.EmptySpaceItem3.AllowHotTrack = False
        Me.EmptySpaceItem3.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem3.Location = New System.Drawing.Point(451, 173)
        Me.EmptySpaceItem3.Name = "EmptySpaceItem3"
        Me.EmptySpaceItem3.Size = New System.Drawing.Size(138, 49)
        Me.EmptySpaceItem3.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.EmptySpaceItem3.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'EmptySpaceItem4
        '
        Me.EmptySpaceItem4.AllowHotTrack = False
        Me.EmptySpaceItem4.Location = New System.Drawing.Point(451, 281)
        Me.EmptySpaceItem4.Name = "EmptySpaceItem4"
        Me.EmptySpaceItem4.Size = New System.Drawing.Size(138, 49)
        Me.EmptySpaceItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.EmptySpaceItem4.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'SimpleSeparator1
        '
        Me.SimpleSeparator1.AllowHotTrack = False
        Me.SimpleSeparator1.Location = New System.Drawing.Point(0, 246)
        Me.SimpleSeparator1.Name = "SimpleSeparator1"
        Me.SimpleSeparator1.Size = New System.Drawing.Size(589, 12)
        Me.SimpleSeparator1.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 5, 5)
        Me.SimpleSeparator1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'SimpleSeparator2
        '
        Me.SimpleSeparator2.AllowHotTrack = False
        Me.SimpleSeparator2.Location = New System.Drawing.Point(0, 138)
        Me.SimpleSeparator2.Name = "SimpleSeparator2"
        Me.SimpleSeparator2.Size = New System.Drawing.Size(589, 12)
        Me.SimpleSeparator2.Spacing = New DevExpress.XtraLayout.Utils.Padding(0, 0, 5, 5)
        Me.SimpleSeparator2.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem6
        '
        Me.LayoutControlItem6.Control = Me.WindowsAuthSCheckEdit
        Me.LayoutControlItem6.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem6.Location = New System.Drawing.Point(451, 150)
        Me.LayoutControlItem6.Name = "LayoutControlItem6"
        Me.LayoutControlItem6.Size = New System.Drawing.Size(138, 23)
        Me.LayoutControlItem6.Text = "LayoutControlItem5"
        Me.LayoutControlItem6.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem6.TextVisible = False
        Me.LayoutControlItem6.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'LayoutControlItem7
        '
        Me.LayoutControlItem7.Control = Me.WindowsAuthECheckEdit
        Me.LayoutControlItem7.CustomizationFormText = "LayoutControlItem5"
        Me.LayoutControlItem7.Location = New System.Drawing.Point(451, 258)
        Me.LayoutControlItem7.Name = "LayoutControlItem7"
        Me.LayoutControlItem7.Size = New System.Drawing.Size(138, 23)
        Me.LayoutControlItem7.Text = "LayoutControlItem5"
        Me.LayoutControlItem7.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem7.TextVisible = False
        Me.LayoutControlItem7.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'SplashScreenManager1
        '
        '
        'CreateProjectXtraUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PrincipalLayoutControl)
        Me.Name = "CreateProjectXtraUserControl"
        Me.Size = New System.Drawing.Size(650, 500)
        CType(Me.PrincipalLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PrincipalLayoutControl.ResumeLayout(False)
        CType(Me.WindowsAuthPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CreateeBookDatabaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CreateEstuderDatabaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CreatePassDatabaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.eBookDatabaseTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstuderDatabaseTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PassDatabaseTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordPTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNamePTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerPTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectCodeTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerSTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameSTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordSTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerETextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameETextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordETextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WindowsAuthSCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WindowsAuthECheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectInfoLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectNameLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectCodeLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DBConnectionLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PassDatabaseLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EstuderDatabaseLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.eBookDatabaseLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerLayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameLayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordLayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ServerLayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UserNameLayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasswordLayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSeparator2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PrincipalLayoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ProjectLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ServerLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UserNameLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PasswordLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PassDatabaseLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EstuderDatabaseLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents eBookDatabaseLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Public WithEvents ProjectNameTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents ProjectCodeTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents ServerPTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents PasswordPTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents UserNamePTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents PassDatabaseTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents EstuderDatabaseTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents eBookDatabaseTextEdit As DevExpress.XtraEditors.TextEdit
    Public WithEvents CreateeBookDatabaseCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents CreateEstuderDatabaseCheckEdit As DevExpress.XtraEditors.CheckEdit
    Public WithEvents CreatePassDatabaseCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ProjectInfoLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ProjectNameLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ProjectCodeLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents DBConnectionLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ServerRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents WindowsAuthPCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Private WithEvents SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager
    Friend WithEvents ServerSTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserNameSTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PasswordSTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ServerETextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserNameETextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PasswordETextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ServerLayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UserNameLayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PasswordLayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ServerLayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents UserNameLayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents PasswordLayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents SimpleSeparator1 As DevExpress.XtraLayout.SimpleSeparator
    Friend WithEvents SimpleSeparator2 As DevExpress.XtraLayout.SimpleSeparator
    Friend WithEvents WindowsAuthSCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents WindowsAuthECheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
End Class
End Namespace
