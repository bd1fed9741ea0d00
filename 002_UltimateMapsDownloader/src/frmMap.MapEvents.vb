' Handles mouse, marker, route and tile events for the GMap.NET control on the map form, and shows
' location, marker and route details in DevExpress hint popups. A left press, the moves that
' follow and the release share the flags m_isMouseDown, m_isDrag, m_justClickedOnMarker, m_Dragged
' and m_DragMarker to decide whether the project's current marker or a hovered draggable marker
' follows the cursor. Right clicks record the clicked marker or route in m_markerRightClick or
' m_routeRightClick before a popup menu opens, and the gallery handler reads these fields later to
' decide what it acts on. The field m_ToolTipLastLocation stops a hint from being replaced until
' HideLocationInfo clears it. When measuring is active, mouse events go to the measure tool
' instead.
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports DevExpress.XtraBars.Ribbon
Imports System.IO
Imports System.ComponentModel
Imports GMap.NET.WindowsForms
Imports DevExpress.LookAndFeel
Imports GMap.NET.Projections
Imports GMap.NET
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraBars

Partial Public Class frmMap
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        MyBase.OnShown(e)

        ' Mono raises Shown while the main window is still being shown, before its message loop
        ' runs (a Cancel below would dispose it there); the checks are posted to that loop.
        BeginInvoke(New MethodInvoker(Sub()
        Try
            ' The activation check is skipped while a debugger is attached. If the wizard does not
            ' return OK, the form closes and the application exits, and Return skips the first-run
            ' prompt.
            If Not Debugger.IsAttached AndAlso Not MyAppSettings.IsActivated Then

                Dim frm As New frmActivationWizard

                If frm.ShowDialog <> DialogResult.OK Then

                    ShowWarning("Failed to activate the license. Please activate the product to continue using it.", "Warning - Ultimate Maps Downloader")

                    Close()

                    Application.Exit()
                    Return

                End If
            End If

            ' ShowConfirm is evaluated only on a first run, so returning users never see this
            ' question.
            If IsFirstRunMajorVersion AndAlso ShowConfirm("If this is your first use of the application, you may want to check the settings to see the available map providers and other settings. Do you want to open the settings dialog box now?", "Confirm - Ultimate Maps Downloader") Then

                MyAppForms.MainForm.OpenDialogForm(New frmOptions)

            End If

        Catch ex As Exception
            MyAppContext.HandleDebugException(ex)
        End Try
        End Sub))

    End Sub

    Private Sub galPOI_GalleryItemClick(sender As Object, e As GalleryItemClickEventArgs) Handles galPOI.GalleryItemClick, galFSquare.GalleryItemClick
        Try
            MyAppContext.StatusBarText = "Working..."

            ' One handler serves both galleries. The dropdown that raised the click picks the
            ' branch.
            If CType(sender, InDropDownGallery).GalleryDropDown Is galPOI Then

                Dim marker As New UmdMarker(UmdProject.CurrentMarker.Position)
                marker.MarkerGUID = Guid.NewGuid
                marker.Category = e.Item.Tag


                ' A FoursquareMarker right-clicked before the menu opened supplies the new
                ' marker's name and tooltip. MouseClick and MouseDoubleClick clear that field, so
                ' a location opened from the map falls to the Else branch.
                If Not m_markerRightClick Is Nothing AndAlso TypeOf m_markerRightClick Is FoursquareMarker Then
                    Dim oFoursquareMarker As FoursquareMarker = m_markerRightClick

                    marker.MarkerName = oFoursquareMarker.MarkerName
                    marker.ToolTipText = oFoursquareMarker.ToolTipText
                Else
                    ' The name is the tag text after the first "#". For example, "Food#Restaurant"
                    ' gives "Restaurant". With no "#", IndexOf returns -1, so the name is the
                    ' whole tag.
                    marker.MarkerName = e.Item.Tag.Substring(e.Item.Tag.IndexOf("#") + 1)
                    marker.ToolTipText = marker.MarkerName & " - " & UmdProject.GetLocationInfo(marker.Position)
                End If

                marker.ToolTipMode = MarkerTooltipMode.Never

                Using selForm As New frmMarkerDataEntry
                selForm.Marker = marker

                ' The marker joins the project only when the data entry dialog is confirmed.
                ' Otherwise it is discarded.
                If selForm.ShowDialog = Windows.Forms.DialogResult.OK Then

                    UmdProject.Markers.Markers.Add(marker)

                    ShowMarkerInfo(marker)
                End If
                End Using

            ElseIf CType(sender, InDropDownGallery).GalleryDropDown Is galFSquare Then

                If m_routeRightClick Is Nothing Then

                    ' With no route selected, a single lookup is made around the current marker's
                    ' position, passing 50 as the third argument.
                    UmdProject.Foursquare_GetNearbyVenues(UmdProject.CurrentMarker.Position, e.Item.Tag, 50)
                Else
                    Dim i, iGridSize As Integer
                    ' Count / 10 is a Double that is rounded when stored in the Integer. For
                    ' example, 47 points give 4.7, which rounds to 5, so points 0, 5, 10 … 45 and
                    ' the last point 46 are queried. Fewer than 5 points round to 0, and the step
                    ' falls back to 3.
                    iGridSize = m_routeRightClick.Points.Count / 10
                    If iGridSize = 0 Then iGridSize = 3

                    For i = 0 To m_routeRightClick.Points.Count - 1
                        If i = 0 OrElse i Mod iGridSize = 0 OrElse i = (m_routeRightClick.Points.Count - 1) Then
                            UmdProject.Foursquare_GetNearbyVenues(m_routeRightClick.Points(i), e.Item.Tag, 20)

                        End If

                    Next
                End If

            End If

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub GMap1_MouseClick(sender As Object, e As MouseEventArgs) Handles GMap1.MouseClick

        Try
            ' Equality means only Shift alone or Alt alone skips the click. Combinations such as
            ' Ctrl+Shift do not match.
            If ModifierKeys = Keys.Shift Or ModifierKeys = Keys.Alt Then Return

            If Measure.IsActive Then

            Else
                ' The location menu opens only for a right click on empty map, since markers and
                ' routes have their own click handlers and menus.
                If e.Button = MouseButtons.Right AndAlso Not GMap1.IsMouseOverMarker AndAlso Not GMap1.IsMouseOverRoute AndAlso Not GMap1.IsMouseOverPolygon Then
                    If Not m_PolygonJustClicked Then
                        UmdProject.CurrentMarker.Position = GMap1.FromLocalToLatLng(e.X, e.Y)
                        ' The location menu works at the clicked point, not at an earlier
                        ' right-clicked marker or route.
                        m_routeRightClick = Nothing
                        m_markerRightClick = Nothing

                        popmenuLocation.ShowPopup(Cursor.Position)
                    End If
                End If
            End If

            ' The polygon flag is cleared after every click, so it suppresses the menu for just
            ' the one click that hit a polygon.
            m_PolygonJustClicked = False

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub GMap1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles GMap1.MouseDoubleClick

        Try
            If Measure.IsActive Then
                ' In measure mode a double click ends the measurement, passing True just as a
                ' right-button release does in MouseUp.
                Measure.OnMouseUp(e.Location, True)
            Else

                UmdProject.CurrentMarker.Position = GMap1.FromLocalToLatLng(e.X, e.Y)
                m_routeRightClick = Nothing
                m_markerRightClick = Nothing

                popmenuLocation.ShowPopup(Cursor.Position)
            End If

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub GMap1_MouseDown(sender As Object, e As MouseEventArgs) Handles GMap1.MouseDown
        Try
            ' Drag state from any earlier gesture is reset on every press, whichever button is
            ' used.
            m_isDrag = False
            m_justClickedOnMarker = False
            m_Dragged = False

            If e.Button = MouseButtons.Left Then
                m_isMouseDown = True

                ' m_DragMarker is set only while the cursor is over a draggable UmdMarker (see
                ' OnMarkerEnter), so a press there starts a drag. m_justClickedOnMarker marks the
                ' first move after this press.
                If Not m_DragMarker Is Nothing Then
                    m_isDrag = True
                    m_justClickedOnMarker = True
                End If

                UmdProject.CurrentMarker.Position = GMap1.FromLocalToLatLng(e.X, e.Y)
                ToolbarLocation = UmdProject.CurrentMarker.Position
            End If

        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub GMap1_MouseMove(sender As Object, e As MouseEventArgs) Handles GMap1.MouseMove
        Try

            ' The cursor's coordinates go to the status bar on every move, in every mode.
            MainForm.Staus_SetMouseLocation(GMap1.FromLocalToLatLng(e.X, e.Y))

            If Measure.IsActive Then

                Measure.OnMouseMove(e.Location)

            ElseIf e.Button = MouseButtons.Left And m_isMouseDown Then

                Dim selMarker As GMapMarker
                selMarker = UmdProject.CurrentMarker

                ' The first move after pressing on a draggable marker still moves the current
                ' marker. Only later moves switch to the hovered marker and set m_Dragged, which
                ' OnMarkerClick checks.
                If Not m_DragMarker Is Nothing AndAlso Not m_justClickedOnMarker Then
                    selMarker = m_DragMarker
                    m_Dragged = True
                End If
                m_justClickedOnMarker = False

                selMarker.Position = GMap1.FromLocalToLatLng(e.X, e.Y)
                ToolbarLocation = selMarker.Position

            End If

        Catch ex As Exception
            ' Errors on mouse move are reported only while a debugger is attached. Otherwise they
            ' are ignored, so a failure repeated on every move does not flood the user.
            If Debugger.IsAttached Then
                MyAppContext.HandleException(ex)

            End If
        End Try

    End Sub

    Private Sub GMap1_MouseUp(sender As Object, e As MouseEventArgs) Handles GMap1.MouseUp
        If Measure.IsActive Then

            ' A right-button release is passed as True to the measure tool, the same value a
            ' double click passes.
            Measure.OnMouseUp(e.Location, e.Button = MouseButtons.Right)
        Else
            m_DragMarker = Nothing
            m_isDrag = False

            m_Dragged = False
            m_justClickedOnMarker = False

            If e.Button = MouseButtons.Left Then
                ' m_isMouseDown is cleared only on a left release, so a right release during a
                ' left drag does not end the drag.
                m_isMouseDown = False
            End If

        End If
    End Sub

    Private Sub GMap1_OnMapZoomChanged() Handles GMap1.OnMapZoomChanged
        Try
            SetMapStatus()
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub GMap1_OnTileLoadStart() Handles GMap1.OnTileLoadStart
        ' Several tile loads can overlap. The flag makes the animation switch once per loading
        ' burst, not once per tile.
        If Not m_TilesLoading Then 'otherwise it will be called many times when aggregates many images

            m_TilesLoading = True

            MainForm.AnimationWorkingStoped = False
        End If
    End Sub

    Private Sub GMap1_OnTileLoadComplete() Handles GMap1.OnTileLoadComplete

        If m_TilesLoading Then 'otherwise it will be called many times!
            m_TilesLoading = False

            MainForm.AnimationWorkingStoped = True
        End If
    End Sub

    Private Sub GMap1_OnMarkerEnter(item As GMapMarker) Handles GMap1.OnMarkerEnter
        ' During a drag the drag target and hint stay fixed, so passing over other markers does
        ' not change the marker being moved.
        If Not m_isDrag Then
            If TypeOf item Is UmdMarker AndAlso CType(item, UmdMarker).CanDragMarker Then
                m_DragMarker = item
            Else
                m_DragMarker = Nothing
            End If

            ShowMarkerInfo(item)
        Else

        End If
    End Sub

    Private Sub GMap1_OnMarkerLeave(item As GMapMarker) Handles GMap1.OnMarkerLeave
        If Not m_isDrag Then
            m_DragMarker = Nothing
        End If
        ' The hint is hidden even during a drag. HideLocationInfo also clears
        ' m_ToolTipLastLocation, so the next marker entered can show its own hint.
        HideLocationInfo()
    End Sub

    Private Sub GMap1_OnMarkerClick(item As GMapMarker, e As MouseEventArgs) Handles GMap1.OnMarkerClick
        Try
            ' A click that ends a marker drag does not open the menu or the hint.
            If m_isDrag And m_Dragged Then Return
            If ModifierKeys = Keys.Shift Or ModifierKeys = Keys.Alt Then Return

            If TypeOf item Is UmdMarker Or TypeOf item Is FoursquareMarker Then
                If e.Button = MouseButtons.Right Then

                    m_routeRightClick = Nothing
                    m_markerRightClick = item

                    If item.ToolTipMode = MarkerTooltipMode.Always Then
                        btnAlwaysShowMarkerInfo.Down = True
                    Else
                        btnAlwaysShowMarkerInfo.Down = False
                    End If

                    m_markerRightClick = item
                    If TypeOf item Is UmdMarker Then
                        ' Browsing is enabled for a UmdMarker only when it has a non-empty URL.
                        ' For a FoursquareMarker it is always enabled.
                        btnBrowseLocation.Enabled = Not CType(item, UmdMarker).URL = ""
                        popMenuMarker.ShowPopup(Cursor.Position)
                    Else
                        btnBrowseLocation.Enabled = True
                        popMenuMarker.ShowPopup(Cursor.Position)
                    End If

                Else
                    ShowMarkerInfo(item)

                End If
            Else
                ' A right click on the project's current marker acts like a right click on empty
                ' map. It moves the marker to the click point and opens the location menu.
                If item Is UmdProject.CurrentMarker And e.Button = MouseButtons.Right Then

                    UmdProject.CurrentMarker.Position = GMap1.FromLocalToLatLng(e.X, e.Y)
                    m_routeRightClick = Nothing
                    m_markerRightClick = Nothing

                    popmenuLocation.ShowPopup(Cursor.Position)

                End If
            End If
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub GMap1_OnRouteEnter(item As GMapRoute) Handles GMap1.OnRouteEnter
        If TypeOf item Is UmdRoute Then CType(item, UmdRoute).IsHighlighted = True
        ShowRouteInfo(item)
    End Sub

    Private Sub GMap1_OnRouteLeave(item As GMapRoute) Handles GMap1.OnRouteLeave
        If TypeOf item Is UmdRoute Then CType(item, UmdRoute).IsHighlighted = False
        HideLocationInfo()

    End Sub

    Private Sub GMap1_OnRouteClick(item As GMapRoute, e As MouseEventArgs) Handles GMap1.OnRouteClick
        If TypeOf item Is UmdRoute Then
            If ModifierKeys = Keys.Shift Or ModifierKeys = Keys.Alt Then Return

            ' Both left and right clicks open the route menu. The route is stored in
            ' m_routeRightClick and in the color editor's Tag, and the editor is loaded with the
            ' route's current color.
            If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Left Then

                Try
                    m_routeRightClick = item
                    m_markerRightClick = Nothing

                    colorRouteColor2.Tag = item
                    colorRouteColor2.EditValue = CType(item, UmdRoute).Color

                    popMenuRoute.ShowPopup(Cursor.Position)

                Catch ex As Exception
                    MyAppContext.HandleException(ex)
                End Try

            End If
        End If

    End Sub

    Private Sub GMap1_Paint(sender As Object, e As PaintEventArgs) Handles GMap1.Paint
        ' The measure overlay is drawn on top after the map control paints, each time it repaints.
        If Not m_MapFunctionMeasure Is Nothing Then
            m_MapFunctionMeasure.Draw(e.Graphics)
        End If
    End Sub

#Region "Marker Info"
    Private Sub ShowMarkerInfo(marker As GMapMarker, Optional CurrentMarker As Boolean = False, Optional bCopyToClipboard As Boolean = False)
        ' The current marker gets a hint only when the caller passes CurrentMarker = True, as
        ' FindLocation does. Hovering it shows nothing.
        If marker Is UmdProject.CurrentMarker And Not CurrentMarker Then
            Return
        End If

        ' While an earlier hint is recorded in m_ToolTipLastLocation, hover calls are ignored
        ' until HideLocationInfo clears it. A CurrentMarker call bypasses this check.
        If Not m_ToolTipLastLocation Is Nothing And Not CurrentMarker Then Return

        MyAppContext.StatusBarText = "Loading marker info..."

        Dim args As ToolTipControllerShowEventArgs = ToolTipController1.CreateShowArgs
        Dim sContent, sTitle As String

        If TypeOf marker Is UmdMarker Then
            sTitle = CType(marker, UmdMarker).MarkerName
            sContent = CType(marker, UmdMarker).MarkerDescription

            args.ToolTipImage = CType(marker, UmdMarker).IconImage

        ElseIf TypeOf marker Is FoursquareMarker Then
            sTitle = CType(marker, FoursquareMarker).MarkerName
            sContent = CType(marker, FoursquareMarker).MarkerDescription
            args.ToolTipImage = CType(marker, FoursquareMarker).IconImage
        Else
            If marker.ToolTipText = "" Then
                Dim sLocation As String
                sLocation = UmdProject.GetLocationInfo(marker.Position)

                ' A multi-line text splits at the first CRLF into title and body, and the +2 skips
                ' the CR LF pair. For example, "Park\r\nMain St" gives title "Park" and body "Main
                ' St". Single-line text keeps a generic title.
                If sLocation.IndexOf(vbCrLf) >= 0 Then
                    sTitle = sLocation.Substring(0, sLocation.IndexOf(vbCrLf))
                    sContent = sLocation.Substring(sLocation.IndexOf(vbCrLf) + 2)
                Else
                    sTitle = "Location"
                    sContent = sLocation

                End If
                args.IconType = ToolTipIconType.Information

            ElseIf marker.ToolTipText.IndexOf(vbCrLf) >= 0 Then
                Dim s As String
                s = marker.ToolTipText
                sTitle = s.Substring(0, s.IndexOf(vbCrLf))
                sContent = s.Substring(s.IndexOf(vbCrLf) + 2)
                args.IconType = ToolTipIconType.Information
            Else
                sTitle = "Marker"
                sContent = marker.ToolTipText
                args.IconType = ToolTipIconType.Information
            End If


        End If

        ' Every hint ends with the marker's coordinates, after a blank line.
        sContent &= vbCrLf & vbCrLf & "Position: " & marker.Position.ToString

        ' A hover hint is recorded so later hovers are ignored. A current-marker hint leaves
        ' nothing recorded, so hovering another marker can replace it.
        If Not CurrentMarker Then
            m_ToolTipLastLocation = marker
        Else
            m_ToolTipLastLocation = Nothing
        End If

        ' The hint is anchored at the marker's position, not at the cursor. The position is
        ' converted from latitude and longitude to control pixels and then to screen coordinates.
        Dim markerPoint As GMap.NET.GPoint = GMap1.FromLatLngToLocal(marker.Position)

        args.Title = sTitle
        args.ToolTip = sContent

        If bCopyToClipboard Then
            ' The copied text is the title, a line break and the full body including the position
            ' line.
            Clipboard.SetText(sTitle & vbCrLf & sContent)
        End If

        ToolTipController1.ShowHint(args, GMap1.PointToScreen(New Point(markerPoint.X, markerPoint.Y)))

    End Sub
    Private Sub HideLocationInfo()
        ToolTipController1.HideHint()
        m_ToolTipLastLocation = Nothing
    End Sub
#End Region

#Region "Route Info"
    Private Sub ShowRouteInfo(route As MapRoute)
        Dim args As ToolTipControllerShowEventArgs = ToolTipController1.CreateShowArgs
        args.IconType = ToolTipIconType.Information
        Dim sContent, sTitle As String

        ' The distance is formatted with thousands separators and at most two decimals. For
        ' example, 1234.567 shows as "1,234.57 km".
        sTitle = "Route length: " & route.Distance.ToString("#,##0.##") & " km"
        sContent = "From: " & route.From.ToString & vbCrLf
        sContent &= "To: " & route.To.ToString & vbCrLf

        args.Title = sTitle
        args.ToolTip = sContent
        args.Title = sTitle
        args.ToolTip = sContent

        ' Unlike marker hints, route hints appear at the cursor and are not recorded in
        ' m_ToolTipLastLocation.
        ToolTipController1.ShowHint(args, Cursor.Position)
    End Sub
#End Region

#Region "Other Public Functions"
    Public Sub LoadProject(fname As String)
        ' After the project loads, the selection rectangle and status bar are refreshed from its
        ' markers and map settings.
        UmdProject.LoadProject(fname)

        ShowSelectedDownloadArea()
        SetMapStatus()

        ' The file's name without its folder. A later SetMapStatus call replaces this title with
        ' the map type caption.
        Me.Text = IO.Path.GetFileName(fname)
    End Sub
#End Region

#Region "Private Functions"
    Private Sub FindLocation()
        Dim iStatus As Integer

        Dim szKeyWord As String = Convert.ToString(txtKeyWord.EditValue).Trim
        ' Convert.ToString turns a null EditValue into an empty string, so a blank box shows the
        ' warning instead of throwing.
        If szKeyWord = "" Then
            ShowWarning("Please enter keywords", "Warning - Ultimate Maps Downloader")
            Return
        End If

        iStatus = GMap1.SetPositionByKeywords(szKeyWord)
        If iStatus <> GeoCoderStatusCode.G_GEO_SUCCESS Then
            ShowWarning("We are sorry, but we can't find location for these keywords!", "Warning - Ultimate Maps Downloader")
            Return
        End If

        ' On success the map has already moved to the found place. The current marker follows it,
        ' and its tooltip text is cleared so the hint is built again for the new position.
        UmdProject.CurrentMarker.Position = GMap1.Position
        UmdProject.CurrentMarker.ToolTipText = ""
        ' Passing True lets the current marker show a hint despite both guards in ShowMarkerInfo.
        ShowMarkerInfo(UmdProject.CurrentMarker, True)

        SetMapStatus()

    End Sub

    Private Sub SetMapStatus()
        Dim mt As Enums.MapTypeFlag = Helpers.GmapMapProvider2UmdMapType(GMap1.MapProvider)
        MainForm.Staus_SetMapServer(mt)
        MainForm.Staus_SetZoomLevel(GMap1.Zoom)

        lstZoomLevels.Caption = "Zoom " & GMap1.Zoom
        ' Zoom levels are one-based and list indexes zero-based. For example, zoom 12 selects item
        ' 11.
        lstZoomLevels.ItemIndex = GMap1.Zoom - 1

        Select Case mt
            ' Only the OpenStreetMap family of map types changes the glyph. Other types keep
            ' whatever glyph was set before.
            Case Enums.MapTypeFlag.OpenStreetMap, Enums.MapTypeFlag.OpenCycleMap, Enums.MapTypeFlag.OpenCycleTransportMap, Enums.MapTypeFlag.OpenCycleLandscapeMap, Enums.MapTypeFlag.OpenSeaMap, Enums.MapTypeFlag.OpenStreet4U
                btnMapType.Glyph = ImageList1.Images(2)
        End Select

        btnMapType.Caption = EnumDescriptionAttribute.GetEnumDescription(mt)

        ' The form title always ends up as the map type caption, which replaces any file name set
        ' earlier.
        Text = btnMapType.Caption
    End Sub

    Private Sub ShowSelectedDownloadArea()
        ' Min and max make the rectangle valid whichever way round the two corner markers were
        ' placed. For example, markers at (10, 20) and (5, 30), given in either order, give
        ' top-left (10, 20) and bottom-right (5, 30).
        Dim TopLeft As PointLatLng = New PointLatLng(Math.Max(UmdProject.TopLeftMarker.Position.Lat, UmdProject.BottomRightMarker.Position.Lat), Math.Min(UmdProject.TopLeftMarker.Position.Lng, UmdProject.BottomRightMarker.Position.Lng))
        Dim BottomRight As PointLatLng = New PointLatLng(Math.Min(UmdProject.TopLeftMarker.Position.Lat, UmdProject.BottomRightMarker.Position.Lat), Math.Max(UmdProject.TopLeftMarker.Position.Lng, UmdProject.BottomRightMarker.Position.Lng))
        ' RectLatLng takes the top-left corner, then the width in longitude and the height in
        ' latitude. For the example above that is width 10 and height 5.
        GMap1.SelectedArea = New RectLatLng(TopLeft.Lat, TopLeft.Lng, Math.Abs(BottomRight.Lng - TopLeft.Lng), Math.Abs(BottomRight.Lat - TopLeft.Lat))
    End Sub

#End Region

#Region "Save Current Image"
    Private Sub SaveCurrentImage()
        Using sdialLog As New SaveFileDialog
            sdialLog.Filter = "PNG (*.png)|*.png|Jpeg (*.jpg)|*.jpg"
            sdialLog.FileName = "Map Image"

            ' The map is captured before the dialog opens. The Using block disposes the image
            ' whether or not the user saves.
            Dim mapImage As System.Drawing.Image = GMap1.ToImage()
            If Not mapImage Is Nothing Then
                Using (mapImage)
                    If sdialLog.ShowDialog = Windows.Forms.DialogResult.OK Then

                        ' The format is chosen by extension, ignoring case. For example, "map.JPG"
                        ' is saved as JPEG, while "map.jpeg" or any other name is saved as PNG.
                        mapImage.Save(sdialLog.FileName, If(sdialLog.FileName.ToLower.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))

                        MyAppContext.StatusBarText = "Saving: " & sdialLog.FileName

                        Helpers.ShowInfo("Image saved! File name: " & sdialLog.FileName, "Information - Ultimate Maps Downloader")
                    End If
                End Using
            End If
        End Using
    End Sub
#End Region
End Class
