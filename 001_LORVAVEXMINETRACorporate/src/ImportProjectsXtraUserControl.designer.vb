<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportProjectsXtraUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportProjectsXtraUserControl))
        Me.ProjectsGridControl = New DevExpress.XtraGrid.GridControl()
        Me.ProjectsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ConfigurationNameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ExeVersionGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ImportedGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.StatusImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.MessageGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ProjectKeyGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.ProjectsGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProjectsGridControl
        '
        Me.ProjectsGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectsGridControl.Location = New System.Drawing.Point(0, 0)
        Me.ProjectsGridControl.MainView = Me.ProjectsGridView
        Me.ProjectsGridControl.Name = "ProjectsGridControl"
        Me.ProjectsGridControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemImageComboBox1})
        Me.ProjectsGridControl.Size = New System.Drawing.Size(585, 304)
        Me.ProjectsGridControl.TabIndex = 0
        Me.ProjectsGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ProjectsGridView})
        '
        'ProjectsGridView
        '
        Me.ProjectsGridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ConfigurationNameGridColumn, Me.ExeVersionGridColumn, Me.ImportedGridColumn, Me.MessageGridColumn, Me.ProjectKeyGridColumn})
        Me.ProjectsGridView.GridControl = Me.ProjectsGridControl
        Me.ProjectsGridView.Name = "ProjectsGridView"
        Me.ProjectsGridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.ProjectsGridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.ProjectsGridView.OptionsBehavior.Editable = False
        Me.ProjectsGridView.OptionsBehavior.ReadOnly = True
        Me.ProjectsGridView.OptionsFind.AlwaysVisible = True
        Me.ProjectsGridView.OptionsSelection.CheckBoxSelectorField = "IsSelected"
        Me.ProjectsGridView.OptionsSelection.MultiSelect = True
        Me.ProjectsGridView.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.ProjectsGridView.OptionsView.ShowGroupPanel = False
        '
        'ConfigurationNameGridColumn
        '
        Me.ConfigurationNameGridColumn.Caption = "Proyecto"
        Me.ConfigurationNameGridColumn.FieldName = "ConfigurationName"
        Me.ConfigurationNameGridColumn.Name = "ConfigurationNameGridColumn"
        Me.ConfigurationNameGridColumn.Visible = True
        Me.ConfigurationNameGridColumn.VisibleIndex = 2
        Me.ConfigurationNameGridColumn.Width = 116
        '
        'ExeVersionGridColumn
        '
        Me.ExeVersionGridColumn.Caption = "Versión"
        Me.ExeVersionGridColumn.FieldName = "Exe_Version"
        Me.ExeVersionGridColumn.Name = "ExeVersionGridColumn"
        Me.ExeVersionGridColumn.Visible = True
        Me.ExeVersionGridColumn.VisibleIndex = 3
        Me.ExeVersionGridColumn.Width = 71
        '
        'ImportedGridColumn
        '
        Me.ImportedGridColumn.Caption = "¿Importado?"
        Me.ImportedGridColumn.ColumnEdit = Me.RepositoryItemImageComboBox1
        Me.ImportedGridColumn.FieldName = "ImportEstatus"
        Me.ImportedGridColumn.Name = "ImportedGridColumn"
        Me.ImportedGridColumn.UnboundType = DevExpress.Data.UnboundColumnType.[Integer]
        Me.ImportedGridColumn.Visible = True
        Me.ImportedGridColumn.VisibleIndex = 4
        Me.ImportedGridColumn.Width = 70
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.GlyphAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, -1), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 1, 1), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 2, 0)})
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        Me.RepositoryItemImageComboBox1.SmallImages = Me.StatusImageCollection
        '
        'StatusImageCollection
        '
        Me.StatusImageCollection.ImageStream = CType(resources.GetObject("StatusImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.StatusImageCollection.Images.SetKeyName(0, "cancel_16x16.png")
        Me.StatusImageCollection.Images.SetKeyName(1, "apply_16x16.png")
        '
        'MessageGridColumn
        '
        Me.MessageGridColumn.Caption = "Mensaje"
        Me.MessageGridColumn.FieldName = "Message"
        Me.MessageGridColumn.Name = "MessageGridColumn"
        Me.MessageGridColumn.Visible = True
        Me.MessageGridColumn.VisibleIndex = 5
        Me.MessageGridColumn.Width = 206
        '
        'ProjectKeyGridColumn
        '
        Me.ProjectKeyGridColumn.Caption = "Clave"
        Me.ProjectKeyGridColumn.FieldName = "ProjectKey"
        Me.ProjectKeyGridColumn.Name = "ProjectKeyGridColumn"
        Me.ProjectKeyGridColumn.Visible = True
        Me.ProjectKeyGridColumn.VisibleIndex = 1
        Me.ProjectKeyGridColumn.Width = 49
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "Proyecto"
        Me.GridColumn1.FieldName = "ProjectName"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 2
        Me.GridColumn1.Width = 116
        '
        'ImportProjectsXtraUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ProjectsGridControl)
        Me.Name = "ImportProjectsXtraUserControl"
        Me.Size = New System.Drawing.Size(585, 304)
        CType(Me.ProjectsGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProjectsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ProjectsGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents ProjectsGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ConfigurationNameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ExeVersionGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ImportedGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MessageGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ProjectKeyGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents StatusImageCollection As DevExpress.Utils.ImageCollection
End Class
