' Hosts the application's main MDI window: a ribbon whose item clicks are dispatched by tag or
' caption, a tabbed document view that map windows open into, and a status bar showing map server,
' zoom and cursor coordinates. Child windows go through OpenForm and dialogs through
' OpenDialogForm; both update the status text, and OpenForm also wraps the load in a wait form.
' The m_EnableWaitForm flag is shared state: Load clears it so its own startup relies on the
' splash screen, and ShowWaitForm and CloseWaitForm return early while it is false. On closing,
' unregistered copies see a discount offer that can cancel the shutdown.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports UltimateMapsDownloader.Helpers


Public Class frmMain

    ''' <summary>
    ''' Gate read by ShowWaitForm and CloseWaitForm; it starts True, is cleared for the duration of
    ''' frmMain_Load and is set back to True afterwards.
    ''' </summary>
    Private m_EnableWaitForm As Boolean = True

#Region "Main Form Members General And Pieces Properties"

    Public Sub New()
        MyBase.new()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Maps onto the Stopped flag of the marquee bar's repository item, so True means the working
    ''' animation is halted and False lets it run.
    ''' </summary>
    Public Property AnimationWorkingStoped() As Boolean
        Get
            Return CType(aniWorking.Edit, RepositoryItemMarqueeProgressBar).Stopped
        End Get
        Set(ByVal value As Boolean)
            CType(aniWorking.Edit, RepositoryItemMarqueeProgressBar).Stopped = value
        End Set
    End Property

#End Region
#Region "Main Form Members General Events"
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The wait form is disabled because the splash screen manager built below, with the first
        ' map window as its parent form, covers startup instead.
        Try
            ' No wait form for main form load
            m_EnableWaitForm = False

            ' Set tablet mode
            SetTabletMode()

            ' Status labels start empty and are filled later through the Staus_ methods.
            lblLat.Caption = ""
            lblLng.Caption = ""
            lblMapServer.Caption = ""
            lblStatusBarText.Caption = "Starting..."
            lblZoomLevel.Caption = ""

            ' Load map window
            Dim frm As New frmMap

            ' Create particular instance of SplashScreenManager and set splash screen form
            If Not (1 = 0 AndAlso Diagnostics.Debugger.IsAttached) Then
                Dim virtualSplashScreenManager As New DevExpress.XtraSplashScreen.SplashScreenManager(frm, GetType(frmSplashScreen), True, True)
            End If

            ' Set button test visibiltiy
            If Diagnostics.Debugger.IsAttached Then
                ' The Test button appears only when a debugger is attached; its click case in
                ' RibbonControl1_ItemClick does nothing.
                btnTest.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            Else
                btnTest.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            End If

            DockPanel1.Text = "Device Location Services"

            CType(aniWorking.Edit, RepositoryItemMarqueeProgressBar).Stopped = True

            ' Restores the saved offline toggle; btnWorkOffline_DownChanged is where this toggle
            ' is turned into a tile access mode.
            btnWorkOffline.Down = MyAppSettings.WorkOffline

            ' Registered copies hide the registration group and both purchase buttons;
            ' unregistered copies keep them.
            If LicenseHelpers.IsRegisteredProduct Then
                grpRegistration.Visible = False
                btnBuyNow.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                btnRegister.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            End If

            ' Opened while m_EnableWaitForm is False, so the wait-form calls inside OpenForm
            ' return immediately.
            OpenForm(frm)

            DevExpress.XtraBars.Helpers.SkinHelper.InitSkinGallery(Me.galSkins, False, True)

        Catch ex As Exception
            ' Setup errors go to the shared handler, and execution then falls through so the wait
            ' form is re-enabled whether or not setup succeeded.
            MyAppContext.HandleException(ex)
        End Try

        ' Enable the splash screen form
        m_EnableWaitForm = True
    End Sub

    Private Sub RibbonControl1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles RibbonControl1.ItemClick
        Try
            ' Tag takes precedence over caption as the dispatch key, so an item tagged "NewMap"
            ' matches that case whatever its caption says; a key matching no case does nothing.
            Dim ObjectId = ""

            If e.Item.Tag IsNot Nothing Then
                ObjectId = e.Item.Tag.ToString()
            Else
                ObjectId = e.Item.Caption.Trim()
            End If

            Select Case ObjectId

                Case "Test"

                Case "Buy Now"

                    Process.Start(LicenseHelpers.BuyNowURL)

                Case "Linkedin Share"

                    Process.Start("http://www.linkedin.com/shareArticle?mini=true&url=http://www.product-site.example/&title=Ultimate%20Maps%20Downloader&summary=Awesome%20mapping%20software%20http://short-link.example/share")

                Case "Tweet"

                    Process.Start("http://twitter.com/home?status=Check%20this%20awesome%20mapping%20software%20Ultimate%20Maps%20Downloader%20http://short-link.example/share")

                ' The new map window is opened before LoadProject runs, so the project loads into
                ' a tab that already exists; cancelling the file dialog opens nothing.
                Case "Open Map Project"
                    Dim file As New OpenFileDialog()
                    file.Filter = "Ultimate Maps Downloader XML File (*.xml)|*.xml|All files (*.*)|*.*"
                    If file.ShowDialog() = DialogResult.OK Then
                        Dim NewForm As New frmMap
                        OpenForm(NewForm)
                        NewForm.LoadProject(file.FileName)
                    End If

                Case "NewMap"

                    Dim frm As New frmMap
                    OpenForm(frm)

                Case "Settings"

                    OpenDialogForm(New frmOptions)

                Case "About"

                    OpenDialogForm(New frmAbout)

                Case "CloseAllWindows"

                    For Each ChildForm As System.Windows.Forms.Form In Me.MdiChildren
                        ChildForm.Close()
                    Next

                Case "Register This Copy"

                    OpenDialogForm(New frmRegisterProduct)

                Case "Buy Now"

                    Process.Start(LicenseHelpers.BuyNowURL)

                Case "Exit"
                    If Helpers.ShowConfirm("Are you really sure that you want to exit this application?", "Confirm - Ultimate Maps Downloader") Then
                        Application.Exit()
                    End If

                Case "LocationServices"
                    ' Toggles the location panel: a hidden or auto-hidden panel is shown, any
                    ' other state hides it.
                    If DockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden Or DockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide Then
                        DockPanel1.Show()
                    Else
                        DockPanel1.Hide()
                    End If

            End Select

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checked means CacheOnly, unchecked means ServerAndCache; the mode is written to the
    ''' settings, pushed to the shared GMaps instance and the toggle itself is persisted as
    ''' WorkOffline.
    ''' </summary>
    Private Sub btnWorkOffline_DownChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWorkOffline.DownChanged
        ' Change the current access mode
        If btnWorkOffline.Down Then
            MyAppSettings.LoadMapImagesFrom = AccessMode.CacheOnly
        Else
            MyAppSettings.LoadMapImagesFrom = AccessMode.ServerAndCache
        End If
        GMaps.Instance.Mode = MyAppSettings.LoadMapImagesFrom

        ' Save the can's new status
        MyAppSettings.WorkOffline = btnWorkOffline.Down

    End Sub

    Private Sub xtraTabbedMdiManager1_SelectedPageChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Selects the first merged ribbon page whenever the active MDI child is a map window.
        If TypeOf DocumentManager1.MdiParent.ActiveMdiChild Is frmMap Then
            RibbonControl1.SelectedPage = RibbonControl1.MergedPages(0)
        End If

    End Sub

    Private Sub galSkins_GalleryItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemClickEventArgs) Handles galSkins.GalleryItemClick
        Try
            ' The clicked skin item's Tag becomes the stored application style; failures are
            ' reported as warnings, not errors.
            MyAppSettings.ApplicationStyle = e.Item.Tag
        Catch ex As Exception
            MyAppContext.HandleWarningException(ex)
        End Try
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Dim ShowDiscount As Boolean = False
        Dim random As New Random((CInt(DateTime.Now.Ticks Mod Integer.MaxValue)))
        Dim DateLastVersion = LicenseHelpers.DateFirstRunLastVersion

        ' Only unregistered copies see the offer; choosing Cancel there sets e.Cancel and keeps
        ' the application open, while any other result lets it close.
        If Not LicenseHelpers.IsRegisteredProduct Then ShowDiscount = True

        If ShowDiscount Then
            If ShowDiscountOffer() = Windows.Forms.DialogResult.Cancel Then
                '--Handles FormClosing Event to stop the shutdown or logoff, if desired
                e.Cancel = True
            End If
        End If

    End Sub

#End Region
#Region "Main Form Members General Functions And Helpers"

    ''' <summary>
    ''' An already visible form is only focused; otherwise it becomes an MDI child, gets a tab using
    ''' image 9 with its own text as caption, and is shown, while the Finally block closes the wait
    ''' form even if a step throws.
    ''' </summary>
    Public Sub OpenForm(ByVal frm As System.Windows.Forms.Form)
        If Not frm.Visible Then
            Try
                ' The first run of the latest version gets a longer wait message; other runs use
                ' ShowWaitForm's defaults.
                If LicenseHelpers.IsFirstRunLatestVersion Then
                    MyAppForms.MainForm.ShowWaitForm("Starting my very first run", "This may take for a while...")
                Else
                    MyAppForms.MainForm.ShowWaitForm()
                End If
                MyAppContext.StatusBarText = "Loading form '" & frm.Text & "'..."
                frm.MdiParent = Me
                Dim newDocument As DevExpress.XtraBars.Docking2010.Views.BaseDocument = Me.TabbedView1.AddDocument(frm)
                newDocument.Image = Me.imgList.Images(9)
                newDocument.Caption = frm.Text
                frm.Show()
            Finally
                MyAppForms.MainForm.CloseWaitForm()
            End Try
        Else
            frm.Focus()

        End If

        ' For map windows the main ribbon switches to the first page of that window's ribbon,
        ' whether the window was just opened or only focused.
        If TypeOf frm Is frmMap Then Me.Ribbon.SelectedPage = CType(frm, frmMap).RibbonControl1.Pages(0)

    End Sub
    ''' <summary>
    ''' Setting Owner keeps the dialog above the main window. The caller receives the dialog result
    ''' unchanged, and the dialog is disposed once it closes.
    ''' </summary>
    Public Function OpenDialogForm(ByRef frm As Form) As DialogResult

        MyAppContext.StatusBarText = "Loading form '" & frm.Text & "'..."
        frm.Owner = Me
        ' Any border, box or taskbar settings the caller made on the form are overwritten here so
        ' every dialog opens fixed-size and centred.
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.StartPosition = FormStartPosition.CenterScreen
        frm.MinimizeBox = False
        frm.MaximizeBox = False
        frm.ShowInTaskbar = False

        Using frm
            Return frm.ShowDialog()
        End Using
    End Function
    Public Function GetMapServerImage(ByVal MapType As Enums.MapTypeFlag) As System.Drawing.Image
        Select Case MapType
            ' The six listed map types get image 4; every other type returns Nothing, which leaves
            ' the status label without a glyph in Staus_SetMapServer.
            Case Enums.MapTypeFlag.OpenSeaMap, Enums.MapTypeFlag.OpenCycleLandscapeMap, Enums.MapTypeFlag.OpenCycleMap, Enums.MapTypeFlag.OpenCycleTransportMap, Enums.MapTypeFlag.OpenStreetMap, Enums.MapTypeFlag.OpenStreet4U
                Return (imgList.Images(4))
            Case Else
                Return Nothing
        End Select

    End Function
    Public Sub Staus_SetMapServer(ByVal MapType As Enums.MapTypeFlag)
        ' The caption comes from the enum value's description attribute rather than its name.
        lblMapServer.Caption = EnumDescriptionAttribute.GetEnumDescription(MapType)
        lblMapServer.Glyph = GetMapServerImage(MapType)
    End Sub
    Public Sub Staus_SetZoomLevel(ByVal Zoom As Integer)
        ' The #0 format forces at least one digit, so zoom 0 shows "Zoom 0" and zoom 12 shows
        ' "Zoom 12".
        lblZoomLevel.Caption = String.Format("Zoom {0:#0}", Zoom)
    End Sub
    Public Sub Staus_SetMouseLocation(ByVal Location As PointLatLng)
        ' A latitude beyond ±85 or a longitude beyond ±180 blanks its label; 86.3 latitude shows
        ' empty, while 45.5 is shown in the current culture's number format.
        If Math.Abs(Location.Lat) <= 85.0 Then
            lblLat.Caption = String.Format(Globalization.CultureInfo.CurrentCulture, "{0}", Location.Lat)
        Else
            lblLat.Caption = ""
        End If

        If Math.Abs(Location.Lng) <= 180.0 Then
            lblLng.Caption = String.Format(Globalization.CultureInfo.CurrentCulture, "{0}", Location.Lng)
        Else
            lblLng.Caption = ""
        End If

    End Sub
    ''' <summary>
    ''' An explicit discount type is used as given; Unknown triggers selection. A first-run date
    ''' equal to today gives 20% and more than 65 days after it gives 10%. Otherwise fresh random
    ''' draws are tested in order, each with roughly a 1-in-N chance (29 for 50%, 23 for 25%, 17 for
    ''' 20%, 11 for 15%, 5 for 10%), falling back to 0%. For example, ten days after first run, a
    ''' first draw whose remainder modulo 29 is 1 yields 50%.
    ''' </summary>
    Public Function ShowDiscountOffer(Optional ByVal discounType As LicenseHelpers.DiscountypeEnum = LicenseHelpers.DiscountypeEnum.Unknown) As Windows.Forms.DialogResult
        Dim DateLastVersion = LicenseHelpers.DateFirstRunLastVersion
        Dim random As New Random((CInt(DateTime.Now.Ticks Mod Integer.MaxValue)))
        Dim MyNewForm As New frmDiscountOffer
        MyNewForm.StartPosition = FormStartPosition.CenterScreen

        If discounType = LicenseHelpers.DiscountypeEnum.Unknown Then
            discounType = LicenseHelpers.DiscountypeEnum.Percent0
            ' Comparing formatted dates matches on calendar day only, ignoring the time of day.
            If DateLastVersion.ToString("yyyy-MM-dd") = DateTime.Now.ToString("yyyy-MM-dd") Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent20
            ElseIf DateTime.Now > DateLastVersion.AddDays(65) Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent10
            ElseIf random.Next Mod 29 = 1 Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent50
            ElseIf random.Next Mod 23 = 1 Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent25
            ElseIf random.Next Mod 17 = 1 Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent20
            ElseIf random.Next Mod 11 = 1 Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent15
            ElseIf random.Next Mod 5 = 1 Then
                discounType = LicenseHelpers.DiscountypeEnum.Percent10
            Else
                discounType = LicenseHelpers.DiscountypeEnum.Percent0
            End If

        End If

        MyNewForm.DiscounType = discounType

        ' The offer dialog's result is returned unchanged; frmMain_Closing treats Cancel as a
        ' request to stay open.
        Return MyNewForm.ShowDialog()

    End Function

#End Region
#Region "Dialog Helpers"
    ''' <summary>
    ''' Show the WaitForm.
    ''' </summary>
    ''' <param name="caption">Wait form caption</param>
    ''' <param name="description">Wait form description</param>
    Public Sub ShowWaitForm(Optional ByVal caption As String = "Please Wait", Optional ByVal description As String = "Working...")
        Try
            ' Returns silently while disabled, which covers the whole of frmMain_Load.
            If Not m_EnableWaitForm Then
                Return
            End If
            ' A new wait form is shown only when none is visible, so nested calls just replace the
            ' caption and description of the existing one; Locked blocks input to the active form
            ' while it shows.
            If DevExpress.XtraSplashScreen.SplashScreenManager.Default Is Nothing OrElse Not DevExpress.XtraSplashScreen.SplashScreenManager.Default.IsSplashFormVisible Then

                DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(ActiveForm, GetType(DevExpress.XtraWaitForm.DemoWaitForm), True, False, False, DevExpress.XtraSplashScreen.ParentFormState.Locked)
            End If
            If Not DevExpress.XtraSplashScreen.SplashScreenManager.Default Is Nothing Then
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormCaption(caption)
                DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription(description)
            End If
        Catch ex As Exception
            ' Errors are shown in a message box rather than propagated, so a failing wait form
            ' never stops the caller's work.
            MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Close the Wait Form.
    ''' </summary>
    Public Sub CloseWaitForm()
        ' If frmMain WaitForm disabled.
        If Not m_EnableWaitForm Then
            Return
        End If
        ' Closes relative to whichever form is active at that moment, matching the ActiveForm used
        ' when the wait form was shown.
        If Not DevExpress.XtraSplashScreen.SplashScreenManager.Default Is Nothing Then
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False, 0, ActiveForm)
        End If
    End Sub

#End Region
#Region "Setup Environment"
    ''' <summary>
    ''' Set style for tablet mode.
    ''' </summary>
    Public Sub SetTabletMode()
        ' Works on MyAppForms.MainForm's ribbon rather than Me, so that reference must already
        ' point at the main form when frmMain_Load calls this; TabletMode selects TabletOffice,
        ' otherwise Office2013.
        If MyAppSettings.TabletMode Then
            MyAppForms.MainForm.RibbonControl1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.TabletOffice
        Else
            MyAppForms.MainForm.RibbonControl1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2013
        End If
    End Sub
#End Region

End Class
