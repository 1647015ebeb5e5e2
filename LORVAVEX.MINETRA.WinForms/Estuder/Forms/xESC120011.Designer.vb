Namespace Estuder.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xESC120011
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.UserLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.UserValueLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.MenuDataGridView = New System.Windows.Forms.DataGridView()
        Me.SaveSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CloseSimpleButton = New DevExpress.XtraEditors.SimpleButton()

        CType(Me.MenuDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UserLabelControl
        '
        Me.UserLabelControl.Location = New System.Drawing.Point(12, 15)
        Me.UserLabelControl.Size = New System.Drawing.Size(60, 13)
        Me.UserLabelControl.Text = "Usuario:"
        Me.UserLabelControl.Name = "UserLabelControl"
        '
        'UserValueLabelControl
        '
        Me.UserValueLabelControl.Location = New System.Drawing.Point(80, 15)
        Me.UserValueLabelControl.Size = New System.Drawing.Size(392, 13)
        Me.UserValueLabelControl.Text = ""
        Me.UserValueLabelControl.Name = "UserValueLabelControl"
        '
        'MenuDataGridView
        '
        Me.MenuDataGridView.AllowUserToAddRows = True
        Me.MenuDataGridView.AllowUserToDeleteRows = True
        Me.MenuDataGridView.Location = New System.Drawing.Point(12, 40)
        Me.MenuDataGridView.Size = New System.Drawing.Size(460, 260)
        Me.MenuDataGridView.TabIndex = 0
        Me.MenuDataGridView.Name = "MenuDataGridView"
        '
        'SaveSimpleButton
        '
        Me.SaveSimpleButton.Location = New System.Drawing.Point(286, 310)
        Me.SaveSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.SaveSimpleButton.TabIndex = 1
        Me.SaveSimpleButton.Text = "Guardar"
        Me.SaveSimpleButton.Name = "SaveSimpleButton"
        '
        'CloseSimpleButton
        '
        Me.CloseSimpleButton.Location = New System.Drawing.Point(382, 310)
        Me.CloseSimpleButton.Size = New System.Drawing.Size(90, 26)
        Me.CloseSimpleButton.TabIndex = 2
        Me.CloseSimpleButton.Text = "Cerrar"
        Me.CloseSimpleButton.Name = "CloseSimpleButton"
        '
        'xESC120011
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 348)
        Me.Controls.Add(Me.CloseSimpleButton)
        Me.Controls.Add(Me.SaveSimpleButton)
        Me.Controls.Add(Me.MenuDataGridView)
        Me.Controls.Add(Me.UserValueLabelControl)
        Me.Controls.Add(Me.UserLabelControl)
        Me.AcceptButton = Me.SaveSimpleButton
        Me.CancelButton = Me.CloseSimpleButton
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "xESC120011"
        Me.Text = "Permisos de menú"

        CType(Me.MenuDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents UserLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UserValueLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MenuDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents SaveSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CloseSimpleButton As DevExpress.XtraEditors.SimpleButton
End Class
End Namespace
