<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadMap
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDownloadMap))
        Me.nmbLeftTopLng = New DevExpress.XtraEditors.SpinEdit()
        Me.nmbLeftTopLat = New DevExpress.XtraEditors.SpinEdit()
        Me.grpLeftTop = New DevExpress.XtraEditors.GroupControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpRBot = New DevExpress.XtraEditors.GroupControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nmbRightBottomLng = New DevExpress.XtraEditors.SpinEdit()
        Me.nmbRightBottomLat = New DevExpress.XtraEditors.SpinEdit()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPath = New DevExpress.XtraEditors.TextEdit()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnBrowswFolder = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ddlImageFormat = New DevExpress.XtraEditors.LookUpEdit()
        Me.cmbTileName = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.nmbLargerTileSize = New DevExpress.XtraEditors.SpinEdit()
        Me.lblSampleTileName = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblLargeTileSize = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnRun = New DevExpress.XtraEditors.SimpleButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.txtMapDescription = New DevExpress.XtraEditors.TextEdit()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.errorProvider = New DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(Me.components)
        Me.prgrsBar = New DevExpress.XtraEditors.ProgressBarControl()
        Me.lblStatus = New DevExpress.XtraEditors.LabelControl()
        Me.lblSelectedPolygons = New DevExpress.XtraEditors.LabelControl()
        Me.flgZoomLevels = New UltimateMapsDownloader.ucFlagsDx()
        Me.chkJustCacheTilesForOfflineUse = New UltimateMapsDownloader.ucToggleSwitch()
        Me.flgServers = New UltimateMapsDownloader.ucFlagsDx()
        Me.chkCreateEsriJgwFile = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkCreateTxtFileWithTileCoordinates = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkCombinetilesinlargertiles = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkSaveDownloadedTilesontheDisk = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkCombineTilesIntoLargeImage = New UltimateMapsDownloader.ucToggleSwitch()
        Me.tabOptions = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.chkReverseOrderYaxis = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkReverseOrderXaxis = New UltimateMapsDownloader.ucToggleSwitch()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage3 = New DevExpress.XtraTab.XtraTabPage()
        Me.chkIgnoreErrors = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkDrawRoutes = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkDrawMarkers = New UltimateMapsDownloader.ucToggleSwitch()
        Me.chkDrawMarkerInfo = New UltimateMapsDownloader.ucToggleSwitch()
        CType(Me.nmbLeftTopLng.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmbLeftTopLat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpLeftTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLeftTop.SuspendLayout()
        CType(Me.grpRBot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRBot.SuspendLayout()
        CType(Me.nmbRightBottomLng.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmbRightBottomLat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ddlImageFormat.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbTileName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nmbLargerTileSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMapDescription.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.prgrsBar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOptions.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        Me.XtraTabPage2.SuspendLayout()
        Me.XtraTabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'nmbLeftTopLng
        '
        Me.nmbLeftTopLng.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nmbLeftTopLng.Location = New System.Drawing.Point(87, 50)
        Me.nmbLeftTopLng.Name = "nmbLeftTopLng"
        Me.nmbLeftTopLng.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.nmbLeftTopLng.Properties.Mask.EditMask = "000.000###########"
        Me.nmbLeftTopLng.Size = New System.Drawing.Size(135, 20)
        Me.nmbLeftTopLng.TabIndex = 1
        '
        'nmbLeftTopLat
        '
        Me.nmbLeftTopLat.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nmbLeftTopLat.Location = New System.Drawing.Point(87, 24)
        Me.nmbLeftTopLat.Name = "nmbLeftTopLat"
        Me.nmbLeftTopLat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.nmbLeftTopLat.Properties.Mask.EditMask = "000.000###########"
        Me.nmbLeftTopLat.Size = New System.Drawing.Size(135, 20)
        Me.nmbLeftTopLat.TabIndex = 0
        '
        'grpLeftTop
        '
        Me.grpLeftTop.Controls.Add(Me.Label2)
        Me.grpLeftTop.Controls.Add(Me.Label1)
        Me.grpLeftTop.Controls.Add(Me.nmbLeftTopLat)
        Me.grpLeftTop.Controls.Add(Me.nmbLeftTopLng)
        Me.grpLeftTop.Enabled = False
        Me.grpLeftTop.Location = New System.Drawing.Point(12, 76)
        Me.grpLeftTop.Name = "grpLeftTop"
        Me.grpLeftTop.Size = New System.Drawing.Size(252, 83)
        Me.grpLeftTop.TabIndex = 2
        Me.grpLeftTop.Text = "Download area first corner"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Latitude"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Longitude"
        '
        'grpRBot
        '
        Me.grpRBot.Controls.Add(Me.Label3)
        Me.grpRBot.Controls.Add(Me.Label4)
        Me.grpRBot.Controls.Add(Me.nmbRightBottomLng)
        Me.grpRBot.Controls.Add(Me.nmbRightBottomLat)
        Me.grpRBot.Enabled = False
        Me.grpRBot.Location = New System.Drawing.Point(12, 165)
        Me.grpRBot.Name = "grpRBot"
        Me.grpRBot.Size = New System.Drawing.Size(252, 83)
        Me.grpRBot.TabIndex = 3
        Me.grpRBot.Text = "Download area second corner"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Latitude"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Longitude"
        '
        'nmbRightBottomLng
        '
        Me.nmbRightBottomLng.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nmbRightBottomLng.Location = New System.Drawing.Point(87, 50)
        Me.nmbRightBottomLng.Name = "nmbRightBottomLng"
        Me.nmbRightBottomLng.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.nmbRightBottomLng.Properties.Mask.EditMask = "000.000###########"
        Me.nmbRightBottomLng.Size = New System.Drawing.Size(135, 20)
        Me.nmbRightBottomLng.TabIndex = 1
        '
        'nmbRightBottomLat
        '
        Me.nmbRightBottomLat.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nmbRightBottomLat.Location = New System.Drawing.Point(87, 24)
        Me.nmbRightBottomLat.Name = "nmbRightBottomLat"
        Me.nmbRightBottomLat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.nmbRightBottomLat.Properties.Mask.EditMask = "000.000###########"
        Me.nmbRightBottomLat.Size = New System.Drawing.Size(135, 20)
        Me.nmbRightBottomLat.TabIndex = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(282, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Please select server(s):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Image format:"
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(89, 31)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(548, 20)
        Me.txtPath.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Path to save:"
        '
        'btnBrowswFolder
        '
        Me.btnBrowswFolder.Image = CType(resources.GetObject("btnBrowswFolder.Image"), System.Drawing.Image)
        Me.btnBrowswFolder.ImageIndex = 2
        Me.btnBrowswFolder.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btnBrowswFolder.Location = New System.Drawing.Point(643, 28)
        Me.btnBrowswFolder.Name = "btnBrowswFolder"
        Me.btnBrowswFolder.Size = New System.Drawing.Size(38, 23)
        Me.btnBrowswFolder.TabIndex = 2
        Me.btnBrowswFolder.ToolTip = "Browse for Folder"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Download_32x32.png")
        Me.ImageList1.Images.SetKeyName(1, "Cancel_32x32.png")
        '
        'ddlImageFormat
        '
        Me.ddlImageFormat.Location = New System.Drawing.Point(89, 5)
        Me.ddlImageFormat.Name = "ddlImageFormat"
        Me.ddlImageFormat.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ddlImageFormat.Size = New System.Drawing.Size(78, 20)
        Me.ddlImageFormat.TabIndex = 0
        '
        'cmbTileName
        '
        Me.cmbTileName.Location = New System.Drawing.Point(111, 58)
        Me.cmbTileName.Name = "cmbTileName"
        Me.cmbTileName.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.cmbTileName.Properties.AutoComplete = False
        Me.cmbTileName.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbTileName.Size = New System.Drawing.Size(397, 20)
        Me.cmbTileName.TabIndex = 2
        '
        'nmbLargerTileSize
        '
        Me.nmbLargerTileSize.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.nmbLargerTileSize.Location = New System.Drawing.Point(367, 78)
        Me.nmbLargerTileSize.Name = "nmbLargerTileSize"
        Me.nmbLargerTileSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.nmbLargerTileSize.Properties.Mask.EditMask = "d"
        Me.nmbLargerTileSize.Size = New System.Drawing.Size(51, 20)
        Me.nmbLargerTileSize.TabIndex = 3
        '
        'lblSampleTileName
        '
        Me.lblSampleTileName.AutoSize = True
        Me.lblSampleTileName.Location = New System.Drawing.Point(108, 81)
        Me.lblSampleTileName.Name = "lblSampleTileName"
        Me.lblSampleTileName.Size = New System.Drawing.Size(94, 13)
        Me.lblSampleTileName.TabIndex = 13
        Me.lblSampleTileName.Text = "lblSampleTileName"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(13, 61)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Tile name pattern:"
        '
        'lblLargeTileSize
        '
        Me.lblLargeTileSize.AutoSize = True
        Me.lblLargeTileSize.Location = New System.Drawing.Point(427, 81)
        Me.lblLargeTileSize.Name = "lblLargeTileSize"
        Me.lblLargeTileSize.Size = New System.Drawing.Size(151, 13)
        Me.lblLargeTileSize.TabIndex = 8
        Me.lblLargeTileSize.Text = "Lager tile size: 512x512 pixels"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(561, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Zoom level(s):"
        '
        'btnRun
        '
        Me.btnRun.ImageIndex = 0
        Me.btnRun.ImageList = Me.ImageList1
        Me.btnRun.Location = New System.Drawing.Point(564, 546)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(145, 45)
        Me.btnRun.TabIndex = 7
        Me.btnRun.Text = "Start Download"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'txtMapDescription
        '
        Me.txtMapDescription.Location = New System.Drawing.Point(12, 31)
        Me.txtMapDescription.Name = "txtMapDescription"
        Me.txtMapDescription.Size = New System.Drawing.Size(252, 20)
        Me.txtMapDescription.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Map description:"
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'prgrsBar
        '
        Me.prgrsBar.Location = New System.Drawing.Point(12, 546)
        Me.prgrsBar.Name = "prgrsBar"
        Me.prgrsBar.Size = New System.Drawing.Size(535, 23)
        Me.prgrsBar.TabIndex = 22
        '
        'lblStatus
        '
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblStatus.Location = New System.Drawing.Point(12, 578)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(535, 13)
        Me.lblStatus.TabIndex = 23
        Me.lblStatus.Text = "lblStatus"
        '
        'lblSelectedPolygons
        '
        Me.lblSelectedPolygons.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblSelectedPolygons.Location = New System.Drawing.Point(12, 57)
        Me.lblSelectedPolygons.Name = "lblSelectedPolygons"
        Me.lblSelectedPolygons.Size = New System.Drawing.Size(252, 13)
        Me.lblSelectedPolygons.TabIndex = 24
        Me.lblSelectedPolygons.Text = "Selected polygons: "
        '
        'flgZoomLevels
        '
        Me.flgZoomLevels.Localize = False
        Me.flgZoomLevels.Location = New System.Drawing.Point(559, 28)
        Me.flgZoomLevels.Name = "flgZoomLevels"
        Me.flgZoomLevels.OnlyTheseFlags = 0
        Me.flgZoomLevels.Size = New System.Drawing.Size(150, 297)
        Me.flgZoomLevels.TabIndex = 2
        Me.flgZoomLevels.Value = 0
        '
        'chkJustCacheTilesForOfflineUse
        '
        Me.chkJustCacheTilesForOfflineUse.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkJustCacheTilesForOfflineUse.Appearance.Options.UseBackColor = True
        Me.chkJustCacheTilesForOfflineUse.Caption = "Just cache tiles for offline use (downloaded tiles will not be saved on disk)"
        Me.chkJustCacheTilesForOfflineUse.Checked = True
        Me.chkJustCacheTilesForOfflineUse.Location = New System.Drawing.Point(12, 254)
        Me.chkJustCacheTilesForOfflineUse.Name = "chkJustCacheTilesForOfflineUse"
        Me.chkJustCacheTilesForOfflineUse.Size = New System.Drawing.Size(267, 71)
        Me.chkJustCacheTilesForOfflineUse.TabIndex = 3
        '
        'flgServers
        '
        Me.flgServers.Localize = False
        Me.flgServers.Location = New System.Drawing.Point(285, 28)
        Me.flgServers.Name = "flgServers"
        Me.flgServers.OnlyTheseFlags = 0
        Me.flgServers.Size = New System.Drawing.Size(245, 297)
        Me.flgServers.TabIndex = 1
        Me.flgServers.Value = 0
        '
        'chkCreateEsriJgwFile
        '
        Me.chkCreateEsriJgwFile.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkCreateEsriJgwFile.Appearance.Options.UseBackColor = True
        Me.chkCreateEsriJgwFile.Caption = "Create ESRI World File (.jgw) for each downloaded tile/image"
        Me.chkCreateEsriJgwFile.Checked = True
        Me.chkCreateEsriJgwFile.Location = New System.Drawing.Point(16, 107)
        Me.chkCreateEsriJgwFile.Name = "chkCreateEsriJgwFile"
        Me.chkCreateEsriJgwFile.Size = New System.Drawing.Size(405, 30)
        Me.chkCreateEsriJgwFile.TabIndex = 4
        '
        'chkCreateTxtFileWithTileCoordinates
        '
        Me.chkCreateTxtFileWithTileCoordinates.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkCreateTxtFileWithTileCoordinates.Appearance.Options.UseBackColor = True
        Me.chkCreateTxtFileWithTileCoordinates.Caption = "Create .txt file with LAT/LON coordinates of each tile"
        Me.chkCreateTxtFileWithTileCoordinates.Checked = True
        Me.chkCreateTxtFileWithTileCoordinates.Location = New System.Drawing.Point(16, 138)
        Me.chkCreateTxtFileWithTileCoordinates.Name = "chkCreateTxtFileWithTileCoordinates"
        Me.chkCreateTxtFileWithTileCoordinates.Size = New System.Drawing.Size(366, 30)
        Me.chkCreateTxtFileWithTileCoordinates.TabIndex = 5
        '
        'chkCombinetilesinlargertiles
        '
        Me.chkCombinetilesinlargertiles.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkCombinetilesinlargertiles.Appearance.Options.UseBackColor = True
        Me.chkCombinetilesinlargertiles.Caption = "Combine original tiles in larger tiles (choose size):"
        Me.chkCombinetilesinlargertiles.Checked = True
        Me.chkCombinetilesinlargertiles.Location = New System.Drawing.Point(16, 76)
        Me.chkCombinetilesinlargertiles.Name = "chkCombinetilesinlargertiles"
        Me.chkCombinetilesinlargertiles.Size = New System.Drawing.Size(345, 30)
        Me.chkCombinetilesinlargertiles.TabIndex = 2
        '
        'chkSaveDownloadedTilesontheDisk
        '
        Me.chkSaveDownloadedTilesontheDisk.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkSaveDownloadedTilesontheDisk.Appearance.Options.UseBackColor = True
        Me.chkSaveDownloadedTilesontheDisk.Caption = "Save downloaded tiles on the disk"
        Me.chkSaveDownloadedTilesontheDisk.Checked = True
        Me.chkSaveDownloadedTilesontheDisk.Location = New System.Drawing.Point(16, 45)
        Me.chkSaveDownloadedTilesontheDisk.Name = "chkSaveDownloadedTilesontheDisk"
        Me.chkSaveDownloadedTilesontheDisk.Size = New System.Drawing.Size(281, 30)
        Me.chkSaveDownloadedTilesontheDisk.TabIndex = 1
        '
        'chkCombineTilesIntoLargeImage
        '
        Me.chkCombineTilesIntoLargeImage.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkCombineTilesIntoLargeImage.Appearance.Options.UseBackColor = True
        Me.chkCombineTilesIntoLargeImage.Caption = "Combining all tiles in large map image"
        Me.chkCombineTilesIntoLargeImage.Checked = True
        Me.chkCombineTilesIntoLargeImage.Location = New System.Drawing.Point(16, 14)
        Me.chkCombineTilesIntoLargeImage.Name = "chkCombineTilesIntoLargeImage"
        Me.chkCombineTilesIntoLargeImage.Size = New System.Drawing.Size(302, 30)
        Me.chkCombineTilesIntoLargeImage.TabIndex = 0
        '
        'tabOptions
        '
        Me.tabOptions.Location = New System.Drawing.Point(13, 331)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedTabPage = Me.XtraTabPage1
        Me.tabOptions.Size = New System.Drawing.Size(704, 209)
        Me.tabOptions.TabIndex = 8
        Me.tabOptions.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2, Me.XtraTabPage3})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.chkReverseOrderYaxis)
        Me.XtraTabPage1.Controls.Add(Me.chkReverseOrderXaxis)
        Me.XtraTabPage1.Controls.Add(Me.ddlImageFormat)
        Me.XtraTabPage1.Controls.Add(Me.lblSampleTileName)
        Me.XtraTabPage1.Controls.Add(Me.Label9)
        Me.XtraTabPage1.Controls.Add(Me.cmbTileName)
        Me.XtraTabPage1.Controls.Add(Me.Label6)
        Me.XtraTabPage1.Controls.Add(Me.Label7)
        Me.XtraTabPage1.Controls.Add(Me.btnBrowswFolder)
        Me.XtraTabPage1.Controls.Add(Me.txtPath)
        Me.XtraTabPage1.Image = CType(resources.GetObject("XtraTabPage1.Image"), System.Drawing.Image)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(698, 178)
        Me.XtraTabPage1.Text = "File names"
        '
        'chkReverseOrderYaxis
        '
        Me.chkReverseOrderYaxis.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkReverseOrderYaxis.Appearance.Options.UseBackColor = True
        Me.chkReverseOrderYaxis.Caption = "Reverse order of Y axis"
        Me.chkReverseOrderYaxis.Checked = False
        Me.chkReverseOrderYaxis.Location = New System.Drawing.Point(16, 133)
        Me.chkReverseOrderYaxis.Name = "chkReverseOrderYaxis"
        Me.chkReverseOrderYaxis.Size = New System.Drawing.Size(281, 30)
        Me.chkReverseOrderYaxis.TabIndex = 4
        '
        'chkReverseOrderXaxis
        '
        Me.chkReverseOrderXaxis.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkReverseOrderXaxis.Appearance.Options.UseBackColor = True
        Me.chkReverseOrderXaxis.Caption = "Reverse order of X axis"
        Me.chkReverseOrderXaxis.Checked = False
        Me.chkReverseOrderXaxis.Location = New System.Drawing.Point(15, 97)
        Me.chkReverseOrderXaxis.Name = "chkReverseOrderXaxis"
        Me.chkReverseOrderXaxis.Size = New System.Drawing.Size(281, 30)
        Me.chkReverseOrderXaxis.TabIndex = 3
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.nmbLargerTileSize)
        Me.XtraTabPage2.Controls.Add(Me.chkCombineTilesIntoLargeImage)
        Me.XtraTabPage2.Controls.Add(Me.chkCreateEsriJgwFile)
        Me.XtraTabPage2.Controls.Add(Me.lblLargeTileSize)
        Me.XtraTabPage2.Controls.Add(Me.chkCreateTxtFileWithTileCoordinates)
        Me.XtraTabPage2.Controls.Add(Me.chkSaveDownloadedTilesontheDisk)
        Me.XtraTabPage2.Controls.Add(Me.chkCombinetilesinlargertiles)
        Me.XtraTabPage2.Image = CType(resources.GetObject("XtraTabPage2.Image"), System.Drawing.Image)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(698, 178)
        Me.XtraTabPage2.Text = "Output"
        '
        'XtraTabPage3
        '
        Me.XtraTabPage3.Controls.Add(Me.chkDrawMarkerInfo)
        Me.XtraTabPage3.Controls.Add(Me.chkDrawMarkers)
        Me.XtraTabPage3.Controls.Add(Me.chkDrawRoutes)
        Me.XtraTabPage3.Controls.Add(Me.chkIgnoreErrors)
        Me.XtraTabPage3.Image = CType(resources.GetObject("XtraTabPage3.Image"), System.Drawing.Image)
        Me.XtraTabPage3.Name = "XtraTabPage3"
        Me.XtraTabPage3.Size = New System.Drawing.Size(698, 178)
        Me.XtraTabPage3.Text = "Other"
        '
        'chkIgnoreErrors
        '
        Me.chkIgnoreErrors.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkIgnoreErrors.Appearance.Options.UseBackColor = True
        Me.chkIgnoreErrors.Caption = "Ignore error messages (don't stop downloading but add errors to the output txt f" & _
    "ile)"
        Me.chkIgnoreErrors.Checked = False
        Me.chkIgnoreErrors.Location = New System.Drawing.Point(15, 16)
        Me.chkIgnoreErrors.Name = "chkIgnoreErrors"
        Me.chkIgnoreErrors.Size = New System.Drawing.Size(559, 30)
        Me.chkIgnoreErrors.TabIndex = 0
        '
        'chkDrawRoutes
        '
        Me.chkDrawRoutes.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkDrawRoutes.Appearance.Options.UseBackColor = True
        Me.chkDrawRoutes.Caption = "Draw routes"
        Me.chkDrawRoutes.Checked = False
        Me.chkDrawRoutes.Location = New System.Drawing.Point(15, 52)
        Me.chkDrawRoutes.Name = "chkDrawRoutes"
        Me.chkDrawRoutes.Size = New System.Drawing.Size(559, 30)
        Me.chkDrawRoutes.TabIndex = 1
        '
        'chkDrawMarkers
        '
        Me.chkDrawMarkers.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkDrawMarkers.Appearance.Options.UseBackColor = True
        Me.chkDrawMarkers.Caption = "Draw Markers"
        Me.chkDrawMarkers.Checked = False
        Me.chkDrawMarkers.Location = New System.Drawing.Point(15, 88)
        Me.chkDrawMarkers.Name = "chkDrawMarkers"
        Me.chkDrawMarkers.Size = New System.Drawing.Size(559, 30)
        Me.chkDrawMarkers.TabIndex = 2
        '
        'chkDrawMarkerInfo
        '
        Me.chkDrawMarkerInfo.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkDrawMarkerInfo.Appearance.Options.UseBackColor = True
        Me.chkDrawMarkerInfo.Caption = "Draw Marker Info"
        Me.chkDrawMarkerInfo.Checked = False
        Me.chkDrawMarkerInfo.Location = New System.Drawing.Point(15, 124)
        Me.chkDrawMarkerInfo.Name = "chkDrawMarkerInfo"
        Me.chkDrawMarkerInfo.Size = New System.Drawing.Size(559, 30)
        Me.chkDrawMarkerInfo.TabIndex = 3
        '
        'frmDownloadMap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 623)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.lblSelectedPolygons)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.prgrsBar)
        Me.Controls.Add(Me.flgZoomLevels)
        Me.Controls.Add(Me.chkJustCacheTilesForOfflineUse)
        Me.Controls.Add(Me.flgServers)
        Me.Controls.Add(Me.txtMapDescription)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.grpRBot)
        Me.Controls.Add(Me.grpLeftTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDownloadMap"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ultimate Maps Downloader"
        CType(Me.nmbLeftTopLng.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmbLeftTopLat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpLeftTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLeftTop.ResumeLayout(False)
        Me.grpLeftTop.PerformLayout()
        CType(Me.grpRBot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRBot.ResumeLayout(False)
        Me.grpRBot.PerformLayout()
        CType(Me.nmbRightBottomLng.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmbRightBottomLat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ddlImageFormat.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbTileName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nmbLargerTileSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMapDescription.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.prgrsBar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOptions.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        Me.XtraTabPage1.PerformLayout()
        Me.XtraTabPage2.ResumeLayout(False)
        Me.XtraTabPage2.PerformLayout()
        Me.XtraTabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents flgServers As ucFlagsDx
    Friend WithEvents nmbLeftTopLng As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents nmbLeftTopLat As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents grpLeftTop As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents nmbRightBottomLng As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents nmbRightBottomLat As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPath As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnBrowswFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents flgZoomLevels As ucFlagsDx
    Friend WithEvents btnRun As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents grpRBot As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtMapDescription As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents chkCombineTilesIntoLargeImage As ucToggleSwitch
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblSampleTileName As System.Windows.Forms.Label
    Friend WithEvents chkJustCacheTilesForOfflineUse As ucToggleSwitch
    Friend WithEvents chkCombinetilesinlargertiles As ucToggleSwitch
    Friend WithEvents chkSaveDownloadedTilesontheDisk As ucToggleSwitch
    Friend WithEvents nmbLargerTileSize As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents chkCreateEsriJgwFile As ucToggleSwitch
    Friend WithEvents chkCreateTxtFileWithTileCoordinates As ucToggleSwitch
    Friend WithEvents lblLargeTileSize As System.Windows.Forms.Label
    Friend WithEvents errorProvider As DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider
    Friend WithEvents cmbTileName As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ddlImageFormat As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents prgrsBar As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblStatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSelectedPolygons As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tabOptions As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents chkReverseOrderYaxis As ucToggleSwitch
    Friend WithEvents chkReverseOrderXaxis As ucToggleSwitch
    Friend WithEvents XtraTabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPage3 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents chkIgnoreErrors As ucToggleSwitch
    Friend WithEvents chkDrawMarkerInfo As ucToggleSwitch
    Friend WithEvents chkDrawMarkers As ucToggleSwitch
    Friend WithEvents chkDrawRoutes As ucToggleSwitch
End Class
