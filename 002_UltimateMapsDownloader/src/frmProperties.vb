''' <summary>
''' Shows any object assigned to SelectedObject in the form's property grid, reading the grid's
''' current selection back through the same property.
''' </summary>
Public Class frmProperties

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property SelectedObject() As Object
        Get
            Return Me.PropertyGrid1.SelectedObject
        End Get
        Set(ByVal value As Object)
            Me.PropertyGrid1.SelectedObject = value
        End Set
    End Property

End Class
