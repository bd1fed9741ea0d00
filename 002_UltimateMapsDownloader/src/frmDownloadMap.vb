' Downloads map tiles for one or more selected rectangular areas, over every chosen zoom level and
' map server. It can save them as single tiles, as combined block images, as one combined image
' per area, with world files and with a tab-separated coordinates file. The start button validates
' input, counts tiles with GetTotalNumberOfTiles, fixes the image format and launches a
' BackgroundWorker; DoWork walks the areas, zoom bits and server bits and calls DownloadMap for
' each tile list. Progress flows back through ReportProgress, and RunWorkerCompleted reports
' totals and restores the controls. The counters m_TotalTiles, m_CurrentTile, m_CurrentArea and
' m_TotalDownloadErrors are shared between the UI thread and the worker and reset each run.
Imports System.ComponentModel
Imports System.IO
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders
Imports GMap.NET.ObjectModel
Imports System.Text

Public Class frmDownloadMap
    Private Const c_Language As String = "en"
    ''' <summary>
    ''' Highest server bit index tried; the loops run type_ from 0 to this value inclusive, so bits
    ''' 0 through 28 of the server selection (29 flags) are tested.
    ''' </summary>
    Private c_maxServers As Integer = 28
    ''' <summary>
    ''' Format used to save every image; set from the drop-down in btnRun_Click before the worker
    ''' starts and read by the worker through SaveImageFormat.
    ''' </summary>
    Private m_ImageFormat As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg
    ''' <summary>
    ''' Sum of tiles over all areas, zooms and servers from GetTotalNumberOfTiles; it is the
    ''' denominator of the progress percentage.
    ''' </summary>
    Private m_TotalTiles As Integer = 0
    ''' <summary>
    ''' Counts failed fetches, failed bitmap allocations and other per-tile failures; shown in the
    ''' progress text and in the completion message.
    ''' </summary>
    Private m_TotalDownloadErrors As Integer = 0
    ''' <summary>
    ''' Running count of tiles processed in this run, failed ones included; incremented once per
    ''' tile in DownloadMap.
    ''' </summary>
    Private m_CurrentTile As Integer = 0
    ''' <summary>
    ''' One-based index of the area being processed; also used in output file names and in the
    ''' {Area} pattern token.
    ''' </summary>
    Private m_CurrentArea As Integer = 0
    Private m_UmdProject As UmdProject = Nothing
    ''' <summary>
    ''' Set when DoWork starts; RunWorkerCompleted subtracts it from the current time for the total
    ''' duration.
    ''' </summary>
    Private m_TimeStart As Date
    ''' <summary>
    ''' Copy of the ignore-errors box taken when DoWork starts; a Yes answer to an error prompt sets
    ''' it, so later errors are only logged.
    ''' </summary>
    Private m_bIgnoreErrors As Boolean = False
    ''' <summary>
    ''' Areas to download; each polygon's points 0 and 2 are taken as opposite corners of its
    ''' rectangle. It must be set before the form loads and hold at least one polygon.
    ''' </summary>
    Public Property SelectedPolygons As ObservableCollectionThreadSafe(Of GMapPolygon)

    Private ReadOnly Property SaveImageFormat() As System.Drawing.Imaging.ImageFormat
        Get
            ' Locked on the format object while the worker reads it.
            SyncLock m_ImageFormat
                Return m_ImageFormat
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Extension for the chosen format: the lowercased format name, with jpeg shortened to jpg and
    ''' png written as Png, so Tiff gives tiff and Jpeg gives jpg.
    ''' </summary>
    Private ReadOnly Property SaveImageFormatExtension As String
        Get
            Dim ext As String = m_ImageFormat.ToString.ToLower

            If (ext = "jpeg") Then
                ext = "jpg"
            End If

            If (ext = "png") Then
                ext = "Png"
            End If

            Return ext
        End Get
    End Property

    Private Property FirstCorner As PointLatLng
        Get
            ' Built from the two numeric boxes, so it reflects the user's edits or the polygon
            ' that DoWork has written into the boxes.
            Return New PointLatLng(Convert.ToDouble(nmbLeftTopLat.Value), Convert.ToDouble(nmbLeftTopLng.Value))
        End Get
        Set(value As PointLatLng)
            nmbLeftTopLat.Value = value.Lat
            nmbLeftTopLng.Value = value.Lng
        End Set
    End Property

    Private Property SecondCorner As PointLatLng
        Get
            Return New PointLatLng(Convert.ToDouble(nmbRightBottomLat.Value), Convert.ToDouble(nmbRightBottomLng.Value))
        End Get
        Set(value As PointLatLng)
            nmbRightBottomLat.Value = value.Lat
            nmbRightBottomLng.Value = value.Lng
        End Set
    End Property

    ''' <summary>
    ''' Default provider; at load it preselects the matching server flag.
    ''' </summary>
    Private m_MapProvider As GMapProvider = GMapProviders.BingSatelliteMap

    Public Property MapProvider As GMapProvider
        Get
            Return m_MapProvider
        End Get
        Set(ByVal value As GMapProvider)
            m_MapProvider = value
        End Set
    End Property

    ''' <summary>
    ''' Default zoom level, counted from 1; load turns it into the single zoom flag 2^(zoom-1).
    ''' </summary>
    Private m_Zoom As Integer = 18

    Public Property ZoomLevel As Integer
        Get
            Return m_Zoom
        End Get
        Set(ByVal value As Integer)
            m_Zoom = value
        End Set
    End Property

    ''' <summary>
    ''' Text used in folder and file names; when the box is blank it falls back to the two corner
    ''' points, so a name is never empty.
    ''' </summary>
    Public Property MapDescription As String
        Get
            If (Me.txtMapDescription.Text.Trim() = "") Then
                Return String.Format("TopLeft {0} BottomRight {1}", Me.FirstCorner.ToString, Me.SecondCorner.ToString)
            Else
                Return Me.txtMapDescription.Text.Trim()
            End If
        End Get
        Set(ByVal value As String)
            Me.txtMapDescription.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the project for its route and marker overlays, which DownloadMap draws onto the
    ''' combined area image.
    ''' </summary>
    Public Sub New(UmdProject As UmdProject)
        m_UmdProject = UmdProject
        Me.InitializeComponent()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblStatus.Text = MyAppContext.ApplicationName
            Me.tabOptions.SelectedTabPageIndex = 0
            Me.prgrsBar.EditValue = 0
            ' Points 0 and 2 of the first polygon fill the corner boxes; with several areas these
            ' boxes only display values, and DoWork overwrites them per area.
            Me.nmbLeftTopLat.Value = Me.SelectedPolygons.Item(0).Points.Item(0).Lat
            Me.nmbLeftTopLng.Value = Me.SelectedPolygons.Item(0).Points.Item(0).Lng
            Me.nmbRightBottomLat.Value = Me.SelectedPolygons.Item(0).Points.Item(2).Lat
            Me.nmbRightBottomLng.Value = Me.SelectedPolygons.Item(0).Points.Item(2).Lng

            ' Corners are editable only for a single area, since btnRun_Click writes the edited
            ' values back into just that one polygon.
            If (SelectedPolygons.Count = 1) Then
                Me.grpLeftTop.Enabled = True
                Me.grpRBot.Enabled = True
            Else
                Me.grpLeftTop.Enabled = False
                Me.grpRBot.Enabled = False
            End If

            ' ServerAndCache takes a tile from the local cache when present and from the server
            ' otherwise, which is what the cache-only option relies on.
            GMaps.Instance.Mode = AccessMode.ServerAndCache
            Me.flgServers.FlagsEnum = GetType(Enums.MapTypeFlag)
            Me.flgServers.OnlyTheseFlags = CInt(MyAppSettings.EnabledMapServers)
            Me.flgServers.Value = CInt(Helpers.GmapMapProvider2UmdMapType(Me.m_MapProvider))
            Me.flgZoomLevels.FlagsEnum = GetType(Enums.ZoomLevels)
            ' Zoom flags are one bit per level, with level z at bit z-1; for the default 18 this
            ' sets the value 2^17 = 131072.
            Me.flgZoomLevels.Value = CInt(Math.Pow(2, Me.m_Zoom - 1))
            Helpers.fillDropDownListWithEnums(Me.ddlImageFormat, GetType(Enums.ImageTypes), False)
            Me.ddlImageFormat.EditValue = MyAppSettings.SelectedImageFormat.ToString("D")
            Me.txtPath.Text = MyAppSettings.DownloadMapPath
            Me.chkCombineTilesIntoLargeImage.Checked = MyAppSettings.chkCombineTilesIntoLargeImage
            Me.chkCombinetilesinlargertiles.Checked = MyAppSettings.chkCombinetilesinlargertiles
            Me.chkCreateEsriJgwFile.Checked = MyAppSettings.chkCreateEsriJgwFile
            Me.chkCreateTxtFileWithTileCoordinates.Checked = MyAppSettings.chkCreateTxtFileWithTileCoordinates
            Me.chkJustCacheTilesForOfflineUse.Checked = MyAppSettings.chkJustCacheTilesForOfflineUse
            Me.chkSaveDownloadedTilesontheDisk.Checked = MyAppSettings.chkSaveDownloadedTilesontheDisk
            Me.chkReverseOrderXaxis.Checked = MyAppSettings.chkReverseOrderXaxis
            Me.chkReverseOrderYaxis.Checked = MyAppSettings.chkReverseOrderYaxis
            Me.chkIgnoreErrors.Checked = MyAppSettings.chkIgnoreErrors
            Me.chkDrawRoutes.Checked = MyAppSettings.chkDrawRoutes
            Me.chkDrawMarkers.Checked = MyAppSettings.chkDrawMarkers
            Me.chkDrawMarkerInfo.Checked = MyAppSettings.chkDrawMarkerInfo
            ' Output options mean nothing when tiles are only cached, so the options tabs follow
            ' that box.
            Me.tabOptions.Enabled = Not Me.chkJustCacheTilesForOfflineUse.Checked
            Me.nmbLargerTileSize.Value = MyAppSettings.nmbLargerTileSize
            Me.lblSelectedPolygons.Text = "Number of areas: " & Me.SelectedPolygons.Count

            ' Runs after the settings are loaded so the saved tile-name pattern can be put into
            ' the combo.
            Me.FillTileNamePatterns()
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub btnBrowswFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowswFolder.Click
        Try
            Dim objFolder As New FolderBrowserDialog()
            objFolder.Description = "Please select  or create folder where to download tiles and map images."

            If objFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txtPath.Text = objFolder.SelectedPath
            End If
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub btnRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Try
            ' One button starts or stops: when the worker is idle it starts a run, otherwise it
            ' requests cancellation.
            If Not BackgroundWorker1.IsBusy = True Then
                If (Not ValidateData()) Then
                    Return
                End If

                ' For a single area the edited corner boxes are written back into points 0 and 2
                ' of the polygon, because the tile count and DoWork both start from the polygon
                ' points.
                If (Me.SelectedPolygons.Count = 1) Then
                    SelectedPolygons.Item(0).Points.Item(0) = New PointLatLng(Convert.ToDouble(Me.nmbLeftTopLat.Value), Convert.ToDouble(Me.nmbLeftTopLng.Value))
                    SelectedPolygons.Item(0).Points.Item(2) = New PointLatLng(Convert.ToDouble(Me.nmbRightBottomLat.Value), Convert.ToDouble(Me.nmbRightBottomLng.Value))
                End If

                Try
                    MyAppForms.MainForm.ShowWaitForm("Please Wait", "Working...")
                    ' Counting may throw, for example on the trial zoom check; the outer catch
                    ' handles it and the run does not start.
                    m_TotalTiles = GetTotalNumberOfTiles()
                    MyAppForms.MainForm.CloseWaitForm()

                    ' Declining ends the click here; the Finally still closes the wait form.
                    If Not Helpers.ShowConfirm(String.Format("Total number of tiles for download is {0}. Are you sure you want to start download?", m_TotalTiles), "Confirm - Ultimate Maps Downloader") Then
                        Return
                    End If
                Finally
                    MyAppForms.MainForm.CloseWaitForm()
                End Try

                ' The format is fixed here, before the worker starts, and m_ImageFormat is not
                ' assigned anywhere else.
                Select Case CType(Me.ddlImageFormat.EditValue, Enums.ImageTypes)
                    Case Enums.ImageTypes.JPG
                        Me.m_ImageFormat = Imaging.ImageFormat.Jpeg
                    Case Enums.ImageTypes.PNG
                        Me.m_ImageFormat = Imaging.ImageFormat.Png
                    Case Enums.ImageTypes.GIF
                        Me.m_ImageFormat = Imaging.ImageFormat.Gif
                    Case Enums.ImageTypes.BMP
                        Me.m_ImageFormat = Imaging.ImageFormat.Bmp
                    Case Enums.ImageTypes.TIFF
                        Me.m_ImageFormat = Imaging.ImageFormat.Tiff
                    Case Else
                        Throw New Exception("Unknown image format")
                End Select

                ' Inputs that feed the worker are locked for the run and re-enabled in
                ' RunWorkerCompleted.
                Me.grpLeftTop.Enabled = False
                Me.grpRBot.Enabled = False
                Me.tabOptions.Enabled = False
                Me.flgServers.Enabled = False
                Me.flgZoomLevels.Enabled = False
                Me.txtMapDescription.Enabled = False
                Me.chkJustCacheTilesForOfflineUse.Enabled = False
                btnRun.Text = "Stop"
                btnRun.ImageIndex = 1
                ' Settings are stored before the worker starts, so they persist even if the run is
                ' later cancelled.
                SaveAppSettings()
                BackgroundWorker1.RunWorkerAsync()
            Else
                ' Cancellation is cooperative: the loops in DoWork and DownloadMap poll
                ' CancellationPending and return, then RunWorkerCompleted restores the controls.
                Me.BackgroundWorker1.CancelAsync()
                btnRun.Text = "Start"
                Helpers.ShowInfo("Downloading canceled", "Information - Ultimate Maps Downloader")
            End If
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. For each area it turns the corners into a rectangle, then for
    ''' each set zoom bit and server bit gets the provider's tile list and passes it to DownloadMap.
    ''' Any exception escaping this ends the run through HandleException.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try
            ' Counters are reset per run so the completion message reflects only this run.
            m_TimeStart = Date.Now
            m_TotalDownloadErrors = 0
            m_CurrentTile = 0
            m_CurrentArea = 0

            m_bIgnoreErrors = Me.chkIgnoreErrors.Checked

            ' Areas are processed in collection order, each over every selected zoom and server.
            For Each polygon As GMapPolygon In SelectedPolygons
                m_CurrentArea += 1
                ' The worker thread hands the dialog's controls to the thread that owns them.
                Me.Invoke(New MethodInvoker(Sub()
                Me.lblSelectedPolygons.Text = "Number of areas: " & Me.SelectedPolygons.Count & ". Current: " & m_CurrentArea
                Me.nmbLeftTopLat.Value = polygon.Points(0).Lat
                Me.nmbLeftTopLng.Value = polygon.Points(0).Lng
                Me.nmbRightBottomLat.Value = polygon.Points(2).Lat
                Me.nmbRightBottomLng.Value = polygon.Points(2).Lng
                End Sub))

                ' Corners are read back from the boxes that were just filled with this polygon's
                ' points.
                Dim FirstCorner As PointLatLng = New PointLatLng(Convert.ToDouble(nmbLeftTopLat.Value), Convert.ToDouble(nmbLeftTopLng.Value))
                Dim SecondCorner As PointLatLng = New PointLatLng(Convert.ToDouble(nmbRightBottomLat.Value), Convert.ToDouble(nmbRightBottomLng.Value))

                ' Whatever corners were given, top-left takes the larger latitude and the smaller
                ' longitude; corners (10, 20) and (12, 18) give top-left (12, 18), bottom-right
                ' (10, 20) and a size of 2 by 2 degrees.
                Dim TopLeftMapLatLong = New PointLatLng(Math.Max(FirstCorner.Lat, SecondCorner.Lat), Math.Min(FirstCorner.Lng, SecondCorner.Lng))
                Dim BottomRightLatLong = New PointLatLng(Math.Min(FirstCorner.Lat, SecondCorner.Lat), Math.Max(FirstCorner.Lng, SecondCorner.Lng))

                Dim Size = New GMap.NET.SizeLatLng(TopLeftMapLatLong.Lat - BottomRightLatLong.Lat, BottomRightLatLong.Lng - TopLeftMapLatLong.Lng)

                ' create area
                Dim area = New RectLatLng(TopLeftMapLatLong, Size)
                Dim type As GMapProvider = Nothing

                ' Flag values are read once per area and tested bit by bit below.
                Dim zoomlevels = Me.flgZoomLevels.Value
                Dim servers = Me.flgServers.Value

                ' The loop index is a bit position: bit 0 means zoom level 1, so the tile list is
                ' requested for zoom + 1.
                For zoom As Integer = 0 To [Enum].GetValues(GetType(Enums.ZoomLevels)).Length - 1
                    If Me.BackgroundWorker1.CancellationPending Then
                        Exit For
                    End If

                    ' Skips levels whose bit is clear; with the value 131072 only index 17, level
                    ' 18, passes.
                    If ((Math.Pow(2, zoom) And zoomlevels) = 0) Then
                        Continue For
                    End If

                    ' Each set bit 2^type_ is converted to a provider through
                    ' Helpers.UmdMapType2GmapMapProvider.
                    For type_ As Integer = 0 To c_maxServers
                        If ((Math.Pow(2, type_) And servers) = 0) Then
                            Continue For
                        End If

                        If Me.BackgroundWorker1.CancellationPending Then
                            Exit For
                        End If

                        ' A full collection between passes, since each pass may have built and
                        ' released large bitmaps.
                        GC.Collect()
                        type = Helpers.UmdMapType2GmapMapProvider(CType(CInt(Math.Pow(2, type_)), Enums.MapTypeFlag))
                        Dim retry As Integer = 0

                        ' Providers are initialized on first use so their projection is ready for
                        ' the tile list.
                        If Not type.IsInitialized Then
                            type.OnInitialized()
                        End If

                        ' GetAreaTileList returns the tile coordinates that cover the rectangle at
                        ' that zoom, with no padding tiles (0).
                        Dim pointslist As List(Of GPoint) = type.Projection.GetAreaTileList(area, zoom + 1, 0)
                        pointslist.TrimExcess()

                        Me.DownloadMap(pointslist, zoom + 1, type)
                    Next
                Next
            Next
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread; the percentage and the status text come from ReportProgress calls in
    ''' DownloadMap.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Me.prgrsBar.EditValue = e.ProgressPercentage
        Me.lblStatus.Text = e.UserState
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork returns, whether it finished, was cancelled or ended on
    ''' an exception.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Try
            ' Placeholders: {0} tiles processed, {1} total, {2} errors, {3} areas, {4} elapsed
            ' time.
            Dim p As String = "Download is finished. Total tiles downloaded {0}/{1} from {3} areas. Total Time: {4}"

            If (m_TotalDownloadErrors > 0) Then
                p &= " Missing tiles due to downloading error or missing server images for large zoom levels: {2}."
            End If

            ' Placeholder {2} appears only when errors exist; unused arguments are ignored. The
            ' hours count whole days too, so a 26-hour run reads 26.
            Dim took As TimeSpan = Date.Now.Subtract(m_TimeStart)
            Helpers.ShowInfo(String.Format(p, m_CurrentTile, m_TotalTiles, m_TotalDownloadErrors, Me.SelectedPolygons.Count, Math.Floor(took.TotalHours).ToString("00") & took.ToString("\:mm\:ss")), "Information - Ultimate Maps Downloader")
            ' Restores the status text and the Start caption and image of the run button.
            Me.lblStatus.Text = MyAppContext.ApplicationName
            btnRun.Text = "Start"
            btnRun.ImageIndex = 0
            ' As at load: the corners can be edited only for a single area.
            Me.grpLeftTop.Enabled = (Me.SelectedPolygons.Count = 1)
            Me.grpRBot.Enabled = (Me.SelectedPolygons.Count = 1)
            ' The options tabs follow the cache-only box again, as at load.
            Me.tabOptions.Enabled = Not Me.chkJustCacheTilesForOfflineUse.Checked
            Me.flgServers.Enabled = True
            Me.txtMapDescription.Enabled = True
            Me.flgZoomLevels.Enabled = True
            Me.chkJustCacheTilesForOfflineUse.Enabled = True

            If (Helpers.ShowConfirm("Do you want to open destination folder?", "Confirm - Ultimate Maps Downloader")) Then
                ' Opens the download folder in the shell when the user agrees.
                Process.Start(Me.txtPath.Text)
            End If
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub chkJustCacheTilesForOfflineUse_CheckedChanged(sender As Object, e As EventArgs) Handles chkJustCacheTilesForOfflineUse.CheckedChanged
        ' Cache-only mode saves nothing, so the output options stay disabled while it is checked.
        Me.tabOptions.Enabled = Not Me.chkJustCacheTilesForOfflineUse.Checked
    End Sub

    Private Sub nmbLargerTileSize_ValueChanged(sender As Object, e As EventArgs) Handles nmbLargerTileSize.ValueChanged
        ' Tiles are taken as 256 pixels here, so a value of 4 shows "1024x1024".
        Me.lblLargeTileSize.Text = String.Format("Larger tile size: {0}x{0} pixels", Me.nmbLargerTileSize.Value * 256)
    End Sub

    Private Sub chkCombinetilesinlargertiles_CheckedChanged(sender As Object, e As EventArgs) Handles chkCombinetilesinlargertiles.CheckedChanged
        ' The block size only matters when tiles are combined into larger tiles.
        Me.nmbLargerTileSize.Enabled = Me.chkCombinetilesinlargertiles.Checked
    End Sub

    Private Sub cmbTileName_TextChanged(sender As Object, e As EventArgs) Handles cmbTileName.TextChanged
        ' Previews the pattern with fixed sample values; the pattern
        ' {Path}\{MapServer}_{Zoom}_{X}_{Y} gives C:\maps\OpenStretMap_10_13232_11221 followed by
        ' the extension.
        Me.lblSampleTileName.Text = GetTilePath(Me.cmbTileName.Text, "C:\maps", Me.MapDescription, "OpenStretMap", 10, 13232, 11221, 5, 3, Me.FirstCorner, Me.m_CurrentArea) & "." & Me.SaveImageFormatExtension
    End Sub

    Private Sub FormDialog_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Minimizing this dialog hides its owner and restoring shows it again; skipped while the
        ' form is still initializing.
        If (Me.IsInitializing = False) Then
            If (Me.WindowState = FormWindowState.Minimized) Then
                Me.Owner.Visible = False
            Else
                Me.Owner.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks every field instead of stopping at the first failure, so each invalid control gets
    ''' its own error marker; returns False if any check failed.
    ''' </summary>
    Private Function ValidateData() As Boolean
        errorProvider.ClearErrors()
        Dim result As Boolean = True

        If (IsDBNull(Me.nmbLeftTopLat.Value)) Then
            errorProvider.SetError(Me.nmbLeftTopLat, "Please enter value")
            result = False
        End If

        If (IsDBNull(Me.nmbLeftTopLng.Value)) Then
            errorProvider.SetError(Me.nmbLeftTopLng, "Please enter value")
            result = False
        End If

        If (IsDBNull(Me.nmbRightBottomLat.Value)) Then
            errorProvider.SetError(Me.nmbRightBottomLat, "Please enter value")
            result = False
        End If

        If (IsDBNull(Me.nmbRightBottomLng.Value)) Then
            errorProvider.SetError(Me.nmbRightBottomLng, "Please enter value")
            result = False
        End If

        If (Me.txtPath.Text.Trim() = "") Then
            errorProvider.SetError(Me.btnBrowswFolder, "Please select folder")
            result = False
        End If

        ' A flag value of 0 means nothing is selected in that list.
        If (Me.flgServers.Value = 0) Then
            errorProvider.SetError(Me.flgServers, "Please select server(s)")
            result = False
        End If

        If (Me.flgZoomLevels.Value = 0) Then
            errorProvider.SetError(Me.flgZoomLevels, "Please select zoom level(s)")
            result = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' Width and height of the tile grid from the first and last points; first (100, 200) and last
    ''' (103, 205) give 4 by 6. This holds only when the list is a full rectangle with those points
    ''' at opposite corners.
    ''' </summary>
    Private Function GetTileMatrixSize(pointslist As List(Of GPoint)) As Size
        Return New Size(pointslist(pointslist.Count() - 1).X - pointslist(0).X + 1, pointslist(pointslist.Count() - 1).Y - pointslist(0).Y + 1)
    End Function

    Private Function GetTilePoint(x As Integer, y As Integer, pointslist As List(Of GPoint)) As GPoint
        Dim TileMatrixSize As Size = GetTileMatrixSize(pointslist)

        ' The index assumes the list is sorted by X then Y, column after column: with height 6,
        ' grid cell (2, 3) is element 2 * 6 + 3 = 15.
        Return pointslist(x * TileMatrixSize.Height + y)
    End Function

    ''' <summary>
    ''' One tile of the map type, from the server, the cache or both as GMaps' access mode says. ex
    ''' holds the error when there is no image.
    ''' </summary>
    Private Function GetTileImage(pos As GPoint, zoom As Integer, mapType As GMapProvider, ByRef ex As Exception) As Image
        Return GMaps.Instance.GetImageFrom(mapType, pos, zoom, ex)
    End Function

    ''' <summary>
    ''' Handles one tile list for one zoom and provider. Tiles are visited in square blocks of
    ''' LargerTilesMatrixSize tiles a side, one tile per block when larger tiles are off. Each tile
    ''' is fetched, optionally saved with a world file, drawn into the area image and the current
    ''' block image, and logged in the coordinates text. Each block image is saved after its block;
    ''' at the end the area image gets routes and markers and is saved, then the coordinates file is
    ''' written.
    ''' </summary>
    Private Sub DownloadMap(pointslist As List(Of GPoint), Zoom As Integer, MapType As GMapProvider)
        Dim TileMatrixSize As Size = GetTileMatrixSize(pointslist)
        Dim LargeBitmap As Bitmap = Nothing, LargerTileBitmap As Bitmap = Nothing 'create empty image:
        Dim GraphicsLargeBitmap As Graphics = Nothing
        Dim GraphicsLargerTileBitmap As Graphics = Nothing
        Dim CombineTilesInLargerTile As Boolean = False
        Dim LargerTilesMatrixSize As Integer = 1
        Dim CreateLargeImage As Boolean = False
        Dim CreateLargerTileImages As Boolean = False
        Dim JustCacheTiles As Boolean = False
        Dim ReverseOrderOfXaxis As Boolean = False
        Dim ReverseOrderOfYaxis As Boolean = False
        Dim DrawRoutes As Boolean = False
        Dim DrawMarkers As Boolean = False
        Dim DrawMarkerInfo As Boolean = False

        ' Options are read once per call so every tile in the list uses the same settings.
        CreateLargeImage = Me.chkCombineTilesIntoLargeImage.Checked
        CreateLargerTileImages = Me.chkCombinetilesinlargertiles.Checked
        JustCacheTiles = Me.chkJustCacheTilesForOfflineUse.Checked
        ReverseOrderOfXaxis = Me.chkReverseOrderXaxis.Checked
        ReverseOrderOfYaxis = Me.chkReverseOrderYaxis.Checked
        DrawRoutes = Me.chkDrawRoutes.Checked
        DrawMarkers = Me.chkDrawMarkers.Checked
        DrawMarkerInfo = Me.chkDrawMarkerInfo.Checked

        ' The block size comes from the numeric box only with larger tiles on; otherwise it stays
        ' 1, so each block is one tile.
        If (CreateLargerTileImages) Then
            LargerTilesMatrixSize = Convert.ToInt32(Me.nmbLargerTileSize.Value)
        End If

        ' Tab-separated coordinates text: a header line, one row per tile, block and area image,
        ' plus error lines.
        Dim strTxt As StringBuilder = New StringBuilder()
        strTxt.Append("File")
        strTxt.Append(vbTab)
        strTxt.Append("Lat_Top")
        strTxt.Append(vbTab)
        strTxt.Append("Lng_Top")
        strTxt.Append(vbTab)
        strTxt.Append("Lat_Bottom")
        strTxt.Append(vbTab)
        strTxt.Append("Lng_Bottom")
        strTxt.Append(vbTab)
        strTxt.Append("X")
        strTxt.Append(vbTab)
        strTxt.Append("Y")
        strTxt.Append(vbTab)
        strTxt.Append("GlobalX")
        strTxt.Append(vbTab)
        strTxt.Append("GlobalY")
        strTxt.Append(vbNewLine)

        ' f holds the latest tile path and lp its folder; block images, the area image and the
        ' coordinates file are saved into lp, so they land in the folder of the tile processed
        ' last.
        Dim f As String = Me.txtPath.Text
        Dim lp As String = Me.txtPath.Text
        Dim fn As String = "tilename"

        Dim TopLeftMapLatLong As PointLatLng = New PointLatLng()
        Dim BottomRightLatLong As PointLatLng = New PointLatLng()
        Dim LargerTileTopLeft As PointLatLng = New PointLatLng()
        Dim LargerTileBottomRight As PointLatLng = New PointLatLng()

        ' Sorted by X then Y so GetTilePoint can index the list as columns of
        ' TileMatrixSize.Height entries.
        pointslist.Sort(Function(p1, p2)
                            If p1.X < p2.X Then
                                Return -1
                            ElseIf p1.X > p2.X Then
                                Return 1
                            ElseIf p1.X = p2.X Then
                                Return p1.Y.CompareTo(p2.Y)
                            End If
                        End Function)

        Dim j As Integer = 0
        Dim i As Integer = 0

        ' j and i are the grid column and row of a block's first tile and step by the block size;
        ' with a 5 by 5 grid and size 2, blocks start at 0, 2 and 4.
        While j < TileMatrixSize.Width
            If Me.BackgroundWorker1.CancellationPending Then
                Return
            End If

            i = 0

            While i < TileMatrixSize.Height
                If Me.BackgroundWorker1.CancellationPending Then
                    Return
                End If

                ' Grid tile at the block start; its tile coordinates go into the block's row of
                ' the text file.
                Dim TilePoint As GPoint = Me.GetTilePoint(j, i, pointslist)

                ' k and l walk the columns and rows inside the block; with block size 1 this is
                ' just the single tile at (j, i).
                For k = 0 To LargerTilesMatrixSize - 1
                    Dim x As Integer = j + k

                    ' Blocks at the right or bottom edge are partial: in a 5-wide grid with size
                    ' 2, the block at column 4 covers only that column.
                    If (x >= TileMatrixSize.Width) Then
                        Exit For
                    End If

                    For l As Integer = 0 To LargerTilesMatrixSize - 1
                        Dim y As Integer = i + l

                        If y >= TileMatrixSize.Height Then
                            Exit For
                        End If

                        If (Me.BackgroundWorker1.CancellationPending) Then
                            Return
                        End If

                        m_CurrentTile += 1
                        ' The percentage is tiles processed over the total, so 50 of 200 gives 25.
                        ' The status text shows the error count when there is one, then the
                        ' previous tile's path, or the download folder for the very first tile.
                        Me.BackgroundWorker1.ReportProgress(CInt((m_CurrentTile / m_TotalTiles) * 100), IIf(m_TotalDownloadErrors = 0, "", "Errors: " + CStr(m_TotalDownloadErrors) & ". ") & f)

                        Try
                            Dim TileXY As GPoint = Me.GetTilePoint(x, y, pointslist) ' X, Y tile
                            Dim topleft As New PointLatLng(0, 0)
                            Dim bottomright As New PointLatLng(0, 0)

                            Try
                                'Small tile
                                Dim TopLeftPixel As GPoint = MapType.Projection.FromTileXYToPixel(TileXY)
                                ' TopLeftPixel is the tile's top-left pixel and BottomRightPixel its bottom-right edge;
                                ' with 256-pixel tiles, tile (3,5) spans pixels (768,1280) to
                                ' (1024,1536).
                                Dim BottomRightPixel As GPoint = New GPoint(TopLeftPixel.X + MapType.Projection.TileSize.Width, TopLeftPixel.Y + MapType.Projection.TileSize.Height)
                                ' Geographic corners of this tile, converted from its pixel
                                ' corners.
                                topleft = MapType.Projection.FromPixelToLatLng(TopLeftPixel, Zoom)
                                bottomright = MapType.Projection.FromPixelToLatLng(BottomRightPixel, Zoom)

                                'Large image
                                If (x = 0 And y = 0) Then
                                    TopLeftMapLatLong = topleft
                                End If

                                If (x = TileMatrixSize.Width - 1 And y = TileMatrixSize.Height - 1) Then
                                    BottomRightLatLong = bottomright
                                End If

                                If (CreateLargerTileImages) Then
                                    'Large tile
                                    If (k = 0 And l = 0) Then
                                        ' Block corners come from the block's first tile and from
                                        ' the far corner of the whole block, also for partial blocks.
                                        LargerTileTopLeft = topleft
                                        ' With block size 2 and 256-pixel tiles, this corner lies
                                        ' 512 pixels right of and below the block's top-left
                                        ' pixel.
                                        LargerTileBottomRight = MapType.Projection.FromPixelToLatLng(New GPoint(TopLeftPixel.X + LargerTilesMatrixSize * MapType.Projection.TileSize.Width, TopLeftPixel.Y + LargerTilesMatrixSize * MapType.Projection.TileSize.Height), Zoom)
                                    End If
                                End If
                            Catch
                            End Try

                            ' Reverse order of tiles if option is checked
                            f = GetTilePath(Me.cmbTileName.Text, Me.txtPath.Text, Me.MapDescription, Helpers.GmapMapProvider2UmdMapType(MapType).ToString("G"), Zoom, TileXY.X, TileXY.Y, IIf(ReverseOrderOfXaxis, TileMatrixSize.Width - x - 1, x), IIf(ReverseOrderOfYaxis, TileMatrixSize.Height - y - 1, y), topleft, m_CurrentArea) & "." & Me.SaveImageFormatExtension

                            ' Splits the path at its last backslash into folder and file name, so
                            ' the path needs at least one backslash; every preset pattern has one
                            ' after {Path}. The grid position passed above counts from the far
                            ' edge when reversed: in a 5-wide grid x = 0 becomes 4.
                            lp = f.Substring(0, f.LastIndexOf("\"))
                            fn = f.Substring(f.LastIndexOf("\") + 1)

                            ' Folders are created only when something is written to disk.
                            If Not JustCacheTiles And Not Directory.Exists(lp) Then
                                Helpers.CreateSubFolders(lp)
                            End If

                            ' The tile's row is written before the fetch, so an error line for it
                            ' follows its row.
                            strTxt.Append(fn)
                            strTxt.Append(vbTab)
                            strTxt.Append(topleft.Lat)
                            strTxt.Append(vbTab)
                            strTxt.Append(topleft.Lng)
                            strTxt.Append(vbTab)
                            strTxt.Append(bottomright.Lat)
                            strTxt.Append(vbTab)
                            strTxt.Append(bottomright.Lng)
                            strTxt.Append(vbTab)
                            strTxt.Append(x)
                            strTxt.Append(vbTab)
                            strTxt.Append(y)
                            strTxt.Append(vbTab)
                            strTxt.Append(TileXY.X)
                            strTxt.Append(vbTab)
                            strTxt.Append(TileXY.Y)
                            strTxt.Append(vbNewLine)

                            Dim ex As Exception = Nothing
                            ' The image comes from the cache or the server per the access mode set
                            ' at load; ex is filled when there is no image.
                            Dim bmp As Image = GetTileImage(TileXY, Zoom, MapType, ex)

                            If Not (ex Is Nothing) Then
                                ' Errors are counted and logged in the text whether or not the
                                ' user is asked.
                                m_TotalDownloadErrors += 1
                                Dim strError As String = String.Format("Error downloading {0}: {1}.", f, ex.Message)
                                strTxt.AppendLine(strError)

                                If (m_bIgnoreErrors = False) Then

                                    ' Asked only while errors are not ignored, so one Yes silences
                                    ' all later prompts in the run.
                                    If (Not Helpers.ShowConfirm(strError & " Do you want to continue with download and ignore each error (click No to cancel)?", "Confirm - Ultimate Maps Downloader")) Then
                                        ' No cancels the run as Stop does. Yes sets
                                        ' m_bIgnoreErrors so later errors are only logged.
                                        Me.BackgroundWorker1.CancelAsync()
                                        Return
                                    Else
                                        m_bIgnoreErrors = True
                                    End If
                                End If
                            End If

                            ' In cache-only mode the fetch itself fills the cache; the image is
                            ' released and Continue For moves on to the next row of the block,
                            ' skipping saving and drawing.
                            If (JustCacheTiles) Then
                                Me.BackgroundWorker1.ReportProgress(CInt((m_CurrentTile / m_TotalTiles) * 100), f)

                                If bmp IsNot Nothing Then
                                    bmp.Dispose()
                                End If

                                Continue For
                            End If

                            If (bmp IsNot Nothing) Then
                                ' The Using block disposes the tile image once it has been saved
                                ' and drawn.
                                Using bmpTile As Image = bmp
                                    ' Save map tiles on the disk
                                    If Me.chkSaveDownloadedTilesontheDisk.Checked Then
                                        ' An existing file of the same name is replaced.
                                        If (File.Exists(f)) Then
                                            File.Delete(f)
                                        End If

                                        bmp.Save(Path.GetFullPath(f), Me.SaveImageFormat)

                                        ' Create world file if neccesary.
                                        ' How to calculate ESRI world file: http://gis.stackexchange.com/questions/26064/how-to-find-coordinates-of-a-geotiff-image/26065#26065
                                        If Me.chkCreateEsriJgwFile.Checked Then
                                            ' The tile's world file uses this tile's own corners
                                            ' and pixel size.
                                            CreateEsriWorldFile(f, topleft, bottomright, bmp.Size)
                                        End If
                                    End If

                                    ' Add map title to the large map image if is selected
                                    If (CreateLargeImage) Then
                                        ' The area image is allocated on the first tile that has
                                        ' an image and is sized from it: 256-pixel tiles on a 10
                                        ' by 8 grid give 2560 by 2048 pixels.
                                        If (LargeBitmap Is Nothing) Then
                                            Try
                                                LargeBitmap = New Bitmap(bmp.Size.Width * TileMatrixSize.Width, bmp.Size.Height * TileMatrixSize.Height)

                                                If Not LargeBitmap Is Nothing Then
                                                    GraphicsLargeBitmap = Graphics.FromImage(LargeBitmap)
                                                End If
                                            Catch ex2 As Exception
                                                ' Allocation can fail for large sizes; the user can
                                                ' stop here or continue without the area image.
                                                MyAppContext.HandleDebugException(ex2)

                                                If Not Helpers.ShowConfirm(String.Format("Selected area is too big to create complete (combines) map image ({0} tiles). Do you want to continue downloading map tiles only?", pointslist.Count), "Confirm - Ultimate Maps Downloader") Then
                                                    Return
                                                End If

                                                ' Turning the option off stops further allocation
                                                ' attempts for the rest of this list.
                                                CreateLargeImage = False
                                            End Try
                                        End If

                                        If Not (GraphicsLargeBitmap Is Nothing) Then
                                            ' The tile is drawn at its grid position times the
                                            ' tile size.
                                            GraphicsLargeBitmap.DrawImage(bmp, x * bmp.Size.Height, y * bmp.Size.Width, bmp.Size.Height, bmp.Size.Width)
                                        End If
                                    End If

                                    If CreateLargerTileImages Then
                                        If (LargerTileBitmap Is Nothing) Then
                                            Try
                                                ' One block image serves all tiles of the current
                                                ' block and is released after the block is saved.
                                                LargerTileBitmap = New Bitmap(bmp.Size.Width * LargerTilesMatrixSize, bmp.Size.Height * LargerTilesMatrixSize)

                                                If Not LargerTileBitmap Is Nothing Then
                                                    GraphicsLargerTileBitmap = Graphics.FromImage(LargerTileBitmap)
                                                End If
                                            Catch ex2 As Exception
                                                m_TotalDownloadErrors += 1

                                                ' With errors ignored the failure is only logged and
                                                ' the option stays on, so allocation is tried again
                                                ' on the next tile.
                                                If (m_bIgnoreErrors) Then
                                                    strTxt.AppendLine(String.Format("Selected area is too big to create complete (combines) map image ({0} tiles): {1}", pointslist.Count, ex2.Message))
                                                Else
                                                    MyAppContext.HandleDebugException(ex2)

                                                    If Not Helpers.ShowConfirm(String.Format("Selected large tile size is too big to create a combined large tile image ({0}x{0} tiles). Do you want to continue downloading map tiles only?", LargerTilesMatrixSize), "Confirm - Ultimate Maps Downloader") Then
                                                        Return
                                                    End If

                                                    CreateLargerTileImages = False
                                                End If
                                            End Try
                                        End If

                                        If Not (GraphicsLargerTileBitmap Is Nothing) Then
                                            ' The tile is drawn at its offset k, l inside the
                                            ' block.
                                            GraphicsLargerTileBitmap.DrawImage(bmp, k * bmp.Size.Height, l * bmp.Size.Width, bmp.Size.Height, bmp.Size.Width)
                                        End If
                                    End If
                                End Using
                            End If
                        Catch ex2 As Exception
                            ' Any other failure while handling the tile is counted and logged;
                            ' answering No rethrows, which leaves DownloadMap and ends the whole
                            ' run through the catch in DoWork.
                            m_TotalDownloadErrors += 1
                            Dim strError As String = String.Format("Error creating map {0}: {1}.", f, ex2.Message)
                            strTxt.AppendLine(strError)

                            If (m_bIgnoreErrors = False) Then
                                If (Not Helpers.ShowConfirm(strError & " Do you want to continue with download and ignore each error (click No to cancel)?", "Confirm - Ultimate Maps Downloader")) Then
                                    Throw
                                Else
                                    m_bIgnoreErrors = True
                                End If
                            End If
                        End Try
                    Next
                Next

                ' Save Larger images
                If Not JustCacheTiles And CreateLargerTileImages Then
                    If (LargerTileBitmap IsNot Nothing) Then
                        ' The name carries the block start as two digits, so the block at column
                        ' 4, row 2 ends in _LargeTile_04x02; the zoom part is the ZoomLevels name
                        ' of flag 2^(Zoom-1).
                        Dim largerTilepath = lp & "\" & Me.MapDescription & "_" & Helpers.GmapMapProvider2UmdMapType(MapType).ToString("G") & "_" & CType(CInt(Math.Pow(2, Zoom - 1)), Enums.ZoomLevels).ToString("G") & "_LargeTile_" & j.ToString("00") & "x" & i.ToString("00") & "." & Me.SaveImageFormatExtension

                        If File.Exists(largerTilepath) Then
                            File.Delete(largerTilepath)
                        End If

                        LargerTileBitmap.Save(Path.GetFullPath(largerTilepath), Me.SaveImageFormat)

                        'Create world file if neccesary.
                        'How to calculate ESRI world file: http://gis.stackexchange.com/questions/26064/how-to-find-coordinates-of-a-geotiff-image/26065#26065
                        If (Me.chkCreateEsriJgwFile.Checked) Then
                            ' The world file spans the whole block, using the corners found at the
                            ' block's first tile.
                            Me.CreateEsriWorldFile(largerTilepath, LargerTileTopLeft, LargerTileBottomRight, LargerTileBitmap.Size)
                        End If

                        GraphicsLargerTileBitmap.Dispose()
                        LargerTileBitmap.Dispose()
                        ' Clearing the reference makes the next block allocate a fresh bitmap.
                        LargerTileBitmap = Nothing
                        ' The block's row lists its start column and row and the tile coordinates
                        ' of its first tile.
                        strTxt.Append(largerTilepath.Substring(largerTilepath.LastIndexOf("\") + 1))
                        strTxt.Append(vbTab)
                        strTxt.Append(LargerTileTopLeft.Lat)
                        strTxt.Append(vbTab)
                        strTxt.Append(LargerTileTopLeft.Lng)
                        strTxt.Append(vbTab)
                        strTxt.Append(LargerTileBottomRight.Lat)
                        strTxt.Append(vbTab)
                        strTxt.Append(LargerTileBottomRight.Lng)
                        strTxt.Append(vbTab)
                        strTxt.Append(j)
                        strTxt.Append(vbTab)
                        strTxt.Append(i)
                        strTxt.Append(vbTab)
                        strTxt.Append(TilePoint.X)
                        strTxt.Append(vbTab)
                        strTxt.Append(TilePoint.Y)
                        strTxt.Append(vbNewLine)
                    End If
                End If

                ' Moves to the next block down this column of blocks.
                i += LargerTilesMatrixSize
            End While

            ' Moves to the next column of blocks.
            j += LargerTilesMatrixSize
        End While

        ' Draw large image with all tiles
        If (LargeBitmap IsNot Nothing) Then
            ' p is a zero offset; m is the pixel position of the area's top-left corner,
            ' subtracted from overlay points to place them in image coordinates.
            Dim p As Integer = 0
            Dim m As GPoint = MapType.Projection.FromLatLngToPixel(TopLeftMapLatLong, Zoom)

            'Draw routes
            If (DrawRoutes) Then
                ' Each visible route becomes one connected path: the first point starts a
                ' zero-length segment, then each later point is joined to the path's last point.
                For Each route As GMapRoute In m_UmdProject.Routes.Routes
                    If (route.IsVisible) Then
                        Using routePath As New Drawing2D.GraphicsPath()
                            For idx As Integer = 0 To route.Points.Count - 1
                                Dim latPoint = route.Points(idx)
                                Dim pixelPoint = MapType.Projection.FromLatLngToPixel(latPoint.Lat, latPoint.Lng, Zoom)
                                pixelPoint.Offset(p, p)
                                pixelPoint.Offset(-m.X, -m.Y)

                                Dim li = pixelPoint

                                If (idx = 0) Then
                                    routePath.AddLine(CType(li.X, Single), CType(li.Y, Single), CType(li.X, Single), CType(li.Y, Single))
                                Else
                                    Dim lastPoint = routePath.GetLastPoint()
                                    routePath.AddLine(lastPoint.X, lastPoint.Y, CType(li.X, Single), CType(li.Y, Single))
                                End If
                            Next

                            If (routePath.PointCount > 0) Then
                                ' The path is drawn with the route's own pen.
                                GraphicsLargeBitmap.DrawPath(route.Stroke, routePath)
                            End If
                        End Using
                    End If
                Next

                'Draw markers
                If (DrawMarkers) Then
                    ' Markers of the route overlay are drawn only when both route drawing and
                    ' marker drawing are on.
                    For Each marker As GMapMarker In m_UmdProject.Routes.Markers
                        If (marker.IsVisible) Then
                            Dim latPoint = marker.Position
                            Dim pixelPoint = MapType.Projection.FromLatLngToPixel(latPoint.Lat, latPoint.Lng, Zoom)
                            pixelPoint.Offset(p, p)
                            pixelPoint.Offset(-m.X, -m.Y)
                            pixelPoint.Offset(marker.Offset.X, marker.Offset.Y)

                            ' LocalPosition places the marker in image pixels before it renders
                            ' itself into the area image.
                            marker.LocalPosition = New Point(pixelPoint.X, pixelPoint.Y)
                            marker.OnRender(GraphicsLargeBitmap)
                        End If
                    Next
                End If
            End If

            'Draw markers
            If (DrawMarkers) Then
                ' Markers of the marker overlay are placed the same way.
                For Each marker As GMapMarker In m_UmdProject.Markers.Markers
                    If (marker.IsVisible) Then
                        Dim latPoint = marker.Position
                        Dim pixelPoint = MapType.Projection.FromLatLngToPixel(latPoint.Lat, latPoint.Lng, Zoom)
                        pixelPoint.Offset(p, p)
                        pixelPoint.Offset(-m.X, -m.Y)
                        pixelPoint.Offset(marker.Offset.X, marker.Offset.Y)

                        marker.LocalPosition = New Point(pixelPoint.X, pixelPoint.Y)
                        marker.OnRender(GraphicsLargeBitmap)
                    End If
                Next

                'Draw marker info (tooltip)
                If (DrawMarkerInfo) Then
                    For Each marker As GMapMarker In m_UmdProject.Markers.Markers
                        ' Tooltips are drawn only for visible markers that have a tooltip object
                        ' and non-empty tooltip text.
                        If (marker.IsVisible AndAlso marker.ToolTip IsNot Nothing AndAlso marker.IsVisible) Then
                            If (Not String.IsNullOrEmpty(marker.ToolTipText)) Then
                                marker.ToolTip.OnRender(GraphicsLargeBitmap)
                            End If
                        End If
                    Next
                End If
            End If

            ' Save image
            Dim LargeImagePath As String = lp & "\" & Me.MapDescription & "_" & CStr(m_CurrentArea) & "_" & Helpers.GmapMapProvider2UmdMapType(MapType).ToString("G") & "_" & CType(CInt(Math.Pow(2, Zoom - 1)), Enums.ZoomLevels).ToString("G") & "." & Me.SaveImageFormatExtension

            ' The area image name adds the area number and the server and zoom names to the
            ' description; an existing file is replaced.
            If File.Exists(LargeImagePath) Then
                File.Delete(LargeImagePath)
            End If

            LargeBitmap.Save(Path.GetFullPath(LargeImagePath), Me.SaveImageFormat)

            'Create world file if neccesary.
            'How to calculate ESRI world file: http://gis.stackexchange.com/questions/26064/how-to-find-coordinates-of-a-geotiff-image/26065#26065
            If Me.chkCreateEsriJgwFile.Checked Then
                ' The world file spans the whole area from the first tile's top-left corner to the
                ' last tile's bottom-right corner.
                Me.CreateEsriWorldFile(LargeImagePath, TopLeftMapLatLong, BottomRightLatLong, LargeBitmap.Size)
            End If

            LargeBitmap.Dispose()
            GraphicsLargeBitmap.Dispose()
            ' The area image's row has zeros in its grid and tile coordinate columns.
            strTxt.Append(LargeImagePath.Substring(LargeImagePath.LastIndexOf("\") + 1))
            strTxt.Append(vbTab)
            strTxt.Append(TopLeftMapLatLong.Lat)
            strTxt.Append(vbTab)
            strTxt.Append(TopLeftMapLatLong.Lng)
            strTxt.Append(vbTab)
            strTxt.Append(BottomRightLatLong.Lat)
            strTxt.Append(vbTab)
            strTxt.Append(BottomRightLatLong.Lng)
            strTxt.Append(vbTab)
            strTxt.Append(0)
            strTxt.Append(vbTab)
            strTxt.Append(0)
            strTxt.Append(vbTab)
            strTxt.Append(0)
            strTxt.Append(vbTab)
            strTxt.Append(0)
            strTxt.Append(vbNewLine)
        End If

        ' Save file with tile coordinates
        If Not JustCacheTiles And Me.chkCreateTxtFileWithTileCoordinates.Checked Then
            ' Written only when saving to disk, into the folder of the tile processed last,
            ' replacing an existing file of the same name.
            If (File.Exists(lp & "\Coordinates_" & CStr(m_CurrentArea) & "_" & Me.MapDescription & "_" & Helpers.GmapMapProvider2UmdMapType(MapType).ToString("G") & "_" & CType(CInt(Math.Pow(2, Zoom - 1)), Enums.ZoomLevels).ToString("G") & ".txt")) Then
                File.Delete(lp & "\Coordinates_" & CStr(m_CurrentArea) & "_" & Me.MapDescription & "_" & Helpers.GmapMapProvider2UmdMapType(MapType).ToString("G") & "_" & CType(CInt(Math.Pow(2, Zoom - 1)), Enums.ZoomLevels).ToString("G") & ".txt")
            End If

            File.WriteAllText(lp & "\Coordinates_" & CStr(m_CurrentArea) & "_" & Me.MapDescription & "_" & Helpers.GmapMapProvider2UmdMapType(MapType).ToString("G") & "_" & CType(CInt(Math.Pow(2, Zoom - 1)), Enums.ZoomLevels).ToString("G") & ".txt", strTxt.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Writes a six-line world file: the x pixel size, two zero rotation terms, the y pixel size,
    ''' then the longitude and latitude of the top-left pixel's center.
    ''' </summary>
    Private Sub CreateEsriWorldFile(ImageFileName As String, TopLeftMapLatLong As PointLatLng, BottomRightLatLong As PointLatLng, sz As Size)
        Dim nfi As New System.Globalization.NumberFormatInfo()
        ' A fixed "." separator keeps the numbers the same whatever the current culture.
        nfi.NumberDecimalSeparator = "."
        ' Quick way: scale the aspect-ratio
        Dim faktor_x As Double = (BottomRightLatLong.Lng - TopLeftMapLatLong.Lng) / sz.Width
        ' The y size is negative because the bottom latitude is smaller; a 256-pixel-wide image
        ' spanning longitude 10 to 10.01 gives an x size of about 0.000039 degrees.
        Dim faktor_y As Double = (BottomRightLatLong.Lat - TopLeftMapLatLong.Lat) / sz.Height
        Dim sw As New StringBuilder()
        sw.Append(faktor_x.ToString("0.0################################", nfi))
        sw.Append(vbNewLine)
        sw.Append(0.ToString("0.0################################", nfi))
        sw.Append(vbNewLine)
        sw.Append(0.ToString("0.0################################", nfi))
        sw.Append(vbNewLine)
        sw.Append(faktor_y.ToString("0.0################################", nfi))
        sw.Append(vbNewLine)
        ' Half a pixel is added so the origin is the center of the top-left pixel, not its outer
        ' corner.
        sw.Append((TopLeftMapLatLong.Lng + (faktor_x / 2)).ToString("0.0################################", nfi))
        sw.Append(vbNewLine)
        sw.Append((TopLeftMapLatLong.Lat + (faktor_y / 2)).ToString("0.0################################", nfi))
        ' The world file sits beside the image, with the image's extension replaced.
        Dim WorldFilePath As String = ImageFileName.Substring(0, ImageFileName.LastIndexOf("."))

        ' The extension follows the drop-down choice; every other choice, JPG included, gets .jgw.
        Select Case CType(Me.ddlImageFormat.EditValue, Enums.ImageTypes)
            Case Enums.ImageTypes.TIFF
                WorldFilePath &= ".tfw" '- For TIFF use .tfw extension - http://en.wikipedia.org/wiki/World_file,
                Exit Select
            Case Enums.ImageTypes.PNG
                WorldFilePath &= ".pgw"
                Exit Select
            Case Enums.ImageTypes.GIF
                WorldFilePath &= ".gfw"
                Exit Select
            Case Enums.ImageTypes.BMP
                WorldFilePath &= ".bpw"
                Exit Select
            Case Else
                WorldFilePath &= ".jgw"
                Exit Select
        End Select

        ' An existing world file is replaced.
        If File.Exists(WorldFilePath) Then
            File.Delete(WorldFilePath)
        End If

        File.WriteAllText(WorldFilePath, sw.ToString())
    End Sub

    ''' <summary>
    ''' Fills each {token} of the pattern by plain text replacement; Path loses trailing backslashes
    ''' and Area is written with two digits, so area 3 gives "03". Tokens absent from the pattern
    ''' are simply left unused.
    ''' </summary>
    Private Function GetTilePath(Pattern As String, Path As String, Description As String, MapServer As String, Zoom As Integer, X As Integer, Y As Integer, i As Integer, j As Integer, p As PointLatLng, Area As Integer) As String
        Return Pattern.Replace("{Path}", Path.TrimEnd("\"c)).Replace("{Description}", Description).Replace("{MapServer}", MapServer).Replace("{Zoom}", Zoom).Replace("{X}", X).Replace("{Y}", Y).Replace("{Lat}", p.Lat).Replace("{Lng}", p.Lng).Replace("{i}", i).Replace("{j}", j).Replace("{Area}", Area.ToString("00").Trim())
    End Function

    Private Sub FillTileNamePatterns()
        With Me.cmbTileName.Properties.Items

            .Clear()
            ' Presets are built only from the tokens that GetTilePath replaces.
            Dim P As String = "{Path}\{Description}\{MapServer}\Zoom_{Zoom}\Tile_{i}x{j}"

            .Add(P)
            P = "{Path}\{Description}_{Area}\{MapServer}\Zoom_{Zoom}\Tile_{X}x{Y}"
            .Add(P)
            P = "{Path}\{Description}_{Area}\{MapServer}\Tile_{X}_{Y}_{Zoom}"
            .Add(P)
            P = "{Path}\{Description}_{Area}\{MapServer}_{Zoom}\Tile_{Lat}_{Lng}"
            .Add(P)
            P = "{Path}\{MapServer}_{Zoom}_{X}_{Y}"
            .Add(P)
            P = "{Path}\{Description}\Area_{Area}\{MapServer}\Zoom_{Zoom}\Tile_{i}x{j}"
            .Add(P)

        End With
        ' The saved pattern is set as the combo text and may differ from every preset.
        cmbTileName.Text = MyAppSettings.TileNamePattern
    End Sub

    ''' <summary>
    ''' Persists the form's choices, which Form1_Load reads back next time.
    ''' </summary>
    Private Sub SaveAppSettings()
        MyAppSettings.ZoomLevels = Me.flgZoomLevels.Value
        MyAppSettings.DownloadServers = Me.flgServers.Value
        MyAppSettings.SelectedImageFormat = Me.ddlImageFormat.EditValue
        MyAppSettings.DownloadMapPath = Me.txtPath.Text.Trim()
        MyAppSettings.TileNamePattern = Me.cmbTileName.Text

        MyAppSettings.chkCombineTilesIntoLargeImage = Me.chkCombineTilesIntoLargeImage.Checked
        MyAppSettings.chkCombinetilesinlargertiles = Me.chkCombinetilesinlargertiles.Checked
        MyAppSettings.chkCreateEsriJgwFile = Me.chkCreateEsriJgwFile.Checked
        MyAppSettings.chkCreateTxtFileWithTileCoordinates = Me.chkCreateTxtFileWithTileCoordinates.Checked
        MyAppSettings.chkJustCacheTilesForOfflineUse = Me.chkJustCacheTilesForOfflineUse.Checked
        MyAppSettings.chkSaveDownloadedTilesontheDisk = Me.chkSaveDownloadedTilesontheDisk.Checked
        MyAppSettings.nmbLargerTileSize = Convert.ToInt32(Me.nmbLargerTileSize.Value)
        MyAppSettings.chkReverseOrderXaxis = Me.chkReverseOrderXaxis.Checked
        MyAppSettings.chkReverseOrderYaxis = Me.chkReverseOrderYaxis.Checked
        MyAppSettings.chkIgnoreErrors = Me.chkIgnoreErrors.Checked
        MyAppSettings.chkDrawRoutes = Me.chkDrawRoutes.Checked
        MyAppSettings.chkDrawMarkers = Me.chkDrawMarkers.Checked
        MyAppSettings.chkDrawMarkerInfo = Me.chkDrawMarkerInfo.Checked
    End Sub

    ''' <summary>
    ''' Sums the tile counts over every area, selected zoom bit and server bit, using the same
    ''' corner handling and tile lists as DoWork, so the total matches what DownloadMap visits.
    ''' </summary>
    Private Function GetTotalNumberOfTiles() As Integer
        Dim tileCount As Integer = 0

        For Each polygon As GMapPolygon In SelectedPolygons
            ' Reads the polygon points directly, while DoWork goes through the corner boxes.
            Dim FirstCorner As PointLatLng = New PointLatLng(polygon.Points(0).Lat, polygon.Points(0).Lng)
            Dim SecondCorner As PointLatLng = New PointLatLng(polygon.Points(2).Lat, polygon.Points(2).Lng)

            Dim TopLeftMapLatLong = New PointLatLng(Math.Max(FirstCorner.Lat, SecondCorner.Lat), Math.Min(FirstCorner.Lng, SecondCorner.Lng))
            Dim BottomRightLatLong = New PointLatLng(Math.Min(FirstCorner.Lat, SecondCorner.Lat), Math.Max(FirstCorner.Lng, SecondCorner.Lng))

            Dim Size = New GMap.NET.SizeLatLng(TopLeftMapLatLong.Lat - BottomRightLatLong.Lat, BottomRightLatLong.Lng - TopLeftMapLatLong.Lng)

            ' create area
            Dim area = New RectLatLng(TopLeftMapLatLong, Size)
            Dim type As GMapProvider = Nothing

            Dim zoomlevels = Me.flgZoomLevels.Value
            Dim servers = Me.flgServers.Value

            For zoom As Integer = 0 To [Enum].GetValues(GetType(Enums.ZoomLevels)).Length - 1
                If (((Math.Pow(2, zoom)) And zoomlevels) = 0) Then
                    Continue For
                End If

                For type_ As Integer = 0 To c_maxServers
                    If ((Math.Pow(2, type_) And servers) = 0) Then
                        Continue For
                    End If

                    ' 2^zoom above 512 means index 10 or more, that is level 11 and up, which
                    ' needs a registered product; the exception aborts the start in btnRun_Click.
                    If (CInt(Math.Pow(2, zoom)) > 512) Then
                        If Not LicenseHelpers.IsRegisteredProduct Then
                            Throw New Exception("Sorry. You can't select zoom level greater then 10 in trial version. Please register your product to access all available features.")
                        End If
                    End If

                    type = Helpers.UmdMapType2GmapMapProvider(CType(CInt(Math.Pow(2, type_)), Enums.MapTypeFlag))

                    If Not type.IsInitialized Then
                        type.OnInitialized()
                    End If

                    Dim pointslist = type.Projection.GetAreaTileList(area, zoom + 1, 0)
                    pointslist.TrimExcess()
                    ' Counts are added per server, so two servers at one zoom double that zoom's
                    ' share of the total.
                    tileCount += pointslist.Count
                Next
            Next
        Next

        Return tileCount
    End Function
End Class
