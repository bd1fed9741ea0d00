Partial Class frmMeasureDialog
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.ttHelp = New System.Windows.Forms.ToolTip(components)
        Me.lblPartialValue = New System.Windows.Forms.Label()
        Me.lblTotalValue = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.lblTotalUnits = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClear = New DevExpress.XtraEditors.SimpleButton()
        Me.cmbUnits = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblAreaTitle = New System.Windows.Forms.Label()
        Me.lblTotalArea = New System.Windows.Forms.Label()
        CType(Me.cmbUnits.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPartialValue
        '
        Me.lblPartialValue.Location = New System.Drawing.Point(97, 48)
        Me.lblPartialValue.Name = "lblPartialValue"
        Me.lblPartialValue.Size = New System.Drawing.Size(121, 23)
        Me.lblPartialValue.TabIndex = 6
        Me.lblPartialValue.Text = "lblPartialValue"
        '
        'lblTotalValue
        '
        Me.lblTotalValue.Location = New System.Drawing.Point(97, 71)
        Me.lblTotalValue.Name = "lblTotalValue"
        Me.lblTotalValue.Size = New System.Drawing.Size(121, 23)
        Me.lblTotalValue.TabIndex = 5
        Me.lblTotalValue.Text = "lblTotalValue"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(6, 48)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(85, 23)
        Me.label1.TabIndex = 8
        Me.label1.Text = "Partial value"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(6, 14)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(85, 23)
        Me.label2.TabIndex = 3
        Me.label2.Text = "Units"
        '
        'lblTotalUnits
        '
        Me.lblTotalUnits.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalUnits.Location = New System.Drawing.Point(97, 117)
        Me.lblTotalUnits.Name = "lblTotalUnits"
        Me.lblTotalUnits.Size = New System.Drawing.Size(119, 23)
        Me.lblTotalUnits.TabIndex = 1
        Me.lblTotalUnits.Text = "lblUnits"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(6, 71)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(85, 23)
        Me.label4.TabIndex = 0
        Me.label4.Text = "Total length"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Image = My.Resources.Resources.close_32x32
        Me.SimpleButton1.Location = New System.Drawing.Point(141, 143)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(79, 34)
        Me.SimpleButton1.TabIndex = 12
        Me.SimpleButton1.Text = "Close"
        '
        'btnClear
        '
        Me.btnClear.Image = My.Resources.Resources.delete_32x32
        Me.btnClear.Location = New System.Drawing.Point(9, 143)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(79, 34)
        Me.btnClear.TabIndex = 11
        Me.btnClear.Text = "Clear"
        '
        'cmbUnits
        '
        Me.cmbUnits.Location = New System.Drawing.Point(97, 12)
        Me.cmbUnits.Name = "cmbUnits"
        Me.cmbUnits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbUnits.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbUnits.Size = New System.Drawing.Size(121, 20)
        Me.cmbUnits.TabIndex = 13
        '
        'lblAreaTitle
        '
        Me.lblAreaTitle.Location = New System.Drawing.Point(6, 94)
        Me.lblAreaTitle.Name = "lblAreaTitle"
        Me.lblAreaTitle.Size = New System.Drawing.Size(85, 23)
        Me.lblAreaTitle.TabIndex = 14
        Me.lblAreaTitle.Text = "Current area"
        '
        'lblTotalArea
        '
        Me.lblTotalArea.Location = New System.Drawing.Point(97, 94)
        Me.lblTotalArea.Name = "lblTotalArea"
        Me.lblTotalArea.Size = New System.Drawing.Size(121, 23)
        Me.lblTotalArea.TabIndex = 15
        Me.lblTotalArea.Text = "lblArea"
        '
        'frmMeasureDialog
        '
        Me.ClientSize = New System.Drawing.Size(231, 185)
        Me.Controls.Add(Me.lblAreaTitle)
        Me.Controls.Add(Me.lblTotalArea)
        Me.Controls.Add(Me.cmbUnits)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.lblTotalUnits)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.lblTotalValue)
        Me.Controls.Add(Me.lblPartialValue)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMeasureDialog"
        Me.ShowIcon = False
        Me.Text = "Measure distance"
        Me.TopMost = True
        CType(Me.cmbUnits.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents ttHelp As ToolTip
    Private lblPartialValue As Label
    Private lblTotalValue As Label
    Private label1 As Label
    Private label2 As Label
    Private lblTotalUnits As Label
    Private label4 As Label
    Friend WithEvents btnClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbUnits As DevExpress.XtraEditors.ComboBoxEdit
    Private WithEvents lblAreaTitle As Label
    Private WithEvents lblTotalArea As Label
End Class
