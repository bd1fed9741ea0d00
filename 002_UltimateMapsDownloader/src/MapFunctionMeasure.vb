Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' Measures distances on the map. While active, each click adds a point and frmMeasureDialog
''' shows the distance from the last point to the mouse and the total along the points; a
''' right-click or double-click ends the line, the next click starts a new one. The dialog's
''' Clear empties the line and closing it ends measuring.
''' </summary>
Public Class MapFunctionMeasure
    Private m_Map As GMapControl
    Private m_Points As New List(Of PointLatLng)
    Private m_MousePoint As PointLatLng = PointLatLng.Empty
    Private m_Finished As Boolean = False
    Private m_FinishedAt As Point
    Private WithEvents m_Dialog As frmMeasureDialog = Nothing

    Public Sub New(map As GMapControl)
        m_Map = map
    End Sub

    Public ReadOnly Property IsActive As Boolean
        Get
            Return m_Dialog IsNot Nothing
        End Get
    End Property

    Public Sub Activate()
        Clear()
        m_Dialog = New frmMeasureDialog
        m_Dialog.Show(m_Map.FindForm())
        m_Map.Cursor = Cursors.Cross
    End Sub

    Public Sub Deactivate()
        If m_Dialog Is Nothing Then Return
        Dim dialog As frmMeasureDialog = m_Dialog
        m_Dialog = Nothing
        dialog.Close()
        Clear()
        m_Map.Cursor = Cursors.Default
    End Sub

    Public Sub OnMouseMove(location As Point)
        If m_Finished OrElse m_Points.Count = 0 Then Return
        m_MousePoint = m_Map.FromLocalToLatLng(location.X, location.Y)
        m_Dialog.Distance = Meters(m_Points(m_Points.Count - 1), m_MousePoint)
        m_Map.Invalidate()
    End Sub

    ''' <summary>
    ''' finish ends the line instead of adding the point.
    ''' </summary>
    Public Sub OnMouseUp(location As Point, finish As Boolean)
        ' The button-up of a double-click comes after the double-click ended the line: skip it once.
        If m_Finished AndAlso Not finish AndAlso location = m_FinishedAt Then
            m_FinishedAt = New Point(-1, -1)
            Return
        End If
        If m_Finished Then Clear()
        If finish Then
            m_Finished = m_Points.Count > 0
            m_FinishedAt = location
            m_Dialog.Distance = 0
        Else
            m_Points.Add(m_Map.FromLocalToLatLng(location.X, location.Y))
            Dim total As Double = 0
            For i As Integer = 1 To m_Points.Count - 1
                total += Meters(m_Points(i - 1), m_Points(i))
            Next
            m_Dialog.TotalDistance = total
        End If
        m_MousePoint = PointLatLng.Empty
        m_Map.Invalidate()
    End Sub

    Public Sub Draw(g As Graphics)
        If m_Points.Count = 0 Then Return
        Dim pts As New List(Of Point)
        For Each p As PointLatLng In m_Points
            Dim lp As GPoint = m_Map.FromLatLngToLocal(p)
            pts.Add(New Point(CInt(lp.X), CInt(lp.Y)))
        Next
        Using pen As New Pen(Color.OrangeRed, 3)
            If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray())
            For Each p As Point In pts
                g.FillEllipse(Brushes.White, p.X - 4, p.Y - 4, 8, 8)
                g.DrawEllipse(pen, p.X - 4, p.Y - 4, 8, 8)
            Next
            If Not m_Finished AndAlso Not m_MousePoint.IsEmpty Then
                Dim mp As GPoint = m_Map.FromLatLngToLocal(m_MousePoint)
                pen.DashStyle = Drawing2D.DashStyle.Dash
                g.DrawLine(pen, pts(pts.Count - 1), New Point(CInt(mp.X), CInt(mp.Y)))
            End If
        End Using
    End Sub

    Private Function Meters(p1 As PointLatLng, p2 As PointLatLng) As Double
        Return m_Map.MapProvider.Projection.GetDistance(p1, p2) * 1000
    End Function

    Private Sub Clear()
        m_Points.Clear()
        m_Finished = False
        m_MousePoint = PointLatLng.Empty
        If m_Dialog IsNot Nothing Then
            m_Dialog.Distance = 0
            m_Dialog.TotalDistance = 0
        End If
        m_Map.Invalidate()
    End Sub

    Private Sub m_Dialog_MeasurementsCleared(sender As Object, e As EventArgs) Handles m_Dialog.MeasurementsCleared
        Clear()
    End Sub

    Private Sub m_Dialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles m_Dialog.FormClosed
        Deactivate()
    End Sub
End Class
