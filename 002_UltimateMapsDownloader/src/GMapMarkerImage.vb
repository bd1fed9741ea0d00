Imports System.Drawing.Drawing2D
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' Marker drawn as an image centred on its position and turned by RotationAngle degrees
''' clockwise, such as the current-location arrow that follows the GPS course.
''' </summary>
Public Class GMapMarkerImage
    Inherits GMapMarker

    Private m_Image As Image
    Public Property RotationAngle As Single = 0

    Public Sub New(pos As PointLatLng, image As Image)
        MyBase.New(pos)
        m_Image = image
        Me.Size = image.Size
        Me.Offset = New Point(-image.Width \ 2, -image.Height \ 2)
    End Sub

    Public Overrides Sub OnRender(g As Graphics)
        Dim state As GraphicsState = g.Save()
        g.TranslateTransform(LocalPosition.X + Size.Width / 2.0F, LocalPosition.Y + Size.Height / 2.0F)
        g.RotateTransform(RotationAngle)
        g.DrawImage(m_Image, -Size.Width / 2.0F, -Size.Height / 2.0F, Size.Width, Size.Height)
        g.Restore(state)
    End Sub
End Class
