<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiscountOffer
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblOffer = New DevExpress.XtraEditors.LabelControl()
        Me.btnBuyNow = New DevExpress.XtraEditors.SimpleButton()
        Me.btnNoThanks = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'lblOffer
        '
        Me.lblOffer.Appearance.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.lblOffer.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblOffer.Location = New System.Drawing.Point(20, 20)
        Me.lblOffer.Name = "lblOffer"
        Me.lblOffer.Size = New System.Drawing.Size(380, 60)
        Me.lblOffer.TabIndex = 0
        '
        'btnBuyNow
        '
        Me.btnBuyNow.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnBuyNow.Location = New System.Drawing.Point(140, 100)
        Me.btnBuyNow.Name = "btnBuyNow"
        Me.btnBuyNow.Size = New System.Drawing.Size(85, 23)
        Me.btnBuyNow.TabIndex = 1
        Me.btnBuyNow.Text = "Buy Now"
        '
        'btnNoThanks
        '
        Me.btnNoThanks.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNoThanks.Location = New System.Drawing.Point(230, 100)
        Me.btnNoThanks.Name = "btnNoThanks"
        Me.btnNoThanks.Size = New System.Drawing.Size(85, 23)
        Me.btnNoThanks.TabIndex = 2
        Me.btnNoThanks.Text = "No, Thanks"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(320, 100)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'frmDiscountOffer
        '
        Me.AcceptButton = Me.btnBuyNow
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 140)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNoThanks)
        Me.Controls.Add(Me.btnBuyNow)
        Me.Controls.Add(Me.lblOffer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDiscountOffer"
        Me.Text = "Special offer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOffer As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnBuyNow As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNoThanks As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
End Class
