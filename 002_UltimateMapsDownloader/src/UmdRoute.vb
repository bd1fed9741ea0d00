' Draws a route with its own pen, or with one shared 4 px sky-blue pen while IsHighlighted is set.
' Color and DashStyle always edit the route's own pen, never the highlight pen.
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D

''' <summary>
''' Umd Route based on the GMapRoute suport class
''' </summary>
''' <remarks></remarks>
Public Class UmdRoute
	Inherits GMapRoute
	''' <summary>
	''' Shared by every route, and left unchanged by Color and DashStyle, which work on m_Stroke.
	''' </summary>
	Private Shared ReadOnly m_HighlightStroke As New Pen(Color.SkyBlue, 4)

	Public Sub New(name As String)
		MyBase.New(name)
	End Sub

	Public Sub New(points As IEnumerable(Of GMap.NET.PointLatLng), name As String)
		MyBase.New(points, name)
		' The clone keeps Color and DashStyle edits off the shared system pen. Only this
		' constructor sets 4 px green, and the name-only one keeps the navy default.
		m_Stroke = DirectCast(Pens.Green.Clone(), Pen)
		m_Stroke.Width = 4
	End Sub

	Public Property IsHighlighted() As Boolean = False
	Private m_Stroke As Pen = DirectCast(Pens.Navy.Clone(), Pen)

	Public Overrides Property Stroke() As Pen
		Get
			If IsHighlighted Then
				Return m_HighlightStroke
			End If
			Return m_Stroke
		End Get
		Set(value As Pen)
			' While the route is highlighted, the new pen is stored but not drawn.
			m_Stroke = value
		End Set
	End Property

	''' <summary>
	''' line color
	''' </summary>
	Public Property Color() As Color
		Get
			Return m_Stroke.Color
		End Get
		Set(value As Color)
			' While the route is highlighted, the change shows only after the highlight is
			' cleared.
			m_Stroke.Color = value
		End Set
	End Property

	''' <summary>
	''' gets or sets line dash style
	''' </summary>
	Public Property DashStyle() As DashStyle
		Get
			Return m_Stroke.DashStyle
		End Get
		Set(value As DashStyle)
			m_Stroke.DashStyle = value
		End Set
	End Property

End Class
