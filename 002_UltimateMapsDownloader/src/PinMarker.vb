' Draws one of four fixed resource images on the map, chosen by PinType. Setting the type picks
' both the image and the offset that places it relative to the marker's position.
Imports GMap.NET.WindowsForms

Public Class PinMarker
	Inherits GMapMarker

	Public Enum PinTypeEnum
		Pin1
		Pin2
		PinRouteStart
		PinRouteEnd
	End Enum

	Private m_pinType As PinTypeEnum = PinTypeEnum.Pin1
	Private m_img As System.Drawing.Bitmap = Nothing

	''' <summary>
	''' The field initializer does not run the setter, so the default Pin1 is assigned here to
	''' give OnRender its image and offset.
	''' </summary>
	Public Sub New(ByVal pos As GMap.NET.PointLatLng)
		MyBase.New(pos)
		Me.Size = New Size(32, 32)
		Me.PinType = m_pinType
	End Sub

	Public Property PinType() As PinTypeEnum
		Get
			Return m_pinType
		End Get
		Set(ByVal value As PinTypeEnum)
			m_pinType = value
			' Each offset moves the image left and up from the point. For example, Pin1 at
			' (-15,-30) puts the top-left corner of its 32x32 image 15 px left of the point and 30
			' px above it.
			Select Case m_pinType
				Case PinTypeEnum.Pin1
					m_img = My.Resources.NeedleWhite
					Me.Offset = New Point(-15, -30)

				Case PinTypeEnum.Pin2
					m_img = My.Resources.BulbGrey
					Me.Offset = New Point(-15, -32)

				Case PinTypeEnum.PinRouteStart
					m_img = My.Resources.Flag2LeftRed
					Me.Offset = New Point(-15, -31)

				Case PinTypeEnum.PinRouteEnd
					m_img = My.Resources.Flag3RightBlue_2
					Me.Offset = New Point(-3, -31)

				' Only values outside the four members, such as a cast integer, reach this yellow
				' needle.
				Case Else
					m_img = My.Resources.NeedleLeftYellow_2
					Me.Offset = New Point(-10, -30)
			End Select
		End Set
	End Property

	Public Overrides Sub OnRender(ByVal g As System.Drawing.Graphics)
		g.DrawImageUnscaled(m_img, LocalPosition.X, LocalPosition.Y)
	End Sub
End Class
