<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplashScreen
    Inherits DevExpress.XtraSplashScreen.SplashScreen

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
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.lblVersion = New DevExpress.XtraEditors.LabelControl()
        Me.lblStarting = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Appearance.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblName.Location = New System.Drawing.Point(24, 30)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(400, 28)
        Me.lblName.TabIndex = 0
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(24, 70)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(400, 16)
        Me.lblVersion.TabIndex = 1
        '
        'lblStarting
        '
        Me.lblStarting.Location = New System.Drawing.Point(24, 130)
        Me.lblStarting.Name = "lblStarting"
        Me.lblStarting.Size = New System.Drawing.Size(400, 16)
        Me.lblStarting.TabIndex = 2
        Me.lblStarting.Text = "Starting..."
        '
        'frmSplashScreen
        '
        Me.ClientSize = New System.Drawing.Size(450, 170)
        Me.Controls.Add(Me.lblStarting)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblName)
        Me.Name = "frmSplashScreen"
        Me.Text = "frmSplashScreen"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblVersion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStarting As DevExpress.XtraEditors.LabelControl
End Class
