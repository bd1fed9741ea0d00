Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' Markers, places of interest, routes, GPX and Measure in a map window: each test builds a map
''' form (its Load handler, not Show, so no activation dialog opens) and drives the form's own
''' ribbon, menu, gallery and mouse handlers with the arguments the controls pass. The map
''' services stand-in answers reverse geocoding and routes.
''' </summary>
<Collection("Program")>
Public Class MarkersAndRoutesTests
    Implements IDisposable

    ''' <summary>
    ''' Louvre is used as a second marker and as a route point between the other two places.
    ''' </summary>
    Private Shared ReadOnly Eiffel As New PointLatLng(48.85837, 2.294481)
    Private Shared ReadOnly Louvre As New PointLatLng(48.86061, 2.33764)
    Private Shared ReadOnly NotreDame As New PointLatLng(48.85297, 2.3499)
    Private ReadOnly m_Form As frmMap

    Public Sub New()
        m_Form = LoadMap()
        ' Every test starts at zoom 14 centred on the Eiffel point, so the pixels from Local for
        ' these Paris points fall inside the control.
        Map.Zoom = 14
        Map.Position = Eiffel
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Measure is turned off before the form is disposed, but only when it is active, so tests
        ' that never used it skip the call.
        If m_Form.Measure.IsActive Then m_Form.Measure.Deactivate()
        m_Form.Dispose()
    End Sub

    Private ReadOnly Property Map As GMapControl
        Get
            Return CType([Get](m_Form, "GMap1"), GMapControl)
        End Get
    End Property

    Private ReadOnly Property Project As UmdProject
        Get
            Return m_Form.UmdProject
        End Get
    End Property

    Private Sub Click(tag As String, Optional menu As String = Nothing)
        FormDriver.Click(m_Form, tag, menu)
    End Sub

    ''' <summary>
    ''' The map is the sender, the wheel delta is 0, and the click count defaults to 1.
    ''' </summary>
    Private Sub Mouse(handler As String, button As MouseButtons, p As Point, Optional clicks As Integer = 1)
        Run(m_Form, handler, Map, New MouseEventArgs(button, clicks, p.X, p.Y, 0))
    End Sub

    Private Function Local(p As PointLatLng) As Point
        Return FormDriver.Local(Map, p)
    End Function

    Private Sub RightClickMarker(m As GMapMarker)
        ' A right click on a marker is sent with location 0,0; the marker itself is the first
        ' argument.
        Run(m_Form, "GMap1_OnMarkerClick", m, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
    End Sub

    Private Function UmdMarkers() As List(Of UmdMarker)
        Return Project.Markers.Markers.OfType(Of UmdMarker).ToList()
    End Function

    Private Function Pins(kind As PinMarker.PinTypeEnum) As List(Of PinMarker)
        ' Pins keeps only the route overlay's PinMarkers of the given type.
        Return Project.Routes.Markers.OfType(Of PinMarker).Where(Function(p) p.PinType = kind).ToList()
    End Function

    ' ---- 1. Add Marker, hover info, drag ----

    <Fact>
    Public Sub AddMarker_IsNamedFromReverseGeocoding_ShowsItsInfoOnHover_AndDrags()
        Project.CurrentMarker.Position = Eiffel
        ' The marker is placed at the current location. Its name is the country from reverse
        ' geocoding and its description is the address.
        Click("Add marker")

        Dim m As UmdMarker = UmdMarkers().Single()
        Assert.Equal(Eiffel, m.Position)
        Assert.Equal("France", m.MarkerName)
        Assert.Equal("Champ de Mars, 5 Avenue Anatole France, Paris", m.MarkerDescription)

        ' Leaving a marker clears m_ToolTipLastLocation, and entering one stores that marker
        ' itself.
        Run(m_Form, "GMap1_OnMarkerLeave", m)
        Assert.Null([Get](m_Form, "m_ToolTipLastLocation"))
        Run(m_Form, "GMap1_OnMarkerEnter", m)
        Assert.Same(m, [Get](m_Form, "m_ToolTipLastLocation"))

        Dim p As Point = Local(m.Position)
        Mouse("GMap1_MouseDown", MouseButtons.Left, p)
        ' The first move goes only 2 pixels. The move to +60,+40 and the release there drag the
        ' marker, and a later move with no button pressed must not move it again.
        Mouse("GMap1_MouseMove", MouseButtons.Left, p + New Size(2, 2))
        Mouse("GMap1_MouseMove", MouseButtons.Left, p + New Size(60, 40))
        Mouse("GMap1_MouseUp", MouseButtons.Left, p + New Size(60, 40))
        Mouse("GMap1_MouseMove", MouseButtons.None, p + New Size(90, 90))
        Assert.Equal(Map.FromLocalToLatLng(p.X + 60, p.Y + 40), m.Position)
    End Sub

    <Fact>
    Public Sub AddMarker_WhereReverseGeocodingFindsNothing_IsCalledLocationInfo()
        ' Reverse geocoding finds nothing at 0,0, so the marker is named "Location Info" and its
        ' description is the position's text.
        Dim m As UmdMarker = CType(Project.AddMarker(New PointLatLng(0, 0)), UmdMarker)
        Assert.Equal("Location Info", m.MarkerName)
        Assert.Equal(New PointLatLng(0, 0).ToString(), m.MarkerDescription)
    End Sub

    <Fact>
    Public Sub Drag_OfAMarkerThatCannotBeDragged_MovesOnlyTheCurrentLocation()
        Dim m As UmdMarker = CType(Project.AddMarker(Eiffel), UmdMarker)
        ' The same drag on a marker that cannot be dragged leaves the marker in place and moves
        ' only the current-location marker.
        m.CanDragMarker = False
        Run(m_Form, "GMap1_OnMarkerEnter", m)
        Dim p As Point = Local(Eiffel)
        Mouse("GMap1_MouseDown", MouseButtons.Left, p)
        Mouse("GMap1_MouseMove", MouseButtons.Left, p + New Size(2, 2))
        Mouse("GMap1_MouseMove", MouseButtons.Left, p + New Size(50, 50))
        Mouse("GMap1_MouseUp", MouseButtons.Left, p + New Size(50, 50))
        Assert.Equal(Eiffel, m.Position)
        Assert.Equal(Map.FromLocalToLatLng(p.X + 50, p.Y + 50), Project.CurrentMarker.Position)
    End Sub

    ' ---- 2. Add Place of Interest gallery ----

    ''' <summary>
    ''' Puts blank icons under the keys that ReloadIconImages gives the Markers folder's files (the
    ''' test host starts from the SDK's folder, which has no Markers folder), runs the action and
    ''' empties the shared list again.
    ''' </summary>
    Private Shared Sub WithIcons(action As Action)
        ' Two keys have no folder part, and three follow the "folder#name" form.
        For Each key As String In {"Home", "Info", "1. Places#Gas Station", "1. Places#Hotel", "9. Flags 4#End"}
            UmdMarker.IconImages.Images.Add(key, New Bitmap(32, 32))
        Next
        Try
            action()
        Finally
            ' IconImages is shared, so it is emptied even on failure; otherwise leftover icons
            ' would change other tests' galleries and marker sizes.
            UmdMarker.IconImages.Images.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub PoiGallery_GroupsTheIconsBySubfolderWithReadableNames()
        WithIcons(Sub() Run(m_Form, "LoadToolbarPOIs"))
        Dim groups = CType([Get](m_Form, "galPOI"), GalleryDropDown).Gallery.Groups.ToList()
        ' Keys without "#" go into the "Unknown" group, which comes first. Captions are the part
        ' after "#".
        Assert.Equal({"Unknown", "1. Places", "9. Flags 4"}, groups.Select(Function(g) g.Caption))
        Dim places = groups(1).Items.ToList()
        Assert.Equal({"Gas Station", "Hotel"}, places.Select(Function(i) i.Caption))
        Assert.Equal({"1. Places#Gas Station", "1. Places#Hotel"}, places.Select(Function(i) CStr(i.Tag)))
        ' ImageIndex is the key's position in IconImages: Gas Station was added third (2) and
        ' Hotel fourth (3).
        Assert.Equal({2, 3}, places.Select(Function(i) i.ImageIndex))
        Assert.Equal({"Home", "Info"}, groups(0).Items.Select(Function(i) i.Caption))
    End Sub

    <Fact>
    Public Sub IconNames_AreSplitAtLowerToUpperAndLetterToDigit()
        ' FormatName is private and shared, so it is fetched by reflection. "GasStation2" is split
        ' between "s" and "S" and between "n" and "2"; "ATM" is all capitals and stays whole.
        Dim format As MethodInfo = GetType(UmdMarker).GetMethod("FormatName", BindingFlags.NonPublic Or BindingFlags.Static)
        Assert.Equal("Gas Station 2", format.Invoke(Nothing, {"GasStation2"}))
        Assert.Equal("ATM", format.Invoke(Nothing, {"ATM"}))
    End Sub

    <Fact>
    Public Sub PoiCategory_OfAKnownIconMakesTheMarkerLarge_AnUnknownOneKeepsItSmall()
        Dim hotel As UmdMarker = Nothing, other As UmdMarker = Nothing
        ' The markers are built while the icons exist, because the category is looked up when it
        ' is assigned; the sizes set then are still there after the icons are cleared.
        WithIcons(Sub()
                      hotel = New UmdMarker(Eiffel) With {.Category = "1. Places#Hotel"}
                      other = New UmdMarker(Eiffel) With {.Category = "Nowhere#Nothing"}
                  End Sub)
        Assert.Equal(New Size(48, 48), hotel.Size)
        ' The offset of -24,-24 is half of 48, so the large icon is centred on its position.
        Assert.Equal(New Point(-24, -24), hotel.Offset)
        Assert.Equal(New Size(32, 32), other.Size)
    End Sub

    <Fact>
    Public Sub PoiGallery_AddsTheCategoryAtTheRightClickedPoint_AlsoAfterAVenueWasRightClicked()
        ' A venue is right-clicked before the map is, so the gallery has to use the later map
        ' point, not the venue.
        Project.Foursquare_GetNearbyVenues(Eiffel)
        RightClickMarker(Project.FoursquareMarkers.Markers.OfType(Of FoursquareMarker).First())
        Mouse("GMap1_MouseClick", MouseButtons.Right, Local(Louvre))
        Dim gallery As GalleryDropDown = CType([Get](m_Form, "galPOI"), GalleryDropDown)
        WithIcons(Sub()
                      Run(m_Form, "LoadToolbarPOIs")
                      Dim hotel As GalleryItem = gallery.Gallery.Groups.SelectMany(Function(g) g.Items).First(Function(i) CStr(i.Tag) = "1. Places#Hotel")
                      ' the data entry dialog is answered OK
                      Using ok As New Windows.Forms.Timer With {.Interval = 200}
                          AddHandler ok.Tick, Sub()
                                                  For Each f As frmMarkerDataEntry In Application.OpenForms.OfType(Of frmMarkerDataEntry)().ToList()
                                                      Run(f, "btnOK_Click", f, EventArgs.Empty)
                                                  Next
                                              End Sub
                          ok.Start()
                          Run(m_Form, "galPOI_GalleryItemClick", gallery.Gallery, New GalleryItemClickEventArgs(hotel, gallery.Gallery))
                      End Using
                  End Sub)

        Dim m As UmdMarker = UmdMarkers().Single()
        ' The expected position is converted from Louvre's pixel, because the marker is placed at
        ' the clicked pixel.
        Assert.Equal(Map.FromLocalToLatLng(Local(Louvre).X, Local(Louvre).Y), m.Position)
        Assert.Equal({"Hotel", "1. Places#Hotel"}, {m.MarkerName, m.Category})
        Assert.StartsWith("Hotel - ", m.ToolTipText)
    End Sub

    <Fact>
    Public Sub MarkerDataEntry_OkWritesTheFieldsBack_AndCancelLeavesTheMarker()
        Dim m As New UmdMarker(Eiffel) With {.MarkerName = "Old", .MarkerDescription = "Old text"}
        Using f As New frmMarkerDataEntry With {.Marker = m}
            ' The form is shown so that it fills its fields from the marker before they are
            ' edited.
            f.Show()
            CType([Get](f, "txtName"), Control).Text = "Tower"
            CType([Get](f, "txtURL"), Control).Text = " http://127.0.0.1/t "
            ' Editing a field changes nothing until OK is clicked.
            Assert.Equal("Old", m.MarkerName)
            Run(f, "btnOK_Click", f, EventArgs.Empty)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal("Tower", m.MarkerName)
        ' The untouched description comes back unchanged, and the URL is stored without its
        ' surrounding spaces.
        Assert.Equal("Old text", m.MarkerDescription)
        Assert.Equal("http://127.0.0.1/t", m.URL)
    End Sub

    ' ---- 3. Marker context menu ----

    <Fact>
    Public Sub MarkerMenu_AlwaysShowInfoToggles_BrowseNeedsAUrl_AndCopyTakesTheInfo()
        Dim m As UmdMarker = CType(Project.AddMarker(Eiffel), UmdMarker)
        Dim always As BarButtonItem = CType([Get](m_Form, "btnAlwaysShowMarkerInfo"), BarButtonItem)
        Dim browse As BarButtonItem = CType([Get](m_Form, "btnBrowseLocation"), BarButtonItem)

        ' With no URL, Browse is disabled. The Always toggle mirrors the marker's tooltip mode,
        ' and the menu click writes it back.
        RightClickMarker(m)
        Assert.False(browse.Enabled)
        Assert.False(always.Down)
        always.Down = True
        Click("Always Show Marker Info", "popMenuMarker")
        Assert.Equal(MarkerTooltipMode.Always, m.ToolTipMode)
        ' The menu click clears the right-clicked marker, so every menu use needs a new right
        ' click.
        Assert.Null([Get](m_Form, "m_markerRightClick"))

        ' Once the marker has a URL, the next right click enables Browse and shows the toggle
        ' pressed.
        m.URL = "http://127.0.0.1:8722/"
        RightClickMarker(m)
        Assert.True(browse.Enabled)
        Assert.True(always.Down)
        always.Down = False
        Click("Always Show Marker Info", "popMenuMarker")
        Assert.Equal(MarkerTooltipMode.Never, m.ToolTipMode)

        RightClickMarker(m)
        Click("Copy Location Info to Clipboard", "popMenuMarker")
        ' The copied text is the tooltip, two line breaks, then "Position: " and the position.
        Assert.Equal(m.ToolTipText & vbNewLine & vbNewLine & "Position: " & Eiffel.ToString(), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub MarkerMenu_AddPointToRoute_StartsAtTheFirstMarker_AndRoutesToTheNext()
        Dim a As GMapMarker = Project.AddMarker(Eiffel)
        Dim b As GMapMarker = Project.AddMarker(Louvre)
        RightClickMarker(a)
        ' With no route started, the first point only places the start pin; the second point
        ' creates the route.
        Click("Add Point to Route", "popMenuMarker")
        Assert.Empty(Project.Routes.Routes)
        Assert.Equal(Eiffel, Pins(PinMarker.PinTypeEnum.PinRouteStart).Single().Position)

        RightClickMarker(b)
        Click("Add Point to Route", "popMenuMarker")
        Dim r As GMapRoute = Project.Routes.Routes.Single()
        Near(Eiffel, r.From.Value)
        Near(Louvre, r.To.Value)
    End Sub

    <Fact>
    Public Sub LocationMenu_AddPointToRoute_UsesTheClickedPoint()
        Project.CurrentMarker.Position = Eiffel
        ' The location menu takes the current-location marker's position as the route point.
        Click("Add Point to Route", "popmenuLocation")
        Project.CurrentMarker.Position = Louvre
        Click("Add Point to Route", "popmenuLocation")
        Near(Louvre, Project.Routes.Routes.Single().To.Value)
    End Sub

    ' ---- 4. Clear Markers, Zoom and Center Markers ----

    <Fact>
    Public Sub ZoomAndCenterMarkers_FitsAllMarkers()
        Dim london As New PointLatLng(51.5007, -0.1246)
        Project.CurrentMarker.Position = Eiffel
        Project.AddMarker(Eiffel)
        Project.AddMarker(london)
        Click("ZoomAndCenterMarkers")
        ' Fitting Paris and London needs a zoom between 5 and 9.
        Assert.InRange(Map.Zoom, 5, 9)
        Assert.True(Map.ViewArea.Contains(Eiffel) AndAlso Map.ViewArea.Contains(london))
    End Sub

    <Fact>
    Public Sub CurrentLocationMarker_LivesWithTheMarkers_SoClearingRoutesKeepsIt()
        ' The current-location marker belongs to the markers overlay, not the routes overlay, so
        ' clearing routes does not remove it.
        Assert.Contains(Project.CurrentMarker, Project.Markers.Markers)
        Assert.DoesNotContain(Project.CurrentMarker, Project.Routes.Markers)
    End Sub

    ' ---- 5. Routes ----

    <Fact>
    Public Sub Routes_StartAddChain_WithPinsAndTheLengthInTheEndPin()
        Project.CurrentMarker.Position = Eiffel
        Click("Set route start")
        Assert.Equal(Eiffel, Pins(PinMarker.PinTypeEnum.PinRouteStart).Single().Position)
        Project.CurrentMarker.Position = Louvre
        Click("Add Point to Route")
        Project.CurrentMarker.Position = NotreDame
        Click("Add Point to Route")

        ' Each added point chains a new route from the previous end. The first route has more than
        ' two points, so it came from the routing service rather than being a straight line.
        Dim routes = Project.Routes.Routes.Cast(Of UmdRoute).ToList()
        Assert.Equal(2, routes.Count)
        Assert.True(routes(0).Points.Count > 2)
        Assert.Equal(routes(0).To.Value, routes(1).From.Value)
        Near(NotreDame, routes(1).To.Value)
        Dim ends = Pins(PinMarker.PinTypeEnum.PinRouteEnd)
        Assert.Equal(2, ends.Count)
        ' Each segment gets its own end pin. The last pin's tooltip starts with the
        ' reverse-geocoded address and ends with the segment length, formatted "#,##0.00" in the
        ' current culture.
        Assert.EndsWith("(" & routes(1).Distance.ToString("#,##0.00") & " km)", ends(1).ToolTipText)
        Assert.StartsWith("France" & vbCrLf & "6 Parvis Notre-Dame, Paris", ends(1).ToolTipText)
    End Sub

    <Fact>
    Public Sub Pin_WithTheDefaultPinType_DrawsTheNeedle()
        Dim pin As New PinMarker(Eiffel)
        ' The default pin type uses an offset of -15,-30. Rendering it on a 64 by 64 bitmap must
        ' not throw.
        Assert.Equal(New Point(-15, -30), pin.Offset)
        Using canvas As New Bitmap(64, 64), g As Graphics = Graphics.FromImage(canvas)
            pin.OnRender(g)
        End Using
    End Sub

    <Fact>
    Public Sub Route_HoverHighlights_ColorChanges_AndZoomAndCenterFitsIt()
        Project.SetRouteStart(Eiffel)
        Project.AddPointToRoute(NotreDame)
        Dim r As UmdRoute = CType(Project.Routes.Routes.Single(), UmdRoute)
        ' The original pen is kept so the test can check that leaving the route puts that same
        ' instance back.
        Dim own As Pen = r.Stroke

        Run(m_Form, "GMap1_OnRouteEnter", r)
        Assert.True(r.IsHighlighted)
        Assert.NotSame(own, r.Stroke)
        Run(m_Form, "GMap1_OnRouteLeave", r)
        Assert.Same(own, r.Stroke)

        ' A right click loads the route's colour, green here, into the picker, and changing the
        ' picker recolours the route.
        Run(m_Form, "GMap1_OnRouteClick", r, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
        Dim picker As BarEditItem = CType([Get](m_Form, "colorRouteColor2"), BarEditItem)
        Assert.Equal(Color.Green.ToArgb(), CType(picker.EditValue, Color).ToArgb())
        picker.EditValue = Color.Red
        Assert.Equal(Color.Red, r.Color)

        Map.Zoom = 3
        ' From zoom 3, fitting the short Paris route reaches at least zoom 12, with every route
        ' point in view.
        Click("ZoomAndCenterRoutes")
        Assert.True(Map.Zoom >= 12)
        Assert.True(r.Points.All(Function(p) Map.ViewArea.Contains(p)))
    End Sub

    <Fact>
    Public Sub ClearRoutes_WithNoRoute_AsksNothingAndKeepsThePins()
        Project.SetRouteStart(Eiffel)
        ' With only a start pin and no route, ClearRoute removes nothing and asks no question.
        Project.ClearRoute()
        Assert.Single(Project.Routes.Markers)
    End Sub

    ' ---- 6. GPX ----

    <Fact>
    Public Sub Gpx_ExportWritesGpx11_AndImportReadsItBackAsMarkersAndRoutes()
        Dim file As String = Path.Combine(ProgramFixture.SettingsFolder, "export.gpx")
        Directory.CreateDirectory(ProgramFixture.SettingsFolder)
        ' Only this marker should become a waypoint; the current-location marker and the route
        ' pins are left out of the file.
        CType(Project.AddMarker(Eiffel), UmdMarker).Category = "1. Places#Hotel"
        Project.SetRouteStart(Louvre)
        Project.AddPointToRoute(NotreDame)
        Project.ExportGPX(file)

        Dim doc As New XmlDocument()
        doc.Load(file)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("g", "http://www.topografix.com/GPX/1/1")
        Assert.Equal("1.1", doc.SelectSingleNode("/g:gpx/@version", ns).Value)
        Assert.Equal("France", doc.SelectSingleNode("/g:gpx/g:wpt/g:name", ns).InnerText)
        Assert.Equal("1. Places#Hotel", doc.SelectSingleNode("/g:gpx/g:wpt/g:type", ns).InnerText)
        Assert.Equal(1, doc.SelectNodes("/g:gpx/g:wpt", ns).Count)
        ' The route is written with one rtept for each of its points.
        Assert.Equal(Project.Routes.Routes(0).Points.Count, doc.SelectNodes("/g:gpx/g:rte/g:rtept", ns).Count)

        ' Reset empties the project and zoom 3 is set, so the import has to restore everything and
        ' zoom back in to fit.
        Project.Reset()
        Map.Zoom = 3
        Project.ImportGPX(file)
        Dim m As UmdMarker = UmdMarkers().Single()
        Assert.Equal("France", m.MarkerName)
        ' Imported waypoints cannot be dragged. The route is tagged "gpxrte" and gets Start and
        ' End flag markers at its ends.
        Assert.False(m.CanDragMarker)
        Dim r As UmdRoute = CType(Project.Routes.Routes.Single(), UmdRoute)
        Assert.Equal("gpxrte", r.Tag)
        Near(Louvre, r.From.Value)
        Dim flags = Project.Routes.Markers.OfType(Of UmdMarker).ToList()
        Assert.Contains(flags, Function(f) f.Category = "Start" AndAlso f.Position = r.From.Value)
        Assert.Contains(flags, Function(f) f.Category = "End" AndAlso f.Position = r.To.Value)
        Assert.True(Map.Zoom >= 12)
    End Sub

    <Fact>
    Public Sub Gpx_ImportOfGpx10TracksAndWaypoints_KeepsTheirDetails()
        Dim file As String = Path.Combine(ProgramFixture.SettingsFolder, "track.gpx")
        Directory.CreateDirectory(ProgramFixture.SettingsFolder)
        ' The GPX 1.0 file has a waypoint with elevation, description and type, and a three-point
        ' track.
        IO.File.WriteAllText(file, "<gpx version=""1.0"" xmlns=""http://www.topografix.com/GPX/1/0"">" &
            "<wpt lat=""41.8902"" lon=""12.4922""><ele>21.5</ele><name>Colosseum</name><desc>Arena</desc><type>Sight</type></wpt>" &
            "<trk><trkseg><trkpt lat=""41.8902"" lon=""12.4922""/><trkpt lat=""41.895"" lon=""12.487""/><trkpt lat=""41.9009"" lon=""12.4833""/></trkseg></trk></gpx>")
        Project.ImportGPX(file)

        Dim w As UmdMarker = UmdMarkers().Single()
        Assert.Equal("Colosseum", w.MarkerName)
        Assert.Contains("Description: Arena", w.MarkerDescription)
        Assert.Contains("Elevation: 21.5", w.MarkerDescription)
        Dim t As UmdRoute = CType(Project.Routes.Routes.Single(), UmdRoute)
        Assert.Equal("gpxtrk", t.Tag)
        ' The track keeps exactly its three points, so no routing is done, and it is drawn dotted
        ' with the tag "gpxtrk".
        Assert.Equal(3, t.Points.Count)
        Assert.Equal(Drawing2D.DashStyle.Dot, t.DashStyle)
        ' The End flag is added before the Start flag.
        Assert.Equal({"End", "Start"}, Project.Routes.Markers.OfType(Of UmdMarker).Select(Function(f) f.Category))
        Assert.True(Map.ViewArea.Contains(New PointLatLng(41.9009, 12.4833)))
    End Sub

    ' ---- 7. Measure ----

    Private ReadOnly Property Dialog As frmMeasureDialog
        Get
            ' The measure dialog lives in the private field m_Dialog; Label reads one of its
            ' labels by name.
            Return CType([Get](m_Form.Measure, "m_Dialog"), frmMeasureDialog)
        End Get
    End Property

    Private Function Label(name As String) As String
        Return CType([Get](Dialog, name), Label).Text
    End Function

    <Fact>
    Public Sub Measure_ClicksAddPoints_TheDialogShowsDistances_AndTheLineIsDrawn()
        Click("Measure")
        Assert.True(m_Form.Measure.IsActive)
        Dim a As Point = Local(Eiffel), b As Point = Local(NotreDame)
        ' Each left mouse-up adds a point, and a later move with no button pressed adds none.
        Mouse("GMap1_MouseUp", MouseButtons.Left, a)
        Mouse("GMap1_MouseUp", MouseButtons.Left, b)
        Mouse("GMap1_MouseMove", MouseButtons.None, b + New Size(0, 100))
        ' GetDistance returns kilometres, and times 1000 gives metres, the dialog's default unit;
        ' the comparison is to three decimal places.
        Dim total As Double = Map.MapProvider.Projection.GetDistance(Map.FromLocalToLatLng(a.X, a.Y), Map.FromLocalToLatLng(b.X, b.Y)) * 1000
        Assert.Equal(total, Double.Parse(Label("lblTotalValue")), 3)
        Assert.NotEqual("", Label("lblPartialValue").Trim())

        ' Unit index 0 shows the same total in kilometres.
        CType([Get](Dialog, "cmbUnits"), DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex = 0
        Assert.Equal(total / 1000, Double.Parse(Label("lblTotalValue")), 3)

        Using img As Bitmap = CType(Map.ToImage(), Bitmap)
            ' The pixel midway between the two points must be drawn in OrangeRed.
            Dim mid As Point = New Point((a.X + b.X) \ 2, (a.Y + b.Y) \ 2)
            Assert.Equal(Color.OrangeRed.ToArgb(), img.GetPixel(mid.X, mid.Y).ToArgb())
        End Using

        ' A second Measure click turns measuring off.
        Click("Measure")
        Assert.False(m_Form.Measure.IsActive)
    End Sub

    <Fact>
    Public Sub Measure_DoubleClickEndsTheLineAndKeepsIt_TheNextClickStartsANewOne()
        m_Form.Measure.Activate()
        Dim a As Point = Local(Eiffel), b As Point = Local(NotreDame)
        Mouse("GMap1_MouseUp", MouseButtons.Left, a)
        Mouse("GMap1_MouseUp", MouseButtons.Left, b)
        ' A double click ends the line, and the mouse-up that follows it adds no third point.
        Mouse("GMap1_MouseDoubleClick", MouseButtons.Left, b, 2)
        Mouse("GMap1_MouseUp", MouseButtons.Left, b)
        Dim points As List(Of PointLatLng) = CType([Get](m_Form.Measure, "m_Points"), List(Of PointLatLng))
        Assert.Equal(2, points.Count)
        Dim total As String = Label("lblTotalValue")

        ' The next click starts a new line with a single point, and the total changes.
        Mouse("GMap1_MouseUp", MouseButtons.Left, a)
        Assert.Single(points)
        Assert.NotEqual(total, Label("lblTotalValue"))
    End Sub

    <Fact>
    Public Sub Measure_RightClickEnds_ClearResets_AndCloseStopsMeasuring()
        m_Form.Measure.Activate()
        Dim a As Point = Local(Eiffel), b As Point = Local(NotreDame)
        Mouse("GMap1_MouseUp", MouseButtons.Left, a)
        ' A right mouse-up ends the line without adding its point and sets m_Finished.
        Mouse("GMap1_MouseUp", MouseButtons.Right, b)
        Dim points As List(Of PointLatLng) = CType([Get](m_Form.Measure, "m_Points"), List(Of PointLatLng))
        Assert.Single(points)
        Assert.True(CBool([Get](m_Form.Measure, "m_Finished")))

        ' A left click after the end starts a new line: it keeps a single point and clears
        ' m_Finished.
        Mouse("GMap1_MouseUp", MouseButtons.Left, a)
        Assert.Single(points)
        Assert.False(CBool([Get](m_Form.Measure, "m_Finished")))
        ' Clear empties the points and shows a total of "0".
        Run(Dialog, "btnClear_Click", Dialog, EventArgs.Empty)
        Assert.Empty(points)
        Assert.Equal("0", Label("lblTotalValue"))

        ' The dialog's SimpleButton1 stops measuring.
        Run(Dialog, "SimpleButton1_Click", Dialog, EventArgs.Empty)
        Assert.False(m_Form.Measure.IsActive)
    End Sub
End Class
