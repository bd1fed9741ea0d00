Imports System.Text
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.IO

''' <summary>
''' Category marker whose icons come from the shared image lists, filled from the Markers
''' folder.
''' </summary>
Public Class UmdMarker
	Inherits GMapMarker
	Public m_wptWaypoint As wptType = Nothing
	Public BearingAngle As Double = 0
	Private m_MarkerName As String = ""
	Private m_Category As String = ""
	Private m_MarkerDescription As String = ""
	Private m_URL As String = ""
	Private m_MarkerGUID As Guid = Guid.Empty
	Private m_CanDragMarker As Boolean = True

	Private Shared m_Images As ImageList = Nothing
	Private Shared m_Images48 As ImageList = Nothing
	Private Shared lock_objectImages As New Object

	Public Sub New(pos As PointLatLng)
		MyBase.New(pos)
		MyBase.ToolTipMode = MarkerTooltipMode.Never
		Me.Size = New System.Drawing.Size(32, 32)
		Me.Offset = New Point(-20, -30)
	End Sub

	''' <summary>
	''' A marker at a GPX waypoint, which is kept for the export.
	''' </summary>
	Public Sub New(wpt As wptType)
		Me.New(New PointLatLng(CDbl(wpt.lat), CDbl(wpt.lon)))
		m_wptWaypoint = wpt
	End Sub

	''' <summary>
	''' Inserts a space where a lowercase letter is followed by an uppercase letter or a digit.
	''' "GasStation2" becomes "Gas Station 2", and "ATM" stays unchanged.
	''' </summary>
	Private Shared Function FormatName(s As String) As String
		Dim sb As New StringBuilder

		For i As Integer = 0 To s.Length - 1
			If i > 0 AndAlso Char.IsLower(s(i - 1)) AndAlso (Char.IsUpper(s(i)) OrElse Char.IsDigit(s(i))) Then
				sb.Append(" ")
			End If
			sb.Append(s(i))
		Next
		Return sb.ToString()
	End Function

	''' <summary>
	''' Rebuilds both lists under the lock. PNG files in the folder root are keyed by their
	''' formatted name, and files in subfolders by "Folder#Name".
	''' </summary>
	Public Shared Sub ReloadIconImages()
		Try
			SyncLock lock_objectImages
				If m_Images Is Nothing Then
					m_Images = New ImageList
				Else
					m_Images.Images.Clear()
				End If
				If m_Images48 Is Nothing Then
					m_Images48 = New ImageList
				Else
					m_Images48.Images.Clear()
				End If
				' Add icons to image list
				m_Images.ImageSize = New Size(32, 32)
				m_Images.TransparentColor = Color.White
				m_Images.ColorDepth = ColorDepth.Depth32Bit
				' Add icons to image list
				m_Images48.ImageSize = New Size(48, 48)
				m_Images48.ColorDepth = ColorDepth.Depth32Bit

				' Reading the pictures that don't have the category name in thair name.
				Dim dr As String = Path.Combine(Application.StartupPath, "Markers")
				' If the Markers folder is missing, this throws. The lists stay empty and the
				' Catch below absorbs the error.
				Dim files() As String = Directory.GetFiles(dr, "*.png")
				' Sorted so the order is stable. When two files give the same key, a lookup by
				' key returns the first one added.
				Array.Sort(files)
				If files.Count > 0 Then
					For Each fl As String In files
						Dim bmp2 = New Bitmap(fl)
						Dim m_imgKey As String = Path.GetFileName(fl)
						m_imgKey = m_imgKey.Substring(0, m_imgKey.LastIndexOf(".")).Trim
						m_Images.Images.Add(FormatName(m_imgKey), bmp2)
						m_Images48.Images.Add(FormatName(m_imgKey), bmp2)
					Next
				End If
				'Reading all the other files into all the existing subdirs
				Dim directories() As String = Directory.GetDirectories(dr)
				Array.Sort(directories)
				For Each dir As String In directories
					files = Directory.GetFiles(dir, "*.png")
					Array.Sort(files)
					If files.Count > 0 Then
						For Each fl As String In files
							Dim bmp2 = New Bitmap(fl)
							Dim startWord As String = Path.GetFileName(dir)
							' Make background around icon transparent
							If (bmp2.GetPixel(0, 0).R = 255) And (bmp2.GetPixel(0, 0).G = 255) And (bmp2.GetPixel(0, 0).B = 255) Then
								bmp2.MakeTransparent(Color.White)
							End If
							Dim m_imgKey As String = Path.GetFileName(fl)
							m_imgKey = m_imgKey.Substring(0, m_imgKey.LastIndexOf(".")).Trim
							' The file "9. Flags 4\Start.png" gets the key "9. Flags 4#Start",
							' which is the form IconImage expects.
							m_imgKey = FormatName(startWord) + "#" + FormatName(m_imgKey)
							m_Images.Images.Add(m_imgKey, bmp2)
							m_Images48.Images.Add(m_imgKey, bmp2)
						Next
					End If
				Next
			End SyncLock
		Catch ex As Exception
			MyAppContext.HandleDebugException(ex)
		End Try
	End Sub

	Public Shared ReadOnly Property IconImages() As ImageList
		Get
			SyncLock lock_objectImages
				' An empty list triggers a rescan, so with no images on disk every access
				' scans the folder again.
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
			' Reads m_Images directly, so the icons must already be loaded. A known category
			' switches to 48x48 centred with offset (-24,-24), and an unknown one keeps 32x32
			' at (-20,-30). "Start" and "End" are known by their flag images.
			If m_Images.Images.ContainsKey(FullCategoryName(value)) Then
				Me.Size = New Size(48, 48)
				Me.Offset = New Point(CInt((0 - Me.Size.Width) / 2), CInt((0 - Me.Size.Height) / 2))
			End If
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

	Public Property URL() As String
		Get
			Return Me.m_URL
		End Get
		Set(value As String)
			Me.m_URL = value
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
			' Taken from the 48 px list, which stores every image resized to 48x48.
			Dim img = m_Images48.Images(FullCategoryName(Me.m_Category))
			If img Is Nothing Then
				img = My.Resources.NeedleLeftYellow_2
			End If
			Return img
		End Get
	End Property

	''' <summary>
	''' The image key of a category: "Start" and "End" are short names for the flag images in the
	''' "9. Flags 4" subfolder.
	''' </summary>
	Private Shared Function FullCategoryName(category As String) As String
		If category = "Start" OrElse category = "End" Then Return "9. Flags 4#" & category
		Return category
	End Function

	Public Property CanDragMarker() As Boolean
		Get
			Return Me.m_CanDragMarker
		End Get
		Set(value As Boolean)
			Me.m_CanDragMarker = value
		End Set
	End Property

	Public Overrides Sub OnRender(g As System.Drawing.Graphics)
		If m_Images Is Nothing OrElse m_Images.Images.Count = 0 Then ReloadIconImages()
		Dim bmp = IconImage
		g.DrawImageUnscaled(bmp, LocalPosition.X, LocalPosition.Y)
		' IconImage hands out a new bitmap on every call.
		bmp.Dispose()
	End Sub
End Class
