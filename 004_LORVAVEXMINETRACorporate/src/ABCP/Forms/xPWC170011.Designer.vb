Namespace ABCP.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xPWC170011
    Inherits LORVAVEX.MINETRA.WinForms.eBookGeneralRibbonForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.ClaveTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.DescripcionTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AdministradorCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.ClaveLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.DescripcionLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.AdministradorLayoutControlItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.HorarioGroupBox = New System.Windows.Forms.GroupBox()
        Me.lblActivoDel = New System.Windows.Forms.Label()
        Me.cmbDiaIni = New System.Windows.Forms.ComboBox()
        Me.lblAl = New System.Windows.Forms.Label()
        Me.cmbDiaFin = New System.Windows.Forms.ComboBox()
        Me.lblHoras = New System.Windows.Forms.Label()
        Me.cmbHrIni = New System.Windows.Forms.ComboBox()
        Me.lblSeparadorIni = New System.Windows.Forms.Label()
        Me.cmbMinIni = New System.Windows.Forms.ComboBox()
        Me.lblA = New System.Windows.Forms.Label()
        Me.cmbHrFin = New System.Windows.Forms.ComboBox()
        Me.lblSeparadorFin = New System.Windows.Forms.Label()
        Me.cmbMinFin = New System.Windows.Forms.ComboBox()
        Me.chkDia0 = New System.Windows.Forms.CheckBox()
        Me.chkDia1 = New System.Windows.Forms.CheckBox()
        Me.chkDia2 = New System.Windows.Forms.CheckBox()
        Me.chkDia3 = New System.Windows.Forms.CheckBox()
        Me.chkDia4 = New System.Windows.Forms.CheckBox()
        Me.chkDia5 = New System.Windows.Forms.CheckBox()
        Me.chkDia6 = New System.Windows.Forms.CheckBox()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.SaveBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClientPanel.SuspendLayout()
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.ClaveTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescripcionTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdministradorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClaveLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescripcionLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdministradorLayoutControlItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HorarioGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.SaveBarButtonItem})
        Me.RibbonControl.MaxItemId = 10
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.Size = New System.Drawing.Size(640, 130)
        Me.RibbonControl.Toolbar.ShowCustomizeItem = False
        '
        'ClientPanel
        '
        Me.ClientPanel.Controls.Add(Me.HorarioGroupBox)
        Me.ClientPanel.Controls.Add(Me.LayoutControl1)
        Me.ClientPanel.Location = New System.Drawing.Point(0, 130)
        Me.ClientPanel.Size = New System.Drawing.Size(640, 206)
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.ClaveTextEdit)
        Me.LayoutControl1.Controls.Add(Me.DescripcionTextEdit)
        Me.LayoutControl1.Controls.Add(Me.AdministradorCheckEdit)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(640, 96)
        Me.LayoutControl1.TabIndex = 0
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'ClaveTextEdit
        '
        Me.ClaveTextEdit.Location = New System.Drawing.Point(81, 12)
        Me.ClaveTextEdit.MenuManager = Me.RibbonControl
        Me.ClaveTextEdit.Name = "ClaveTextEdit"
        Me.ClaveTextEdit.Properties.MaxLength = 50
        Me.ClaveTextEdit.Size = New System.Drawing.Size(547, 20)
        Me.ClaveTextEdit.StyleController = Me.LayoutControl1
        Me.ClaveTextEdit.TabIndex = 1
        '
        'DescripcionTextEdit
        '
        Me.DescripcionTextEdit.Location = New System.Drawing.Point(81, 36)
        Me.DescripcionTextEdit.MenuManager = Me.RibbonControl
        Me.DescripcionTextEdit.Name = "DescripcionTextEdit"
        Me.DescripcionTextEdit.Properties.MaxLength = 100
        Me.DescripcionTextEdit.Size = New System.Drawing.Size(547, 20)
        Me.DescripcionTextEdit.StyleController = Me.LayoutControl1
        Me.DescripcionTextEdit.TabIndex = 2
        '
        'AdministradorCheckEdit
        '
        Me.AdministradorCheckEdit.Location = New System.Drawing.Point(12, 60)
        Me.AdministradorCheckEdit.MenuManager = Me.RibbonControl
        Me.AdministradorCheckEdit.Name = "AdministradorCheckEdit"
        Me.AdministradorCheckEdit.Properties.Caption = "Nivel de administrador"
        Me.AdministradorCheckEdit.Size = New System.Drawing.Size(616, 19)
        Me.AdministradorCheckEdit.StyleController = Me.LayoutControl1
        Me.AdministradorCheckEdit.TabIndex = 3
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.ClaveLayoutControlItem, Me.DescripcionLayoutControlItem, Me.AdministradorLayoutControlItem})
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(640, 96)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'ClaveLayoutControlItem
        '
        Me.ClaveLayoutControlItem.Control = Me.ClaveTextEdit
        Me.ClaveLayoutControlItem.Location = New System.Drawing.Point(0, 0)
        Me.ClaveLayoutControlItem.Name = "ClaveLayoutControlItem"
        Me.ClaveLayoutControlItem.Size = New System.Drawing.Size(620, 24)
        Me.ClaveLayoutControlItem.Text = "Grupo"
        Me.ClaveLayoutControlItem.TextSize = New System.Drawing.Size(66, 13)
        '
        'DescripcionLayoutControlItem
        '
        Me.DescripcionLayoutControlItem.Control = Me.DescripcionTextEdit
        Me.DescripcionLayoutControlItem.Location = New System.Drawing.Point(0, 24)
        Me.DescripcionLayoutControlItem.Name = "DescripcionLayoutControlItem"
        Me.DescripcionLayoutControlItem.Size = New System.Drawing.Size(620, 24)
        Me.DescripcionLayoutControlItem.Text = "Descripción"
        Me.DescripcionLayoutControlItem.TextSize = New System.Drawing.Size(66, 13)
        '
        'AdministradorLayoutControlItem
        '
        Me.AdministradorLayoutControlItem.Control = Me.AdministradorCheckEdit
        Me.AdministradorLayoutControlItem.Location = New System.Drawing.Point(0, 48)
        Me.AdministradorLayoutControlItem.Name = "AdministradorLayoutControlItem"
        Me.AdministradorLayoutControlItem.Size = New System.Drawing.Size(620, 28)
        Me.AdministradorLayoutControlItem.TextSize = New System.Drawing.Size(0, 0)
        Me.AdministradorLayoutControlItem.TextVisible = False
        '
        'HorarioGroupBox
        '
        Me.HorarioGroupBox.Controls.Add(Me.lblActivoDel)
        Me.HorarioGroupBox.Controls.Add(Me.cmbDiaIni)
        Me.HorarioGroupBox.Controls.Add(Me.lblAl)
        Me.HorarioGroupBox.Controls.Add(Me.cmbDiaFin)
        Me.HorarioGroupBox.Controls.Add(Me.lblHoras)
        Me.HorarioGroupBox.Controls.Add(Me.cmbHrIni)
        Me.HorarioGroupBox.Controls.Add(Me.lblSeparadorIni)
        Me.HorarioGroupBox.Controls.Add(Me.cmbMinIni)
        Me.HorarioGroupBox.Controls.Add(Me.lblA)
        Me.HorarioGroupBox.Controls.Add(Me.cmbHrFin)
        Me.HorarioGroupBox.Controls.Add(Me.lblSeparadorFin)
        Me.HorarioGroupBox.Controls.Add(Me.cmbMinFin)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia0)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia1)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia2)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia3)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia4)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia5)
        Me.HorarioGroupBox.Controls.Add(Me.chkDia6)
        Me.HorarioGroupBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HorarioGroupBox.Location = New System.Drawing.Point(0, 96)
        Me.HorarioGroupBox.Name = "HorarioGroupBox"
        Me.HorarioGroupBox.Size = New System.Drawing.Size(640, 110)
        Me.HorarioGroupBox.TabIndex = 4
        Me.HorarioGroupBox.TabStop = False
        Me.HorarioGroupBox.Text = "Horario de acceso"
        '
        'lblActivoDel
        '
        Me.lblActivoDel.AutoSize = True
        Me.lblActivoDel.Location = New System.Drawing.Point(16, 27)
        Me.lblActivoDel.Name = "lblActivoDel"
        Me.lblActivoDel.Size = New System.Drawing.Size(61, 13)
        Me.lblActivoDel.TabIndex = 0
        Me.lblActivoDel.Text = "Activo del :"
        '
        'cmbDiaIni
        '
        Me.cmbDiaIni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDiaIni.Location = New System.Drawing.Point(96, 24)
        Me.cmbDiaIni.Name = "cmbDiaIni"
        Me.cmbDiaIni.Size = New System.Drawing.Size(48, 21)
        Me.cmbDiaIni.TabIndex = 1
        '
        'lblAl
        '
        Me.lblAl.AutoSize = True
        Me.lblAl.Location = New System.Drawing.Point(152, 27)
        Me.lblAl.Name = "lblAl"
        Me.lblAl.Size = New System.Drawing.Size(15, 13)
        Me.lblAl.TabIndex = 2
        Me.lblAl.Text = "al"
        '
        'cmbDiaFin
        '
        Me.cmbDiaFin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDiaFin.Location = New System.Drawing.Point(176, 24)
        Me.cmbDiaFin.Name = "cmbDiaFin"
        Me.cmbDiaFin.Size = New System.Drawing.Size(48, 21)
        Me.cmbDiaFin.TabIndex = 3
        '
        'lblHoras
        '
        Me.lblHoras.AutoSize = True
        Me.lblHoras.Location = New System.Drawing.Point(256, 27)
        Me.lblHoras.Name = "lblHoras"
        Me.lblHoras.Size = New System.Drawing.Size(42, 13)
        Me.lblHoras.TabIndex = 4
        Me.lblHoras.Text = "Horas :"
        '
        'cmbHrIni
        '
        Me.cmbHrIni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHrIni.Location = New System.Drawing.Point(312, 24)
        Me.cmbHrIni.Name = "cmbHrIni"
        Me.cmbHrIni.Size = New System.Drawing.Size(48, 21)
        Me.cmbHrIni.TabIndex = 5
        '
        'lblSeparadorIni
        '
        Me.lblSeparadorIni.AutoSize = True
        Me.lblSeparadorIni.Location = New System.Drawing.Point(362, 27)
        Me.lblSeparadorIni.Name = "lblSeparadorIni"
        Me.lblSeparadorIni.Size = New System.Drawing.Size(11, 13)
        Me.lblSeparadorIni.TabIndex = 6
        Me.lblSeparadorIni.Text = ":"
        '
        'cmbMinIni
        '
        Me.cmbMinIni.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMinIni.Location = New System.Drawing.Point(376, 24)
        Me.cmbMinIni.Name = "cmbMinIni"
        Me.cmbMinIni.Size = New System.Drawing.Size(48, 21)
        Me.cmbMinIni.TabIndex = 7
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Location = New System.Drawing.Point(432, 27)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(13, 13)
        Me.lblA.TabIndex = 8
        Me.lblA.Text = "a"
        '
        'cmbHrFin
        '
        Me.cmbHrFin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHrFin.Location = New System.Drawing.Point(452, 24)
        Me.cmbHrFin.Name = "cmbHrFin"
        Me.cmbHrFin.Size = New System.Drawing.Size(48, 21)
        Me.cmbHrFin.TabIndex = 9
        '
        'lblSeparadorFin
        '
        Me.lblSeparadorFin.AutoSize = True
        Me.lblSeparadorFin.Location = New System.Drawing.Point(502, 27)
        Me.lblSeparadorFin.Name = "lblSeparadorFin"
        Me.lblSeparadorFin.Size = New System.Drawing.Size(11, 13)
        Me.lblSeparadorFin.TabIndex = 10
        Me.lblSeparadorFin.Text = ":"
        '
        'cmbMinFin
        '
        Me.cmbMinFin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMinFin.Location = New System.Drawing.Point(516, 24)
        Me.cmbMinFin.Name = "cmbMinFin"
        Me.cmbMinFin.Size = New System.Drawing.Size(48, 21)
        Me.cmbMinFin.TabIndex = 11
        '
        'chkDia0
        '
        Me.chkDia0.Checked = True
        Me.chkDia0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia0.Location = New System.Drawing.Point(16, 64)
        Me.chkDia0.Name = "chkDia0"
        Me.chkDia0.Size = New System.Drawing.Size(48, 24)
        Me.chkDia0.TabIndex = 12
        Me.chkDia0.Text = "Lu"
        '
        'chkDia1
        '
        Me.chkDia1.Checked = True
        Me.chkDia1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia1.Location = New System.Drawing.Point(72, 64)
        Me.chkDia1.Name = "chkDia1"
        Me.chkDia1.Size = New System.Drawing.Size(48, 24)
        Me.chkDia1.TabIndex = 13
        Me.chkDia1.Text = "Ma"
        '
        'chkDia2
        '
        Me.chkDia2.Checked = True
        Me.chkDia2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia2.Location = New System.Drawing.Point(128, 64)
        Me.chkDia2.Name = "chkDia2"
        Me.chkDia2.Size = New System.Drawing.Size(48, 24)
        Me.chkDia2.TabIndex = 14
        Me.chkDia2.Text = "Mi"
        '
        'chkDia3
        '
        Me.chkDia3.Checked = True
        Me.chkDia3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia3.Location = New System.Drawing.Point(184, 64)
        Me.chkDia3.Name = "chkDia3"
        Me.chkDia3.Size = New System.Drawing.Size(48, 24)
        Me.chkDia3.TabIndex = 15
        Me.chkDia3.Text = "Ju"
        '
        'chkDia4
        '
        Me.chkDia4.Checked = True
        Me.chkDia4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia4.Location = New System.Drawing.Point(240, 64)
        Me.chkDia4.Name = "chkDia4"
        Me.chkDia4.Size = New System.Drawing.Size(48, 24)
        Me.chkDia4.TabIndex = 16
        Me.chkDia4.Text = "Vi"
        '
        'chkDia5
        '
        Me.chkDia5.Checked = True
        Me.chkDia5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia5.Location = New System.Drawing.Point(296, 64)
        Me.chkDia5.Name = "chkDia5"
        Me.chkDia5.Size = New System.Drawing.Size(48, 24)
        Me.chkDia5.TabIndex = 17
        Me.chkDia5.Text = "Sa"
        '
        'chkDia6
        '
        Me.chkDia6.Checked = True
        Me.chkDia6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDia6.Location = New System.Drawing.Point(352, 64)
        Me.chkDia6.Name = "chkDia6"
        Me.chkDia6.Size = New System.Drawing.Size(56, 24)
        Me.chkDia6.TabIndex = 18
        Me.chkDia6.Text = "Dom"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Configuración"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.SaveBarButtonItem)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "ABC"
        '
        'SaveBarButtonItem
        '
        Me.SaveBarButtonItem.Caption = "Guardar"
        Me.SaveBarButtonItem.Id = 9
        Me.SaveBarButtonItem.Name = "SaveBarButtonItem"
        '
        'xPWC170011
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 366)
        Me.DescripcionFormulario = "Alta y edición de grupos de usuarios"
        Me.KeyPreview = True
        Me.Name = "xPWC170011"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Grupos"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClientPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClientPanel.ResumeLayout(False)
        CType(Me.GeneralSmallImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.ClaveTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescripcionTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdministradorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClaveLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescripcionLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdministradorLayoutControlItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HorarioGroupBox.ResumeLayout(False)
        Me.HorarioGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ClaveTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DescripcionTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents AdministradorCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ClaveLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents DescripcionLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AdministradorLayoutControlItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents HorarioGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblActivoDel As System.Windows.Forms.Label
    Friend WithEvents cmbDiaIni As System.Windows.Forms.ComboBox
    Friend WithEvents lblAl As System.Windows.Forms.Label
    Friend WithEvents cmbDiaFin As System.Windows.Forms.ComboBox
    Friend WithEvents lblHoras As System.Windows.Forms.Label
    Friend WithEvents cmbHrIni As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeparadorIni As System.Windows.Forms.Label
    Friend WithEvents cmbMinIni As System.Windows.Forms.ComboBox
    Friend WithEvents lblA As System.Windows.Forms.Label
    Friend WithEvents cmbHrFin As System.Windows.Forms.ComboBox
    Friend WithEvents lblSeparadorFin As System.Windows.Forms.Label
    Friend WithEvents cmbMinFin As System.Windows.Forms.ComboBox
    Friend WithEvents chkDia0 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDia1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDia2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDia3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDia4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDia5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDia6 As System.Windows.Forms.CheckBox
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents SaveBarButtonItem As DevExpress.XtraBars.BarButtonItem

End Class
End Namespace
