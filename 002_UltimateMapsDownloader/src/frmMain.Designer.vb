<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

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
        Me.components = New System.ComponentModel.Container
        Dim BarButtonItem24 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem25 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem31 As DevExpress.XtraBars.BarButtonItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim BarButtonItem16 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem18 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem19 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem17 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem20 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem21 As DevExpress.XtraBars.BarButtonItem
        Dim BarButtonItem22 As DevExpress.XtraBars.BarButtonItem
        Dim BarDockingMenuItem1 As DevExpress.XtraBars.BarDockingMenuItem
        Dim RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
        Dim RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Dim RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.grpRegistration = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.btnBuyNow = New DevExpress.XtraBars.BarButtonItem
        Me.btnRegister = New DevExpress.XtraBars.BarButtonItem
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl
        Me.ApplicationMenu1 = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.btnTest = New DevExpress.XtraBars.BarButtonItem
        Me.btnWorkOffline = New DevExpress.XtraBars.BarButtonItem
        Me.galSkins = New DevExpress.XtraBars.RibbonGalleryBarItem
        Me.BarButtonItem29 = New DevExpress.XtraBars.BarButtonItem
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblStatusBarText = New DevExpress.XtraBars.BarStaticItem
        Me.aniWorking = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemMarqueeProgressBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemMarqueeProgressBar
        Me.lblMapServer = New DevExpress.XtraBars.BarStaticItem
        Me.lblZoomLevel = New DevExpress.XtraBars.BarStaticItem
        Me.lblLat = New DevExpress.XtraBars.BarStaticItem
        Me.lblLng = New DevExpress.XtraBars.BarStaticItem
        Me.RibbonStatusBar1 = New DevExpress.XtraBars.Ribbon.RibbonStatusBar
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.DockPanel1 = New DevExpress.XtraBars.Docking.DockPanel
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer
        Me.UcGpsTools1 = New UltimateMapsDownloader.ucGpsToolsWin7
        Me.DocumentManager1 = New DevExpress.XtraBars.Docking2010.DocumentManager(Me.components)
        Me.TabbedView1 = New DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView(Me.components)
        Dim RibbonPageGroup4 As DevExpress.XtraBars.Ribbon.RibbonPageGroup = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        BarButtonItem24 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem25 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem31 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem16 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem18 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem19 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem17 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem20 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem21 = New DevExpress.XtraBars.BarButtonItem
        BarButtonItem22 = New DevExpress.XtraBars.BarButtonItem
        BarDockingMenuItem1 = New DevExpress.XtraBars.BarDockingMenuItem
        RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage
        RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplicationMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMarqueeProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DockPanel1.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.DocumentManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabbedView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonPageGroup4
        '
        RibbonPageGroup4.ItemLinks.Add(BarButtonItem24)
        RibbonPageGroup4.ItemLinks.Add(BarButtonItem25)
        RibbonPageGroup4.ItemLinks.Add(BarButtonItem31, True)
        RibbonPageGroup4.Name = "RibbonPageGroup4"
        RibbonPageGroup4.Text = "Actions"
        '
        'BarButtonItem24
        '
        BarButtonItem24.Caption = "New Map"
        BarButtonItem24.Glyph = CType(resources.GetObject("BarButtonItem14.Glyph"), System.Drawing.Image)
        BarButtonItem24.Id = 27
        BarButtonItem24.Name = "BarButtonItem14"
        BarButtonItem24.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        BarButtonItem24.Tag = "NewMap"
        '
        'BarButtonItem25
        '
        BarButtonItem25.Caption = "Open Map Project"
        BarButtonItem25.Glyph = CType(resources.GetObject("BarButtonItem15.Glyph"), System.Drawing.Image)
        BarButtonItem25.Id = 28
        BarButtonItem25.Name = "BarButtonItem15"
        BarButtonItem25.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        BarButtonItem25.Tag = "Open Map Project"
        '
        'BarButtonItem31
        '
        BarButtonItem31.Caption = "Show/Hide Location Services"
        BarButtonItem31.Glyph = CType(resources.GetObject("BarButtonItem4.Glyph"), System.Drawing.Image)
        BarButtonItem31.Id = 61
        BarButtonItem31.Name = "BarButtonItem4"
        BarButtonItem31.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        BarButtonItem31.Tag = "LocationServices"
        '
        'BarButtonItem16
        '
        BarButtonItem16.Caption = "Settings..."
        BarButtonItem16.Glyph = CType(resources.GetObject("BarButtonItem28.Glyph"), System.Drawing.Image)
        BarButtonItem16.Id = 53
        BarButtonItem16.Name = "BarButtonItem28"
        BarButtonItem16.Tag = "Settings"
        '
        'BarButtonItem18
        '
        BarButtonItem18.Caption = "Check for Updates"
        BarButtonItem18.Glyph = CType(resources.GetObject("BarButtonItem3.Glyph"), System.Drawing.Image)
        BarButtonItem18.Id = 8
        BarButtonItem18.Name = "BarButtonItem3"
        BarButtonItem18.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        BarButtonItem18.Tag = "Check for Updates"
        BarButtonItem18.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarButtonItem19
        '
        BarButtonItem19.Caption = "Support Portal"
        BarButtonItem19.Id = 11
        BarButtonItem19.LargeGlyph = CType(resources.GetObject("BarButtonItem5.LargeGlyph"), System.Drawing.Image)
        BarButtonItem19.Name = "BarButtonItem5"
        BarButtonItem19.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'BarButtonItem17
        '
        BarButtonItem17.Caption = "Share With Your Friends"
        BarButtonItem17.Id = 12
        BarButtonItem17.LargeGlyph = CType(resources.GetObject("BarButtonItem6.LargeGlyph"), System.Drawing.Image)
        BarButtonItem17.Name = "BarButtonItem6"
        BarButtonItem17.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        BarButtonItem17.Tag = "Facebook Share"
        BarButtonItem17.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarButtonItem20
        '
        BarButtonItem20.Caption = "Tweet"
        BarButtonItem20.Id = 16
        BarButtonItem20.LargeGlyph = CType(resources.GetObject("BarButtonItem10.LargeGlyph"), System.Drawing.Image)
        BarButtonItem20.Name = "BarButtonItem10"
        BarButtonItem20.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'BarButtonItem21
        '
        BarButtonItem21.Caption = "Knowledge Base"
        BarButtonItem21.Glyph = CType(resources.GetObject("BarButtonItem12.Glyph"), System.Drawing.Image)
        BarButtonItem21.Id = 18
        BarButtonItem21.Name = "BarButtonItem12"
        BarButtonItem21.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'BarButtonItem22
        '
        BarButtonItem22.Caption = "Share on LinkedIn"
        BarButtonItem22.Id = 41
        BarButtonItem22.LargeGlyph = CType(resources.GetObject("BarButtonItem1.LargeGlyph"), System.Drawing.Image)
        BarButtonItem22.Name = "BarButtonItem1"
        BarButtonItem22.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        BarButtonItem22.Tag = "Linkedin Share"
        '
        'BarDockingMenuItem1
        '
        BarDockingMenuItem1.Caption = "MDI Windows"
        BarDockingMenuItem1.Glyph = CType(resources.GetObject("BarDockingMenuItem1.Glyph"), System.Drawing.Image)
        BarDockingMenuItem1.Id = 47
        BarDockingMenuItem1.Name = "BarDockingMenuItem1"
        '
        'RibbonPage2
        '
        RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {RibbonPageGroup4, Me.grpRegistration, RibbonPageGroup1, RibbonPageGroup2})
        RibbonPage2.Image = CType(resources.GetObject("RibbonPage1.Image"), System.Drawing.Image)
        RibbonPage2.MergeOrder = 1
        RibbonPage2.Name = "RibbonPage1"
        RibbonPage2.Text = "Home"
        '
        'grpRegistration
        '
        Me.grpRegistration.ItemLinks.Add(Me.btnBuyNow)
        Me.grpRegistration.ItemLinks.Add(Me.btnRegister)
        Me.grpRegistration.Name = "grpRegistration"
        Me.grpRegistration.Text = "Registration"
        '
        'btnBuyNow
        '
        Me.btnBuyNow.Caption = "Buy Now"
        Me.btnBuyNow.Glyph = CType(resources.GetObject("btnBuyNow.Glyph"), System.Drawing.Image)
        Me.btnBuyNow.Id = 42
        Me.btnBuyNow.Name = "btnBuyNow"
        Me.btnBuyNow.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'btnRegister
        '
        Me.btnRegister.Caption = "Register This Copy"
        Me.btnRegister.Glyph = CType(resources.GetObject("btnRegister.Glyph"), System.Drawing.Image)
        Me.btnRegister.Id = 43
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        Me.btnRegister.Tag = "Register This Copy"
        '
        'RibbonPageGroup1
        '
        RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItem2)
        RibbonPageGroup1.ItemLinks.Add(BarButtonItem18, True)
        RibbonPageGroup1.Name = "RibbonPageGroup1"
        RibbonPageGroup1.Text = "Help"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "About Ultimate Maps Downloader"
        Me.BarButtonItem2.Glyph = CType(resources.GetObject("BarButtonItem2.Glyph"), System.Drawing.Image)
        Me.BarButtonItem2.Id = 7
        Me.BarButtonItem2.Name = "BarButtonItem2"
        Me.BarButtonItem2.RibbonStyle = CType(((DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText) _
                    Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        Me.BarButtonItem2.Tag = "About"
        '
        'RibbonPageGroup2
        '
        RibbonPageGroup2.ItemLinks.Add(BarButtonItem17)
        RibbonPageGroup2.ItemLinks.Add(BarButtonItem20)
        RibbonPageGroup2.ItemLinks.Add(BarButtonItem22)
        RibbonPageGroup2.Name = "RibbonPageGroup3"
        RibbonPageGroup2.Text = "Share"
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ApplicationButtonDropDownControl = Me.ApplicationMenu1
        Me.RibbonControl1.ApplicationCaption = "Ultimate Maps Downloader"
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Images = Me.imgList
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.BarButtonItem2, BarButtonItem18, BarButtonItem19, BarButtonItem17, BarButtonItem20, BarButtonItem21, BarButtonItem24, BarButtonItem25, Me.lblStatusBarText, Me.btnTest, BarButtonItem22, Me.btnBuyNow, Me.btnRegister, BarDockingMenuItem1, BarButtonItem16, Me.BarButtonItem29, Me.btnWorkOffline, Me.aniWorking, Me.lblMapServer, Me.lblZoomLevel, Me.lblLat, Me.lblLng, BarButtonItem31, Me.galSkins})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 7
        Me.RibbonControl1.MdiMergeStyle = DevExpress.XtraBars.Ribbon.RibbonMdiMergeStyle.OnlyWhenMaximized
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {RibbonPage2})
        Me.RibbonControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMarqueeProgressBar1})
        Me.RibbonControl1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2013
        Me.RibbonControl1.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[True]
        Me.RibbonControl1.Size = New System.Drawing.Size(950, 147)
        Me.RibbonControl1.StatusBar = Me.RibbonStatusBar1
        Me.RibbonControl1.Toolbar.ItemLinks.Add(BarDockingMenuItem1)
        '
        'ApplicationMenu1
        '
        Me.ApplicationMenu1.ItemLinks.Add(Me.btnTest)
        Me.ApplicationMenu1.ItemLinks.Add(BarButtonItem16, True)
        Me.ApplicationMenu1.ItemLinks.Add(Me.btnWorkOffline)
        Me.ApplicationMenu1.ItemLinks.Add(Me.galSkins)
        Me.ApplicationMenu1.ItemLinks.Add(Me.BarButtonItem2, True)
        Me.ApplicationMenu1.ItemLinks.Add(Me.btnBuyNow, True)
        Me.ApplicationMenu1.ItemLinks.Add(Me.btnRegister)
        Me.ApplicationMenu1.ItemLinks.Add(Me.BarButtonItem29, True)
        Me.ApplicationMenu1.Name = "ApplicationMenu1"
        Me.ApplicationMenu1.Ribbon = Me.RibbonControl1
        '
        'btnTest
        '
        Me.btnTest.Caption = "TEST"
        Me.btnTest.Id = 40
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Tag = "Test"
        '
        'btnWorkOffline
        '
        Me.btnWorkOffline.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnWorkOffline.Caption = "Work Offline"
        Me.btnWorkOffline.Id = 55
        Me.btnWorkOffline.Name = "btnWorkOffline"
        '
        'galSkins
        '
        Me.galSkins.Caption = "Skins"
        Me.galSkins.CategoryGuid = New System.Guid("6ffddb2b-9015-4d97-a4c1-91613e0ef537")
        Me.galSkins.Id = 6
        Me.galSkins.Name = "galSkins"
        '
        'BarButtonItem29
        '
        Me.BarButtonItem29.Caption = "Exit"
        Me.BarButtonItem29.Glyph = CType(resources.GetObject("BarButtonItem29.Glyph"), System.Drawing.Image)
        Me.BarButtonItem29.Id = 54
        Me.BarButtonItem29.Name = "BarButtonItem29"
        Me.BarButtonItem29.Tag = "Exit"
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "")
        Me.imgList.Images.SetKeyName(1, "")
        Me.imgList.Images.SetKeyName(2, "")
        Me.imgList.Images.SetKeyName(3, "Google-icon.gif")
        Me.imgList.Images.SetKeyName(4, "OpenStreet-icon.png")
        Me.imgList.Images.SetKeyName(5, "Virtual Earth - icon.jpg")
        Me.imgList.Images.SetKeyName(6, "yahoo_red-icon.png")
        Me.imgList.Images.SetKeyName(7, "globe-Vista-32x32.png")
        Me.imgList.Images.SetKeyName(8, "nokia-here-09-32x32.png")
        Me.imgList.Images.SetKeyName(9, "Country_16x16.png")
        '
        'lblStatusBarText
        '
        Me.lblStatusBarText.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.lblStatusBarText.Caption = "Ultimate Maps Downloader"
        Me.lblStatusBarText.Id = 39
        Me.lblStatusBarText.ImageIndex = 0
        Me.lblStatusBarText.Name = "lblStatusBarText"
        Me.lblStatusBarText.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'aniWorking
        '
        Me.aniWorking.Edit = Me.RepositoryItemMarqueeProgressBar1
        Me.aniWorking.Id = 56
        Me.aniWorking.Name = "aniWorking"
        '
        'RepositoryItemMarqueeProgressBar1
        '
        Me.RepositoryItemMarqueeProgressBar1.Name = "RepositoryItemMarqueeProgressBar1"
        '
        'lblMapServer
        '
        Me.lblMapServer.Caption = "Map Server"
        Me.lblMapServer.Id = 57
        Me.lblMapServer.Name = "lblMapServer"
        Me.lblMapServer.TextAlignment = System.Drawing.StringAlignment.Near
        Me.lblMapServer.Width = 100
        '
        'lblZoomLevel
        '
        Me.lblZoomLevel.Caption = "Zoom"
        Me.lblZoomLevel.Glyph = CType(resources.GetObject("lblZoomLevel.Glyph"), System.Drawing.Image)
        Me.lblZoomLevel.Id = 58
        Me.lblZoomLevel.LargeGlyph = CType(resources.GetObject("lblZoomLevel.LargeGlyph"), System.Drawing.Image)
        Me.lblZoomLevel.Name = "lblZoomLevel"
        Me.lblZoomLevel.TextAlignment = System.Drawing.StringAlignment.Near
        Me.lblZoomLevel.Width = 85
        '
        'lblLat
        '
        Me.lblLat.AutoSize = DevExpress.XtraBars.BarStaticItemSize.None
        Me.lblLat.Caption = "Lat"
        Me.lblLat.Glyph = CType(resources.GetObject("lblLat.Glyph"), System.Drawing.Image)
        Me.lblLat.Id = 59
        Me.lblLat.LargeGlyph = CType(resources.GetObject("lblLat.LargeGlyph"), System.Drawing.Image)
        Me.lblLat.Name = "lblLat"
        Me.lblLat.TextAlignment = System.Drawing.StringAlignment.Near
        Me.lblLat.Width = 100
        '
        'lblLng
        '
        Me.lblLng.Caption = "Lng"
        Me.lblLng.Glyph = CType(resources.GetObject("lblLng.Glyph"), System.Drawing.Image)
        Me.lblLng.Id = 60
        Me.lblLng.LargeGlyph = CType(resources.GetObject("lblLng.LargeGlyph"), System.Drawing.Image)
        Me.lblLng.Name = "lblLng"
        Me.lblLng.TextAlignment = System.Drawing.StringAlignment.Near
        Me.lblLng.Width = 100
        '
        'RibbonStatusBar1
        '
        Me.RibbonStatusBar1.ItemLinks.Add(Me.lblStatusBarText)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.aniWorking, True)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.lblMapServer, True)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.lblZoomLevel)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.lblLat, True)
        Me.RibbonStatusBar1.ItemLinks.Add(Me.lblLng)
        Me.RibbonStatusBar1.Location = New System.Drawing.Point(0, 617)
        Me.RibbonStatusBar1.Name = "RibbonStatusBar1"
        Me.RibbonStatusBar1.Ribbon = Me.RibbonControl1
        Me.RibbonStatusBar1.Size = New System.Drawing.Size(950, 31)
        '
        'DockManager1
        '
        Me.DockManager1.Form = Me
        Me.DockManager1.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.DockPanel1})
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl"})
        '
        'DockPanel1
        '
        Me.DockPanel1.Controls.Add(Me.DockPanel1_Container)
        Me.DockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel1.ID = New System.Guid("cf026126-b3f2-4a8a-b7d9-fd423fb14c22")
        Me.DockPanel1.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.OriginalSize = New System.Drawing.Size(261, 200)
        Me.DockPanel1.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel1.SavedIndex = 0
        Me.DockPanel1.Size = New System.Drawing.Size(261, 475)
        Me.DockPanel1.Text = "DockPanel1"
        Me.DockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.UcGpsTools1)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(4, 38)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(253, 433)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'UcGpsTools1
        '
        Me.UcGpsTools1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UcGpsTools1.Location = New System.Drawing.Point(0, 0)
        Me.UcGpsTools1.Name = "UcGpsTools1"
        Me.UcGpsTools1.Size = New System.Drawing.Size(253, 433)
        Me.UcGpsTools1.TabIndex = 0
        '
        'DocumentManager1
        '
        Me.DocumentManager1.MdiParent = Me
        Me.DocumentManager1.MenuManager = Me.RibbonControl1
        Me.DocumentManager1.ShowThumbnailsInTaskBar = DevExpress.Utils.DefaultBoolean.[False]
        Me.DocumentManager1.View = Me.TabbedView1
        Me.DocumentManager1.ViewCollection.AddRange(New DevExpress.XtraBars.Docking2010.Views.BaseView() {Me.TabbedView1})
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(950, 648)
        Me.Controls.Add(Me.RibbonStatusBar1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frmMain"
        Me.Ribbon = Me.RibbonControl1
        Me.StatusBar = Me.RibbonStatusBar1
        Me.Text = "Ultimate Maps Downloader"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApplicationMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMarqueeProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DockPanel1.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        CType(Me.DocumentManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabbedView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents ApplicationMenu1 As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents lblStatusBarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents DocumentManager1 As DevExpress.XtraBars.Docking2010.DocumentManager
    Friend WithEvents grpRegistration As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Private WithEvents btnTest As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem29 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnWorkOffline As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents aniWorking As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemMarqueeProgressBar1 As DevExpress.XtraEditors.Repository.RepositoryItemMarqueeProgressBar
    Friend WithEvents lblMapServer As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents lblZoomLevel As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents lblLat As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents lblLng As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents DockPanel1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents UcGpsTools1 As UltimateMapsDownloader.ucGpsToolsWin7
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBuyNow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnRegister As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents TabbedView1 As DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView
    Friend WithEvents galSkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents imgList As ImageList

End Class
