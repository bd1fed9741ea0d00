' Turns ribbon, gallery and zoom-list clicks on the map form into actions on the GMap1 control and
' on the open UmdProject. The ItemClick handler takes an action key from the clicked item's Tag,
' or else from its trimmed caption, and dispatches it through one Select Case; a key that matches
' no case does nothing. Most actions work from the project's current marker position, while
' context-menu actions read m_markerRightClick and m_routeRightClick, which the handler resets
' after every successful dispatch. The gallery and zoom-list handlers switch the map provider or
' zoom level and then refresh the map status.
Option Explicit On
Option Infer Off

Imports GMap.NET.MapProviders
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports System.Runtime.InteropServices
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon

Partial Public Class frmMap
    Inherits System.Windows.Forms.Form

    Private Sub RibbonControl1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles RibbonControl1.ItemClick
        Try
            ' The status text is set before dispatch; cases that report a limit overwrite it, and
            ' the others leave it as it is.
            MyAppContext.StatusBarText = "Working..."
            Dim sActionName As New String("")

            ' A Tag takes priority over the caption, so an item can carry a stable key whatever
            ' its caption says; a caption such as " Find " is trimmed to "Find" before matching.
            If e.Item.Tag IsNot Nothing Then
                sActionName = e.Item.Tag.ToString
            Else
                sActionName = e.Item.Caption.Trim
            End If

            Select Case sActionName
                ' The "Zoom to this location" caption shares the ZoomIn action. The upper limit is
                ' a fixed 20, while ZoomOut checks against GMap1.MinZoom.
                Case "ZoomIn", "Zoom to this location"
                    If (GMap1.Zoom >= 20) Then
                        MyAppContext.StatusBarText = "Maximum zoom level is reached"
                    Else
                        ' The map is re-centred on the current marker before the zoom step, so the
                        ' zoom happens around that point rather than around the old map centre.
                        GMap1.Position = Me.UmdProject.CurrentMarker.Position
                        GMap1.Zoom += 1
                        SetMapStatus()
                    End If
                Case "ZoomOut"
                    If (GMap1.Zoom <= GMap1.MinZoom) Then
                        MyAppContext.StatusBarText = "Minimum zoom level is reached"
                    Else
                        GMap1.Position = Me.UmdProject.CurrentMarker.Position
                        GMap1.Zoom -= 1
                        SetMapStatus()
                    End If
                Case "Measure"
                    If (Measure.IsActive) Then
                        Measure.Deactivate()
                    Else
                        Measure.Activate()
                    End If
                Case "GoToHome"
                    GMap1.Zoom = MyAppSettings.HomeZoom
                    GMap1.Position = New PointLatLng(MyAppSettings.HomeLat, MyAppSettings.HomeLng)
                    SetMapStatus()
                Case "Go!"
                    ' The map jumps to ToolbarLocation, and the current marker is then moved to
                    ' the new map centre so later marker-based actions use that point.
                    GMap1.Position = ToolbarLocation
                    Me.UmdProject.CurrentMarker.Position = Me.GMap1.Position
                Case "Add marker"
                    ' A new project marker is created at the current marker's position, and the
                    ' marker returned is passed straight to ShowMarkerInfo.
                    ShowMarkerInfo(Me.UmdProject.AddMarker(Me.UmdProject.CurrentMarker.Position), False, False)
                Case "Reload"
                    ' The access mode is saved, forced to ServerOnly for the reload so tiles are
                    ' requested from the server rather than served from the cache, and then put
                    ' back.
                    Dim mode As AccessMode = GMaps.Instance.Mode
                    GMaps.Instance.Mode = AccessMode.ServerOnly
                    GMap1.ReloadMap()
                    GMaps.Instance.Mode = mode
                    SetMapStatus()
                Case "Location info"
                    Me.UmdProject.CurrentMarker.ToolTipText = ""
                    ShowMarkerInfo(Me.UmdProject.CurrentMarker, True, False)
                Case "Set top left corner"
                    Me.UmdProject.TopLeftMarker.Position = Me.UmdProject.CurrentMarker.Position
                    ' Each corner copies the current marker position and gets a tooltip made of a
                    ' label, a tab and the position; ShowSelectedDownloadArea then redraws the
                    ' selection from both corners.
                    Me.UmdProject.TopLeftMarker.ToolTipText = ("First corner of selected area for download" + vbTab) + Me.UmdProject.TopLeftMarker.Position.ToString
                    ShowSelectedDownloadArea()
                Case "Set bottom right corner"
                    Me.UmdProject.BottomRightMarker.Position = Me.UmdProject.CurrentMarker.Position
                    Me.UmdProject.BottomRightMarker.ToolTipText = ("Second corner of selected area for download" + vbTab) + Me.UmdProject.BottomRightMarker.Position.ToString
                    ShowSelectedDownloadArea()
                Case "Clear Route" : Me.UmdProject.ClearRoute()
                Case "Set route start" : Me.UmdProject.SetRouteStart(Me.UmdProject.CurrentMarker.Position)
                Case "Add Point to Route"
                    ' From the marker menu it uses the right-clicked marker. From the ribbon or the
                    ' location menu (which moved the current marker to the clicked point) it uses
                    ' the current marker.
                    If e.Link.IsLinkInMenu AndAlso m_markerRightClick IsNot Nothing Then
                        Me.UmdProject.AddPointToRoute(m_markerRightClick.Position)
                    Else
                        Me.UmdProject.AddPointToRoute(Me.UmdProject.CurrentMarker.Position)
                    End If

                Case "ZoomAndCenterArea"
                    ' Unlike the marker and route cases below, this one does not check first
                    ' whether the overlay has any items.
                    GMap1.ZoomAndCenterMarkers(Me.UmdProject.Polygons.Id)
                    SetMapStatus()

                Case "ZoomAndCenterMarkers"
                    If Me.UmdProject.Markers.Markers.Count > 0 Then
                        GMap1.ZoomAndCenterMarkers(Me.UmdProject.Markers.Id)
                        SetMapStatus()
                    End If

                Case "ZoomAndCenterRoutes"
                    If Me.UmdProject.Routes.Routes.Count > 0 Then
                        GMap1.ZoomAndCenterMarkers(Me.UmdProject.Routes.Id)
                        SetMapStatus()
                    End If

                Case "Find" : FindLocation()
                Case "Download Selected Area"
                    ' When no polygon has been added yet but both corners are set, one polygon is
                    ' built from the corners first, so a download can start without pressing Add.
                    If Me.UmdProject.Polygons.Polygons.Count = 0 AndAlso Me.UmdProject.IsDownloadAreaSelectd Then
                        AddPolygon(Me.UmdProject.TopLeftMarker.Position, Me.UmdProject.BottomRightMarker.Position)
                    End If
                    If Me.UmdProject.Polygons.Polygons.Count <> 0 Then
                        Dim frmDlgDownloadMap As New frmDownloadMap(Me.UmdProject)
                        frmDlgDownloadMap.Owner = Me
                        frmDlgDownloadMap.SelectedPolygons = Me.UmdProject.Polygons.Polygons
                        ' GMap1.Zoom is converted with CInt, which rounds to the nearest whole
                        ' number, before it is handed to the dialog.
                        frmDlgDownloadMap.ZoomLevel = CInt(GMap1.Zoom)
                        frmDlgDownloadMap.MapProvider = GMap1.MapProvider
                        frmDlgDownloadMap.MapDescription = Me.Text
                        frmDlgDownloadMap.ShowDialog()
                    Else
                        Helpers.ShowWarning("Please add at least one area to download. Add first and second corner of area to download and click on Add.", "Warning - Ultimate Maps Downloader")
                    End If
                Case "Clear Selected Area"
                    If (Helpers.ShowConfirm("Do you want to clear selected area?", "Confirm - Ultimate Maps Downloader")) Then
                        Me.UmdProject.Polygons.Markers.Clear()
                        Me.UmdProject.Polygons.Polygons.Clear()
                        GMap1.SelectedArea = Nothing
                        ' Both corner markers are set to Nothing here, along with the polygons,
                        ' their markers and the map's selected area.
                        Me.UmdProject.TopLeftMarker = Nothing
                        Me.UmdProject.BottomRightMarker = Nothing
                    End If
                Case "Clear Markers"
                    If (Helpers.ShowConfirm("Do you want to remove all markers from the map?", "Confirm - Ultimate Maps Downloader")) Then
                        Me.UmdProject.Markers.Markers.Clear()
                        ' The current marker is added back after the clear so it stays on the
                        ' markers overlay.
                        Me.UmdProject.Markers.Markers.Add(Me.UmdProject.CurrentMarker)
                    End If
                Case "Save Curren Map Image" : SaveCurrentImage()
                Case "Save Map Project" : Me.UmdProject.SaveProject()
                Case "Set Current Lcation as Home"
                    If (Helpers.ShowConfirm("Do you want to save current location as Home location?", "Confirm - Ultimate Maps Downloader")) Then
                        ' Home is taken from the map centre and zoom, not from the current marker;
                        ' GoToHome reads these three settings back.
                        MyAppSettings.HomeLat = GMap1.Position.Lat
                        MyAppSettings.HomeLng = GMap1.Position.Lng
                        MyAppSettings.HomeZoom = CInt(GMap1.Zoom)
                    End If

                Case "FSQR_GetNearbyLocations"
                    If m_routeRightClick Is Nothing Then
                        Me.UmdProject.Foursquare_GetNearbyVenues(Me.UmdProject.CurrentMarker.Position, "", 50)
                    Else
                        ' Dividing Integers with / gives a Double that is rounded to Integer, ties
                        ' to even: 45 points give 4.5, stored as 4, so the indices 0, 4, …, 44 are
                        ' queried, which is 12 calls. Routes with fewer than 5 points round to 0,
                        ' and the step then becomes 3.
                        Dim iGridSize As Integer = m_routeRightClick.Points.Count / 10

                        If iGridSize = 0 Then iGridSize = 3

                        For Ix As Integer = 0 To m_routeRightClick.Points.Count - 1
                            ' The first and last points are always queried, even when they fall
                            ' off the step. Each route point uses a radius argument of 20, against
                            ' 50 for a single location.
                            If Ix = 0 OrElse Ix Mod iGridSize = 0 OrElse Ix = m_routeRightClick.Points.Count - 1 Then
                                Me.UmdProject.Foursquare_GetNearbyVenues(m_routeRightClick.Points(Ix), "", 20)
                            End If
                        Next
                    End If

                Case "FSQR_GetNearbyTips"
                    If m_routeRightClick Is Nothing Then
                        Me.UmdProject.Foursquare_GetNearbyTips(Me.UmdProject.CurrentMarker.Position, 500)
                    Else
                        ' This uses the same sampling as the venues case: the step is the point
                        ' count divided by ten, rounded, or 3 when that gives zero.
                        Dim iGridSize As Integer = m_routeRightClick.Points.Count / 10

                        If iGridSize = 0 Then iGridSize = 3

                        For Ix As Integer = 0 To m_routeRightClick.Points.Count - 1
                            If Ix = 0 OrElse Ix Mod iGridSize = 0 OrElse Ix = m_routeRightClick.Points.Count - 1 Then
                                ' Tips along a route use a radius argument of 30 per sampled
                                ' point, against 500 for a single location.
                                Me.UmdProject.Foursquare_GetNearbyTips(m_routeRightClick.Points(Ix), 30)
                            End If
                        Next

                    End If

                Case "Clear Foursquare Markers"
                    If (Helpers.ShowConfirm("Do you want to remove all Foursquare venues from the map?", "Confirm - Ultimate Maps Downloader")) Then
                        Me.UmdProject.FoursquareMarkers.Markers.Clear()
                    End If

                Case "Edit Marker"
                    If m_markerRightClick IsNot Nothing Then
                        ' Foursquare markers are refused. Other markers are edited in a modal
                        ' dialog, and the map is redrawn only when the dialog returns OK.
                        If TypeOf m_markerRightClick Is FoursquareMarker Then
                            Helpers.ShowError("We are sorry but you can't edit Foursquare markers", "An ERROR has occurred (Ultimate Maps Downloader)") 'Show message that not editable
                        Else
                            Using frmMarkerDataEntry As New frmMarkerDataEntry
                            frmMarkerDataEntry.Marker = m_markerRightClick
                            If frmMarkerDataEntry.ShowDialog = Windows.Forms.DialogResult.OK Then
                                GMap1.Invalidate()
                            End If
                            End Using
                        End If
                    End If

                Case "Remove Marker"
                    If m_markerRightClick IsNot Nothing Then
                        If (Helpers.ShowConfirm("Are you sure you want to remove this marker?", "Confirm - Ultimate Maps Downloader")) Then
                            ' The marker is removed from the overlay that matches its type:
                            ' Foursquare markers from FoursquareMarkers, all others from Markers.
                            If TypeOf m_markerRightClick Is FoursquareMarker Then
                                Me.UmdProject.FoursquareMarkers.Markers.Remove(m_markerRightClick)
                            Else
                                Me.UmdProject.Markers.Markers.Remove(m_markerRightClick)
                            End If
                        End If
                    End If

                Case "Remove Route"
                    If m_routeRightClick IsNot Nothing Then
                        If (Helpers.ShowConfirm("Are you sure you want to remove this route?", "Confirm - Ultimate Maps Downloader")) Then

                            ' 1. Remove route start/end markers
                            Dim objRouteEndMarker As GMapMarker = Nothing
                            Dim objRouteStartMarker As GMapMarker = Nothing
                            ' Only PinMarkers are checked. An end pin must sit at the route's To
                            ' point and a start pin at its From point, and only the first match of
                            ' each kind is kept.
                            For Each itmMarker As GMapMarker In Me.UmdProject.Routes.Markers
                                If TypeOf itmMarker Is PinMarker Then
                                    ' Route end
                                    If itmMarker.Position = m_routeRightClick.To AndAlso CType(itmMarker, PinMarker).PinType = PinMarker.PinTypeEnum.PinRouteEnd Then
                                        If objRouteEndMarker Is Nothing Then objRouteEndMarker = itmMarker
                                        ' Route start
                                    ElseIf itmMarker.Position = m_routeRightClick.From AndAlso CType(itmMarker, PinMarker).PinType = PinMarker.PinTypeEnum.PinRouteStart Then
                                        If objRouteStartMarker Is Nothing Then objRouteStartMarker = itmMarker
                                    End If
                                End If
                            Next

                            ' The removals happen after the loop, because changing Routes.Markers
                            ' while For Each walks it would raise an exception.
                            If objRouteEndMarker IsNot Nothing Then Me.UmdProject.Routes.Markers.Remove(objRouteEndMarker)
                            If objRouteStartMarker IsNot Nothing Then Me.UmdProject.Routes.Markers.Remove(objRouteStartMarker)

                            ' 2. Remove route
                            Me.UmdProject.Routes.Routes.Remove(m_routeRightClick)
                        End If

                    End If

                Case "Always Show Marker Info"
                    If m_markerRightClick IsNot Nothing Then
                        ' The toggle button's Down state decides the mode, Always or Never, and
                        ' Invalidate repaints the map so the change shows at once.
                        If btnAlwaysShowMarkerInfo.Down Then
                            m_markerRightClick.ToolTipMode = MarkerTooltipMode.Always
                        Else
                            m_markerRightClick.ToolTipMode = MarkerTooltipMode.Never
                        End If
                        GMap1.Invalidate()
                    End If

                Case "Browse location"
                    If m_markerRightClick IsNot Nothing Then
                        If TypeOf m_markerRightClick Is FoursquareMarker Then
                            Dim oFoursquareMarker As FoursquareMarker = CType(m_markerRightClick, FoursquareMarker)
                            ' A Foursquare marker opens its venue page, built from the venue id,
                            ' and a UmdMarker opens its own URL; markers of any other type are
                            ' ignored.
                            System.Diagnostics.Process.Start("https://foursquare.com/v/" & oFoursquareMarker.Venue.id)
                        ElseIf TypeOf m_markerRightClick Is UmdMarker Then
                            Dim oMarker As UmdMarker = CType(m_markerRightClick, UmdMarker)
                            System.Diagnostics.Process.Start(oMarker.URL)
                        End If
                    End If

                Case "Import from GPX file" : ImportGPX()
                Case "Export to GPX file" : ExportGPX()
                Case "Print" : Print(True)
                Case "Copy to Clipboard" : Clipboard.SetImage(GMap1.ToImage())
                Case "Copy Location Info to Clipboard"
                    ' With no right-clicked marker, ShowMarkerInfo is called with its third
                    ' argument True. With one, the copied text is its tooltip, a blank line, then
                    ' "Position:" and its position.
                    If m_markerRightClick Is Nothing Then
                        Me.UmdProject.CurrentMarker.ToolTipText = ""
                        ShowMarkerInfo(Me.UmdProject.CurrentMarker, True, True)
                    Else
                        Clipboard.SetText(m_markerRightClick.ToolTipText + vbNewLine + vbNewLine + "Position: " + m_markerRightClick.Position.ToString)
                    End If
                ' This adds a polygon from the two corner markers; the download case above does
                ' the same thing automatically when the list is empty.
                Case "AddSelectedRegionToList" : AddPolygon(Me.UmdProject.TopLeftMarker.Position, Me.UmdProject.BottomRightMarker.Position)
            End Select

            ' Both right-click fields are cleared after every dispatched action so a later ribbon
            ' click cannot act on a stale marker or route. An exception skips this step.
            m_routeRightClick = Nothing
            m_markerRightClick = Nothing

        Catch ex As Exception
            ' Any exception thrown by an action goes to MyAppContext.HandleException instead of
            ' escaping the event handler.
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub galMapType_GalleryItemClick(sender As Object, e As DevExpress.XtraBars.Ribbon.GalleryItemClickEventArgs) Handles galMapTypes.GalleryItemClick

        ' The item Tag is cast to Integer, then to MapTypeFlag, and mapped to a provider. When its
        ' Id matches the current provider, the handler exits without a needless reload.
        If GMap1.MapProvider.Id = Helpers.UmdMapType2GmapMapProvider(CType(CType(e.Item.Tag, Integer), Enums.MapTypeFlag)).Id Then
            Exit Sub
        End If
        GMap1.MapProvider = Helpers.UmdMapType2GmapMapProvider(CType(CType(e.Item.Tag, Integer), Enums.MapTypeFlag))
        GMap1.ReloadMap()
        SetMapStatus()
    End Sub

    Private Sub lstZoomLevels_ListItemClick(sender As Object, e As DevExpress.XtraBars.ListItemClickEventArgs) Handles lstZoomLevels.ListItemClick
        ' List indices start at zero, so the first item selects zoom 1 and the tenth selects zoom
        ' 10; choosing the current level changes nothing.
        Dim iZoom As Integer = e.Index + 1
        If GMap1.Zoom = iZoom Then Exit Sub

        GMap1.Zoom = iZoom
        SetMapStatus()
    End Sub

End Class
