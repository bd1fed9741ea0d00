Imports System.Drawing
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports GMap.NET
Imports GMap.NET.WindowsForms

''' <summary>
''' How the tests drive the program's forms: read a control or field, run a handler with the
''' arguments its control passes, load a map tab without showing it, click a map tab's ribbon item.
''' </summary>
Friend Module FormDriver

    Friend Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Friend Function [Get](o As Object, name As String) As Object
        Dim p As PropertyInfo = o.GetType.GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType.GetField(name, Flags).GetValue(o)
    End Function

    Friend Function Run(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType.GetMethod(name, Flags).Invoke(o, args)
    End Function

    ''' <summary>A map tab as the main window loads it (its Load handler), without showing it.</summary>
    Friend Function LoadMap() As frmMap
        Dim map As New frmMap With {.ClientSize = New Size(1000, 700)}
        Run(map, "frmMap_Load", map, EventArgs.Empty)
        Return map
    End Function

    ''' <summary>ItemClick for the item with this tag (or caption), on the ribbon or in a popup menu.</summary>
    Friend Sub Click(form As frmMap, id As String, Optional menu As String = Nothing)
        Dim ribbon As RibbonControl = CType([Get](form, "RibbonControl1"), RibbonControl)
        Dim bar As BarItem = ribbon.Items.First(Function(i) id.Equals(If(i.Tag, i.Caption)))
        Dim links As IEnumerable(Of BarItemLink) = If(menu Is Nothing, ribbon.Pages.SelectMany(Function(p) p.Groups).SelectMany(Function(g) g.ItemLinks), CType([Get](form, menu), PopupMenu).ItemLinks)
        Run(form, "RibbonControl1_ItemClick", ribbon, New ItemClickEventArgs(bar, links.First(Function(l) l.Item Is bar)))
    End Sub

    ''' <summary>A point of the map in the control's client coordinates.</summary>
    Friend Function Local(map As GMapControl, p As PointLatLng) As Point
        Dim l As GPoint = map.FromLatLngToLocal(p)
        Return New Point(CInt(l.X), CInt(l.Y))
    End Function

    Friend Sub Near(expected As PointLatLng, actual As PointLatLng, Optional tolerance As Double = 0.0001)
        Assert.InRange(actual.Lat, expected.Lat - tolerance, expected.Lat + tolerance)
        Assert.InRange(actual.Lng, expected.Lng - tolerance, expected.Lng + tolerance)
    End Sub

    ''' <summary>Runs the message loop until the condition holds or the seconds are over, then asserts it.</summary>
    Friend Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > until
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Assert.True(condition())
    End Sub

End Module
