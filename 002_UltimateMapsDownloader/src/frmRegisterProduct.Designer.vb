<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegisterProduct
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.txtOrderId = New DevExpress.XtraEditors.TextEdit()
        Me.txtName = New DevExpress.XtraEditors.TextEdit()
        Me.txtLicenseCode = New DevExpress.XtraEditors.TextEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.txtComputerID = New DevExpress.XtraEditors.TextEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblComapnyName = New System.Windows.Forms.Label()
        Me.txtCompanyName = New DevExpress.XtraEditors.TextEdit()
        Me.lblVersion = New System.Windows.Forms.Label()
        CType(Me.txtOrderId.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLicenseCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtComputerID.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCompanyName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtOrderId
        '
        Me.txtOrderId.Location = New System.Drawing.Point(135, 18)
        Me.txtOrderId.Name = "txtOrderId"
        Me.txtOrderId.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtOrderId.Size = New System.Drawing.Size(224, 20)
        Me.txtOrderId.TabIndex = 0
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(134, 70)
        Me.txtName.Name = "txtName"
        Me.txtName.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtName.Size = New System.Drawing.Size(224, 20)
        Me.txtName.TabIndex = 2
        '
        'txtLicenseCode
        '
        Me.txtLicenseCode.Location = New System.Drawing.Point(134, 44)
        Me.txtLicenseCode.Name = "txtLicenseCode"
        Me.txtLicenseCode.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtLicenseCode.Size = New System.Drawing.Size(224, 20)
        Me.txtLicenseCode.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Order ID:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Your license code is:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Your license name is:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Image = My.Resources.Resources.apply_32x32
        Me.btnOK.Location = New System.Drawing.Point(134, 173)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(137, 37)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Activate product"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.cancel_32x32
        Me.btnCancel.Location = New System.Drawing.Point(277, 173)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 37)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'txtComputerID
        '
        Me.txtComputerID.Enabled = False
        Me.txtComputerID.Location = New System.Drawing.Point(135, 122)
        Me.txtComputerID.Name = "txtComputerID"
        Me.txtComputerID.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtComputerID.Properties.ReadOnly = True
        Me.txtComputerID.Size = New System.Drawing.Size(224, 20)
        Me.txtComputerID.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 125)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Computer Signature:"
        '
        'lblComapnyName
        '
        Me.lblComapnyName.AutoSize = True
        Me.lblComapnyName.Location = New System.Drawing.Point(11, 99)
        Me.lblComapnyName.Name = "lblComapnyName"
        Me.lblComapnyName.Size = New System.Drawing.Size(85, 13)
        Me.lblComapnyName.TabIndex = 5
        Me.lblComapnyName.Text = "Company name:"
        '
        'txtCompanyName
        '
        Me.txtCompanyName.EditValue = "Personal license"
        Me.txtCompanyName.Enabled = False
        Me.txtCompanyName.Location = New System.Drawing.Point(134, 96)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtCompanyName.Properties.ReadOnly = True
        Me.txtCompanyName.Size = New System.Drawing.Size(224, 20)
        Me.txtCompanyName.TabIndex = 3
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(131, 145)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(46, 13)
        Me.lblVersion.TabIndex = 7
        Me.lblVersion.Text = "Version:"
        '
        'frmRegisterProduct
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 222)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblComapnyName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.txtComputerID)
        Me.Controls.Add(Me.txtLicenseCode)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtOrderId)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegisterProduct"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Product Activation"
        CType(Me.txtOrderId.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLicenseCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtComputerID.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCompanyName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtOrderId As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtLicenseCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents lblComapnyName As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCompanyName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtComputerID As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVersion As System.Windows.Forms.Label
End Class
