' Places a 32x32 map marker for a venue and draws the icon of the venue's first category. All
' markers share one image list of icons, keyed by category id and filled from PNG files in the
' cache folder's Foursquare subfolder. The constructor asks AddCategoryIcon to download a missing
' icon and add it. ReloadIconImages rebuilds the list from that folder, and IconImages and
' OnRender trigger that rebuild whenever the list is missing or empty. The shared lock guards the
' reloads.
Imports System.Drawing
Imports System.IO

Partial Public Class FoursquareMarker
	Inherits GMap.NET.WindowsForms.GMapMarker

	Private m_venue As AlreLor.Web.API.Schema.Foursquare.Venue

	Private m_MarkerName As String
	Private m_Category As String
	Private m_MarkerDescription As String
	Private m_MarkerGUID As Guid
	Private m_CategoryID As String

	Private Shared m_Images As ImageList = Nothing
	Private Shared lock_objectImages As New Object

	''' <summary>
	''' A marker at the venue, named after it, described by its address and showing the icon of
	''' its first category.
	''' </summary>
	Public Sub New(v As AlreLor.Web.API.Schema.Foursquare.Venue)
		MyBase.New(New GMap.NET.PointLatLng(v.location.lat, v.location.lng))
		m_venue = v
		m_MarkerName = v.name
		' A fresh id on each construction, so two markers for the same venue still differ.
		m_MarkerGUID = Guid.NewGuid()
		Me.ToolTipMode = GMap.NET.WindowsForms.MarkerTooltipMode.Never
		Me.Size = New Size(32, 32)
		Dim cat As AlreLor.Web.API.Schema.Foursquare.Category = Nothing
		' Only the first category counts; a null or empty list leaves the marker uncategorized.
		If v.categories IsNot Nothing AndAlso v.categories.Count > 0 Then cat = v.categories(0)
		' Runs for Nothing too, which caches the generic icon under the key "Uncategorized", the
		' same id set just below.
		AddCategoryIcon(cat)
		If cat Is Nothing Then
			m_CategoryID = "Uncategorized"
		Else
			m_CategoryID = cat.id
			m_Category = cat.name
		End If
		Dim address As New List(Of String)
		For Each part As String In New String() {v.location.address, v.location.city, v.location.country}
			' Empty parts are skipped: no street, city "Paris" and country "France" give "Paris,
			' France".
			If Not String.IsNullOrEmpty(part) Then address.Add(part)
		Next
		' Uncategorized venues leave m_Category Nothing, so the second tooltip line is empty.
		Me.ToolTipText = String.Join(", ", address) & vbCrLf & m_Category
	End Sub

	Public Shared Sub AddCategoryIcon(vc As AlreLor.Web.API.Schema.Foursquare.Category)
		Dim vcId As String = "Uncategorized"
		Dim vcIcon As String = "https://foursquare.com/img/categories_v2/none_bg_32.png"
		If Not vc Is Nothing Then
			vcId = vc.id
			vcIcon = vc.icon.prefix + "bg_32.png"
		End If

		' Checking if teh category image was downloaded. If not it will downloaded and added to the list
		If FoursquareMarker.IconImages.Images(vcId) Is Nothing Then
			'https://foursquare.com/img/categories_v2/food/default_bg_32.png
			If Not Directory.Exists(MyAppSettings.CacheLocation + "\Foursquare") Then
				Directory.CreateDirectory(MyAppSettings.CacheLocation + "\Foursquare")
			End If
			Helpers.DownloadImageFromWeb(vcIcon, "~\Foursquare\" + vcId + ".png")

			If m_Images Is Nothing Then
				ReloadIconImages()
			Else
				Dim fl As String = MyAppSettings.CacheLocation + "\Foursquare\" + vcId + ".png"
				' Example: id "x1" gives file "x1.png" and key "x1", the same key OnRender looks
				' up by m_CategoryID.
				Dim m_imgKey As String = fl.Substring(fl.LastIndexOf("\") + 1)
				If m_Images.Images.Keys.IndexOf(m_imgKey.Substring(0, m_imgKey.LastIndexOf(".")).Trim) < 0 Then
					Dim bmp2 = New Bitmap(Path.GetFullPath(fl))
					m_Images.Images.Add(m_imgKey.Substring(0, m_imgKey.LastIndexOf(".")).Trim, bmp2)
				End If
			End If
		End If
	End Sub

	Public Shared Sub ReloadIconImages()
		Try
			' SyncLock is re-entrant on the same thread, so IconImages can call this while it
			' already holds the lock.
			SyncLock lock_objectImages
				If m_Images Is Nothing Then
					m_Images = New ImageList
				Else
					m_Images.Images.Clear()
				End If
				' Add icons to image list
				m_Images.ImageSize = New Size(32, 32)
				m_Images.TransparentColor = Color.Magenta
				Dim dr As String = MyAppSettings.CacheLocation + "\Foursquare\"
				If Not Directory.Exists(dr) Then
					' Leaves the list empty, so IconImages and OnRender retry the reload on every
					' call until the folder exists.
					Return
				End If
				Dim files() As String = Directory.GetFiles(dr, "*.png")
				Array.Sort(files)
				For Each fl As String In files
					' Icons created more than a month ago are deleted instead of loaded, and
					' AddCategoryIcon fetches them again when that category next appears. On 31
					' March the cutoff is 28 or 29 February, because AddMonths clamps the day.
					If File.GetCreationTime(fl) < Date.Today.AddMonths(-1) Then
						File.Delete(fl)
					Else
						Dim m_imgKey As String = Path.GetFileName(fl)
						If m_Images.Images.Keys.IndexOf(m_imgKey.Substring(0, m_imgKey.LastIndexOf(".")).Trim) < 0 Then
							Dim bmp2 = New Bitmap(Path.GetFullPath(fl))
							m_Images.Images.Add(m_imgKey.Substring(0, m_imgKey.LastIndexOf(".")).Trim, bmp2)
						End If
					End If
				Next
			End SyncLock
		Catch ex As Exception
			' An error, such as an unreadable file, stops the loop, and the icons added before it
			' stay in the list.
			MyAppContext.HandleDebugException(ex)
		End Try
	End Sub

	Public Shared ReadOnly Property IconImages() As ImageList
		Get
			SyncLock lock_objectImages
				If m_Images Is Nothing OrElse m_Images.Images.Count = 0 Then ReloadIconImages()
				Return m_Images
			End SyncLock
		End Get
	End Property

	Public Property MarkerName() As String
		Get
			Return Me.m_MarkerName
		End Get
		Set(value As String)
			Me.m_MarkerName = value
		End Set
	End Property

	Public Property Category() As String
		Get
			Return Me.m_Category
		End Get
		Set(value As String)
			Me.m_Category = value
		End Set
	End Property

	Public Property MarkerDescription() As String
		Get
			Return Me.ToolTipText
		End Get
		Set(value As String)
			Me.ToolTipText = value
		End Set
	End Property

	Public Property MarkerGUID() As Guid
		Get
			Return Me.m_MarkerGUID
		End Get
		Set(value As Guid)
			Me.m_MarkerGUID = value
		End Set
	End Property

	Public ReadOnly Property IconImage() As Bitmap
		Get
			' Unlike OnRender, this does not load the list first, so the list must already exist.
			Dim img = m_Images.Images(m_CategoryID)
			If img Is Nothing Then
				img = My.Resources.NeedleLeftYellow_2
			End If
			Return img
		End Get
	End Property

	Public Overrides Sub OnRender(g As System.Drawing.Graphics)
		If m_Images Is Nothing OrElse m_Images.Images.Count = 0 Then ReloadIconImages()

		' Draw the FourSquare icon.
		Dim img = m_Images.Images(m_CategoryID)
		If img Is Nothing Then
			' The fallback needle is shifted 20 px left and 30 px up, while category icons are
			' drawn at the position unchanged.
			img = My.Resources.NeedleLeftYellow_2
			g.DrawImageUnscaled(img, LocalPosition.X - 20, LocalPosition.Y - 30)
		Else
			g.DrawImageUnscaled(img, LocalPosition.X, LocalPosition.Y)
		End If
		' The image list and the resources hand out a new bitmap on every call.
		img.Dispose()
	End Sub

	Public ReadOnly Property Venue As AlreLor.Web.API.Schema.Foursquare.Venue
		Get
			Return m_venue
		End Get
	End Property
End Class
