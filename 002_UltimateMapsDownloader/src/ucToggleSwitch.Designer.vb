<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucToggleSwitch
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ToggleCtrl = New DevExpress.XtraEditors.ToggleSwitch()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ToggleCtrl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToggleCtrl
        '
        Me.ToggleCtrl.Location = New System.Drawing.Point(3, 3)
        Me.ToggleCtrl.Name = "ToggleCtrl"
        Me.ToggleCtrl.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ToggleCtrl.Properties.Appearance.Options.UseBackColor = True
        Me.ToggleCtrl.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ToggleCtrl.Properties.OffText = "Off"
        Me.ToggleCtrl.Properties.OnText = "On"
        Me.ToggleCtrl.Size = New System.Drawing.Size(98, 24)
        Me.ToggleCtrl.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl1.AutoEllipsis = True
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Location = New System.Drawing.Point(103, 4)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(171, 13)
        Me.LabelControl1.TabIndex = 2
        Me.LabelControl1.Text = "Toggle Control"
        '
        'Appereance
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        '
        'ucToggleSwitch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.ToggleCtrl)
        Me.Name = "ucToggleSwitch"
        Me.Size = New System.Drawing.Size(281, 30)
        CType(Me.ToggleCtrl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToggleCtrl As DevExpress.XtraEditors.ToggleSwitch
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
