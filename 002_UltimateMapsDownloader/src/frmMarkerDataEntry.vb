Imports GMap.NET.WindowsForms

''' <summary>
''' Edits a marker: name, description and URL of a UmdMarker, or the text of any other marker.
''' OK writes the fields back into the marker; Cancel leaves it as it was.
''' </summary>
Public Class frmMarkerDataEntry

    Public Property Marker As GMapMarker

    Private Sub frmMarkerDataEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If TypeOf Marker Is UmdMarker Then
            Dim m As UmdMarker = CType(Marker, UmdMarker)
            txtName.Text = m.MarkerName
            txtDescription.Text = m.MarkerDescription
            txtURL.Text = m.URL
        Else
            lblName.Visible = False
            txtName.Visible = False
            lblURL.Visible = False
            txtURL.Visible = False
            txtDescription.Text = Marker.ToolTipText
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If TypeOf Marker Is UmdMarker Then
            Dim m As UmdMarker = CType(Marker, UmdMarker)
            m.MarkerName = txtName.Text
            m.MarkerDescription = txtDescription.Text
            m.URL = txtURL.Text.Trim()
        Else
            Marker.ToolTipText = txtDescription.Text
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
