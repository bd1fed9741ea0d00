<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivationWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivationWizard))
        Me.WizardControl1 = New DevExpress.XtraWizard.WizardControl()
        Me.WelcomeWizardPage1 = New DevExpress.XtraWizard.WelcomeWizardPage()
        Me.WizardPage1 = New DevExpress.XtraWizard.WizardPage()
        Me.lblPurchasingInfo = New DevExpress.XtraEditors.LabelControl()
        Me.lblTrialPeriodInfo = New DevExpress.XtraEditors.LabelControl()
        Me.chkLicensed = New DevExpress.XtraEditors.CheckEdit()
        Me.chkFree = New DevExpress.XtraEditors.CheckEdit()
        Me.CompletionWizardPage1 = New DevExpress.XtraWizard.CompletionWizardPage()
        Me.WizardPage2 = New DevExpress.XtraWizard.WizardPage()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.lblActivationInfo = New DevExpress.XtraEditors.LabelControl()
        Me.DxErrorProvider1 = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardControl1.SuspendLayout()
        Me.WizardPage1.SuspendLayout()
        CType(Me.chkLicensed.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFree.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WizardPage2.SuspendLayout()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WizardControl1
        '
        Me.WizardControl1.Controls.Add(Me.WelcomeWizardPage1)
        Me.WizardControl1.Controls.Add(Me.WizardPage1)
        Me.WizardControl1.Controls.Add(Me.CompletionWizardPage1)
        Me.WizardControl1.Controls.Add(Me.WizardPage2)
        Me.WizardControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardControl1.Location = New System.Drawing.Point(0, 0)
        Me.WizardControl1.Name = "WizardControl1"
        Me.WizardControl1.Pages.AddRange(New DevExpress.XtraWizard.BaseWizardPage() {Me.WelcomeWizardPage1, Me.WizardPage1, Me.WizardPage2, Me.CompletionWizardPage1})
        Me.WizardControl1.Size = New System.Drawing.Size(554, 346)
        Me.WizardControl1.Text = "Product Activation Wizard"
        '
        'WelcomeWizardPage1
        '
        Me.WelcomeWizardPage1.IntroductionText = "Congratulations. You are just one step away from starting your journey in JURNEY w" & _
    "ith APPNAME. This wizard will guide you through a series of simple steps in order" & _
    " to activate APPNAME."
        Me.WelcomeWizardPage1.Name = "WelcomeWizardPage1"
        Me.WelcomeWizardPage1.Size = New System.Drawing.Size(337, 213)
        Me.WelcomeWizardPage1.Text = "Welcome to the activation wizard"
        '
        'WizardPage1
        '
        Me.WizardPage1.Controls.Add(Me.lblPurchasingInfo)
        Me.WizardPage1.Controls.Add(Me.lblTrialPeriodInfo)
        Me.WizardPage1.Controls.Add(Me.chkLicensed)
        Me.WizardPage1.Controls.Add(Me.chkFree)
        Me.WizardPage1.DescriptionText = "Please select the type of installation you want"
        Me.WizardPage1.Name = "WizardPage1"
        Me.WizardPage1.Size = New System.Drawing.Size(522, 201)
        Me.WizardPage1.Text = "Choose your activation type"
        '
        'lblPurchasingInfo
        '
        Me.lblPurchasingInfo.AllowHtmlString = True
        Me.lblPurchasingInfo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblPurchasingInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblPurchasingInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPurchasingInfo.Location = New System.Drawing.Point(8, 119)
        Me.lblPurchasingInfo.Name = "lblPurchasingInfo"
        Me.lblPurchasingInfo.Size = New System.Drawing.Size(478, 39)
        Me.lblPurchasingInfo.TabIndex = 3
        Me.lblPurchasingInfo.Text = resources.GetString("lblPurchasingInfo.Text")
        '
        'lblTrialPeriodInfo
        '
        Me.lblTrialPeriodInfo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblTrialPeriodInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblTrialPeriodInfo.Location = New System.Drawing.Point(8, 28)
        Me.lblTrialPeriodInfo.Name = "lblTrialPeriodInfo"
        Me.lblTrialPeriodInfo.Size = New System.Drawing.Size(478, 13)
        Me.lblTrialPeriodInfo.TabIndex = 2
        Me.lblTrialPeriodInfo.Text = "Free for use. TRIALDAYS days trial period of fully functional software with full d" & _
    "ocumentation files."
        '
        'chkLicensed
        '
        Me.chkLicensed.Location = New System.Drawing.Point(8, 94)
        Me.chkLicensed.Name = "chkLicensed"
        Me.chkLicensed.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkLicensed.Properties.Appearance.Options.UseTextOptions = True
        Me.chkLicensed.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkLicensed.Properties.Caption = "<b>I have purchased a license and would like to activate this product now</b>"
        Me.chkLicensed.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style5
        Me.chkLicensed.Properties.RadioGroupIndex = 1
        Me.chkLicensed.Size = New System.Drawing.Size(460, 19)
        Me.chkLicensed.TabIndex = 1
        Me.chkLicensed.TabStop = False
        '
        'chkFree
        '
        Me.chkFree.EditValue = True
        Me.chkFree.Location = New System.Drawing.Point(8, 3)
        Me.chkFree.Name = "chkFree"
        Me.chkFree.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkFree.Properties.Appearance.Options.UseTextOptions = True
        Me.chkFree.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.chkFree.Properties.Caption = "<b>I want to use the free trial edition</b>"
        Me.chkFree.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Style5
        Me.chkFree.Properties.RadioGroupIndex = 1
        Me.chkFree.Size = New System.Drawing.Size(478, 19)
        Me.chkFree.TabIndex = 0
        '
        'CompletionWizardPage1
        '
        Me.CompletionWizardPage1.AllowBack = False
        Me.CompletionWizardPage1.AllowCancel = False
        Me.CompletionWizardPage1.FinishText = resources.GetString("CompletionWizardPage1.FinishText")
        Me.CompletionWizardPage1.Name = "CompletionWizardPage1"
        Me.CompletionWizardPage1.ProceedText = "To close this wizard, click Finish and start using our program"
        Me.CompletionWizardPage1.Size = New System.Drawing.Size(337, 213)
        '
        'WizardPage2
        '
        Me.WizardPage2.Controls.Add(Me.LabelControl2)
        Me.WizardPage2.Controls.Add(Me.TextEdit1)
        Me.WizardPage2.Controls.Add(Me.lblActivationInfo)
        Me.WizardPage2.DescriptionText = "Request a registration key for software evaluation of the free version. The runti" & _
    "me of the free version is limited to TRIALDAYS days"
        Me.WizardPage2.Name = "WizardPage2"
        Me.WizardPage2.Size = New System.Drawing.Size(522, 201)
        Me.WizardPage2.Text = "Request trial key for software"
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(17, 156)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(45, 13)
        Me.LabelControl2.TabIndex = 10
        Me.LabelControl2.Text = "Trial Key:"
        '
        'TextEdit1
        '
        Me.DxErrorProvider1.SetError(Me.TextEdit1, "TEST")
        Me.DxErrorProvider1.SetErrorType(Me.TextEdit1, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information)
        Me.TextEdit1.Location = New System.Drawing.Point(68, 153)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Size = New System.Drawing.Size(215, 20)
        Me.TextEdit1.TabIndex = 1
        '
        'lblActivationInfo
        '
        Me.lblActivationInfo.AllowHtmlString = True
        Me.lblActivationInfo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblActivationInfo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblActivationInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblActivationInfo.Location = New System.Drawing.Point(17, 13)
        Me.lblActivationInfo.Name = "lblActivationInfo"
        Me.lblActivationInfo.Size = New System.Drawing.Size(432, 104)
        Me.lblActivationInfo.TabIndex = 0
        Me.lblActivationInfo.Text = resources.GetString("lblActivationInfo.Text")
        '
        'DxErrorProvider1
        '
        Me.DxErrorProvider1.ContainerControl = Me
        '
        'frmActivationWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(554, 346)
        Me.ControlBox = False
        Me.Controls.Add(Me.WizardControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivationWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Application Activation Wizard"
        CType(Me.WizardControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardControl1.ResumeLayout(False)
        Me.WizardPage1.ResumeLayout(False)
        CType(Me.chkLicensed.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFree.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WizardPage2.ResumeLayout(False)
        Me.WizardPage2.PerformLayout()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DxErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardControl1 As DevExpress.XtraWizard.WizardControl
    Friend WithEvents WelcomeWizardPage1 As DevExpress.XtraWizard.WelcomeWizardPage
    Friend WithEvents WizardPage1 As DevExpress.XtraWizard.WizardPage
    Friend WithEvents CompletionWizardPage1 As DevExpress.XtraWizard.CompletionWizardPage
    Friend WithEvents WizardPage2 As DevExpress.XtraWizard.WizardPage
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblActivationInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DxErrorProvider1 As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPurchasingInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTrialPeriodInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkLicensed As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkFree As DevExpress.XtraEditors.CheckEdit

End Class
