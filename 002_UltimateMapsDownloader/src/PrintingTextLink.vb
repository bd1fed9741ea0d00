' Renders one caller-set string as the body of a DevExpress printing document. BeforeCreate styles
' the printing system's shared graph with white back, black border, bold 12pt Arial and top line
' alignment; CreateDetail then draws Text with that style, so Text must be set before the document
' is created.
Imports DevExpress.XtraPrinting

Public Class PrintingTextLink
    Inherits Link
#Region "Properties"
    Private m_Text As String = ""

    Public Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal value As String)
            m_Text = value
        End Set
    End Property
#End Region

#Region "Constructors"
    Public Sub New(ByVal ps As PrintingSystem)
        MyBase.New(ps)
    End Sub
#End Region

    ''' <summary>
    ''' Before create method.
    ''' </summary>
    Protected Overrides Sub BeforeCreate()
        MyBase.BeforeCreate()
        ' Styling is skipped when no printing system is attached.
        If PrintingSystem IsNot Nothing Then
            Dim graph = PrintingSystem.Graph
            graph.BackColor = Color.White
            graph.BorderColor = Color.Black
            graph.Font = New Font("Arial", 12, FontStyle.Bold)
            graph.StringFormat = graph.StringFormat.ChangeLineAlignment(StringAlignment.Near)
        End If
    End Sub


    ''' <summary>
    ''' Create detail method.
    ''' </summary>
    ''' <param name="graph"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub CreateDetail(ByVal graph As BrickGraphics)
        ' The drawing area is fixed at 500 by 50 and does not grow with the text.
        Dim r = New RectangleF(0, 0, 500, 50)
        graph.DrawString(m_Text, Color.Black, r, BorderSide.None)
    End Sub
End Class
