<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucGpsToolsWin7
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucGpsToolsWin7))
        Me.startButton = New System.Windows.Forms.Button
        Me.bearingTextBox = New DevExpress.XtraEditors.TextEdit
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.label5 = New System.Windows.Forms.Label
        Me.dataTab = New System.Windows.Forms.TabPage
        Me.txtStatus = New DevExpress.XtraEditors.TextEdit
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkResolveAddress = New System.Windows.Forms.CheckBox
        Me.txtAddrs = New DevExpress.XtraEditors.MemoEdit
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtAcuracy = New DevExpress.XtraEditors.MemoEdit
        Me.Label7 = New System.Windows.Forms.Label
        Me.altitudeTextBox = New DevExpress.XtraEditors.TextEdit
        Me.speedTextBox = New DevExpress.XtraEditors.TextEdit
        Me.label3 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.dateTimeTextBox = New DevExpress.XtraEditors.TextEdit
        Me.label4 = New System.Windows.Forms.Label
        Me.positionTextBox = New DevExpress.XtraEditors.TextEdit
        Me.label6 = New System.Windows.Forms.Label
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.stopButton = New System.Windows.Forms.Button
        CType(Me.bearingTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.dataTab.SuspendLayout()
        CType(Me.txtStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAddrs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAcuracy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.altitudeTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.speedTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateTimeTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.positionTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'startButton
        '
        Me.startButton.Image = CType(resources.GetObject("startButton.Image"), System.Drawing.Image)
        Me.startButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.startButton.Location = New System.Drawing.Point(12, 3)
        Me.startButton.Name = "startButton"
        Me.startButton.Size = New System.Drawing.Size(98, 56)
        Me.startButton.TabIndex = 0
        Me.startButton.Text = "Start"
        Me.startButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.startButton.UseVisualStyleBackColor = True
        '
        'bearingTextBox
        '
        Me.bearingTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bearingTextBox.Location = New System.Drawing.Point(107, 148)
        Me.bearingTextBox.Name = "bearingTextBox"
        Me.bearingTextBox.Properties.ReadOnly = True
        Me.bearingTextBox.Size = New System.Drawing.Size(345, 20)
        Me.bearingTextBox.TabIndex = 13
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "Gps.png")
        Me.imageList1.Images.SetKeyName(1, "GpsRemove.png")
        Me.imageList1.Images.SetKeyName(2, "Configuration Tools.png")
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(19, 148)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(46, 13)
        Me.label5.TabIndex = 12
        Me.label5.Text = "Bearing:"
        '
        'dataTab
        '
        Me.dataTab.Controls.Add(Me.txtStatus)
        Me.dataTab.Controls.Add(Me.Label9)
        Me.dataTab.Controls.Add(Me.chkResolveAddress)
        Me.dataTab.Controls.Add(Me.txtAddrs)
        Me.dataTab.Controls.Add(Me.Label8)
        Me.dataTab.Controls.Add(Me.txtAcuracy)
        Me.dataTab.Controls.Add(Me.Label7)
        Me.dataTab.Controls.Add(Me.bearingTextBox)
        Me.dataTab.Controls.Add(Me.label5)
        Me.dataTab.Controls.Add(Me.altitudeTextBox)
        Me.dataTab.Controls.Add(Me.speedTextBox)
        Me.dataTab.Controls.Add(Me.label3)
        Me.dataTab.Controls.Add(Me.label1)
        Me.dataTab.Controls.Add(Me.dateTimeTextBox)
        Me.dataTab.Controls.Add(Me.label4)
        Me.dataTab.Controls.Add(Me.positionTextBox)
        Me.dataTab.Controls.Add(Me.label6)
        Me.dataTab.Location = New System.Drawing.Point(4, 22)
        Me.dataTab.Name = "dataTab"
        Me.dataTab.Padding = New System.Windows.Forms.Padding(3)
        Me.dataTab.Size = New System.Drawing.Size(458, 413)
        Me.dataTab.TabIndex = 1
        Me.dataTab.Text = "Real-Time Data"
        Me.dataTab.UseVisualStyleBackColor = True
        '
        'txtStatus
        '
        Me.txtStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStatus.Location = New System.Drawing.Point(107, 221)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Properties.ReadOnly = True
        Me.txtStatus.Size = New System.Drawing.Size(345, 20)
        Me.txtStatus.TabIndex = 18
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 219)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Status:"
        '
        'chkResolveAddress
        '
        Me.chkResolveAddress.AutoSize = True
        Me.chkResolveAddress.Location = New System.Drawing.Point(22, 356)
        Me.chkResolveAddress.Name = "chkResolveAddress"
        Me.chkResolveAddress.Size = New System.Drawing.Size(106, 17)
        Me.chkResolveAddress.TabIndex = 16
        Me.chkResolveAddress.Text = "Resolve Address"
        Me.chkResolveAddress.UseVisualStyleBackColor = True
        '
        'txtAddrs
        '
        Me.txtAddrs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddrs.Location = New System.Drawing.Point(23, 265)
        Me.txtAddrs.Name = "txtAddrs"
        Me.txtAddrs.Properties.ReadOnly = True
        Me.txtAddrs.Size = New System.Drawing.Size(428, 85)
        Me.txtAddrs.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(19, 249)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Address:"
        '
        'txtAcuracy
        '
        Me.txtAcuracy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAcuracy.Location = New System.Drawing.Point(107, 176)
        Me.txtAcuracy.Name = "txtAcuracy"
        Me.txtAcuracy.Properties.ReadOnly = True
        Me.txtAcuracy.Size = New System.Drawing.Size(345, 39)
        Me.txtAcuracy.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(19, 176)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Accuracy:"
        '
        'altitudeTextBox
        '
        Me.altitudeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.altitudeTextBox.Location = New System.Drawing.Point(107, 92)
        Me.altitudeTextBox.Name = "altitudeTextBox"
        Me.altitudeTextBox.Properties.ReadOnly = True
        Me.altitudeTextBox.Size = New System.Drawing.Size(345, 20)
        Me.altitudeTextBox.TabIndex = 11
        '
        'speedTextBox
        '
        Me.speedTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.speedTextBox.Location = New System.Drawing.Point(107, 120)
        Me.speedTextBox.Name = "speedTextBox"
        Me.speedTextBox.Properties.ReadOnly = True
        Me.speedTextBox.Size = New System.Drawing.Size(345, 20)
        Me.speedTextBox.TabIndex = 7
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(20, 92)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(45, 13)
        Me.label3.TabIndex = 10
        Me.label3.Text = "Altitude:"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(20, 19)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(61, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Date/Time:"
        '
        'dateTimeTextBox
        '
        Me.dateTimeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateTimeTextBox.Location = New System.Drawing.Point(107, 19)
        Me.dateTimeTextBox.Name = "dateTimeTextBox"
        Me.dateTimeTextBox.Properties.ReadOnly = True
        Me.dateTimeTextBox.Size = New System.Drawing.Size(345, 20)
        Me.dateTimeTextBox.TabIndex = 1
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(20, 120)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(41, 13)
        Me.label4.TabIndex = 6
        Me.label4.Text = "Speed:"
        '
        'positionTextBox
        '
        Me.positionTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.positionTextBox.Location = New System.Drawing.Point(107, 47)
        Me.positionTextBox.Name = "positionTextBox"
        Me.positionTextBox.Properties.ReadOnly = True
        Me.positionTextBox.Size = New System.Drawing.Size(345, 20)
        Me.positionTextBox.TabIndex = 5
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(20, 47)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(47, 13)
        Me.label6.TabIndex = 4
        Me.label6.Text = "Position:"
        '
        'tabControl1
        '
        Me.tabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Controls.Add(Me.dataTab)
        Me.tabControl1.Location = New System.Drawing.Point(12, 65)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(466, 439)
        Me.tabControl1.TabIndex = 11
        '
        'stopButton
        '
        Me.stopButton.Image = CType(resources.GetObject("stopButton.Image"), System.Drawing.Image)
        Me.stopButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.stopButton.Location = New System.Drawing.Point(116, 3)
        Me.stopButton.Name = "stopButton"
        Me.stopButton.Size = New System.Drawing.Size(98, 56)
        Me.stopButton.TabIndex = 1
        Me.stopButton.Text = "Stop"
        Me.stopButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.stopButton.UseVisualStyleBackColor = True
        '
        'ucGpsToolsWin7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.startButton)
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.stopButton)
        Me.Name = "ucGpsToolsWin7"
        Me.Size = New System.Drawing.Size(481, 553)
        CType(Me.bearingTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.dataTab.ResumeLayout(False)
        Me.dataTab.PerformLayout()
        CType(Me.txtStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAddrs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAcuracy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.altitudeTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.speedTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateTimeTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.positionTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents startButton As System.Windows.Forms.Button
    Private WithEvents bearingTextBox As DevExpress.XtraEditors.TextEdit
    Private WithEvents imageList1 As System.Windows.Forms.ImageList
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents dataTab As System.Windows.Forms.TabPage
    Private WithEvents altitudeTextBox As DevExpress.XtraEditors.TextEdit
    Private WithEvents speedTextBox As DevExpress.XtraEditors.TextEdit
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents dateTimeTextBox As DevExpress.XtraEditors.TextEdit
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents positionTextBox As DevExpress.XtraEditors.TextEdit
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents tabControl1 As System.Windows.Forms.TabControl
    Private WithEvents stopButton As System.Windows.Forms.Button
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents txtAcuracy As DevExpress.XtraEditors.MemoEdit
    Private WithEvents txtAddrs As DevExpress.XtraEditors.MemoEdit
    Private WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkResolveAddress As System.Windows.Forms.CheckBox
    Private WithEvents txtStatus As DevExpress.XtraEditors.TextEdit
    Private WithEvents Label9 As System.Windows.Forms.Label

End Class
