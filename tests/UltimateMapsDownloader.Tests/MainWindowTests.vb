Imports System.Data
Imports System.Device.Location
Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraWizard
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' Main window, licence screens, settings, location services, Foursquare in a map tab and the
''' uninstall run. Forms are built without being shown (a shown map tab opens the activation
''' wizard) and driven through their own handlers; the uninstall run starts the program itself.
''' </summary>
<Collection("Program")>
Public Class MainWindowTests

    ''' <summary>
    ''' Champ de Mars point shared by the Foursquare tests: it is the current-location marker for
    ''' the nearby search and the map centre for the right-click search, so both tests expect venues
    ''' around the same place.
    ''' </summary>
    Private Shared ReadOnly ChampDeMars As New PointLatLng(48.857, 2.296)

    ''' <summary>
    ''' Reads a private control's Text through FormDriver.Get; an unknown member name or a member
    ''' that is not a Control makes this throw, which fails the test rather than returning an empty
    ''' string.
    ''' </summary>
    Private Shared Function Text(o As Object, name As String) As String
        Return CType([Get](o, name), Control).Text
    End Function

    ''' <summary>
    ''' The same reflective lookup, cast to the program's toggle switch so a test can both read and
    ''' set its Checked state.
    ''' </summary>
    Private Shared Function Toggle(o As Object, name As String) As ucToggleSwitch
        Return CType([Get](o, name), ucToggleSwitch)
    End Function

    ''' <summary>
    ''' Only the FoursquareMarker entries of the project's Foursquare overlay, copied into a list;
    ''' ToList fixes the result, so a later search does not change a list already taken.
    ''' </summary>
    Private Shared Function Venues(map As frmMap) As List(Of FoursquareMarker)
        Return map.UmdProject.FoursquareMarkers.Markers.OfType(Of FoursquareMarker).ToList()
    End Function

    ' ---- 1. Start: the main window opens the first map tab; 7. Skins ----

    <Fact>
    Public Sub MainWindow_Load_OpensTheFirstMapTab_ShowsTheOfflineState_AndListsTheSkinsToPick()
        ' The main window is shared by every test in the "Program" collection, so this test puts
        ' back the skin, the style setting and the child forms it changes.
        Dim main As frmMain = MyAppForms.MainForm
        Dim skin As String = DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName, style As String = MyAppSettings.ApplicationStyle
        ' Calls the Load handler directly instead of showing the window, so no message loop runs
        ' and no visible form is needed.
        Run(main, "frmMain_Load", main, EventArgs.Empty)
        Try
            ' Single throws if Load opened no map tab or more than one, so this also checks that
            ' exactly one was opened.
            Dim map As frmMap = main.MdiChildren.OfType(Of frmMap).Single()
            Assert.Equal(FormWindowState.Maximized, map.WindowState)
            ' The Work Offline button must mirror the stored setting, whichever value it holds.
            Assert.Equal(MyAppSettings.WorkOffline, CType([Get](main, "btnWorkOffline"), BarButtonItem).Down)
            Assert.Equal("Device Location Services", CType([Get](main, "DockPanel1"), Control).Text)

            ' The gallery is reached by reflection from galSkins, and its groups are flattened
            ' into one item list.
            Dim gallery As Object = [Get]([Get](main, "galSkins"), "Gallery")
            Dim items As List(Of GalleryItem) = CType([Get](gallery, "Groups"), IEnumerable(Of GalleryItemGroup)).SelectMany(Function(g) g.Items).ToList()
            Assert.Contains(items, Function(i) i.Caption = "Seven Classic")
            ' Invokes the gallery's Click member with the Black item, as a user's pick would; the
            ' two asserts then require the pick both to apply the skin and to store it in the
            ' settings.
            Run(gallery, "Click", items.First(Function(i) i.Caption = "Black"))
            Assert.Equal("Black", DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName)
            Assert.Equal("Black", MyAppSettings.ApplicationStyle)
        Finally
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = skin
            MyAppSettings.ApplicationStyle = style
            ' Disposing every MDI child leaves the shared main window without this tab for later
            ' tests.
            For Each child As Form In main.MdiChildren
                child.Dispose()
            Next
        End Try
    End Sub

    ' ---- 2. Activation wizard ----

    <Fact>
    Public Sub ActivationWizard_TrialPageRefusesAKeyWithoutTheTrialPrefix()
        ' The activation state is saved so the Finally can restore it even when an assert fails.
        Dim wasActivated As Boolean = MyAppSettings.IsActivated
        Using w As New frmActivationWizard
            Run(w, "frmActivationWizard_Load", w, EventArgs.Empty)
            Assert.Contains("15-day trial key", Text(w, "lblActivationInfo"))
            Dim wizard As WizardControl = CType([Get](w, "WizardControl1"), WizardControl)
            Dim keyPage As Object = [Get](w, "WizardPage2"), done As Object = [Get](w, "CompletionWizardPage1")
            Dim key As Control = CType([Get](w, "TextEdit1"), Control)
            Dim errors As DXErrorProvider = CType([Get](w, "DxErrorProvider1"), DXErrorProvider)
            Try
                ' Selecting WizardPage1 and then the key page walks the wizard forward as Next
                ' would; the following assert confirms the key page was reached.
                wizard.SelectedPage = CType([Get](w, "WizardPage1"), BaseWizardPage)
                wizard.SelectedPage = CType(keyPage, BaseWizardPage)
                Assert.Same(keyPage, wizard.SelectedPage)

                ' A key without the trial prefix: the move to the completion page must be refused,
                ' so the key page stays selected and the key box carries the error.
                key.Text = "ABC-123"
                wizard.SelectedPage = CType(done, BaseWizardPage)
                Assert.Same(keyPage, wizard.SelectedPage)
                Assert.StartsWith("Invalid trial key.", errors.GetError(key))

                ' The refused key must leave the activation state as it was.
                Assert.Equal(wasActivated, MyAppSettings.IsActivated)
            Finally
                MyAppSettings.IsActivated = wasActivated
            End Try
        End Using
    End Sub

    ' ---- 3. Register This Copy ----

    <Fact>
    Public Sub RegisterThisCopy_MarksEveryEmptyField_AndOnlyTheEmptyOnes()
        Using f As New frmRegisterProduct
            Run(f, "frmRegisterProduct_Load", f, EventArgs.Empty)
            Assert.Equal("Ultimate Maps Downloader 4.7.2", Text(f, "lblVersion"))
            Dim errors As DXErrorProvider = CType([Get](f, "errorProvider"), DXErrorProvider)
            ' The first OK with all three fields empty must put the same error text on each.
            Run(f, "btnOK_Click", f, EventArgs.Empty)
            For Each field As String In {"txtOrderId", "txtLicenseCode", "txtName"}
                Assert.Equal("Please enter value", errors.GetError(CType([Get](f, field), Control)))
            Next

            CType([Get](f, "txtOrderId"), Control).Text = "ORD-1001"
            CType([Get](f, "txtName"), Control).Text = "John Smith"
            ' The second OK with two fields filled: their errors must clear, the still-empty
            ' licence code keeps its error, DialogResult stays None so the form does not close,
            ' and the product stays unregistered.
            Run(f, "btnOK_Click", f, EventArgs.Empty)
            Assert.Equal("", errors.GetError(CType([Get](f, "txtOrderId"), Control)))
            Assert.Equal("", errors.GetError(CType([Get](f, "txtName"), Control)))
            Assert.Equal("Please enter value", errors.GetError(CType([Get](f, "txtLicenseCode"), Control)))
            Assert.Equal(DialogResult.None, f.DialogResult)
            Assert.False(LicenseHelpers.IsRegisteredProduct)
        End Using
    End Sub

    ' ---- 4. About and the discount offer ----

    <Fact>
    Public Sub About_ShowsTheVersionAndTrialCopy_AndTheDiscountOfferNamesItsDiscount()
        Using about As New frmAbout
            Run(about, "frmAbout_Load", about, EventArgs.Empty)
            Assert.Equal("Version 4.7.2", Text(about, "lblVersion"))
            Assert.Equal("Licensed to: TRIAL COPY", Text(about, "lblLicense"))
        End Using
        ' With the 25 percent discount type the offer text must name the discount, and Cancel must
        ' carry DialogResult.Cancel so it closes the dialog without further code.
        Using offer As New frmDiscountOffer With {.DiscounType = LicenseHelpers.DiscountypeEnum.Percent25}
            Run(offer, "frmDiscountOffer_Load", offer, EventArgs.Empty)
            Assert.Contains("25% discount", Text(offer, "lblOffer"))
            Assert.Equal(DialogResult.Cancel, CType([Get](offer, "btnCancel"), SimpleButton).DialogResult)
        End Using
        ' With the zero-discount type the text becomes a thank-you message instead of naming a
        ' discount.
        Using offer As New frmDiscountOffer With {.DiscounType = LicenseHelpers.DiscountypeEnum.Percent0}
            Run(offer, "frmDiscountOffer_Load", offer, EventArgs.Empty)
            Assert.StartsWith("Thank you for trying", Text(offer, "lblOffer"))
        End Using
    End Sub

    ' ---- 5. Settings ----

    <Fact>
    Public Sub Settings_LoadIntoTheControls_OkSavesAndAppliesThemToOpenMaps_CancelKeepsThem()
        ' Four settings are saved up front; the Finally restores grid, tablet mode and cache mode
        ' and reapplies them, while walking mode is expected to survive Cancel untouched.
        Dim grid As Boolean = MyAppSettings.ShowGrid, tablet As Boolean = MyAppSettings.TabletMode
        Dim mode As AccessMode = MyAppSettings.LoadMapImagesFrom, walking As Boolean = MyAppSettings.RoutesWalkingMode
        ' An open map tab parented to the main window, so the test can see SaveData apply the
        ' options to maps already open.
        Dim map As frmMap = LoadMap()
        map.MdiParent = MyAppForms.MainForm
        Try
            Using f As New frmOptions
                ' LoadData fills the controls from the settings; the cache mode is held in the
                ' lookup as the enum's integer written as text, hence ToString("D").
                f.LoadData()
                Assert.Equal(grid, Toggle(f, "chkGrid").Checked)
                Assert.Equal(tablet, Toggle(f, "chkTabletInterface").Checked)
                Assert.Equal(mode.ToString("D"), CType([Get](f, "ddlCacheMode"), LookUpEdit).EditValue.ToString())

                ' Flips the grid, turns tablet mode on and picks CacheOnly, then saves; the
                ' asserts below require the settings, the open tab's grid lines, GMap's global
                ' mode and the ribbon style to all follow.
                Toggle(f, "chkGrid").Checked = Not grid
                Toggle(f, "chkTabletInterface").Checked = True
                CType([Get](f, "ddlCacheMode"), LookUpEdit).EditValue = AccessMode.CacheOnly.ToString("D")
                Run(f, "SaveData")
            End Using
            Assert.Equal(Not grid, MyAppSettings.ShowGrid)
            Assert.Equal(Not grid, CType([Get](map, "GMap1"), GMapControl).ShowTileGridLines)
            Assert.Equal(AccessMode.CacheOnly, GMaps.Instance.Mode)
            Assert.Equal(RibbonControlStyle.TabletOffice, MyAppForms.MainForm.Ribbon.RibbonStyle)

            ' A second options form: walking mode is changed and then cancelled, and the stored
            ' value must stay the same.
            Using f As New frmOptions
                f.LoadData()
                Toggle(f, "chkWalkingMode").Checked = Not walking
                Run(f, "btnCancel_Click", f, EventArgs.Empty)
                Assert.Equal(DialogResult.Cancel, f.DialogResult)
            End Using
            Assert.Equal(walking, MyAppSettings.RoutesWalkingMode)
        Finally
            MyAppSettings.ShowGrid = grid
            MyAppSettings.TabletMode = tablet
            MyAppSettings.LoadMapImagesFrom = mode
            ' Reapplies the restored values so the live state, not only the stored settings, goes
            ' back as it was.
            frmOptions.SetGlobalApplicationOptions()
            map.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MapServers_ChooserKeepsTheTickedServers_AndTheDefaultServerListFollowsThem()
        Try
            Using chooser As New frmChooseMapProviders
                Run(chooser, "frmChooseMapProviders_Load", chooser, EventArgs.Empty)
                Dim servers As ucFlagsDx = CType([Get](chooser, "flgServers"), ucFlagsDx)
                ' The chooser must open showing the stored server flags, compared as an integer.
                Assert.Equal(CInt(MyAppSettings.EnabledMapServers), servers.Value)
                ' Two flags OR-ed together tick exactly those two servers.
                servers.Value = Enums.MapTypeFlag.OpenCycleMap Or Enums.MapTypeFlag.OpenSeaMap
                Run(chooser, "btnOK_Click", chooser, EventArgs.Empty)
                Assert.Equal(DialogResult.OK, chooser.DialogResult)
                ' The test itself stores EnabledServers, so the options form below sees the
                ' chooser's result only through the settings.
                MyAppSettings.EnabledMapServers = chooser.EnabledServers
            End Using
            Using f As New frmOptions
                f.LoadData()
                Dim list As LookUpEdit = CType([Get](f, "ddlDefaultMapServer"), LookUpEdit)
                Dim rows As DataTable = CType(list.Properties.DataSource, DataTable)
                ' The lookup's DataTable, read through its "text" column, must list exactly the
                ' two ticked servers in this order, and the default must fall to the first one,
                ' given as its integer string.
                Assert.Equal({"OpenCycleMap", "OpenSeaMap"}, rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("text"))).ToArray())
                Assert.Equal(CInt(Enums.MapTypeFlag.OpenCycleMap).ToString(), list.EditValue.ToString())
            End Using
        Finally
            ' Puts back a fixed flag value, not the value that was stored before the test.
            MyAppSettings.EnabledMapServers = 268435487L
        End Try
    End Sub

    ' ---- 6. Work Offline ----

    <Fact>
    Public Sub WorkOffline_DownReadsTilesFromTheCacheOnly_AndIsKept_UpGoesBackToTheServer()
        ' Setting Down on the shared main window's button must take effect through the button's
        ' own handling, with no click.
        Dim button As BarButtonItem = CType([Get](MyAppForms.MainForm, "btnWorkOffline"), BarButtonItem)
        Dim mode As AccessMode = MyAppSettings.LoadMapImagesFrom
        Try
            ' Down: the live tile mode and the stored load-from setting both become CacheOnly and
            ' WorkOffline is stored as true; up again, the mode returns to ServerAndCache.
            button.Down = True
            Assert.Equal(AccessMode.CacheOnly, GMaps.Instance.Mode)
            Assert.True(MyAppSettings.WorkOffline)
            Assert.Equal(AccessMode.CacheOnly, MyAppSettings.LoadMapImagesFrom)
            button.Down = False
            Assert.Equal(AccessMode.ServerAndCache, GMaps.Instance.Mode)
            Assert.False(MyAppSettings.WorkOffline)
        Finally
            ' Leaves the button up and restores both the stored and the live access mode, whatever
            ' the asserts did.
            button.Down = False
            MyAppSettings.LoadMapImagesFrom = mode
            GMaps.Instance.Mode = mode
        End Try
    End Sub

    ' ---- 8. Location services ----

    <Fact>
    Public Sub LocationServices_StartReadsTheTrackIntoThePanel_AndStopStops()
        ' The current synchronization context is saved and a Windows Forms one installed, so work
        ' posted back to this thread runs in the message loop that WaitFor pumps.
        Dim context As SynchronizationContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Using gps As New ucGpsToolsWin7
            Try
                ' Starts location reading through the start button's handler, then waits up to the
                ' default ten seconds for a first position.
                Run(gps, "startButton_Click_1", gps, EventArgs.Empty)
                WaitFor(Function() Text(gps, "positionTextBox") <> "")
                Assert.Equal("Ready", Text(gps, "txtStatus"))
                ' Values are checked by prefix or suffix, so later digits of the coordinates,
                ' altitude, speed and accuracy may vary.
                Assert.StartsWith("Lat: 48.858", Text(gps, "positionTextBox"))
                Assert.Contains("Lng: 2.294", Text(gps, "positionTextBox"))
                Assert.StartsWith("34", Text(gps, "altitudeTextBox"))
                Assert.EndsWith(" km/h", Text(gps, "speedTextBox"))
                Assert.StartsWith("HA: 10", Text(gps, "txtAcuracy"))
                Assert.NotEqual("", Text(gps, "dateTimeTextBox"))

                ' Stop must bring the status to Disabled within the wait.
                Run(gps, "stopButton_Click_1", gps, EventArgs.Empty)
                WaitFor(Function() Text(gps, "txtStatus") = "Disabled")
            Finally
                ' Stops again in the Finally so reading ends even after a failed assert, then puts
                ' the saved context back.
                Run(gps, "stopButton_Click_1", gps, EventArgs.Empty)
                SynchronizationContext.SetSynchronizationContext(context)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LocationServices_AnUnknownFixShowsUnknown_AndTheAddressAnswerCoversErrorCancelAndUnknown()
        Using gps As New ucGpsToolsWin7
            ' A fix with NaN coordinates, fed straight to the position handler, must show Unknown
            ' for both position and speed.
            Dim fix As New GeoPosition(Of GeoCoordinate)(DateTimeOffset.Now, New GeoCoordinate(Double.NaN, Double.NaN))
            Run(gps, "m_LocationWatcher_PositionChanged", gps, New GeoPositionChangedEventArgs(Of GeoCoordinate)(fix))
            Assert.Equal("Unknown", Text(gps, "positionTextBox"))
            Assert.Equal("Unknown", Text(gps, "speedTextBox"))

            ' Wraps the address-completed handler so each case passes only the address, the error
            ' and the cancelled flag.
            Dim answer = Sub(a As CivicAddress, err As Exception, cancelled As Boolean) Run(gps, "m_AddressResolver_ResolveAddressCompleted", gps, New ResolveAddressCompletedEventArgs(a, err, cancelled, Nothing))
            ' Resolving the NaN location gives an address that the handler must show as Unknown
            ' Address.
            answer(New CivicAddressResolver().ResolveAddress(fix.Location), Nothing, False)
            Assert.Equal("Unknown Address", Text(gps, "txtAddrs"))
            answer(Nothing, Nothing, True)
            Assert.Equal("Address Resolving Canceled", Text(gps, "txtAddrs"))
            ' With an error, the text must carry the error's message and end with the cancelled
            ' flag, even though the flag is also set.
            answer(Nothing, New TimeoutException("no answer"), True)
            Assert.Contains("no answer", Text(gps, "txtAddrs"))
            Assert.EndsWith("Canceled: True", Text(gps, "txtAddrs"))
        End Using
    End Sub

    ' ---- 9. Foursquare in a map tab ----

    <Fact>
    Public Sub Foursquare_GalleryLoadsWithIcons_VenuesAndTipsComeAtTheCurrentLocation_AndShowOnHover()
        Using map As frmMap = LoadMap()
            Dim groups = CType([Get](map, "galFSquare"), GalleryDropDown).Gallery.Groups
            Dim items As List(Of GalleryItem) = groups.SelectMany(Function(g) g.Items).ToList()
            ' Gallery items are keyed by category tag in Tag; every item must also have an image.
            Assert.Contains(items, Function(i) CStr(i.Tag) = "c2" AndAlso i.Caption = "Food")
            Assert.Contains(items, Function(i) CStr(i.Tag) = "c32")
            Assert.All(items, Sub(i) Assert.NotNull(i.Image))

            map.UmdProject.CurrentMarker.Position = ChampDeMars
            Click(map, "FSQR_GetNearbyLocations")
            Click(map, "FSQR_GetNearbyLocations") ' a second search adds no copy of a venue shown
            ' Single fails if the venue is missing or appears twice, so this checks the repeated
            ' search.
            Dim bar As FoursquareMarker = Venues(map).Single(Function(v) v.MarkerName = "Le Bar du Champ")
            ' The description starts with the address, a line break, then the category name.
            Assert.StartsWith("25 Avenue de La Bourdonnais, Paris, France" & vbCrLf & "Wine Bar", bar.MarkerDescription)
            ' The venue's category icon must be in the shared image list under its category tag.
            Assert.True(FoursquareMarker.IconImages.Images.ContainsKey("c32"))

            Click(map, "FSQR_GetNearbyTips")
            Dim eiffel As FoursquareMarker = Venues(map).Single(Function(v) v.MarkerName = "Tour Eiffel")
            ' Tips fetched afterwards must be appended to an existing venue's description.
            Assert.Contains("Buy the lift tickets online to skip the queue.", eiffel.MarkerDescription)

            ' Entering the marker must record it as the last tooltip target; the leave call then
            ' clears the hover.
            Run(map, "GMap1_OnMarkerEnter", eiffel)
            Assert.Same(eiffel, [Get](map, "m_ToolTipLastLocation"))
            Run(map, "GMap1_OnMarkerLeave", eiffel)
        End Using
    End Sub

    <Fact>
    Public Sub Foursquare_AlongARightClickedRoute_AndByAGalleryCategory()
        Using map As frmMap = LoadMap()
            ' The current location is in London but the route is in Paris, so Paris venues with no
            ' London one show that the search followed the clicked route.
            map.UmdProject.CurrentMarker.Position = New PointLatLng(51.5194, -0.127)
            map.UmdProject.SetRouteStart(New PointLatLng(48.8603, 2.2874))
            map.UmdProject.AddPointToRoute(New PointLatLng(48.854, 2.3045))
            Dim route As GMapRoute = map.UmdProject.Routes.Routes.Single()
            ' The field that holds the right-clicked route; setting it directly stands in for a
            ' right-click on that route.
            Dim routeClicked As FieldInfo = GetType(frmMap).GetField("m_routeRightClick", Flags)

            routeClicked.SetValue(map, route)
            Click(map, "FSQR_GetNearbyLocations")
            Dim names As List(Of String) = Venues(map).Select(Function(v) v.MarkerName).ToList()
            Assert.Contains("Esplanade du Trocadéro", names)
            Assert.Contains("Pizzeria du Champ de Mars", names)
            Assert.DoesNotContain("British Museum", names)

            ' Markers are cleared so the next search is judged on its own results.
            map.UmdProject.FoursquareMarkers.Markers.Clear()
            ' the route clicked again, then a right click on the map at the Champ de Mars
            Dim gmap As GMapControl = CType([Get](map, "GMap1"), GMapControl)
            ' Fixed zoom and centre give Local a stable pixel for the Champ de Mars inside the
            ' 1000 by 700 client area.
            gmap.Zoom = 17
            gmap.Position = ChampDeMars
            Run(map, "GMap1_OnRouteClick", route, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Dim p As Drawing.Point = Local(gmap, ChampDeMars)
            ' After a right-click on the route, a right-click on the map: the expected list below
            ' has no route-only venue such as Esplanade du Trocadéro, so the later map click
            ' decides where the category search runs.
            Run(map, "GMap1_MouseClick", gmap, New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
            Dim gallery As GalleryDropDown = CType([Get](map, "galFSquare"), GalleryDropDown)
            Dim food As GalleryItem = gallery.Gallery.Groups.SelectMany(Function(g) g.Items).First(Function(i) CStr(i.Tag) = "c2")
            ' Clicking the food category (tag c2) must return only the three food venues near that
            ' point.
            Run(map, "galPOI_GalleryItemClick", gallery.Gallery, New GalleryItemClickEventArgs(food, gallery.Gallery))
            ' Sorted before comparing, so the order in which venues arrive does not matter.
            Assert.Equal({"Boulangerie Saint-Dominique", "Le Jules Verne", "Pizzeria du Champ de Mars"}, Venues(map).Select(Function(v) v.MarkerName).OrderBy(Function(n) n).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Foursquare_IsHiddenWhenTurnedOff_AndLoadsNoCategoriesOffline()
        ' Both settings are saved and restored in the Finally.
        Dim enabled As Boolean = MyAppSettings.EnableFoursquare, offline As Boolean = MyAppSettings.WorkOffline
        Try
            ' Turned off, the Foursquare ribbon group must be hidden and its button never visible.
            MyAppSettings.EnableFoursquare = False
            Using map As frmMap = LoadMap()
                Assert.False(CType([Get](map, "grpFoursquare"), RibbonPageGroup).Visible)
                Assert.Equal(BarItemVisibility.Never, CType([Get](map, "btnFoursquare"), BarItem).Visibility)
            End Using
            MyAppSettings.EnableFoursquare = True
            ' Turned on but offline, the group shows yet the gallery must load no category groups.
            MyAppSettings.WorkOffline = True
            Using map As frmMap = LoadMap()
                Assert.True(CType([Get](map, "grpFoursquare"), RibbonPageGroup).Visible)
                Assert.Empty(CType([Get](map, "galFSquare"), GalleryDropDown).Gallery.Groups)
            End Using
        Finally
            MyAppSettings.EnableFoursquare = enabled
            MyAppSettings.WorkOffline = offline
        End Try
    End Sub

    ' ---- 10. The uninstall run ----

    <Fact>
    Public Sub UninstallRun_ClearsTheTileCache_MarksTheCopyUninstalled_AndEndsWithoutTheMainWindow()
        ' A new folder under the temp path for each run, so no earlier run's files are present; it
        ' becomes the child process's config home.
        Dim home As String = Path.Combine(Path.GetTempPath(), "umd-uninstall-" & Guid.NewGuid().ToString("N"))
        ' A tile file inside the program's cache tree under that folder; the run must delete it.
        Dim tile As String = Path.Combine(home, "UltimateMapsDownloader", "Cache", "TileDBv5", "OpenStreetMap", "3", "4", "2.png")
        Directory.CreateDirectory(Path.GetDirectoryName(tile))
        File.WriteAllBytes(tile, {137, 80, 78, 71})
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UltimateMapsDownloader.exe")
        ' Runs the built program under mono with the UninstallApp argument quoted and padded with
        ' spaces; UseShellExecute must be False for EnvironmentVariables to reach the child.
        Dim start As New ProcessStartInfo("mono", """" & exe & """ "" UninstallApp """) With {.UseShellExecute = False}
        ' Under Mono, the application-data folder follows XDG_CONFIG_HOME, so the cache and
        ' settings the run touches are the ones in the temp folder.
        start.EnvironmentVariables("XDG_CONFIG_HOME") = home
        ' Makes Mono match paths regardless of letter case and backslash separators.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("MONO_ENV_OPTIONS") = "-O=-deadce"
        Using program As Process = Process.Start(start)
            ' Waits at most 60 seconds; a process still running is killed so it cannot outlive the
            ' test, and the assert then fails.
            Dim ended As Boolean = program.WaitForExit(60000)
            If Not ended Then program.Kill()
            Assert.True(ended)
            ' The run must end by itself with exit code 0.
            Assert.Equal(0, program.ExitCode)
        End Using
        Assert.False(File.Exists(tile))
        ' The settings file in the temp folder must hold a UNST key entry after the run.
        Assert.Contains("key=""UNST""", File.ReadAllText(Path.Combine(home, "UltimateMapsDownloader", "mysettings.config")))
    End Sub
End Class
