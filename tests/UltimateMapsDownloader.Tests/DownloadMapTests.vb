Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' The Download Selected Area dialog: each test opens the dialog as a map tab does (areas of the
''' project, owner form, shown so its Load handler fills the options), sets the options on its
''' controls and runs the dialog's own worker code (DoWork, as Start runs it after the confirm)
''' against the map services stand-in. A modal dialog that opens meanwhile is closed at once and
''' recorded, so a fault fails the test instead of waiting on it.
''' </summary>
<Collection("Program")>
Public Class DownloadMapTests
    Implements IDisposable

    ' Two small areas as AddPolygon gets them (first and second corner); at zoom 9 the first
    ' covers tiles 255..257 x 232..233, at zoom 8 tiles 127..128 x 116.
    Private Shared ReadOnly Area1 As PointLatLng() = {New PointLatLng(16.4255, -0.6372), New PointLatLng(15.6177, 0.7635)}
    ''' <summary>
    ''' Lies east of Area1 with the same top latitude. With one server at zoom 10 it gives 9 tiles,
    ''' a count the error tests rely on.
    ''' </summary>
    Private Shared ReadOnly Area2 As PointLatLng() = {New PointLatLng(16.4255, 1.8842), New PointLatLng(15.7764, 2.7246)}
    Private Shared ReadOnly OSM As Enums.MapTypeFlag = Enums.MapTypeFlag.OpenStreetMap
    ''' <summary>
    ''' A plain form stands in as the owner that frmMap sets with Owner = Me before it shows the
    ''' dialog.
    ''' </summary>
    Private ReadOnly m_Owner As New Form
    ''' <summary>
    ''' Each dialog opened by Open is kept here so that Dispose can free it. xUnit creates a new
    ''' instance of the class for each test, so each test gets its own list and folder.
    ''' </summary>
    Private ReadOnly m_Forms As New List(Of Form)
    ''' <summary>
    ''' A GUID makes the folder unique for each test instance. It is not created here, so a test can
    ''' assert that a run never created it.
    ''' </summary>
    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "umd-i8-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Several tests switch the shared GMaps.Instance to CacheOnly. Putting ServerAndCache back
    ''' here keeps a later test from reading only the cache.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GMaps.Instance.Mode = AccessMode.ServerAndCache
        For Each f As Form In m_Forms
            f.Dispose()
        Next
        m_Owner.Dispose()
        ' Tests that only cache tiles leave no folder, so the delete runs only when the folder
        ' exists. The recursive delete removes every tile and side file.
        If Directory.Exists(m_Folder) Then Directory.Delete(m_Folder, True)
    End Sub

    ''' <summary>
    ''' Find with searchAllChildren True also searches nested containers. Indexing (0) throws when
    ''' no control has the name, so a renamed designer control makes the test fail at once.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(dlg As Form, name As String) As T
        Return CType(dlg.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Opens the dialog over a project holding these areas, as the map tab's ribbon does.</summary>
    Private Function Open(ParamArray areas As PointLatLng()()) As frmDownloadMap
        ' Each call builds its own project, so areas from one dialog never reach another.
        Dim project As New UmdProject(New GMapControl())
        project.Reset()
        For Each a As PointLatLng() In areas
            ' Two corners become a four-vertex rectangle: corner 1, then (lat2, lng1), corner 2,
            ' (lat1, lng2). For Area1 that is (16.4255,-0.6372), (15.6177,-0.6372),
            ' (15.6177,0.7635), (16.4255,0.7635).
            project.Polygons.Polygons.Add(New GMapPolygon(New List(Of PointLatLng) From {a(0), New PointLatLng(a(1).Lat, a(0).Lng), a(1), New PointLatLng(a(0).Lat, a(1).Lng)}, "DownloadRegions"))
        Next
        ' These are the same properties the ribbon's Download Selected Area sets. MapDescription
        ' "Test" becomes the first folder level and the file-name prefix that the tests check.
        Dim dlg As New frmDownloadMap(project) With {.Owner = m_Owner, .SelectedPolygons = project.Polygons.Polygons, .ZoomLevel = 9, .MapProvider = Helpers.UmdMapType2GmapMapProvider(OSM), .MapDescription = "Test"}
        m_Forms.Add(dlg)
        ' Show is used instead of ShowDialog so that the test keeps control. Showing still runs
        ' Load, which fills the options.
        dlg.Show()
        Return dlg
    End Function

    ''' <summary>Sets servers, zoom levels, folder, format, tile name pattern and switches (the named ones on, the rest off).</summary>
    Private Sub SetOptions(dlg As frmDownloadMap, servers As Enums.MapTypeFlag, zooms As Enums.ZoomLevels, format As Enums.ImageTypes, pattern As Integer, ParamArray onSwitches() As String)
        ' Flag values can be combined with Or to pick several servers or zoom levels; 0 picks
        ' none.
        Ctl(Of ucFlagsDx)(dlg, "flgServers").Value = servers
        Ctl(Of ucFlagsDx)(dlg, "flgZoomLevels").Value = zooms
        Ctl(Of Control)(dlg, "txtPath").Text = m_Folder
        ' The lookup's EditValue is the enum's integer value written as a string.
        CType(Ctl(Of Control)(dlg, "ddlImageFormat"), DevExpress.XtraEditors.LookUpEdit).EditValue = CInt(format).ToString()
        Dim names As DevExpress.XtraEditors.ComboBoxEdit = Ctl(Of DevExpress.XtraEditors.ComboBoxEdit)(dlg, "cmbTileName")
        ' pattern is an index into the tile-name list; the tests use indices 0, 2, 4 and 5.
        ' Setting Text to an item's text selects that pattern.
        names.Text = CStr(names.Properties.Items(pattern))
        ' All twelve switches are set explicitly, so options that Load restored from an earlier
        ' run cannot leak into a test. Contains compares exactly, so callers must spell names as
        ' they appear here.
        For Each s As String In {"chkCombineTilesIntoLargeImage", "chkCombinetilesinlargertiles", "chkCreateEsriJgwFile", "chkCreateTxtFileWithTileCoordinates", "chkJustCacheTilesForOfflineUse", "chkSaveDownloadedTilesontheDisk", "chkReverseOrderXaxis", "chkReverseOrderYaxis", "chkIgnoreErrors", "chkDrawRoutes", "chkDrawMarkers", "chkDrawMarkerInfo"}
            Ctl(Of ucToggleSwitch)(dlg, s).Checked = onSwitches.Contains(s)
        Next
    End Sub

    ''' <summary>
    ''' What Start does once the count is confirmed (the format fixed, the total counted), then the
    ''' worker's DoWork. Returns the captions of modal dialogs that opened meanwhile.
    ''' </summary>
    Private Shared Function Download(dlg As frmDownloadMap, format As ImageFormat) As List(Of String)
        ' The ImageFormat goes into the private field separately from the lookup's value, so
        ' callers pass a matching pair, such as ImageTypes.Png with ImageFormat.Png.
        dlg.GetType.GetField("m_ImageFormat", Flags).SetValue(dlg, format)
        ' The total is the dialog's own count and is stored before DoWork runs, following the
        ' order described above.
        dlg.GetType.GetField("m_TotalTiles", Flags).SetValue(dlg, Run(dlg, "GetTotalNumberOfTiles"))
        ' DoWork is called directly on the test thread with the worker as sender, so every file is
        ' written by the time it returns.
        Return WithoutDialogs(Sub() Run(dlg, "BackgroundWorker1_DoWork", [Get](dlg, "BackgroundWorker1"), New DoWorkEventArgs(Nothing)))
    End Function

    ''' <summary>
    ''' A Windows Forms timer ticks on the thread that pumps its messages. Because action runs on
    ''' that same thread, ticks happen only while something pumps, such as a modal form's own loop
    ''' or DoEvents.
    ''' </summary>
    Private Shared Function WithoutDialogs(action As Action) As List(Of String)
        Dim seen As New List(Of String)
        Using t As New Windows.Forms.Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   ' ToList takes a snapshot first, because closing a form removes
                                   ' it from OpenForms while the loop is enumerating.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       seen.Add(f.Text)
                                       f.Close()
                                   Next
                               End Sub
            ' With a 300 ms interval, a modal form stays open for roughly one interval before it
            ' is closed.
            t.Start()
            action()
        End Using
        ' Captions come back in the order the ticks found them, and tests compare this sequence
        ' exactly.
        Return seen
    End Function

    ''' <summary>
    ''' Blank lines are dropped, so a trailing newline does not count as a row.
    ''' </summary>
    Private Shared Function Lines(file As String) As String()
        Return IO.File.ReadAllLines(file).Where(Function(l) l <> "").ToArray()
    End Function

    ''' <summary>
    ''' The files are parsed with the invariant culture, so a '.' decimal point reads the same under
    ''' any regional setting.
    ''' </summary>
    Private Shared Function Numbers(file As String) As Double()
        Return Lines(file).Select(Function(l) Double.Parse(l, CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Reading the bytes first leaves no handle open on the file, so Dispose can delete the folder.
    ''' </summary>
    Private Shared Function Picture(file As String) As Bitmap
        Using s As New MemoryStream(IO.File.ReadAllBytes(file))
            Return New Bitmap(s)
        End Using
    End Function

    <Fact>
    Public Sub DownloadJob_WritesTilesLargeImageWorldFileAndCoordinatesOfTheArea()
        Dim dlg As frmDownloadMap = Open(Area1)
        ' Pattern 5 nests Area_NN above provider and zoom, which gives the Area_01 folder below.
        SetOptions(dlg, OSM, Enums.ZoomLevels.Zoom9, Enums.ImageTypes.Png, 5, "chkSaveDownloadedTilesontheDisk", "chkCombineTilesIntoLargeImage", "chkCreateEsriJgwFile", "chkCreateTxtFileWithTileCoordinates", "chkIgnoreErrors")

        ' IgnoreErrors is on, so no tile failure asks a question, and no modal form should appear.
        Assert.Empty(Download(dlg, ImageFormat.Png))

        Assert.Equal(0, [Get](dlg, "m_TotalDownloadErrors"))
        ' Six tiles are 3 columns by 2 rows, covering 255..257 by 232..233.
        Assert.Equal(6, [Get](dlg, "m_CurrentTile"))
        Dim folder As String = Path.Combine(m_Folder, "Test", "Area_01", "OpenStreetMap", "Zoom_9")
        Assert.Equal(6, Directory.GetFiles(folder, "Tile_*.Png").Length)
        ' The world-file switch writes one world file per tile; Png takes the .pgw extension.
        Assert.Equal(6, Directory.GetFiles(folder, "Tile_*.pgw").Length)
        Using combined As Bitmap = Picture(Path.Combine(folder, "Test_1_OpenStreetMap_Zoom9.Png")), tile As Bitmap = Picture(Path.Combine(folder, "Tile_2x1.Png"))
            ' 768 = 3 × 256 and 512 = 2 × 256, one 256-pixel tile per cell.
            Assert.Equal(New Size(768, 512), combined.Size)
            Assert.Equal(New Size(256, 256), tile.Size)
            ' tile (2,1) sits at the bottom right of the combined image
            For Each p As Point In {New Point(5, 14), New Point(40, 40), New Point(200, 128)}
                ' Tile (2,1) starts at 2 × 256 = 512 across and 1 × 256 = 256 down.
                Assert.Equal(tile.GetPixel(p.X, p.Y), combined.GetPixel(512 + p.X, 256 + p.Y))
            Next
        End Using
        Assert.True(File.Exists(Path.Combine(folder, "Test_1_OpenStreetMap_Zoom9.pgw")))

        Dim rows As String() = Lines(Path.Combine(folder, "Coordinates_1_Test_OpenStreetMap_Zoom9.txt"))
        ' The 8 rows are the header, 6 tile rows and a final row for the combined image.
        Assert.Equal(8, rows.Length)
        Assert.Equal("File" & vbTab & "Lat_Top" & vbTab & "Lng_Top" & vbTab & "Lat_Bottom" & vbTab & "Lng_Bottom" & vbTab & "X" & vbTab & "Y" & vbTab & "GlobalX" & vbTab & "GlobalY", rows(0))
        Dim first As String() = rows(1).Split(vbTab(0))
        ' Local X and Y count from the area's first tile, while GlobalX and GlobalY are the map
        ' tile numbers.
        Assert.Equal({"Tile_0x0.Png", "0", "0", "255", "232"}, {first(0), first(5), first(6), first(7), first(8)})
        Assert.Equal(16.6361918783977, Double.Parse(first(1), CultureInfo.InvariantCulture), 9)
        ' These are the tile's edges, not the area's, so they lie beyond 16.4255 and -0.6372. At
        ' zoom 9 there are 512 columns, so column 255 starts at 255 / 512 × 360 − 180 = -0.703125.
        Assert.Equal(-0.703125, Double.Parse(first(2), CultureInfo.InvariantCulture), 9)
        ' The right edge of column 255 is 256 / 512 × 360 − 180 = 0.
        Assert.Equal(0.0, Double.Parse(first(4), CultureInfo.InvariantCulture), 9)
        Dim large As String() = rows(7).Split(vbTab(0))
        Assert.Equal("Test_1_OpenStreetMap_Zoom9.Png", large(0))
        ' The combined image runs from the top left of tile (255,232) to the bottom right of
        ' (257,233). The right edge is 258 / 512 × 360 − 180 = 1.40625.
        Dim corners As Double() = {16.6361918783977, -0.703125, 15.2841851140764, 1.40625}
        For i As Integer = 0 To 3
            Assert.Equal(corners(i), Double.Parse(large(i + 1), CultureInfo.InvariantCulture), 9)
        Next
    End Sub

    <Fact>
    Public Sub TileCount_AddsEveryAreaServerAndZoomLevel_WhicheverDiagonalGivesTheCorners()
        ' the second area by its other diagonal (bottom left, top right)
        Dim dlg As frmDownloadMap = Open(Area1, {New PointLatLng(Area2(1).Lat, Area2(0).Lng), New PointLatLng(Area2(0).Lat, Area2(1).Lng)})
        ' The second area's corners come along the other diagonal, yet Open still builds the same
        ' rectangle. Two servers double the per-server sum: 2 × 13 = 26.
        SetOptions(dlg, OSM Or Enums.MapTypeFlag.OpenCycleMap, Enums.ZoomLevels.Zoom8 Or Enums.ZoomLevels.Zoom9, Enums.ImageTypes.Jpg, 0)

        ' per server: area 1 has 2 tiles at zoom 8 and 3x2 at zoom 9, area 2 has 1 and 2x2
        Assert.Equal(2 * (2 + 6 + 1 + 4), Run(dlg, "GetTotalNumberOfTiles"))
    End Sub

    <Fact>
    Public Sub TilePath_FillsEachPatternOfTheList_AndTheSampleNameFollowsPatternAndFormat()
        Dim dlg As frmDownloadMap = Open(Area1)
        Dim items As ComboBox.ObjectCollection = Ctl(Of ComboBox)(dlg, "cmbTileName").Items
        ' The arguments are base path, description, provider, zoom, global X and Y (255, 232),
        ' local X and Y (2, 1), a position and area 3. Patterns use the local indices, the global
        ' indices or the position, and area numbers are padded to two digits.
        Dim expected As String() = {"C:\maps\Desc\OpenStreetMap\Zoom_9\Tile_2x1", "C:\maps\Desc_03\OpenStreetMap\Zoom_9\Tile_255x232", "C:\maps\Desc_03\OpenStreetMap\Tile_255_232_9",
            "C:\maps\Desc_03\OpenStreetMap_9\Tile_16.5_-0.25", "C:\maps\OpenStreetMap_9_255_232", "C:\maps\Desc\Area_03\OpenStreetMap\Zoom_9\Tile_2x1"}
        ' The list holds exactly these six patterns, so adding a pattern means extending expected.
        Assert.Equal(expected.Length, items.Count)
        For i As Integer = 0 To items.Count - 1
            Assert.Equal(expected(i), Run(dlg, "GetTilePath", items(i), "C:\maps\", "Desc", "OpenStreetMap", 9, 255, 232, 2, 1, New PointLatLng(16.5, -0.25), 3))
        Next

        ' after a GIF download the sample shows the pattern with the dialog's fixed sample values
        dlg.GetType.GetField("m_ImageFormat", Flags).SetValue(dlg, ImageFormat.Gif)
        ' Clearing the text first makes the next assignment a real change, so the sample label is
        ' rebuilt.
        Ctl(Of ComboBox)(dlg, "cmbTileName").Text = ""
        Ctl(Of ComboBox)(dlg, "cmbTileName").Text = CStr(items(4))
        ' The sample uses values fixed in the dialog rather than the arguments above. Its
        ' lower-case extension comes from m_ImageFormat.
        Assert.Equal("C:\maps\OpenStretMap_10_13232_11221.gif", Ctl(Of Label)(dlg, "lblSampleTileName").Text)
    End Sub

    <Fact>
    Public Sub WorldFile_HoldsPixelSizesAndTheCentreOfTheTopLeftPixel_WithTheFormatsExtension()
        Dim dlg As frmDownloadMap = Open(Area1)
        ' CreateEsriWorldFile writes into a folder that must already exist, and nothing else has
        ' created it here.
        Directory.CreateDirectory(m_Folder)
        Dim extensions As New Dictionary(Of Enums.ImageTypes, String) From {{Enums.ImageTypes.Jpg, ".jgw"}, {Enums.ImageTypes.Png, ".pgw"}, {Enums.ImageTypes.Gif, ".gfw"}, {Enums.ImageTypes.Bmp, ".bpw"}, {Enums.ImageTypes.Tiff, ".tfw"}}
        For Each pair As KeyValuePair(Of Enums.ImageTypes, String) In extensions
            ' The extension follows the format chosen in the lookup and replaces the image path's
            ' own extension.
            CType(Ctl(Of Control)(dlg, "ddlImageFormat"), DevExpress.XtraEditors.LookUpEdit).EditValue = CInt(pair.Key).ToString()
            Run(dlg, "CreateEsriWorldFile", Path.Combine(m_Folder, "map.image"), New PointLatLng(16.0, 10.0), New PointLatLng(15.744, 10.256), New Size(256, 128))
            Dim values As Double() = Numbers(Path.Combine(m_Folder, "map" & pair.Value))
            ' X size = (10.256 − 10) / 256 = 0.001 and Y size = −(16 − 15.744) / 128 = −0.002. The
            ' top-left pixel centre is 10 + 0.0005 and 16 − 0.001.
            Dim expected As Double() = {0.001, 0, 0, -0.002, 10.0005, 15.999}
            Assert.Equal(expected.Length, values.Length)
            For i As Integer = 0 To expected.Length - 1
                Assert.Equal(expected(i), values(i), 9)
            Next
        Next
    End Sub

    <Fact>
    Public Sub LargerTiles_CombineBlocksOfTheChosenSize_EdgeBlocksKeepTheirScale_AndReverseOrderRenamesTiles()
        Dim dlg As frmDownloadMap = Open(Area1)
        ' Pattern 0 has no area folder, which matches the folder checked below. Both reverse-order
        ' switches are on.
        SetOptions(dlg, OSM, Enums.ZoomLevels.Zoom9, Enums.ImageTypes.Bmp, 0, "chkSaveDownloadedTilesontheDisk", "chkCombinetilesinlargertiles", "chkCreateEsriJgwFile", "chkCreateTxtFileWithTileCoordinates", "chkReverseOrderXaxis", "chkReverseOrderYaxis", "chkIgnoreErrors")
        ' Each larger tile joins 2 by 2 map tiles.
        Ctl(Of NumericUpDown)(dlg, "nmbLargerTileSize").Value = 2

        Assert.Empty(Download(dlg, ImageFormat.Bmp))

        Dim folder As String = Path.Combine(m_Folder, "Test", "OpenStreetMap", "Zoom_9")
        ' the 3x2 tiles make one full block and one block of a single column at the right edge
        For Each block As String In {"00x00", "02x00"}
            Using img As Bitmap = Picture(Path.Combine(folder, "Test_OpenStreetMap_Zoom9_LargeTile_" & block & ".bmp"))
                ' The edge block is still 512 by 512, the full block size, even though it holds
                ' only one column.
                Assert.Equal(New Size(512, 512), img.Size)
            End Using
            Dim world As Double() = Numbers(Path.Combine(folder, "Test_OpenStreetMap_Zoom9_LargeTile_" & block & ".bpw"))
            ' At zoom 9 one tile spans 360 / 512 degrees, so dividing by 256 pixels gives the
            ' degrees per pixel. Every block has the same value.
            Assert.Equal(360.0 / 512 / 256, world(0), 12)
        Next
        Dim tileWorld As Double() = Numbers(Path.Combine(folder, "Tile_2x1.bpw"))
        ' Index 4 is the X of the top-left pixel centre. Because of the reversed naming, Tile_2x1
        ' is the matrix's first tile and shares block 00x00's left edge.
        Assert.Equal(Numbers(Path.Combine(folder, "Test_OpenStreetMap_Zoom9_LargeTile_00x00.bpw"))(4), tileWorld(4), 12)
        ' the matrix's first tile (255, 232) is named from the far corner, i.e. 2x1
        Dim rows As String() = Lines(Path.Combine(folder, "Coordinates_1_Test_OpenStreetMap_Zoom9.txt"))
        Assert.StartsWith("Tile_2x1.bmp" & vbTab, rows(1))
        Assert.EndsWith(vbTab & "255" & vbTab & "232", rows(1))
        ' Renaming neither drops nor merges tiles; there are still six.
        Assert.Equal(6, Directory.GetFiles(folder, "Tile_*.bmp").Length)
    End Sub

    <Fact>
    Public Sub TrialVersion_RefusesZoomLevelsAbove10BeforeAnyDownload()
        ' The refusal can only happen in the unregistered state, so the test first asserts that
        ' state.
        Assert.False(LicenseHelpers.IsRegisteredProduct)
        Dim dlg As frmDownloadMap = Open(Area1)
        SetOptions(dlg, OSM, Enums.ZoomLevels.Zoom10, Enums.ImageTypes.Jpg, 0)
        ' Zoom 10 alone is allowed, and Area1 gives 20 tiles there.
        Assert.Equal(20, Run(dlg, "GetTotalNumberOfTiles"))

        Ctl(Of ucFlagsDx)(dlg, "flgZoomLevels").Value = Enums.ZoomLevels.Zoom10 Or Enums.ZoomLevels.Zoom11
        ' Reflection wraps whatever the invoked method throws in TargetInvocationException, so the
        ' dialog's own message is in InnerException.
        Dim refused As Exception = Assert.Throws(Of TargetInvocationException)(Function() Run(dlg, "GetTotalNumberOfTiles")).InnerException
        Assert.Equal("Sorry. You can't select zoom level greater then 10 in trial version. Please register your product to access all available features.", refused.Message)
    End Sub

    <Fact>
    Public Sub Validation_MarksMissingFolderServerAndZoom_AndClearsTheMarksOnceGiven()
        Dim dlg As frmDownloadMap = Open(Area1)
        Dim marks As ErrorProvider = CType([Get](dlg, "errorProvider"), ErrorProvider)
        ' Zero flags select no server and no zoom. A path of only spaces counts as missing.
        SetOptions(dlg, 0, 0, Enums.ImageTypes.Jpg, 0)
        Ctl(Of Control)(dlg, "txtPath").Text = "  "

        Assert.False(Run(dlg, "ValidateData"))
        ' The folder error sits on the browse button, not on the text box.
        Assert.Equal("Please select folder", marks.GetError(Ctl(Of Control)(dlg, "btnBrowswFolder")))
        Assert.Equal("Please select server(s)", marks.GetError(Ctl(Of Control)(dlg, "flgServers")))
        Assert.Equal("Please select zoom level(s)", marks.GetError(Ctl(Of Control)(dlg, "flgZoomLevels")))

        SetOptions(dlg, OSM, Enums.ZoomLevels.Zoom9, Enums.ImageTypes.Jpg, 0)
        Assert.True(Run(dlg, "ValidateData"))
        ' GetError returns an empty string for a control that has no error, which shows that the
        ' marks were cleared.
        Assert.Equal("", marks.GetError(Ctl(Of Control)(dlg, "btnBrowswFolder")))
        Assert.Equal("", marks.GetError(Ctl(Of Control)(dlg, "flgServers")))
    End Sub

    <Fact>
    Public Sub JustCacheTiles_WritesNothingToTheFolder_AndTheTilesAreThereToWorkOffline()
        Dim provider As GMap.NET.MapProviders.GMapProvider = Helpers.UmdMapType2GmapMapProvider(Enums.MapTypeFlag.OpenCycleLandscapeMap)
        ' The expected tiles come from the provider's projection at zoom 10 with no padding. The
        ' rectangle's top left is Area2's first corner, and its size is the latitude and longitude
        ' spans.
        Dim tiles As List(Of GPoint) = provider.Projection.GetAreaTileList(New RectLatLng(Area2(0), New SizeLatLng(Area2(0).Lat - Area2(1).Lat, Area2(1).Lng - Area2(0).Lng)), 10, 0)
        Dim dlg As frmDownloadMap = Open(Area2)
        SetOptions(dlg, Enums.MapTypeFlag.OpenCycleLandscapeMap, Enums.ZoomLevels.Zoom10, Enums.ImageTypes.Png, 0, "chkJustCacheTilesForOfflineUse", "chkSaveDownloadedTilesontheDisk", "chkCombineTilesIntoLargeImage", "chkCreateTxtFileWithTileCoordinates")
        Dim missing As Exception = Nothing
        GMaps.Instance.Mode = AccessMode.CacheOnly
        ' This precondition makes sure the first tile is not already cached; otherwise the test
        ' would prove nothing.
        Assert.Null(GMaps.Instance.GetImageFrom(provider, tiles(0), 10, missing))
        ' The download itself needs the server, so the mode is switched back before the run.
        GMaps.Instance.Mode = AccessMode.ServerAndCache

        Assert.Empty(Download(dlg, ImageFormat.Png))

        Assert.Equal(tiles.Count, [Get](dlg, "m_CurrentTile"))
        ' Save, combine and coordinates are all on, yet no folder appears: cache-only mode writes
        ' nothing to disk.
        Assert.False(Directory.Exists(m_Folder))
        GMaps.Instance.Mode = AccessMode.CacheOnly
        ' Reading in CacheOnly mode succeeds only for tiles the run stored.
        For Each t As GPoint In tiles
            Dim err As Exception = Nothing
            Using img As Image = GMaps.Instance.GetImageFrom(provider, t, 10, err)
                Assert.Null(err)
                Assert.Equal(256, img.Width)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub IgnoredTileErrors_AreCountedAndListedInTheCoordinatesFile()
        Dim dlg As frmDownloadMap = Open(Area2)
        ' Pattern 4 writes flat names straight into the base folder, which is where the
        ' coordinates file is read from.
        SetOptions(dlg, Enums.MapTypeFlag.OpenStreet4U, Enums.ZoomLevels.Zoom10, Enums.ImageTypes.Jpg, 4, "chkSaveDownloadedTilesontheDisk", "chkCombineTilesIntoLargeImage", "chkCreateTxtFileWithTileCoordinates", "chkIgnoreErrors")
        ' working offline with nothing cached: every tile fails
        GMaps.Instance.Mode = AccessMode.CacheOnly

        Assert.Empty(Download(dlg, ImageFormat.Jpeg))

        Assert.Equal(9, [Get](dlg, "m_TotalTiles"))
        Assert.Equal(9, [Get](dlg, "m_TotalDownloadErrors"))
        ' Each failed tile adds a line starting with this prefix.
        Dim errors As String() = Lines(Path.Combine(m_Folder, "Coordinates_1_Test_OpenStreet4U_Zoom10.txt")).Where(Function(l) l.StartsWith("Error downloading ")).ToArray()
        Assert.Equal(9, errors.Length)
        ' The first tile's name follows pattern 4 with the global numbers 517 and 464.
        Assert.Contains("OpenStreet4U_10_517_464.jpg: Tile 10/517/464 of", errors(0))
        ' A failed tile leaves no image file behind.
        Assert.Empty(Directory.GetFiles(m_Folder, "*.jpg"))
    End Sub

    <Fact>
    Public Sub TileError_AnsweredNo_CancelsTheRunAfterOneQuestionAndOneCountedError()
        Dim dlg As frmDownloadMap = Open(Area2)
        ' Without IgnoreErrors, the first failure asks a question.
        SetOptions(dlg, Enums.MapTypeFlag.OpenStreet4U, Enums.ZoomLevels.Zoom10, Enums.ImageTypes.Jpg, 4, "chkSaveDownloadedTilesontheDisk")
        ' working offline with nothing cached: every tile fails; closing the question answers No
        GMaps.Instance.Mode = AccessMode.CacheOnly

        ' The run asks exactly once; closing the question counts as No.
        Assert.Equal({"Confirm - Ultimate Maps Downloader"}, Download(dlg, ImageFormat.Jpeg))

        Assert.Equal(1, [Get](dlg, "m_TotalDownloadErrors"))
        ' The run stops after the first tile, which is also the one counted error.
        Assert.Equal(1, [Get](dlg, "m_CurrentTile"))
    End Sub

    <Fact>
    Public Sub Start_RunsOnTheWorkerThread_ShowsTheAreasCornersOnTheDialogsThread_AndASingleAreaStaysEditable()
        Dim dlg As frmDownloadMap = Open(Area1)
        ' At zoom 8, Area1 has 2 tiles. Caching only means no files are written.
        SetOptions(dlg, OSM, Enums.ZoomLevels.Zoom8, Enums.ImageTypes.Png, 0, "chkJustCacheTilesForOfflineUse", "chkIgnoreErrors")
        Dim corner As NumericUpDown = Ctl(Of NumericUpDown)(dlg, "nmbLeftTopLat")
        ' Starting from 0 makes the worker's update a real change that the handler can record.
        corner.Value = 0
        Dim threads As New List(Of Integer)
        AddHandler corner.ValueChanged, Sub() threads.Add(Threading.Thread.CurrentThread.ManagedThreadId)
        dlg.GetType.GetField("m_TotalTiles", Flags).SetValue(dlg, Run(dlg, "GetTotalNumberOfTiles"))
        Dim worker As BackgroundWorker = CType([Get](dlg, "BackgroundWorker1"), BackgroundWorker)
        ' as under Application.Run, the worker reports to the dialog's thread
        Dim context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        ' RunWorkerAsync captures the current context, so the worker's reports are delivered back
        ' on this thread, as happens under Application.Run.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Try
            ' The two captions are expected in this order.
            Assert.Equal({"Information - Ultimate Maps Downloader", "Confirm - Ultimate Maps Downloader"}, WithoutDialogs(
                Sub()
                    worker.RunWorkerAsync()
                    ' Pumping messages while the worker is busy lets the delivered callbacks and
                    ' timer ticks run. Sleep keeps the loop from spinning.
                    While worker.IsBusy
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    End While
                End Sub))
        Finally
            ' The previous context is restored so later tests on this thread are unaffected.
            Threading.SynchronizationContext.SetSynchronizationContext(context)
        End Try

        Assert.Equal(2, [Get](dlg, "m_CurrentTile"))
        ' NumericUpDown.Value is a Decimal, so the latitude is converted with CDec before
        ' comparing.
        Assert.Equal(CDec(Area1(0).Lat), corner.Value)
        ' Exactly one change was seen, and it was raised on the test thread.
        Assert.Equal({Threading.Thread.CurrentThread.ManagedThreadId}, threads)
        Assert.True(Ctl(Of Control)(dlg, "grpLeftTop").Enabled AndAlso Ctl(Of Control)(dlg, "grpRBot").Enabled)
    End Sub

    <Fact>
    Public Sub DownloadSelectedArea_WithNoAreaOrCorners_WarnsInsteadOfOpeningTheDialog()
        Using map As frmMap = LoadMap()
            map.UmdProject.CurrentMarker.Position = Area1(0)
            Assert.Equal({"Warning - Ultimate Maps Downloader"}, WithoutDialogs(Sub() Click(map, "Download Selected Area")))
            ' With no area and no corners set, no polygon is built either.
            Assert.Empty(map.UmdProject.Polygons.Polygons)
        End Using
    End Sub

    <Fact>
    Public Sub Options_AreSavedAtStart_AndComeBackWhenTheDialogOpensAgain()
        ' This dialog's Load reads the current saved options, so saving it in Finally writes them
        ' back.
        Dim original As frmDownloadMap = Open(Area1)
        ' The zoom and server settings are kept aside and written back directly in Finally.
        Dim zooms As Long = MyAppSettings.ZoomLevels, servers As Long = MyAppSettings.DownloadServers
        Try
            Dim dlg As frmDownloadMap = Open(Area1)
            Dim onSwitches As String() = {"chkCombinetilesinlargertiles", "chkCreateTxtFileWithTileCoordinates", "chkReverseOrderYaxis", "chkIgnoreErrors", "chkDrawMarkers"}
            SetOptions(dlg, OSM, Enums.ZoomLevels.Zoom9, Enums.ImageTypes.Tiff, 2, onSwitches)
            Ctl(Of NumericUpDown)(dlg, "nmbLargerTileSize").Value = 3
            ' The options are saved directly, which the test name says happens at Start.
            Run(dlg, "SaveAppSettings")

            ' A new dialog's Load should bring back every value saved above.
            Dim again As frmDownloadMap = Open(Area1)
            Assert.Equal(m_Folder, Ctl(Of Control)(again, "txtPath").Text)
            Assert.Equal(CStr(Ctl(Of ComboBox)(again, "cmbTileName").Items(2)), Ctl(Of Control)(again, "cmbTileName").Text)
            ' The lookup keeps Tiff's integer value as a string.
            Assert.Equal("16", CType(Ctl(Of Control)(again, "ddlImageFormat"), DevExpress.XtraEditors.LookUpEdit).EditValue)
            Assert.Equal(3D, Ctl(Of NumericUpDown)(again, "nmbLargerTileSize").Value)
            For Each s As String In {"chkCombineTilesIntoLargeImage", "chkCombinetilesinlargertiles", "chkCreateEsriJgwFile", "chkCreateTxtFileWithTileCoordinates", "chkJustCacheTilesForOfflineUse", "chkSaveDownloadedTilesontheDisk", "chkReverseOrderXaxis", "chkReverseOrderYaxis", "chkIgnoreErrors", "chkDrawRoutes", "chkDrawMarkers", "chkDrawMarkerInfo"}
                ' The switch name is the assertion message, so a failure names the switch.
                Assert.True(onSwitches.Contains(s) = Ctl(Of ucToggleSwitch)(again, s).Checked, s)
            Next
        Finally
            Run(original, "SaveAppSettings")
            MyAppSettings.ZoomLevels = zooms
            MyAppSettings.DownloadServers = servers
        End Try
    End Sub
End Class
