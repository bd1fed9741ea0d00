' Keeps the state of one map project on top of a GMap.NET control and moves it to and from disk
' and web services. Reset must run before anything else, because it creates the polygon, marker,
' Foursquare and route overlays and the current-location marker that the properties, project
' loading and route building all use. Route legs are built from map clicks through SetRouteStart
' and AddPointToRoute, which track a start pin and the latest end pin, and GetLocationInfo
' supplies reverse-geocoded text for pins and markers. Projects round-trip through a custom XML
' format, GPX files go through the control's serializer, and Foursquare venues and tips land in
' their own overlay, deduplicated by exact position.
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Device.Location
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Timers
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Globalization
Imports AlreLor.ApplicationBuildingBlocks
Imports AlreLor.Web.API.Schema.Foursquare
Imports AlreLor.WebAPI.Foursquare
Imports System.Net
Imports System.Text



''' <summary>
''' Wraps the single GMapControl passed to the constructor; every overlay and pin created here is
''' attached to that control.
''' </summary>
Public Class UmdProject
    Private GMap1 As GMapControl = Nothing
    ''' <summary>
    ''' Corners of the download area; created lazily by TopLeftMarker and BottomRightMarker and not
    ''' cleared by Reset.
    ''' </summary>
    Private m_TopLeftMarker As GMapMarker = Nothing
    Private m_BottomRightMarker As GMapMarker = Nothing
    Private m_overlayMarkers As GMapOverlay = Nothing
    Private m_overlayFoursquareMarkers As GMapOverlay = Nothing
    Private m_overlayRoutes As GMapOverlay = Nothing
    Private m_overlayPolygons As GMapOverlay = Nothing
    ''' <summary>
    ''' Arrow marker placed at the map position of the last Reset; SaveProject skips it and
    ''' LoadProject moves it to the saved position.
    ''' </summary>
    Private m_CurrentMarker As GMapMarker = Nothing
    ''' <summary>
    ''' Route-building state: m_RouteStart is the first pin and m_RouteEnd the end pin of the latest
    ''' leg; a Nothing start means no route is in progress.
    ''' </summary>
    Private m_RouteStart As GMapMarker = Nothing
    Private m_RouteEnd As GMapMarker = Nothing
    ''' <summary>
    ''' Shared by all instances, so after one successful call the Foursquare category list is served
    ''' from memory for the rest of the process.
    ''' </summary>
    Private Shared m_FoursquareCategoriesCache As List(Of Category) = Nothing
    Public Sub New(ByVal GMapControl As GMapControl)
        GMap1 = GMapControl
    End Sub
    Public ReadOnly Property Markers As GMapOverlay
        Get
            Return m_overlayMarkers
        End Get
    End Property
    Public ReadOnly Property FoursquareMarkers As GMapOverlay
        Get
            Return m_overlayFoursquareMarkers
        End Get
    End Property
    Public ReadOnly Property Routes As GMapOverlay
        Get
            Return m_overlayRoutes
        End Get
    End Property
    Public ReadOnly Property Polygons As GMapOverlay
        Get
            Return m_overlayPolygons
        End Get
    End Property

    ''' <summary>
    ''' Brings the control to the default project state: applies view settings, creates the overlays
    ''' on first use, empties them and puts a fresh current-location marker at the present position.
    ''' </summary>
    Public Sub Reset()
        ' map general properties
        GMap1.CanDragMap = True
        GMap1.MarkersEnabled = True
        GMap1.RoutesEnabled = True
        GMap1.CacheLocation = MyAppSettings.CacheLocation ' use file cache
        GMap1.MapProvider = Helpers.UmdMapType2GmapMapProvider(MyAppSettings.DefaultMapServer) ' Google Map Provider
        GMap1.DragButton = MouseButtons.Left
        GMap1.MinZoom = 1 ' min of 1
        GMap1.MaxZoom = 20 ' max of 20
        GMap1.DisableAltForSelection = False ' use Alt for area selection
        GMap1.ShowTileGridLines = False ' do not show grid lines
        GMap1.ShowCenter = False ' do not show center crosshair
        GMap1.MapScaleInfoEnabled = True ' show on the bottom left a simple mapscale
        ' Overrides the False set above, so the grid follows the user setting.
        GMap1.ShowTileGridLines = MyAppSettings.ShowGrid ' show grid lines
        GMap1.NegativeMode = False

        ' polygons
        If (m_overlayPolygons Is Nothing) Then
            m_overlayPolygons = New GMapOverlay("Polygons")
            GMap1.Overlays.Add(m_overlayPolygons)
        End If
        ' Only the polygons are cleared; the markers of this overlay, which include the
        ' download-area pins, survive Reset.
        m_overlayPolygons.Polygons.Clear()

        ' markers
        If (m_overlayMarkers Is Nothing) Then
            m_overlayMarkers = New GMapOverlay("Markers")
            GMap1.Overlays.Add(m_overlayMarkers)
        End If
        ' foursquare markers
        If (m_overlayFoursquareMarkers Is Nothing) Then
            m_overlayFoursquareMarkers = New GMapOverlay("ForsquareMarkers")
            GMap1.Overlays.Add(m_overlayFoursquareMarkers)
        End If

        ' routes
        If (m_overlayRoutes Is Nothing) Then
            m_overlayRoutes = New GMapOverlay("Routes")
            GMap1.Overlays.Add(m_overlayRoutes)
        End If

        ' clear map
        m_overlayMarkers.Markers.Clear()
        m_overlayFoursquareMarkers.Markers.Clear()
        m_overlayRoutes.Routes.Clear()

        ' current location
        m_CurrentMarker = New GMapMarkerImage(GMap1.Position, My.Resources.Arrow16)
        m_overlayMarkers.Markers.Add(m_CurrentMarker)

        ' set current marker and zoom
        GMap1.Position = m_CurrentMarker.Position
        GMap1.Zoom = 3

    End Sub

    Public Property TopLeftMarker As GMapMarker
        Get
            ' Creates the pin on first read at the current marker's position, so Reset must have
            ' run first; the pin is added to the Polygons overlay once and then reused.
            If m_TopLeftMarker Is Nothing Then
                m_TopLeftMarker = New PinMarker(m_CurrentMarker.Position)
                CType(m_TopLeftMarker, PinMarker).PinType = PinMarker.PinTypeEnum.Pin2
                m_TopLeftMarker.ToolTipMode = MarkerTooltipMode.Never
                m_overlayPolygons.Markers.Add(m_TopLeftMarker) '===== Using Polygons overlay to draw "filled" markers        
            End If
            Return m_TopLeftMarker
        End Get
        Set(ByVal value As GMapMarker)
            ' Only replaces the field; the new marker is not added to any overlay and the old one
            ' stays where it was.
            m_TopLeftMarker = value
        End Set
    End Property
    Public Property BottomRightMarker As GMapMarker
        Get
            If m_BottomRightMarker Is Nothing Then
                m_BottomRightMarker = New PinMarker(m_CurrentMarker.Position)
                CType(m_BottomRightMarker, PinMarker).PinType = PinMarker.PinTypeEnum.Pin2
                m_BottomRightMarker.ToolTipMode = MarkerTooltipMode.Never
                m_overlayPolygons.Markers.Add(m_BottomRightMarker) '===== Using Polygons overlay to draw "filled" markers        
            End If
            Return m_BottomRightMarker
        End Get
        Set(ByVal value As GMapMarker)
            m_BottomRightMarker = value
        End Set
    End Property

    Public ReadOnly Property CurrentMarker As GMapMarker
        Get
            Return m_CurrentMarker
        End Get
    End Property

    Public ReadOnly Property IsDownloadAreaSelectd As Boolean
        Get
            ' Reads the fields rather than the properties, so the check never creates pins; true
            ' only when both corners exist and neither position is empty.
            Return (m_TopLeftMarker IsNot Nothing AndAlso Not m_TopLeftMarker.Position.IsEmpty AndAlso m_BottomRightMarker IsNot Nothing AndAlso Not m_BottomRightMarker.Position.IsEmpty)
        End Get
    End Property

    Public Sub SaveProject()
        '-------------------------------------------------------------------------------
        ' Saves project
        '-------------------------------------------------------------------------------
        Using sfd As New SaveFileDialog

            ' A fresh NumberFormatInfo is culture-independent with "." as decimal separator, so
            ' coordinates are written the same on every machine locale; LoadProject parses them
            ' with the same settings.
            Dim nfi As NumberFormatInfo = New NumberFormatInfo
            nfi.NumberGroupSeparator = "."
            sfd.Filter = "Ultimate Maps Downloader XML File (*.xml)|*.xml"
            sfd.FileName = "Map"
            ' Nothing is built or written when the dialog is cancelled.
            If sfd.ShowDialog = DialogResult.OK Then
                MyAppContext.StatusBarText = "Saving: " & sfd.FileName
                Dim xdoc As XmlDocument = New XmlDocument
                xdoc.AppendChild(xdoc.CreateXmlDeclaration("1.0", "UTF-8", ""))
                Dim map As XmlElement = xdoc.CreateElement("Map")
                map.SetAttribute("Application", "Ultimate Maps Downloader")
                map.SetAttribute("ApplicationVersion", MyAppContext.ApplicationVersion)
                map.SetAttribute("ApplicationUrl", "http://www.product-site.example/")
                xdoc.AppendChild(map)
                Dim position As XmlElement = xdoc.CreateElement("CurrentPosition")
                position.SetAttribute("Lat", GMap1.Position.Lat.ToString(nfi))
                position.SetAttribute("Lng", GMap1.Position.Lng.ToString(nfi))
                position.SetAttribute("Zoom", CStr(GMap1.Zoom))
                ' The map type is stored by its enum name ("G" format), which LoadProject parses
                ' back case-insensitively.
                position.SetAttribute("MapServer", Helpers.GmapMapProvider2UmdMapType(GMap1.MapProvider).ToString("G"))

                map.AppendChild(position)

                ' Download area
                If (IsDownloadAreaSelectd) Then
                    Dim area As XmlElement = xdoc.CreateElement("DownloadArea")
                    area.SetAttribute("Lat1", m_TopLeftMarker.Position.Lat.ToString(nfi))
                    area.SetAttribute("Lng1", m_TopLeftMarker.Position.Lng.ToString(nfi))
                    area.SetAttribute("Lat2", m_BottomRightMarker.Position.Lat.ToString(nfi))
                    area.SetAttribute("Lng2", m_BottomRightMarker.Position.Lng.ToString(nfi))
                    map.AppendChild(area)
                End If

                ' Markers
                Dim markers As XmlElement = xdoc.CreateElement("Markers")
                map.AppendChild(markers)
                Dim i As Integer
                For i = 0 To m_overlayMarkers.Markers.Count - 1
                    ' Only user markers of the Markers overlay are saved; the current-location
                    ' arrow is skipped, as is any FoursquareMarker, and pins in the Routes overlay
                    ' are not written here.
                    If m_overlayMarkers.Markers(i) Is m_CurrentMarker OrElse TypeOf m_overlayMarkers.Markers(i) Is FoursquareMarker Then
                        '===== We don't want to save the current location marker or foursquare markers
                        GoTo NextMarker
                    End If
                    Dim marker As XmlElement = xdoc.CreateElement("Marker")
                    marker.SetAttribute("Lat", m_overlayMarkers.Markers(i).Position.Lat.ToString(nfi))
                    marker.SetAttribute("Lng", m_overlayMarkers.Markers(i).Position.Lng.ToString(nfi))
                    ' Tab characters in the tooltip are written as the literal token "&vbTab;".
                    marker.SetAttribute("Text", m_overlayMarkers.Markers(i).ToolTipText.Replace(vbTab, "&vbTab;"))
                    marker.SetAttribute("TooltipAlwaysVisible", CStr(IIf(m_overlayMarkers.Markers(i).ToolTipMode = MarkerTooltipMode.Always, "True", "False")))

                    ' Category, name and URL exist only on UmdMarker, so other marker types are
                    ' saved with position, text and tooltip mode only.
                    If TypeOf (m_overlayMarkers.Markers(i)) Is UmdMarker Then
                        marker.SetAttribute("POI", (CType(m_overlayMarkers.Markers(i), UmdMarker)).Category)
                        marker.SetAttribute("Name", (CType(m_overlayMarkers.Markers(i), UmdMarker)).MarkerName)
                        marker.SetAttribute("URL", (CType(m_overlayMarkers.Markers(i), UmdMarker)).URL)
                    End If

                    markers.AppendChild(marker)
NextMarker:
                Next

                ' Routes
                Dim routes As XmlElement = xdoc.CreateElement("Routes")
                map.AppendChild(routes)
                ' Only the two end points of each route are stored; LoadProject rebuilds the path
                ' between them by asking the routing service again.
                For i = 0 To m_overlayRoutes.Routes.Count - 1
                    Dim route As XmlElement = xdoc.CreateElement("Route")
                    route.SetAttribute("FromLat", CType(m_overlayRoutes.Routes(i), GMap.NET.MapRoute).From.Value.Lat.ToString(nfi))
                    route.SetAttribute("FromLng", CType(m_overlayRoutes.Routes(i), GMap.NET.MapRoute).From.Value.Lng.ToString(nfi))
                    route.SetAttribute("ToLat", CType(m_overlayRoutes.Routes(i), GMap.NET.MapRoute).To.Value.Lat.ToString(nfi))
                    route.SetAttribute("ToLng", CType(m_overlayRoutes.Routes(i), GMap.NET.MapRoute).To.Value.Lng.ToString(nfi))
                    routes.AppendChild(route)
                Next

                xdoc.Save(sfd.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Applies a project written by SaveProject to the current map; Reset must have run, since the
    ''' current marker and overlays are used directly.
    ''' </summary>
    Public Sub LoadProject(fname As String)
        Dim xdoc As XmlDocument = New XmlDocument
        xdoc.Load(fname)
        Dim nfi As NumberFormatInfo = New NumberFormatInfo
        nfi.NumberGroupSeparator = "."
        ' Expects a root Map element with a CurrentPosition child; the code below dereferences
        ' both without checks.
        Dim map As XmlElement = CType(xdoc.SelectSingleNode("Map"), XmlElement)
        Dim position As XmlElement = CType(map.SelectSingleNode("CurrentPosition"), XmlElement)
        Dim area As XmlElement = CType(map.SelectSingleNode("DownloadArea"), XmlElement)
        Dim markers As XmlNodeList = map.SelectNodes("Markers/Marker")
        Dim routes As XmlNodeList = map.SelectNodes("Routes/Route")

        GMap1.Position = New PointLatLng(Convert.ToDouble(Decimal.Parse(position.GetAttribute("Lat"), nfi)), Convert.ToDouble(Decimal.Parse(position.GetAttribute("Lng"), nfi)))
        ' The current-location marker follows the loaded centre so it is not left at the previous
        ' position.
        m_CurrentMarker.Position = GMap1.Position
        GMap1.Zoom = Integer.Parse(position.GetAttribute("Zoom"))
        GMap1.MapProvider = Helpers.UmdMapType2GmapMapProvider(CType([Enum].Parse(GetType(Enums.MapTypeFlag), position.GetAttribute("MapServer"), ignoreCase:=True), Enums.MapTypeFlag))

        If (area IsNot Nothing) Then
            ' Going through the properties creates the corner pins if they do not exist yet.
            TopLeftMarker.Position = New PointLatLng(Convert.ToDouble(Decimal.Parse(area.GetAttribute("Lat1"), nfi)), Convert.ToDouble(Decimal.Parse(area.GetAttribute("Lng1"), nfi)))
            BottomRightMarker.Position = New PointLatLng(Convert.ToDouble(Decimal.Parse(area.GetAttribute("Lat2"), nfi)), Convert.ToDouble(Decimal.Parse(area.GetAttribute("Lng2"), nfi)))
        End If

        ' Loaded markers are appended to what is already in the overlay; nothing is cleared here.
        If (markers IsNot Nothing) Then
            For Each marker As XmlElement In markers
                Dim mrk As UmdMarker = New UmdMarker(New PointLatLng(Convert.ToDouble(Decimal.Parse(marker.GetAttribute("Lat"), nfi)), Convert.ToDouble(Decimal.Parse(marker.GetAttribute("Lng"), nfi))))
                mrk.ToolTipMode = MarkerTooltipMode.Never
                mrk.ToolTipText = marker.GetAttribute("Text")
                mrk.Category = marker.GetAttribute("POI")
                mrk.MarkerName = marker.GetAttribute("Name")
                mrk.URL = marker.GetAttribute("URL")
                ' Any value other than exactly "True" yields Never, matching how SaveProject
                ' writes the flag.
                mrk.ToolTipMode = CType(IIf(marker.GetAttribute("TooltipAlwaysVisible") = "True", MarkerTooltipMode.Always, MarkerTooltipMode.Never), MarkerTooltipMode)
                m_overlayMarkers.Markers.Add(mrk)
            Next

        End If

        If (routes IsNot Nothing) Then
            For i As Integer = 0 To routes.Count - 1
                Dim rtxml As XmlElement = CType(routes(i), XmlElement)
                Dim fromPoint As PointLatLng = New PointLatLng(Convert.ToDouble(Decimal.Parse(rtxml.GetAttribute("FromLat"), nfi)), Convert.ToDouble(Decimal.Parse(rtxml.GetAttribute("FromLng"), nfi)))
                Dim toPoint As PointLatLng = New PointLatLng(Convert.ToDouble(Decimal.Parse(rtxml.GetAttribute("ToLat"), nfi)), Convert.ToDouble(Decimal.Parse(rtxml.GetAttribute("ToLng"), nfi)))

                ' Each stored leg is recomputed with the Google provider using the current routing
                ' settings and zoom; a leg for which no route comes back is skipped without pins.
                Dim r As GMap.NET.MapRoute = GMapProviders.GoogleMap.GetRoute(fromPoint, toPoint, MyAppSettings.RoutesAvoidHighways, MyAppSettings.RoutesWalkingMode, CInt(GMap1.Zoom))
                If (r IsNot Nothing) Then
                    ' add route
                    Dim route As New UmdRoute(r.Points, r.Name)
                    route.Tag = "route"
                    route.IsHitTestVisible = True
                    m_overlayRoutes.Routes.Add(route)

                    Dim start As New PinMarker(fromPoint)
                    ' Only the first leg gets a start pin; later legs mark their start like an
                    ' end, so a chain A→B→C shows one start pin at A and end pins at the joins.
                    If (i = 0) Then
                        start.PinType = PinMarker.PinTypeEnum.PinRouteStart
                    Else
                        start.PinType = PinMarker.PinTypeEnum.PinRouteEnd
                    End If
                    start.ToolTipMode = MarkerTooltipMode.Never
                    start.ToolTipText = GetLocationInfo(start.Position)
                    m_overlayRoutes.Markers.Add(start)

                    Dim [end] As New PinMarker(toPoint)
                    [end].PinType = PinMarker.PinTypeEnum.PinRouteEnd
                    [end].ToolTipMode = MarkerTooltipMode.Never
                    [end].ToolTipText = GetLocationInfo([end].Position) & " (" & r.Distance.ToString("#,##0.00") & " km)"
                    m_overlayRoutes.Markers.Add([end])
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation only when routes exist; on confirmation both the route lines and all
    ''' pins in the Routes overlay are removed and route building starts over.
    ''' </summary>
    Public Sub ClearRoute()
        If (Routes.Routes.Count > 0) Then
            If (Helpers.ShowConfirm("Do you want to clear previous route?", "Confirm - Ultimate Maps Downloader")) Then
                Routes.Routes.Clear()
                Routes.Markers.Clear()
                m_RouteStart = Nothing
                m_RouteEnd = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Begins a route at position. When a full route already exists, the user may clear it; if they
    ''' decline, the existing start pin is simply moved to position and the old legs stay drawn.
    ''' </summary>
    Public Sub SetRouteStart(position As PointLatLng)
        ' clear previous
        If (m_RouteStart IsNot Nothing AndAlso m_RouteEnd IsNot Nothing) Then
            If (Helpers.ShowConfirm("Do you want to clear previous route?", "Confirm - Ultimate Maps Downloader")) Then
                Routes.Routes.Clear()
                Routes.Markers.Clear()
                m_RouteStart = Nothing
            End If
        End If
        ' Always dropped, so the next AddPointToRoute measures from the start pin rather than from
        ' an old end.
        m_RouteEnd = Nothing
        If (m_RouteStart Is Nothing) Then
            m_RouteStart = New PinMarker(position)
            CType(m_RouteStart, PinMarker).PinType = PinMarker.PinTypeEnum.PinRouteStart
            m_RouteStart.ToolTipMode = MarkerTooltipMode.Never
            m_RouteStart.ToolTipText = GetLocationInfo(m_RouteStart.Position)

            Routes.Markers.Add(m_RouteStart)
        Else
            ' Reached when a start pin already exists, either without an end or after the user
            ' declined clearing.
            m_RouteStart.Position = position
        End If
    End Sub

    ''' <summary>
    ''' Extends the route by one leg to position: the first call only sets the start; later calls
    ''' route from the last end pin (or the start, if there is no end yet) to the new point.
    ''' Example: clicks at A, B, C give start at A, leg A→B, then leg B→C with m_RouteEnd at C.
    ''' Returns False on every path.
    ''' </summary>
    Public Function AddPointToRoute(position As PointLatLng) As Boolean
        If (m_RouteStart Is Nothing) Then
            SetRouteStart(position)
        Else
            Dim p1 As PointLatLng
            If (m_RouteEnd Is Nothing) Then
                p1 = m_RouteStart.Position
            Else
                p1 = m_RouteEnd.Position
            End If
            Dim p2 As PointLatLng = position
            ' Legs added interactively use the Bing provider, while LoadProject rebuilds legs with
            ' the Google provider.
            Dim r As GMap.NET.MapRoute = MapProviders.GMapProviders.BingMap.GetRoute(p1, p2, MyAppSettings.RoutesAvoidHighways, MyAppSettings.RoutesWalkingMode, CInt(GMap1.Zoom))
            If (r IsNot Nothing) Then
                ' add route
                Dim route As New UmdRoute(r.Points, r.Name)
                route.Tag = "route"
                route.IsHitTestVisible = True
                m_overlayRoutes.Routes.Add(route)

                Dim [end] As New PinMarker(p2)
                [end].PinType = PinMarker.PinTypeEnum.PinRouteEnd
                [end].ToolTipMode = MarkerTooltipMode.Never
                [end].ToolTipText = GetLocationInfo([end].Position) & " (" & r.Distance.ToString("#,##0.00") & " km)"
                m_overlayRoutes.Markers.Add([end])
                m_RouteEnd = [end]

                ' On the first leg the start pin is moved to the route's own start point, and the
                ' end pin is moved to the route's end point.
                If (p1 = m_RouteStart.Position) Then
                    m_RouteStart.Position = r.From
                End If
                m_RouteEnd.Position = r.To
            Else
                Helpers.ShowWarning("We're sorry: we're unable to generate this route. We found no results for the locations you provided.", "Warning - Ultimate Maps Downloader")
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Queries Foursquare for venues around p, optionally filtered by category, and adds a marker
    ''' for each venue whose position is not already in the Foursquare overlay. A response code
    ''' other than 200 raises a WebException such as "400 errorType: detail".
    ''' </summary>
    Public Sub Foursquare_GetNearbyVenues(p As PointLatLng, Optional CategoryId As String = "", Optional limit As Integer = 50)
        Dim foursquareApi As New AlreLor.WebAPI.Foursquare.FourSquareApi
        foursquareApi.ClientId = Helpers.QuickDecrypt(My.Resources.appKey)
        foursquareApi.ClientSecret = Helpers.QuickDecrypt(My.Resources.appSecret)
        ' 800, the empty string and "browse" are passed straight to the library call.
        Dim r As RootObjectVenues = foursquareApi.VenuesSearch(p.Lat, p.Lng, 800, limit, CategoryId, "", "browse")

        If r.meta.code <> 200 Then
            Throw New WebException(r.meta.code & " " & r.meta.errorType & ": " & r.meta.errorDetail)
        End If

        For i As Integer = 0 To r.response.venues.Count - 1
            Dim v As Venue = r.response.venues(i)
            If (v IsNot Nothing) Then
                p = New PointLatLng(v.location.lat, v.location.lng)
                Dim found As Boolean = False
                For j As Integer = 0 To m_overlayFoursquareMarkers.Markers.Count - 1
                    ' Duplicates are detected only by exact equality of latitude and longitude.
                    If (m_overlayFoursquareMarkers.Markers(j).Position = p) Then
                        found = True
                        Exit For
                    End If
                Next j
                If found Then
                    Continue For
                End If
                Dim m As FoursquareMarker = New FoursquareMarker(v)
                m_overlayFoursquareMarkers.Markers.Add(m)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Returns the cached category list when present; otherwise fetches it, caches it only on a 200
    ''' response, and throws a WebException on any other code.
    ''' </summary>
    Public Function Foursquare_GetVenuesCategories() As List(Of Category)
        If (m_FoursquareCategoriesCache IsNot Nothing) Then
            Return m_FoursquareCategoriesCache
        End If
        Dim foursquareApi As New AlreLor.WebAPI.Foursquare.FourSquareApi
        foursquareApi.ClientId = Helpers.QuickDecrypt(My.Resources.appKey)
        foursquareApi.ClientSecret = Helpers.QuickDecrypt(My.Resources.appSecret)
        Dim r As RootObjectVenuesCategories = foursquareApi.GetVenueCategories()

        If r.meta.code <> 200 Then
            Throw New WebException(r.meta.code & " " & r.meta.errorType & ": " & r.meta.errorDetail)
        Else
            m_FoursquareCategoriesCache = r.response.categories
            Return m_FoursquareCategoriesCache

        End If
    End Function

    ''' <summary>
    ''' Fetches tips near p and attaches their text to the venue marker at the tip's venue position,
    ''' creating that marker when none exists.
    ''' </summary>
    Public Sub Foursquare_GetNearbyTips(p As PointLatLng, Optional limit As Integer = 500)
        Dim foursquareApi As New AlreLor.WebAPI.Foursquare.FourSquareApi
        foursquareApi.ClientId = Helpers.QuickDecrypt(My.Resources.appKey)
        foursquareApi.ClientSecret = Helpers.QuickDecrypt(My.Resources.appSecret)
        Dim r As RootObjectTips = foursquareApi.TipsSearch(p.Lat, p.Lng, limit, "")

        If r.meta.code <> 200 Then
            Throw New WebException(r.meta.code & " " & r.meta.errorType & ": " & r.meta.errorDetail)
        End If

        If (r.response.tips.Count > 0) Then
            For i As Integer = 0 To r.response.tips.Count - 1
                Dim tip As Tip = r.response.tips(i)
                ' Tips without a venue have no position and are dropped.
                If (tip.venue IsNot Nothing) Then
                    p = New PointLatLng(tip.venue.location.lat, tip.venue.location.lng)
                    Dim m As FoursquareMarker = Nothing
                    Dim found As Boolean = False
                    For j As Integer = 0 To m_overlayFoursquareMarkers.Markers.Count - 1
                        If (m_overlayFoursquareMarkers.Markers(j).Position = p) Then
                            ' The cast assumes the Foursquare overlay holds only FoursquareMarker
                            ' objects, which holds for markers added by this class.
                            m = CType(m_overlayFoursquareMarkers.Markers(j), FoursquareMarker)
                            found = True
                            Exit For
                        End If
                    Next j
                    If Not found Then
                        Dim v As Venue = tip.venue
                        m = New FoursquareMarker(v)
                        ' Only newly created markers get the "Tips:" heading; a venue marker
                        ' already placed by a venue search receives tip lines without it.
                        m.ToolTipText &= vbCrLf & vbCrLf & "Tips:"
                        m_overlayFoursquareMarkers.Markers.Add(m)
                    End If
                    ' A tip whose text already appears anywhere in the tooltip is not appended
                    ' again, so repeated calls do not duplicate lines.
                    If (m.ToolTipText.IndexOf(tip.text) < 0) Then
                        m.ToolTipText &= vbCrLf
                        m.ToolTipText &= tip.text
                    End If
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Reverse-geocodes position through the Google provider and returns two lines: a short heading
    ''' and a longer line. On failure or an empty address it returns "Location Info" followed by the
    ''' coordinates.
    ''' </summary>
    Public Function GetLocationInfo(position As PointLatLng) As String
        ' Get reverse Geocode
        Dim p As New Placemark
        Dim placemarkInfo As Object
        Dim statusCode As GeoCoderStatusCode = Nothing
        placemarkInfo = CType(GMapProviders.GoogleMap, GoogleMapProviderBase).GetPlacemark(position, statusCode)
        If statusCode = GeoCoderStatusCode.G_GEO_SUCCESS AndAlso placemarkInfo IsNot Nothing Then
            p = CType(placemarkInfo, Placemark)
        End If

        Dim address As String = ""
        Dim addrAndCoords As String = ""
        If (p.Address IsNot Nothing AndAlso p.Address <> "") Then
            Dim sFullAdd As String = p.Address.Trim(""""c)

            ' Splits at the last comma: "Main St 1, Springfield, Country" gives heading "Country"
            ' and second line "Main St 1, Springfield". Without a comma the whole address is the
            ' heading and the coordinates form the second line.
            If sFullAdd.LastIndexOf(",") >= 0 Then
                address = sFullAdd.Substring(sFullAdd.LastIndexOf(",") + 1).Trim()
                addrAndCoords = sFullAdd.Substring(0, sFullAdd.LastIndexOf(",")).Trim()
            Else
                address = p.Address.Trim(""""c)
                addrAndCoords = position.ToString()
            End If
        Else
            address = "Location Info"
            addrAndCoords = position.ToString()
        End If
        Return address & vbCrLf & addrAndCoords
    End Function

    ''' <summary>
    ''' Adds a user marker at position, named and described from the reverse-geocoded location text.
    ''' </summary>
    Public Function AddMarker(position As PointLatLng) As GMapMarker
        Dim m As UmdMarker = New UmdMarker(position)
        m.ToolTipMode = MarkerTooltipMode.Never
        Dim locationInfo As String = GetLocationInfo(m.Position)
        Dim name As String = "Location"
        Dim desc As String = locationInfo
        ' GetLocationInfo always joins its parts with a CRLF, so the heading becomes the name and
        ' the rest, after skipping the two CRLF characters, the description.
        If (locationInfo.IndexOf(vbCrLf) >= 0) Then
            name = locationInfo.Substring(0, locationInfo.IndexOf(vbCrLf))
            desc = locationInfo.Substring(locationInfo.IndexOf(vbCrLf) + 2)
        End If
        m.MarkerName = name
        m.MarkerDescription = desc
        m_overlayMarkers.Markers.Add(m)
        Return m
    End Function
    ''' <summary>
    ''' Adds a read-only marker for a GPX waypoint to the given overlay; name, category and URL come
    ''' from the waypoint and the description lists its main fields on separate lines.
    ''' </summary>
    Public Function AddMarker(p As wptType, overlay As GMapOverlay) As GMapMarker
        Dim m As UmdMarker = New UmdMarker(p)
        m.ToolTipMode = MarkerTooltipMode.Never
        m.CanDragMarker = False
        Dim sb As New StringBuilder
        sb.Append("Description: " & p.desc)
        sb.Append(vbCrLf)
        sb.Append("Elevation: " & CStr(p.ele))
        sb.Append(vbCrLf)
        sb.Append("Height: " & CStr(p.geoidheight))
        sb.Append(vbCrLf)
        sb.Append("Time: " & CStr(p.time))
        sb.Append(vbCrLf)
        sb.Append("Symbol: " & p.sym)
        sb.Append(vbCrLf)
        sb.Append("Type: " & p.type)
        m.MarkerName = p.name
        m.MarkerDescription = sb.ToString()
        m.Category = p.type
        ' Only the text of the first link is used as the URL.
        If (p.link IsNot Nothing AndAlso p.link.Count > 0) Then
            m.URL = p.link(0).text
        End If


        overlay.Markers.Add(m)
        Return m
    End Function

    ''' <summary>
    ''' Loads a GPX file and draws its routes, tracks and waypoints onto the existing overlays
    ''' without clearing them, then zooms to the routes if any were found, otherwise to the
    ''' waypoints.
    ''' </summary>
    Public Sub ImportGPX(filename As String)
        Dim hasRoutes As Boolean = False
        Dim hasPoints As Boolean = False
        Dim xml As String = System.IO.File.ReadAllText(filename)
        Dim gpx As gpxType = Nothing
        Dim xd As New XmlDocument()
        xd.LoadXml(xml)

        ' The version and default-namespace attributes are set to the GPX 1.1 values before the
        ' XML is handed to the control's deserializer.
        xd.DocumentElement.SetAttribute("version", "1.1")
        xd.DocumentElement.SetAttribute("xmlns", "http://www.topografix.com/GPX/1/1")

        gpx = Me.GMap1.Manager.DeserializeGPX(xd.OuterXml)

        If (gpx IsNot Nothing) Then
            '========= Read ROUTES
            If (gpx.rte IsNot Nothing AndAlso gpx.rte.Length > 0) Then
                hasRoutes = True
                For Each r As rteType In gpx.rte
                    Dim pnts As New List(Of PointLatLng)
                    Dim k As Object = 0
                    ' Every ptStep-th inner point gets a marker. With 45 route points, 45 / 10 =
                    ' 4.5 rounds to 4, so markers go on indexes 4, 8 … 40; index 44 is the last
                    ' point and is skipped. A step that rounds to 0 (fewer than 5 points) becomes
                    ' 3.
                    Dim ptStep As Integer = CInt(r.rtept.Count() / 10.0)
                    If (ptStep = 0) Then
                        ptStep = 3
                    End If

                    For Each wpt As wptType In r.rtept
                        pnts.Add(New PointLatLng(CDbl(wpt.lat), CDbl(wpt.lon)))

                        ' The first and last points are excluded here because they get their own
                        ' Start and End markers just below.
                        If (k <> r.rtept.Count() - 1 AndAlso (k <> 0 AndAlso k Mod ptStep = 0)) Then
                            AddMarker(wpt, Routes)
                        End If
                        k += 1
                    Next
                    ' The waypoint type is overwritten so the marker's category reads Start or
                    ' End.
                    r.rtept(0).type = "Start"
                    AddMarker(r.rtept(0), Routes)
                    r.rtept(r.rtept.Count() - 1).type = "End"
                    AddMarker(r.rtept(r.rtept.Count() - 1), Routes)

                    Dim route As New UmdRoute(pnts, String.Empty)
                    route.Color = Color.DarkMagenta
                    route.IsHitTestVisible = True
                    route.Tag = "gpxrte"
                    Routes.Routes.Add(route)
                Next
            End If
            '========= Read TRACKS
            If (gpx.trk IsNot Nothing AndAlso gpx.trk.Length > 0) Then
                hasRoutes = True
                Dim cnt As Integer = 0
                Dim lastpoint As wptType = Nothing
                Dim firstpoint As wptType = Nothing
                ' Each track becomes one dotted blue route; all of its segments are joined into a
                ' single line.
                For Each trk As Object In gpx.trk
                    Dim pnts As New List(Of PointLatLng)
                    For Each seg As trksegType In trk.trkseg
                        For Each pt As wptType In seg.trkpt
                            ' cnt is never reset, so firstpoint is the first point of the first
                            ' track and lastpoint the last point of the last track; only one
                            ' Start/End pair is placed for all tracks.
                            If (cnt = 0) Then
                                firstpoint = pt
                            End If
                            pnts.Add(New PointLatLng(CDbl(pt.lat), CDbl(pt.lon)))
                            cnt += 1
                            lastpoint = pt
                        Next
                    Next

                    Dim route As New UmdRoute(pnts, String.Empty)
                    route.Color = Color.Blue
                    route.IsHitTestVisible = True
                    route.Tag = "gpxtrk"
                    route.DashStyle = DashStyle.Dot
                    Routes.Routes.Add(route)

                Next
                If (lastpoint IsNot Nothing) Then
                    lastpoint.type = "End"
                    AddMarker(lastpoint, Routes)
                End If
                If (firstpoint IsNot Nothing) Then
                    firstpoint.type = "Start"
                    AddMarker(firstpoint, Routes)
                End If
            End If

            '=========== POINTS
            If (gpx.wpt IsNot Nothing AndAlso gpx.wpt.Length > 0) Then
                hasPoints = True
                For Each wpt As wptType In gpx.wpt
                    AddMarker(wpt, Markers)
                Next
            End If


            ' Routes take precedence for the final zoom; if the file held only waypoints the view
            ' fits the markers instead.
            If (hasRoutes) Then
                GMap1.ZoomAndCenterRoutes(Nothing)
            ElseIf (hasPoints) Then
                GMap1.ZoomAndCenterMarkers(Nothing)
            End If
        Else
            Helpers.ShowWarning("There is no GPX data in the file", "Warning - Ultimate Maps Downloader")
        End If
    End Sub


    ''' <summary>
    ''' Writes the Markers and Routes overlays to a GPX file through the control's serializer;
    ''' Foursquare markers and route pins are not exported.
    ''' </summary>
    Public Sub ExportGPX(filename As String)
        Dim hasRoutes As Boolean = False
        Dim hasPoints As Boolean = False
        Dim gpx As New GMap.NET.gpxType
        If (Markers.Markers.Count > 0) Then
            '========== POINTS
            Dim pts As New List(Of GMap.NET.wptType)
            For Each mr As GMapMarker In Markers.Markers
                ' Only UmdMarker objects are exported; the current-location arrow and other marker
                ' types are skipped.
                If (TypeOf (mr) Is UmdMarker) Then
                    Dim umd As UmdMarker = CType(mr, UmdMarker)
                    ' A marker that carries a waypoint object exports it as is; any other marker
                    ' gets a minimal waypoint from its position, name and category.
                    If (umd.m_wptWaypoint Is Nothing) Then
                        Dim wpt As New GMap.NET.wptType
                        wpt.lat = New Decimal(umd.Position.Lat)
                        wpt.lon = New Decimal(umd.Position.Lng)
                        wpt.name = umd.MarkerName
                        wpt.type = umd.Category
                        pts.Add(wpt)
                    Else
                        pts.Add(umd.m_wptWaypoint)
                    End If
                End If
            Next
            gpx.wpt = pts.ToArray()
        End If

        If (Routes.Routes.Count > 0) Then
            '========== ROUTES
            Dim rt As New List(Of GMap.NET.rteType)
            ' Every route in the overlay, whether built by clicks or imported from GPX routes or
            ' tracks, is written as a GPX route of bare points without names.
            For Each r As UmdRoute In Routes.Routes
                Dim pts As New List(Of GMap.NET.wptType)
                For Each pt As PointLatLng In r.Points
                    Dim wpt As New GMap.NET.wptType
                    wpt.lat = New Decimal(pt.Lat)
                    wpt.lon = New Decimal(pt.Lng)
                    pts.Add(wpt)
                Next
                Dim rte As New GMap.NET.rteType
                rte.rtept = pts.ToArray()
                rt.Add(rte)
            Next
            gpx.rte = rt.ToArray()
        End If


        ' With no markers and no routes, an empty GPX document is still serialized and the file is
        ' overwritten.
        Dim xml As String = GMap1.Manager.SerializeGPX(gpx)
        System.IO.File.WriteAllText(filename, xml)
    End Sub

End Class
