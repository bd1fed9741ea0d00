''' <summary>
''' Combines a label and a toggle control into one reusable control. Caption reads and writes the
''' label text, and Checked reads and writes the toggle's on state. The inner toggle's Toggled event
''' is passed on as CheckedChanged.
''' </summary>
Public Class ucToggleSwitch

    ''' <summary>
    ''' Get or set caption
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(True)> _
    Public Property Caption As String
        Get
            Return LabelControl1.Text
        End Get
        Set(ByVal value As String)
            LabelControl1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Get or set checked
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Checked As Boolean
        Get
            Return ToggleCtrl.IsOn
        End Get
        Set(ByVal value As Boolean)
            ToggleCtrl.IsOn = value
        End Set
    End Property

    Private Sub ucToggleSwitch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A transparent background lets the parent's background show around the label and toggle.
        BackColor = Color.Transparent
    End Sub

    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub ToggleCtrl_Toggled(sender As Object, e As EventArgs) Handles ToggleCtrl.Toggled
        ' This control replaces the inner toggle as the sender, so handlers receive the wrapper
        ' control.
        RaiseEvent CheckedChanged(Me, e)
    End Sub
End Class
