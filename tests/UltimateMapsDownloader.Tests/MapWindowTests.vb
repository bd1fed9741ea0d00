Imports System.Drawing
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraPrinting
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' The map window's view, navigation, search, download area, image, print and project jobs: each
''' test builds a map form (its Load handler, not Show, so no activation dialog opens) and drives
''' the form's own ribbon, gallery, list, menu and map handlers with the arguments the controls
''' pass. The map services stand-in serves tiles, geocoding and routes.
''' </summary>
<Collection("Program")>
Public Class MapWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Eiffel and NotreDame are reused as marker and map positions, and several asserts compare
    ''' Map.Position to them exactly, so they must pass through the form unchanged.
    ''' </summary>
    Private Shared ReadOnly Eiffel As New PointLatLng(48.85837, 2.294481)
    Private Shared ReadOnly NotreDame As New PointLatLng(48.85297, 2.3499)
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own map form, and Dispose
    ''' releases it afterwards.
    ''' </summary>
    Private ReadOnly m_Form As frmMap

    Public Sub New()
        m_Form = LoadMap()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Form.Dispose()
    End Sub

    Private ReadOnly Property Map As GMapControl
        Get
            ' The control is looked up by name on every read, so a test always sees the form's
            ' current GMap1.
            Return CType([Get](m_Form, "GMap1"), GMapControl)
        End Get
    End Property

    Private ReadOnly Property Project As UmdProject
        Get
            Return m_Form.UmdProject
        End Get
    End Property

    ''' <summary>A caption of the main window's status bar.</summary>
    Private Shared Function Status(name As String) As String
        ' Captions are read from the shared main window's status bar, not from this map form, so
        ' status asserts see whatever map last wrote there.
        Return CType([Get](MyAppForms.MainForm, name), BarItem).Caption
    End Function

    Private Function Item(Of T)(name As String) As T
        Return CType([Get](m_Form, name), T)
    End Function

    Private Sub Click(id As String, Optional menu As String = Nothing)
        FormDriver.Click(m_Form, id, menu)
    End Sub

    Private Function Local(p As PointLatLng) As Point
        Return FormDriver.Local(Map, p)
    End Function

    ''' <summary>Runs the message loop until the map's tile loading is over (the animation stops).</summary>
    Private Shared Sub PumpUntilTilesLoaded()
        ' One stopwatch covers both loops, so the whole wait is capped at 20 seconds; if loading
        ' never starts, the first loop gives up after one second and the second loop ends at once.
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' Loading starts on the tile threads: give it a moment to begin before waiting for its end.
        While MyAppForms.MainForm.AnimationWorkingStoped AndAlso watch.ElapsedMilliseconds < 1000
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        While Not MyAppForms.MainForm.AnimationWorkingStoped AndAlso watch.ElapsedMilliseconds < 20000
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        ' This fails only when the animation was still running after 20 seconds.
        Assert.True(MyAppForms.MainForm.AnimationWorkingStoped)
    End Sub

    ''' <summary>Waits for the tiles themselves: the animation may also belong to a load of another map.</summary>
    Private Sub PumpUntilCovered()
        ' The test passes once fewer than 5% of the sampled pixels show the background colour.
        WaitFor(Function() Uncovered() < 0.05, 20)
    End Sub

    ''' <summary>The share of the map image that shows the control's background (no tile there).</summary>
    Private Function Uncovered() As Double
        ' Pixels are sampled every 37 pixels from offset 5; a 600 by 400 image gives 17 columns (5
        ' to 597) and 11 rows (5 to 375), which is 187 samples, and the result is bare divided by
        ' that count. A tile pixel that happens to equal BackColor also counts as bare.
        Using img As Bitmap = CType(Map.ToImage(), Bitmap)
            Dim bare As Integer = 0, n As Integer = 0
            For x As Integer = 5 To img.Width - 1 Step 37
                For y As Integer = 5 To img.Height - 1 Step 37
                    n += 1
                    If img.GetPixel(x, y).ToArgb() = Map.BackColor.ToArgb() Then bare += 1
                Next
            Next
            Return bare / n
        End Using
    End Function

    Private Function HintText() As String
        ' The tooltip controller's window is read by name, and its title and text are joined with
        ' "|", so an expected text can be compared after its first line break is replaced by "|".
        Dim window As Object = [Get](Item(Of Object)("ToolTipController1"), "window")
        Return CStr([Get](window, "title")) & "|" & CStr([Get](window, "text"))
    End Function

    ' ---- 1. The map: tiles, working animation, status bar ----

    <Fact>
    Public Sub Map_TilesLoadUnderTheWorkingAnimation_AndTheStatusBarShowsServerZoomAndMouse()
        ' Reading Handle creates the control's window handle before the view is set and reloaded.
        Dim handle As IntPtr = Map.Handle
        Map.Zoom = 6
        Map.Position = New PointLatLng(47.5, 9.5)
        Map.ReloadMap()
        ' The flag must already be cleared when ReloadMap returns, before any message is pumped.
        Assert.False(MyAppForms.MainForm.AnimationWorkingStoped)
        PumpUntilTilesLoaded()
        PumpUntilCovered()

        Assert.Equal("OpenStreetMap", Status("lblMapServer"))
        Assert.Equal("Zoom 6", Status("lblZoomLevel"))
        ' Changing Zoom updates both the status label and the zoom list caption at once, with no
        ' message pumping.
        Map.Zoom = 7
        Assert.Equal("Zoom 7", Status("lblZoomLevel"))
        Assert.Equal("Zoom 7", Item(Of BarListItem)("lstZoomLevels").Caption)

        ' The expected coordinates are converted from the same pixel that the handler gets, and
        ' the labels are compared with the current culture's ToString.
        Dim at As PointLatLng = Map.FromLocalToLatLng(300, 200)
        Run(m_Form, "GMap1_MouseMove", Map, New MouseEventArgs(MouseButtons.None, 0, 300, 200, 0))
        Assert.Equal(at.Lat.ToString(), Status("lblLat"))
        Assert.Equal(at.Lng.ToString(), Status("lblLng"))
    End Sub

    <Fact>
    Public Sub TileLoadEvents_OnlyTheFirstStartStartsTheAnimation_AndOnlyTheFirstCompletionStopsIt()
        Dim main As frmMain = MyAppForms.MainForm
        ' With the flag True, the first start clears it. After the flag is set True again, a
        ' second start must leave it alone.
        main.AnimationWorkingStoped = True
        Run(m_Form, "GMap1_OnTileLoadStart")
        Assert.False(main.AnimationWorkingStoped)
        main.AnimationWorkingStoped = True
        Run(m_Form, "GMap1_OnTileLoadStart")
        Assert.True(main.AnimationWorkingStoped)
        ' Completions mirror the starts: the first one sets the flag True, and the second one
        ' leaves a False flag as it is.
        main.AnimationWorkingStoped = False
        Run(m_Form, "GMap1_OnTileLoadComplete")
        Assert.True(main.AnimationWorkingStoped)
        main.AnimationWorkingStoped = False
        Run(m_Form, "GMap1_OnTileLoadComplete")
        Assert.False(main.AnimationWorkingStoped)
        ' The flag is left True so that later tests start with the animation stopped.
        main.AnimationWorkingStoped = True
    End Sub

    <Fact>
    Public Sub MouseLocation_OutsideTheMercatorWorldBlanksItsLabel()
        ' Longitude 180.5 lies past the edge, and both labels must then be blank. The point (-85,
        ' -180) lies on the edge and must still be shown.
        MyAppForms.MainForm.Staus_SetMouseLocation(New PointLatLng(85.03, 180.5))
        Assert.Equal("", Status("lblLat"))
        Assert.Equal("", Status("lblLng"))
        MyAppForms.MainForm.Staus_SetMouseLocation(New PointLatLng(-85, -180))
        Assert.Equal((-85.0).ToString(), Status("lblLat"))
        Assert.Equal((-180.0).ToString(), Status("lblLng"))
    End Sub

    ' ---- 2. Map Type gallery ----

    <Fact>
    Public Sub MapTypeGallery_ListsTheEnabledServers_AndPickingOneSwitchesAndUpdatesTheCaptions()
        ' pick finds the first item in any group whose Tag text equals the argument and raises the
        ' click handler with the arguments the gallery passes; First throws if no item matches.
        Dim gallery = Item(Of GalleryDropDown)("galMapTypes").Gallery
        Dim pick = Sub(tag As String)
                       Dim it As GalleryItem = gallery.Groups.SelectMany(Function(g) g.Items).First(Function(i) CStr(i.Tag) = tag)
                       Run(m_Form, "galMapType_GalleryItemClick", gallery, New GalleryItemClickEventArgs(it, gallery))
                   End Sub
        ' Only two servers are enabled while the gallery is rebuilt. The Finally block restores
        ' the setting even if LoadMapTypes throws, so later tests see the usual server set.
        MyAppSettings.EnabledMapServers = Enums.MapTypeFlag.OpenStreetMap Or Enums.MapTypeFlag.OpenSeaMap
        Try
            Run(m_Form, "LoadMapTypes")
        Finally
            MyAppSettings.EnabledMapServers = 268435487L
        End Try
        ' The gallery holds exactly one group with two items, tagged "1" and "16"; picking tag 16
        ' must select the OpenSeaMap provider.
        Assert.Equal({"OpenStreet Maps"}, gallery.Groups.Select(Function(g) g.Caption))
        Assert.Equal({"1", "16"}, gallery.Groups(0).Items.Select(Function(i) CStr(i.Tag)))

        pick("16")
        Assert.Equal(Helpers.UmdMapType2GmapMapProvider(Enums.MapTypeFlag.OpenSeaMap).Id, Map.MapProvider.Id)
        Assert.Equal("OpenSeaMap", Item(Of BarItem)("btnMapType").Caption)
        Assert.Equal("OpenSeaMap", m_Form.Text)
        Assert.Equal("OpenSeaMap", Status("lblMapServer"))

        ' Picking the server that is already selected must not touch the form's caption.
        m_Form.Text = "unchanged"
        pick("16")
        Assert.Equal("unchanged", m_Form.Text)
    End Sub

    ' ---- 3. Zoom In / Out, Zoom Level list, Zoom to This Location ----

    <Fact>
    Public Sub Zoom_InAndOutCentreOnTheCurrentLocation_TheListPicksALevel_AndZoomToLocationZoomsIn()
        Map.Zoom = 10
        ' The current-location marker is moved between clicks, and each zoom step centres the map
        ' on that marker, not on the old map centre.
        Project.CurrentMarker.Position = Eiffel
        Click("ZoomIn")
        Assert.Equal(11, Map.Zoom)
        Assert.Equal(Eiffel, Map.Position)
        Assert.Equal("Zoom 11", Status("lblZoomLevel"))
        Project.CurrentMarker.Position = NotreDame
        Click("ZoomOut")
        Assert.Equal(10, Map.Zoom)
        Assert.Equal(NotreDame, Map.Position)

        ' The list index is zero-based: index 4 selects zoom 5, and the list keeps 4 as its
        ' ItemIndex.
        Run(m_Form, "lstZoomLevels_ListItemClick", Item(Of Object)("lstZoomLevels"), New ListItemClickEventArgs(4))
        Assert.Equal(5, Map.Zoom)
        Assert.Equal(4, Item(Of BarListItem)("lstZoomLevels").ItemIndex)

        Project.CurrentMarker.Position = Eiffel
        ' Starting from zoom 5, the popup item zooms in one step, to 6, and centres on the marker.
        Click("Zoom to this location", "popmenuLocation")
        Assert.Equal(6, Map.Zoom)
        Assert.Equal(Eiffel, Map.Position)
    End Sub

    <Fact>
    Public Sub Zoom_StopsAt20AndAtMinZoom_WithAStatusMessage()
        ' At zoom 20 a further ZoomIn leaves the zoom unchanged and writes the status message;
        ' ZoomOut behaves the same way at MinZoom.
        Map.Zoom = 20
        Click("ZoomIn")
        Assert.Equal(20, Map.Zoom)
        Assert.Equal("Maximum zoom level is reached", Status("lblStatusBarText"))
        Map.Zoom = Map.MinZoom
        Click("ZoomOut")
        Assert.Equal(Map.MinZoom, Map.Zoom)
        Assert.Equal("Minimum zoom level is reached", Status("lblStatusBarText"))
    End Sub

    ' ---- 4. Reload Map ----

    <Fact>
    Public Sub Reload_FetchesFromTheServerOnce_ThenTheOfflineModeHoldsAgain()
        Dim handle As IntPtr = Map.Handle
        Map.Zoom = 15
        Map.Position = New PointLatLng(-20.123, 57.456)
        ' In CacheOnly mode the Reload button must still fetch tiles from the server, and it must
        ' leave the mode CacheOnly when it returns.
        GMaps.Instance.Mode = AccessMode.CacheOnly
        Try
            Click("Reload")
            Assert.Equal(AccessMode.CacheOnly, GMaps.Instance.Mode)
            PumpUntilCovered()

            ' A plain reload in CacheOnly mode must leave more than 80% of the samples bare.
            Map.ReloadMap()
            PumpUntilTilesLoaded()
            Assert.True(Uncovered() > 0.8)
        Finally
            ' ServerAndCache is restored even on failure, because the other tests fetch tiles from
            ' the server.
            GMaps.Instance.Mode = AccessMode.ServerAndCache
        End Try
    End Sub

    ' ---- 5. Home ----

    <Fact>
    Public Sub Home_GoesToTheHomePositionAndZoomOfTheSettings()
        ' The home settings are saved here and restored in Finally, before the asserts run, so a
        ' failing assert cannot leave them changed; the asserts read the map state that the click
        ' left.
        Dim lat As Double = MyAppSettings.HomeLat, lng As Double = MyAppSettings.HomeLng, zoom As Integer = MyAppSettings.HomeZoom
        MyAppSettings.HomeLat = NotreDame.Lat
        MyAppSettings.HomeLng = NotreDame.Lng
        MyAppSettings.HomeZoom = 13
        Try
            Click("GoToHome")
        Finally
            MyAppSettings.HomeLat = lat
            MyAppSettings.HomeLng = lng
            MyAppSettings.HomeZoom = zoom
        End Try
        Assert.Equal(13, Map.Zoom)
        ' A tolerance of 1e-6 allows for the round trip through the settings.
        Near(NotreDame, Map.Position, 0.000001)
        Assert.Equal("Zoom 13", Status("lblZoomLevel"))
    End Sub

    ' ---- 6. Lat/Lng boxes and Go! ----

    <Fact>
    Public Sub Go_MovesTheMapAndTheCurrentLocationToTheBoxes_ThatAMousePressFilled()
        Map.Zoom = 12
        Map.Position = Eiffel
        Dim p As Point = Local(NotreDame)
        ' A press and release at NotreDame's pixel fills the boxes. The expected latitude comes
        ' from that pixel, not from NotreDame itself, because pixel rounding moves the point
        ' slightly.
        Run(m_Form, "GMap1_MouseDown", Map, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        Run(m_Form, "GMap1_MouseUp", Map, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
        Dim pressed As PointLatLng = Map.FromLocalToLatLng(p.X, p.Y)
        Assert.Equal(pressed.Lat, CDbl(Item(Of BarEditItem)("txtLat").EditValue))
        ' The map is moved away first, so Go! has to move it back.
        Map.Position = Eiffel
        Click("Go!")
        Near(pressed, Map.Position, 0.0000001)
        Assert.Equal(Map.Position, Project.CurrentMarker.Position)

        ' The boxes also accept text, and text with a decimal point must give these exact
        ' coordinates.
        Item(Of BarEditItem)("txtLat").EditValue = "51.5007"
        Item(Of BarEditItem)("txtLng").EditValue = "-0.1246"
        Click("Go!")
        Assert.Equal(New PointLatLng(51.5007, -0.1246), Map.Position)
    End Sub

    <Fact>
    Public Sub LatLngBoxes_ThatAreNotNumbers_RaiseAFormatError()
        Item(Of BarEditItem)("txtLat").EditValue = "abc"
        Item(Of BarEditItem)("txtLng").EditValue = "2.29"
        ' ToolbarLocation is a member that parses the boxes. The by-name read wraps the parse
        ' failure in a TargetInvocationException, whose inner exception is the FormatException for
        ' "abc".
        Dim e As Exception = Assert.Throws(Of TargetInvocationException)(Function() [Get](m_Form, "ToolbarLocation"))
        Assert.IsType(Of FormatException)(e.InnerException)
    End Sub

    ' ---- 7. Find ----

    <Fact>
    Public Sub Find_MovesTheMapToTheKeywords_AndShowsTheLocationInfo()
        ' The leading and trailing spaces around the keyword must not stop the search from finding
        ' it.
        Item(Of BarEditItem)("txtKeyWord").EditValue = "  Colosseum "
        Click("Find")
        Near(New PointLatLng(41.8902, 12.4922), Map.Position)
        Assert.Equal(Map.Position, Project.CurrentMarker.Position)
        ' The hint's title holds the country, and its text starts with the address, a blank line,
        ' and then "Position: ".
        Assert.StartsWith("Italy|Piazza del Colosseo, Rome" & vbCrLf & vbCrLf & "Position: ", HintText())
    End Sub

    ' ---- 8. Current Location Info, Copy Location Info to Clipboard ----

    <Fact>
    Public Sub LocationInfo_ShowsTheReverseGeocodedAddress_AndCopyPutsItOnTheClipboard()
        Project.CurrentMarker.Position = NotreDame
        Click("Location info")
        ' The country and the address sit on separate lines. The tooltip shows the first line as
        ' its title, so the expected hint replaces that line break with "|".
        Dim info As String = "France" & vbCrLf & "6 Parvis Notre-Dame, Paris" & vbCrLf & vbCrLf & "Position: " & NotreDame.ToString()
        Assert.Equal(info.Replace("France" & vbCrLf, "France|"), HintText())

        ' The clipboard is preset to "old", so the following assert proves that the copy replaced
        ' it.
        Clipboard.SetText("old")
        Click("Copy Location Info to Clipboard", "popmenuLocation")
        Assert.Equal(info, Clipboard.GetText())
    End Sub

    ' ---- 9. Download area ----

    <Fact>
    Public Sub DownloadArea_CornersSelect_AddMakesARegion_HoverHighlights_AndCenterFitsIt()
        Dim nw As New PointLatLng(48.9, 2.25), se As New PointLatLng(48.8, 2.42)
        Project.CurrentMarker.Position = nw
        Click("Set top left corner")
        Project.CurrentMarker.Position = se
        Click("Set bottom right corner")
        ' The RectLatLng takes its top-left corner first, then its longitude span and latitude
        ' span: 48.9, 2.25, 0.17, 0.1.
        Assert.Equal(New RectLatLng(48.9, 2.25, 2.42 - 2.25, 48.9 - 48.8), Map.SelectedArea)
        Assert.StartsWith("First corner of selected area for download" & vbTab, Project.TopLeftMarker.ToolTipText)

        Click("AddSelectedRegionToList")
        Dim region As GMapPolygon = Project.Polygons.Polygons.Single()
        ' The region's points run from north-west to south-west, south-east and north-east.
        Assert.Equal({nw, New PointLatLng(se.Lat, nw.Lng), se, New PointLatLng(nw.Lat, se.Lng)}, region.Points)
        Assert.True(region.IsHitTestVisible)
        ' The fill is blue at alpha 64. Entering the polygon turns it grey at the same alpha, and
        ' leaving it brings the blue back.
        Dim blue As Integer = Color.FromArgb(64, 0, 0, 128).ToArgb()
        Assert.Equal(blue, CType(region.Fill, SolidBrush).Color.ToArgb())
        Run(m_Form, "GMap1_OnPolygonEnter", region)
        Assert.Equal(Color.FromArgb(64, 188, 188, 188).ToArgb(), CType(region.Fill, SolidBrush).Color.ToArgb())
        Run(m_Form, "GMap1_OnPolygonLeave", region)
        Assert.Equal(blue, CType(region.Fill, SolidBrush).Color.ToArgb())

        Map.Zoom = 3
        ' From zoom 3 the button zooms in to a level between 10 and 13, with both corners inside
        ' the view.
        Click("ZoomAndCenterArea")
        Assert.InRange(Map.Zoom, 10, 13)
        Assert.True(Map.ViewArea.Contains(nw) AndAlso Map.ViewArea.Contains(se))
    End Sub

    <Fact>
    Public Sub AltDragSelection_MovesBothCornerMarkers_AndAnEmptyOneLeavesThem()
        Dim area As New RectLatLng(48.9, 2.25, 0.17, 0.1)
        Map.SelectedArea = area
        ' A drag selection moves both corner markers onto the selection's corners.
        Run(m_Form, "GMap1_OnSelectionChange", area, False)
        Assert.Equal(area.LocationTopLeft, Project.TopLeftMarker.Position)
        Assert.Equal(area.LocationRightBottom, Project.BottomRightMarker.Position)

        ' An empty selection must leave the corner markers where they were.
        Map.SelectedArea = RectLatLng.Empty
        Run(m_Form, "GMap1_OnSelectionChange", RectLatLng.Empty, False)
        Assert.Equal(area.LocationTopLeft, Project.TopLeftMarker.Position)
    End Sub

    <Fact>
    Public Sub SelectedArea_IsTheSameWhicheverCornerIsSetWhere()
        ' With the corners swapped, the rectangle is still normalised: its top is the larger
        ' latitude (30) and its left the smaller longitude (5), giving a width of 20 - 5 = 15 and
        ' a height of 30 - 10 = 20.
        Project.TopLeftMarker.Position = New PointLatLng(10, 20)
        Project.BottomRightMarker.Position = New PointLatLng(30, 5)
        Run(m_Form, "ShowSelectedDownloadArea")
        Assert.Equal(New RectLatLng(30, 5, 15, 20), Map.SelectedArea)
    End Sub

    ' ---- 10. Copy to Clipboard (Mono keeps no image readable on the clipboard, only its offer) ----

    <Fact>
    Public Sub CopyToClipboard_PutsAnImageOnTheClipboard()
        ' Text is put on the clipboard first, so no image is there before the copy.
        Clipboard.SetText("old")
        Assert.False(Clipboard.ContainsImage())
        Click("Copy to Clipboard")
        Assert.True(Clipboard.ContainsImage())
    End Sub

    ' ---- 11. Print ----

    <Fact>
    Public Sub PrintDetail_IsOneSnapshotOfTheMapSqueezedOverThePage()
        Dim graph As New BrickGraphics()
        ' ClientPageSize is set by reflection to give the detail area a 1000 by 700 page.
        graph.GetType.GetProperty("ClientPageSize").SetValue(graph, New SizeF(1000, 700))
        Run(m_Form, "link_CreateDetailArea", Nothing, New CreateAreaEventArgs(graph))
        ' Two calls must give two bricks that share one image, so the snapshot is taken once and
        ' reused; it has the map's size and is squeezed into the full page rectangle.
        Run(m_Form, "link_CreateDetailArea", Nothing, New CreateAreaEventArgs(graph))
        Dim bricks = CType([Get](graph, "Bricks"), IEnumerable(Of Object)).Cast(Of ImageBrick).ToList()
        Assert.Equal(2, bricks.Count)
        Assert.Same(bricks(0).Image, bricks(1).Image)
        Assert.Equal(Map.Size, bricks(0).Image.Size)
        Assert.Equal(ImageSizeMode.Squeeze, bricks(0).SizeMode)
        Assert.Equal(New RectangleF(0, 0, 1000, 700), CType([Get](bricks(0), "Rect"), RectangleF))
    End Sub

    ' ---- 12. Open Map Project ----

    Private Function WriteProject(name As String) As String
        ' WriteProject creates the settings folder if it is missing and writes a project with a
        ' view, download corners, one marker and one route. Every number is written with a decimal
        ' point, which the culture test depends on.
        Directory.CreateDirectory(ProgramFixture.SettingsFolder)
        Dim file As String = Path.Combine(ProgramFixture.SettingsFolder, name)
        IO.File.WriteAllText(file, "<?xml version=""1.0"" encoding=""UTF-8""?><Map Application=""Ultimate Maps Downloader"">" &
            "<CurrentPosition Lat=""48.85837"" Lng=""2.294481"" Zoom=""13"" MapServer=""OpenSeaMap"" />" &
            "<DownloadArea Lat1=""48.9"" Lng1=""2.25"" Lat2=""48.8"" Lng2=""2.42"" />" &
            "<Markers><Marker Lat=""48.86061"" Lng=""2.33764"" Text=""Museum"" TooltipAlwaysVisible=""True"" POI=""1. Places#Hotel"" Name=""Louvre"" URL=""http://127.0.0.1/l"" /></Markers>" &
            "<Routes><Route FromLat=""48.85837"" FromLng=""2.294481"" ToLat=""48.85297"" ToLng=""2.3499"" /></Routes></Map>")
        Return file
    End Function

    <Fact>
    Public Sub OpenProject_BringsBackViewServerAreaMarkersAndRoutes_UnderTheFilesName()
        Dim file As String = WriteProject("paris.xml")
        ' The form's LoadProject must also restore the caption (the file name), the map server and
        ' the status label.
        m_Form.LoadProject(file)

        Assert.Equal("paris.xml", m_Form.Text)
        Assert.Equal(Eiffel, Map.Position)
        Assert.Equal(Eiffel, Project.CurrentMarker.Position)
        Assert.Equal(13, Map.Zoom)
        Assert.Equal(Helpers.UmdMapType2GmapMapProvider(Enums.MapTypeFlag.OpenSeaMap).Id, Map.MapProvider.Id)
        Assert.Equal("OpenSeaMap", Status("lblMapServer"))
        ' Corner 1 is the north-west corner and corner 2 the south-east one, which gives the same
        ' rectangle as setting the two corners by hand.
        Assert.Equal(New RectLatLng(48.9, 2.25, 2.42 - 2.25, 48.9 - 48.8), Map.SelectedArea)

        Dim m As UmdMarker = Project.Markers.Markers.OfType(Of UmdMarker).Single()
        Assert.Equal(New PointLatLng(48.86061, 2.33764), m.Position)
        Assert.Equal({"Louvre", "Museum", "1. Places#Hotel", "http://127.0.0.1/l"}, {m.MarkerName, m.ToolTipText, m.Category, m.URL})
        ' TooltipAlwaysVisible="True" maps to the Always tooltip mode.
        Assert.Equal(MarkerTooltipMode.Always, m.ToolTipMode)

        Dim r As GMapRoute = Project.Routes.Routes.Single()
        Near(Eiffel, r.From.Value)
        Near(NotreDame, r.To.Value)
        ' The single route gets a start pin and an end pin.
        Assert.Equal(2, Project.Routes.Markers.OfType(Of PinMarker).Count())
    End Sub

    <Fact>
    Public Sub OpenProject_ReadsItsNumbersWithAPointInAnyCulture()
        Dim file As String = WriteProject("culture.xml")
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' German culture uses a comma as its decimal separator, so "48.85837" still has to be read
        ' with a point. The culture is restored in Finally.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            ' This calls the project's loader directly, not the form's.
            Project.LoadProject(file)
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal(Eiffel, Map.Position)
        Assert.Equal(New PointLatLng(48.9, 2.25), Project.TopLeftMarker.Position)
    End Sub
End Class
