<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClearCache = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.chkWalkingMode = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkAvoidHighways = New UltimateMapsDownloader.ucToggleSwitch()
        Me.ddlMapLenguage = New DevExpress.XtraEditors.LookUpEdit()
        Me.ddlCacheMode = New DevExpress.XtraEditors.LookUpEdit()
        Me.ddlDefaultMapServer = New DevExpress.XtraEditors.LookUpEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkGrid = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkUsePlacemarkCache = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkUseGeocoderCache = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkUseRouteCache = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkEnableFoursquare = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkEnablePOI = New UltimateMapsDownloader.ucToggleSwitch()
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.chkTabletInterface = New UltimateMapsDownloader.ucToggleSwitch()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.ddlMapLenguage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlCacheMode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlDefaultMapServer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(9, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 25)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Get images from:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(359, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 25)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Select Maps Lenguage:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Image = My.Resources.Resources.apply_32x32
        Me.btnOK.Location = New System.Drawing.Point(428, 380)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 37)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.cancel_32x32
        Me.btnCancel.Location = New System.Drawing.Point(516, 380)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 37)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnClearCache
        '
        Me.btnClearCache.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearCache.Image = CType(resources.GetObject("btnClearCache.Image"), System.Drawing.Image)
        Me.btnClearCache.Location = New System.Drawing.Point(12, 380)
        Me.btnClearCache.Name = "btnClearCache"
        Me.btnClearCache.Size = New System.Drawing.Size(183, 37)
        Me.btnClearCache.TabIndex = 7
        Me.btnClearCache.Text = "Clear local cached data"
        '
        'GroupControl1
        '
        Me.GroupControl1.Controls.Add(Me.chkWalkingMode)
        Me.GroupControl1.Controls.Add(Me.chkAvoidHighways)
        Me.GroupControl1.Location = New System.Drawing.Point(362, 75)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(225, 114)
        Me.GroupControl1.TabIndex = 3
        Me.GroupControl1.Text = "Routes"
        '
        'chkWalkingMode
        '
        Me.chkWalkingMode.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkWalkingMode.Appearance.Options.UseBackColor = True
        Me.chkWalkingMode.Caption = "Walking mode"
        Me.chkWalkingMode.Checked = False
        Me.chkWalkingMode.Location = New System.Drawing.Point(5, 34)
        Me.chkWalkingMode.Name = "chkWalkingMode"
        Me.chkWalkingMode.Size = New System.Drawing.Size(201, 30)
        Me.chkWalkingMode.TabIndex = 0
        '
        'chkAvoidHighways
        '
        Me.chkAvoidHighways.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkAvoidHighways.Appearance.Options.UseBackColor = True
        Me.chkAvoidHighways.Caption = "Avoid highways"
        Me.chkAvoidHighways.Checked = False
        Me.chkAvoidHighways.Location = New System.Drawing.Point(5, 70)
        Me.chkAvoidHighways.Name = "chkAvoidHighways"
        Me.chkAvoidHighways.Size = New System.Drawing.Size(201, 30)
        Me.chkAvoidHighways.TabIndex = 1
        '
        'ddlMapLenguage
        '
        Me.ddlMapLenguage.Location = New System.Drawing.Point(362, 220)
        Me.ddlMapLenguage.Name = "ddlMapLenguage"
        Me.ddlMapLenguage.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ddlMapLenguage.Size = New System.Drawing.Size(185, 20)
        Me.ddlMapLenguage.TabIndex = 5
        '
        'ddlCacheMode
        '
        Me.ddlCacheMode.Location = New System.Drawing.Point(132, 37)
        Me.ddlCacheMode.Name = "ddlCacheMode"
        Me.ddlCacheMode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ddlCacheMode.Size = New System.Drawing.Size(241, 20)
        Me.ddlCacheMode.TabIndex = 1
        '
        'ddlDefaultMapServer
        '
        Me.ddlDefaultMapServer.Location = New System.Drawing.Point(132, 11)
        Me.ddlDefaultMapServer.Name = "ddlDefaultMapServer"
        Me.ddlDefaultMapServer.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ddlDefaultMapServer.Size = New System.Drawing.Size(241, 20)
        Me.ddlDefaultMapServer.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 25)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Default map server:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkGrid
        '
        Me.chkGrid.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkGrid.Appearance.Options.UseBackColor = True
        Me.chkGrid.Caption = "Display tiles grid"
        Me.chkGrid.Checked = False
        Me.chkGrid.Location = New System.Drawing.Point(5, 24)
        Me.chkGrid.Name = "chkGrid"
        Me.chkGrid.Size = New System.Drawing.Size(226, 30)
        Me.chkGrid.TabIndex = 0
        '
        'chkUsePlacemarkCache
        '
        Me.chkUsePlacemarkCache.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkUsePlacemarkCache.Appearance.Options.UseBackColor = True
        Me.chkUsePlacemarkCache.Caption = "Use placemark cache"
        Me.chkUsePlacemarkCache.Checked = False
        Me.chkUsePlacemarkCache.Location = New System.Drawing.Point(5, 134)
        Me.chkUsePlacemarkCache.Name = "chkUsePlacemarkCache"
        Me.chkUsePlacemarkCache.Size = New System.Drawing.Size(226, 30)
        Me.chkUsePlacemarkCache.TabIndex = 3
        '
        'chkUseGeocoderCache
        '
        Me.chkUseGeocoderCache.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkUseGeocoderCache.Appearance.Options.UseBackColor = True
        Me.chkUseGeocoderCache.Caption = "Use geocoder cache"
        Me.chkUseGeocoderCache.Checked = False
        Me.chkUseGeocoderCache.Location = New System.Drawing.Point(5, 96)
        Me.chkUseGeocoderCache.Name = "chkUseGeocoderCache"
        Me.chkUseGeocoderCache.Size = New System.Drawing.Size(226, 30)
        Me.chkUseGeocoderCache.TabIndex = 2
        '
        'chkUseRouteCache
        '
        Me.chkUseRouteCache.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkUseRouteCache.Appearance.Options.UseBackColor = True
        Me.chkUseRouteCache.Caption = "Use route cache"
        Me.chkUseRouteCache.Checked = False
        Me.chkUseRouteCache.Location = New System.Drawing.Point(5, 60)
        Me.chkUseRouteCache.Name = "chkUseRouteCache"
        Me.chkUseRouteCache.Size = New System.Drawing.Size(226, 30)
        Me.chkUseRouteCache.TabIndex = 1
        '
        'chkEnableFoursquare
        '
        Me.chkEnableFoursquare.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkEnableFoursquare.Appearance.Options.UseBackColor = True
        Me.chkEnableFoursquare.Caption = "Enable Foursquare API"
        Me.chkEnableFoursquare.Checked = True
        Me.chkEnableFoursquare.Location = New System.Drawing.Point(5, 170)
        Me.chkEnableFoursquare.Name = "chkEnableFoursquare"
        Me.chkEnableFoursquare.Size = New System.Drawing.Size(226, 30)
        Me.chkEnableFoursquare.TabIndex = 4
        '
        'chkEnablePOI
        '
        Me.chkEnablePOI.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkEnablePOI.Appearance.Options.UseBackColor = True
        Me.chkEnablePOI.Caption = "Enable POI and markers"
        Me.chkEnablePOI.Checked = True
        Me.chkEnablePOI.Location = New System.Drawing.Point(5, 206)
        Me.chkEnablePOI.Name = "chkEnablePOI"
        Me.chkEnablePOI.Size = New System.Drawing.Size(226, 30)
        Me.chkEnablePOI.TabIndex = 5
        '
        'GroupControl3
        '
        Me.GroupControl3.Controls.Add(Me.chkEnablePOI)
        Me.GroupControl3.Controls.Add(Me.chkEnableFoursquare)
        Me.GroupControl3.Controls.Add(Me.chkGrid)
        Me.GroupControl3.Controls.Add(Me.chkUseRouteCache)
        Me.GroupControl3.Controls.Add(Me.chkUseGeocoderCache)
        Me.GroupControl3.Controls.Add(Me.chkUsePlacemarkCache)
        Me.GroupControl3.Location = New System.Drawing.Point(12, 75)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(341, 250)
        Me.GroupControl3.TabIndex = 2
        Me.GroupControl3.Text = "Features"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Image = CType(resources.GetObject("SimpleButton1.Image"), System.Drawing.Image)
        Me.SimpleButton1.Location = New System.Drawing.Point(397, 9)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(190, 48)
        Me.SimpleButton1.TabIndex = 4
        Me.SimpleButton1.Text = "Choose Map Providers..."
        '
        'chkTabletInterface
        '
        Me.chkTabletInterface.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkTabletInterface.Appearance.Options.UseBackColor = True
        Me.chkTabletInterface.Caption = "Tablet User Interface"
        Me.chkTabletInterface.Checked = False
        Me.chkTabletInterface.Location = New System.Drawing.Point(359, 295)
        Me.chkTabletInterface.Name = "chkTabletInterface"
        Me.chkTabletInterface.Size = New System.Drawing.Size(239, 30)
        Me.chkTabletInterface.TabIndex = 6
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(610, 429)
        Me.Controls.Add(Me.chkTabletInterface)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.GroupControl3)
        Me.Controls.Add(Me.ddlDefaultMapServer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ddlCacheMode)
        Me.Controls.Add(Me.ddlMapLenguage)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnClearCache)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.ddlMapLenguage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlCacheMode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlDefaultMapServer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkUsePlacemarkCache As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents chkUseGeocoderCache As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents chkUseRouteCache As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkGrid As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents chkWalkingMode As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents chkAvoidHighways As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents btnClearCache As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ddlMapLenguage As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ddlCacheMode As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents ddlDefaultMapServer As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkEnableFoursquare As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents chkEnablePOI As UltimateMapsDownloader.ucToggleSwitch
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkTabletInterface As UltimateMapsDownloader.ucToggleSwitch
End Class
