' Builds the map form's ribbon galleries and handles GPX files, printing and export, and the
' download-region polygons. LoadMapTypes, LoadToolbarPOIs and LoadFoursquareCategories each fill a
' DevExpress gallery, grouping items by a name taken from an enum, an icon key or a category.
' Print builds a DevExpress printing job whose detail area is drawn by link_CreateDetailArea from
' a map snapshot held in m_PrintImage. The polygon handlers let the user highlight, delete and
' define rectangular download regions on the GMap.NET control, with the selection corners kept in
' the project's two marker positions.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports AlreLor.ApplicationBuildingBlocks
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.Device.Location
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Ribbon.Gallery
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Text
Imports AlreLor.Web.API.Schema.Foursquare

Partial Public Class frmMap
    Inherits System.Windows.Forms.Form

#Region "Class Variables"

#End Region ' Class Variables

#Region "Class Methods"

#Region "Form Management"


    ''' <summary>
    ''' Fills the map type gallery with one radio-style item per enabled map type, grouped as
    ''' OpenStreet or other maps, then adds one zoom level string per ZoomLevels value in enum
    ''' order.
    ''' </summary>
    Private Sub LoadMapTypes()
        With ImageList1
            With galMapTypes.Gallery
                .Groups.Clear()
                .ImageSize = New Size(32, 32)
                .ShowItemText = True
                .ShowGroupCaption = True
                .CheckDrawMode = CheckDrawMode.OnlyImage
                .ItemCheckMode = ItemCheckMode.SingleRadio

                .SizeMode = GallerySizeMode.Vertical
                .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.TopCenter
                .ScrollMode = GalleryScrollMode.ScrollButtons

                .Images = ImageList1

                Dim GroupItem As GalleryItemGroup = Nothing
                Dim arrGroupNames As New List(Of String)

                ' Check enum Is there A mapprovider implemented For this typ
                Dim maptypesAvailable = MyAppSettings.EnabledMapServers
                ' A value is kept only when its bits overlap the EnabledMapServers mask; for
                ' example a value of 4 against a mask of 6 gives 4 and is shown, while against a
                ' mask of 3 it gives 0 and is skipped.
                For Each Type As Integer In [Enum].GetValues(GetType(Enums.MapTypeFlag))
                    If Me.IsDisposed OrElse Me.Disposing Then Return

                    If (Type And maptypesAvailable) = 0 Then Continue For ' not available skip this one

                    Dim typetext = EnumDescriptionAttribute.GetEnumDescription([Enum].Parse(GetType(Enums.MapTypeFlag), [Enum].GetName(GetType(Enums.MapTypeFlag), Type)))

                    Dim EnumType As Enums.MapTypeFlag = CType(Type, Enums.MapTypeFlag)

                    Dim GroupName As String = "Other Maps"
                    Dim ImageIndex As Integer = 2
                    Select Case EnumType
                        Case Enums.MapTypeFlag.OpenCycleLandscapeMap, Enums.MapTypeFlag.OpenCycleMap, _
                            Enums.MapTypeFlag.OpenCycleTransportMap, Enums.MapTypeFlag.OpenSeaMap, _
                            Enums.MapTypeFlag.OpenStreetMap, Enums.MapTypeFlag.OpenStreet4U
                            GroupName = "OpenStreet Maps"
                    End Select


                    ' arrGroupNames is appended in the same order as .Groups, and both start
                    ' empty, so a name's index in the list is also its group's index in the
                    ' gallery.
                    If arrGroupNames.IndexOf(GroupName) < 0 Then
                        GroupItem = New GalleryItemGroup
                        GroupItem.Caption = GroupName
                        .Groups.Add(GroupItem)
                        arrGroupNames.Add(GroupName)
                    Else
                        GroupItem = .Groups(arrGroupNames.IndexOf(GroupName))
                    End If

                    Dim Item As New GalleryItem
                    Item.Caption = EnumDescriptionAttribute.GetEnumDescription(EnumType).WordWrap(20)
                    ' The tag holds the enum's numeric value as a decimal string, not its name.
                    Item.Tag = EnumType.ToString("d")
                    ' Every map type item uses image 2 of ImageList1, whatever its group.
                    Item.ImageIndex = ImageIndex
                    GroupItem.Items.Add(Item)
                Next
            End With ' galMapTypes.Gallery


            ' load zoomlevels
            lstZoomLevels.ShowChecks = True
            For Each Type As Integer In [Enum].GetValues(GetType(Enums.ZoomLevels))
                Dim zoomLevel = CType(Type, Enums.ZoomLevels)
                lstZoomLevels.Strings.Add(EnumDescriptionAttribute.GetEnumDescription(zoomLevel))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Builds the POI gallery from the marker icon keys, using the text before '#' as the group and
    ''' the text after it as the caption.
    ''' </summary>
    Private Sub LoadToolbarPOIs()
        With UmdMarker.IconImages
            With galPOI.Gallery
                .BeginUpdate()

                .Groups.Clear()
                .ImageSize = New Size(48, 48)
                .ShowItemText = True
                .ShowGroupCaption = True

                .SizeMode = GallerySizeMode.Vertical
                .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.TopCenter
                .ScrollMode = GalleryScrollMode.ScrollButtons

                .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.TopCenter
                .Images = UmdMarker.IconImages

                Dim GroupItem As GalleryItemGroup = Nothing
                Dim GroupName As String = ""
                Dim arrGroupNames As New List(Of String)
                Dim Item As GalleryItem
                For Each Key As String In UmdMarker.IconImages.Images.Keys
                    If Me.IsDisposed OrElse Me.Disposing Then Return
                    ' For a key such as "Food#Pizza" the group is "Food"; a key without '#' goes
                    ' to "Unknown".
                    If Key.IndexOf("#") >= 0 Then GroupName = Key.Substring(0, Key.IndexOf("#")) Else GroupName = "Unknown"
                    MyAppContext.StatusBarText = String.Format("Loading POI images '{0}'...", GroupName)

                    If arrGroupNames.IndexOf(GroupName) < 0 Then
                        GroupItem = New GalleryItemGroup
                        GroupItem.Caption = GroupName
                        .Groups.Add(GroupItem)
                        arrGroupNames.Add(GroupName)
                    Else
                        GroupItem = .Groups(arrGroupNames.IndexOf(GroupName))
                    End If

                    Item = New GalleryItem
                    ' Without '#', IndexOf returns -1, so Substring(0) makes the whole key the
                    ' caption.
                    Item.Caption = Key.Substring(Key.IndexOf("#") + 1).WordWrap(12)
                    ' The full key is kept in the tag so the icon can be found again in
                    ' IconImages.
                    Item.Tag = Key
                    Item.ImageIndex = UmdMarker.IconImages.Images.IndexOfKey(Key)
                    GroupItem.Items.Add(Item)
                Next
                ' Closes the BeginUpdate above so the gallery redraws once after all items are
                ' added.
                .EndUpdate()
            End With ' galPOI.Gallery
        End With ' UmdMarker.IconImages
    End Sub


    ''' <summary>
    ''' Adds a gallery group tagged with catId holding one item per category, and calls itself for
    ''' every category that has subcategories, so nested categories become their own groups after
    ''' their parent.
    ''' </summary>
    Private Sub LoadFoursquareCategories(gName As String, catId As String, cats As List(Of Category))
        Try

            MyAppContext.StatusBarText = String.Format("Loading Foursquare images for category '{0}'...", gName)

            With galFSquare.Gallery

                .BeginUpdate()
                .SizeMode = GallerySizeMode.Vertical
                .ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.TopCenter
                .ScrollMode = GalleryScrollMode.ScrollButtons
                Dim GroupItem As GalleryItemGroup = Nothing
                ' Looks for a group already tagged with this category id.
                For Each mGroupItem As GalleryItemGroup In .Groups
                    If Me.IsDisposed OrElse Me.Disposing Then Return
                    If mGroupItem.Tag = catId Then
                        GroupItem = mGroupItem
                        Return
                    End If
                Next

                If GroupItem Is Nothing Then
                    GroupItem = New GalleryItemGroup
                    GroupItem.Caption = gName
                    GroupItem.Tag = catId
                    .Groups.Add(GroupItem)
                End If

                For Each cat In cats
                    If Me.IsDisposed OrElse Me.Disposing Then Return
                    ' The icon is registered first because the next lines read it back from
                    ' FoursquareMarker.IconImages by category id.
                    FoursquareMarker.AddCategoryIcon(cat)
                    Dim Item As New GalleryItem
                    Item.Caption = cat.name.WordWrap(14)
                    Item.Image = FoursquareMarker.IconImages.Images(cat.id)
                    ' Items are tagged with the Foursquare category id rather than the name.
                    Item.Tag = cat.id
                    GroupItem.Items.Add(Item)
                    If cat.categories IsNot Nothing AndAlso cat.categories.Count > 0 Then
                        LoadFoursquareCategories(cat.name, cat.id, cat.categories)
                    End If
                Next
                .EndUpdate()
            End With ' galFSquare.Gallery
        Catch ex As Exception
            ' Any failure while loading is passed to the debug exception handler instead of
            ' reaching the caller.
            MyAppContext.HandleDebugException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a GPX file and hands its path to the project for import; cancelling the dialog
    ''' leaves the project unchanged.
    ''' </summary>
    Private Sub ImportGPX()
        Using FileDialog As FileDialog = New OpenFileDialog
            With FileDialog
                .CheckPathExists = True
                .CheckFileExists = False
                .AddExtension = True
                .DefaultExt = "gpx"
                .ValidateNames = True

                .Title = "Open GPX log"
                .Filter = "GPX files (*.gpx)|*.gpx"
                .FilterIndex = 1
                .RestoreDirectory = True
                If .ShowDialog <> DialogResult.OK Then Return
                MyAppContext.StatusBarText = "Working..."
                UmdProject.ImportGPX(.FileName)
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Asks for a target GPX path and hands it to the project for export; cancelling returns before
    ''' anything is written.
    ''' </summary>
    Private Sub ExportGPX()
        Using FileDialog As FileDialog = New SaveFileDialog
            With FileDialog
                .CheckPathExists = True
                .CheckFileExists = False
                .AddExtension = True
                .DefaultExt = "gpx"
                .ValidateNames = True

                .Title = "Save as GPX log"
                .Filter = "GPX files (*.gpx)|*.gpx"
                .FilterIndex = 1
                .RestoreDirectory = True
                If .ShowDialog <> DialogResult.OK Then Return
                MyAppContext.StatusBarText = "Working..."
                UmdProject.ExportGPX(.FileName)
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Shows a print preview when bPrintPreview is True; otherwise asks for a file and exports the
    ''' map in the format chosen by its extension.
    ''' </summary>
    Private Sub Print(bPrintPreview As Boolean)
        Dim bSave As Boolean = False
        Dim sFilePath As String = ""

        If bPrintPreview = False Then
            Dim sDefaultExt As String = ""
            Dim sDefaultFilter As String = ""
            sDefaultExt = "*.pdf"
            sDefaultFilter = "Portable Document Format (*.pdf)|*.pdf|Excel 2007 files (*.xlsx)|*.xlsx|Excel files (*.xls)|*.xls|Word RTF file (*.rtf)|*.rtf|Html File (*.html)|*.html|MHT File (*.mht)|*.mht|Jpeg Image (*.jpg)|*.jpg|Text CSV File (*.csv)|*.csv|Text File (*.txt)|*.txt|All files (*.*)|*.*"

            Using sfd As New SaveFileDialog()
            With sfd

                ' The default file name is the form caption with every character not allowed in
                ' file names replaced by a space.
                .FileName = Me.Text.ReplaceAll(System.IO.Path.GetInvalidFileNameChars, " ")
                .DefaultExt = sDefaultExt
                .AddExtension = True
                .Filter = sDefaultFilter
                ' Cancelling here exits before the print job is built, so no map snapshot is
                ' taken.
                If .ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                sFilePath = .FileName
                bSave = True
            End With
            End Using
        End If

        ' The lock serializes print jobs on this form, since they share the m_PrintImage snapshot.
        SyncLock Me
            ' Clearing the cache makes this job capture the map as it looks now instead of reusing
            ' an earlier snapshot, which is disposed.
            If m_PrintImage IsNot Nothing Then m_PrintImage.Dispose()
            m_PrintImage = Nothing
            Dim PrintingSystem1 As New PrintingSystem
            PrintingSystem1.Document.Name = Me.Text.ReplaceAll(System.IO.Path.GetInvalidFileNameChars, " ")
            PrintingSystem1.ShowPrintStatusDialog = True
            PrintingSystem1.ExportOptions.PrintPreview.ActionAfterExport = ActionAfterExport.None
            PrintingSystem1.ExportOptions.Pdf.DocumentOptions.Title = PrintingSystem1.Document.Name
            PrintingSystem1.ExportOptions.Pdf.DocumentOptions.Author = "Ultimate Maps Downloader (http://www.tilefetch.example/)"
            PrintingSystem1.ExportOptions.Pdf.DocumentOptions.Application = "Ultimate Maps Downloader"
            PrintingSystem1.ExportOptions.Csv.Encoding = Encoding.UTF8
            PrintingSystem1.ExportOptions.Image.Format = ImageFormat.Png

            ' Unregistered copies get a semi-transparent trial watermark drawn in front of the
            ' map.
            If LicenseHelpers.IsRegisteredProduct = False Then
                PrintingSystem1.Watermark.Text = "ULTIMATE MAPS DOWNLOADER - TRIAL"
                PrintingSystem1.Watermark.TextTransparency = 160
                PrintingSystem1.Watermark.ShowBehind = False
            End If
            ' The background and watermark commands are hidden, so the preview offers no way to
            ' change the page background or the watermark.
            If PrintingSystem1.GetCommandVisibility(PrintingSystemCommand.Background) <> CommandVisibility.None Then
                PrintingSystem1.SetCommandVisibility(PrintingSystemCommand.Background, CommandVisibility.None)
            End If
            If PrintingSystem1.GetCommandVisibility(PrintingSystemCommand.Watermark) <> CommandVisibility.None Then
                PrintingSystem1.SetCommandVisibility(PrintingSystemCommand.Watermark, CommandVisibility.None)
            End If
            PrintingSystem1.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.All)

            Dim CompositeLink1 As New CompositeLink
            CompositeLink1.Landscape = True
            PrintingSystem1.Links.Add(CompositeLink1)

            Dim sPageFooterCommand As String = "Page [Page # of Pages #]"
            Dim sPageHeaderCommand As String = ""
            Dim sDatePrintedCommand As String = "[Date Printed] [Time Printed]"
            Dim sDocumentCommand As String = PrintingSystem1.ExportOptions.Pdf.DocumentOptions.Title
            ' Header and footer content run left, center, right: the title and print date and time
            ' sit in the header corners, and page numbering goes at the footer's right.
            Dim pghf As PageHeaderFooter = TryCast(CompositeLink1.PageHeaderFooter, PageHeaderFooter)
            If pghf IsNot Nothing Then
                pghf.Header.Content.Clear()
                pghf.Header.Content.AddRange(New String() {sDocumentCommand, "", sDatePrintedCommand})
                pghf.Footer.Content.AddRange(New String() {sPageHeaderCommand, "", sPageFooterCommand})
            End If
            Dim Link1 As New Link(PrintingSystem1)
            Link1.Landscape = True
            ' The map is drawn only through this handler, which supplies the page's detail area.
            AddHandler Link1.CreateDetailArea, AddressOf link_CreateDetailArea
            CompositeLink1.Links.Add(Link1)

            ' In preview mode the user picks printing or export from the preview window itself.
            If bPrintPreview Then
                CompositeLink1.ShowPreviewDialog(Me)
            Else
                Try
                    MyAppForms.MainForm.ShowWaitForm("Please Wait", "Working...")
                    MyAppContext.StatusBarText = "Preparing document..."

                    MyAppContext.StatusBarText = "Saving results file " + sFilePath
                    ' The extension is compared in lower case, so "Map.PDF" goes to ExportToPdf;
                    ' ".txt", "All files" and any unlisted extension fall through to plain text
                    ' export.
                    If sFilePath.ToLower.EndsWith(".xlsx") Then
                        CompositeLink1.ExportToXlsx(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".xls") Then
                        CompositeLink1.ExportToXls(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".rtf") Then
                        CompositeLink1.ExportToRtf(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".html") Then
                        CompositeLink1.ExportToHtml(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".mht") Then
                        CompositeLink1.ExportToMht(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".pdf") Then
                        CompositeLink1.ExportToPdf(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".csv") Then
                        CompositeLink1.ExportToCsv(sFilePath)
                    ElseIf sFilePath.ToLower.EndsWith(".jpg") Then
                        CompositeLink1.ExportToImage(sFilePath)
                    Else
                        CompositeLink1.ExportToText(sFilePath)
                    End If
                Finally
                    ' Closing in Finally keeps the wait form from staying open when an export
                    ' throws.
                    MyAppForms.MainForm.CloseWaitForm()
                End Try
            End If
        End SyncLock

    End Sub

    ''' <summary>
    ''' Draws the map snapshot squeezed to fit the whole printable page area with no border.
    ''' </summary>
    Private Sub link_CreateDetailArea(sender As Object, e As CreateAreaEventArgs)
        ' The map is captured only on the first call after Print cleared the cache, so repeated
        ' calls for the same job reuse one image.
        If m_PrintImage Is Nothing Then m_PrintImage = GMap1.ToImage
        Dim brick As New DevExpress.XtraPrinting.ImageBrick With {.SizeMode = DevExpress.XtraPrinting.ImageSizeMode.Squeeze, .BorderWidth = 0.0F, .Image = m_PrintImage}
        e.Graph.DrawBrick(brick, New RectangleF(0, 0, e.Graph.ClientPageSize.Width, e.Graph.ClientPageSize.Height))
    End Sub

#End Region ' Form Management

#Region "Polygon Management"

    ''' <summary>
    ''' Adds a translucent blue rectangle to the project's polygons from two opposite corners; for
    ''' TopLeft (50, 10) and BottomRight (40, 20) the points are (50,10), (40,10), (40,20), (50,20)
    ''' in order.
    ''' </summary>
    Private Sub AddPolygon(TopLeft As PointLatLng, BottomRight As PointLatLng)
        Dim listPoints As New List(Of PointLatLng)
        listPoints.Add(TopLeft)
        listPoints.Add(New PointLatLng(BottomRight.Lat, TopLeft.Lng))
        listPoints.Add(BottomRight)
        listPoints.Add(New PointLatLng(TopLeft.Lat, BottomRight.Lng))
        Dim R As New GMapPolygon(listPoints, "DownloadRegions")
        ' This fill matches the one restored by GMap1_OnPolygonLeave, so the region looks the same
        ' after a hover.
        R.Fill = New SolidBrush(Color.FromArgb(64, 0, 0, 128))
        ' Hit testing must be on for the polygon enter, leave and click handlers to fire for this
        ' region.
        R.IsHitTestVisible = True
        UmdProject.Polygons.Polygons.Add(R)
    End Sub

#End Region ' Polygon Management

#Region "Event handlers"

    ''' <summary>
    ''' Applies the picked color to the route stored in the editor's Tag and repaints; with no route
    ''' in the Tag the change is ignored.
    ''' </summary>
    Private Sub colorRouteColor2_EditValueChanged(sender As Object, e As EventArgs) Handles colorRouteColor2.EditValueChanged
        If colorRouteColor2.Tag IsNot Nothing Then
            With DirectCast(colorRouteColor2.Tag, UmdRoute)
                .Color = colorRouteColor2.EditValue
                Me.Refresh()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Right-clicking a region asks for confirmation and then deletes it; with Shift or Alt alone
    ''' held, the click is ignored.
    ''' </summary>
    Private Sub GMap1_OnPolygonClick(item As GMapPolygon, e As MouseEventArgs) Handles GMap1.OnPolygonClick
        ' Ignore event
        If Control.ModifierKeys = Keys.Shift Or Control.ModifierKeys = Keys.Alt Then
            Exit Sub
        End If

        If e.Button = MouseButtons.Right Then
            ' The flag is set before the confirmation, so it is set even when the user declines
            ' the deletion.
            m_PolygonJustClicked = True

            If Helpers.ShowConfirm("Do you want to delete the selected region?", "Confirm - Ultimate Maps Downloader") Then
                UmdProject.Polygons.Polygons.Remove(item)
            End If
        End If
    End Sub

    Private Sub GMap1_OnPolygonEnter(item As GMapPolygon) Handles GMap1.OnPolygonEnter
        ' Hovering turns the region's fill gray at the same alpha of 64.
        item.Fill = New SolidBrush(Color.FromArgb(64, 188, 188, 188))
    End Sub

    Private Sub GMap1_OnPolygonLeave(item As GMapPolygon) Handles GMap1.OnPolygonLeave
        item.Fill = New SolidBrush(Color.FromArgb(64, 0, 0, 128))
    End Sub

    ''' <summary>
    ''' Copies the map's current selected area into the project's top-left and bottom-right markers
    ''' and redraws the download area; an empty selection is ignored.
    ''' </summary>
    Private Sub GMap1_OnSelectionChange(ByVal Selection As RectLatLng, ByVal ZoomToFit As Boolean) Handles GMap1.OnSelectionChange
        ' The selection is read from GMap1.SelectedArea, not from the Selection argument.
        Dim OldSelection = GMap1.SelectedArea
        If OldSelection.IsEmpty Then Return
        UmdProject.TopLeftMarker.Position = OldSelection.LocationTopLeft
        UmdProject.BottomRightMarker.Position = OldSelection.LocationRightBottom
        ShowSelectedDownloadArea()
    End Sub

#End Region ' Event handlers

#End Region ' Class Methods

End Class
