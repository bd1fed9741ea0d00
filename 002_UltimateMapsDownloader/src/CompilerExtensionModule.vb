' Helper functions for integer clamping and range tests, averaging two colors, and reshaping
' strings. Each function stands alone and shares no state with the others. WordWrap splits text
' into lines of at most a given length, breaking after punctuation or whitespace where it can.
Imports System.Drawing
Imports System.Reflection
Imports System.Text

Module CompilerExtensionModule
#Region "Primitive Types Extensions"
    ''' <summary>
    ''' Clamps x into lo..hi, so InRange(12, 0, 10) gives 10 and InRange(-3, 0, 10) gives 0; the
    ''' assert checks lo &lt;= hi only in debug builds.
    ''' </summary>
    Public Function InRange(ByVal x As Integer, ByVal lo As Integer, ByVal hi As Integer) As Integer
        Debug.Assert(lo <= hi)
        Return If(x < lo, lo, If(x > hi, hi, x))
    End Function

    Public Function IsInRange(ByVal x As Integer, ByVal lo As Integer, ByVal hi As Integer) As Boolean
        Return (x >= lo) AndAlso (x <= hi)
    End Function
#End Region

#Region "Color Extensions"
    Public Function HalfMix(ByVal one As Color, ByVal two As Color) As Color
        ' Each byte channel is widened to Integer before adding so the sum cannot overflow, then
        ' halved by shifting right, rounding down: 255 and 0 give 127.
        Return Color.FromArgb((CInt(one.A) + two.A) >> 1, (CInt(one.R) + two.R) >> 1, (CInt(one.G) + two.G) >> 1, (CInt(one.B) + two.B) >> 1)
    End Function
#End Region

#Region "String Extensions"
    <Runtime.CompilerServices.Extension()>
    Public Function ReplaceAll(ByVal str As String, ByVal charsToReplace() As Char, ByVal replaceWith As String) As String
        Dim s As String = str
        For Each c As Char In charsToReplace
            ' Characters are replaced in array order, so a later character that appears in
            ' replaceWith is replaced again.
            s = s.Replace(c, replaceWith)
        Next
        Return s
    End Function

    Public Function GetCapitalizedFieldName(ByVal name As String) As String
        Dim sb As New StringBuilder
        For i As Integer = 0 To name.Length - 1
            ' A space goes in only where an uppercase letter or digit follows a lowercase letter:
            ' "mapType2" becomes "map Type 2", while "HTTPServer" is left unchanged.
            If (i > 0) AndAlso (Char.IsUpper(name(i)) Or Char.IsNumber(name(i))) AndAlso Char.IsLower(name(i - 1)) Then
                sb.Append(" ")
                sb.Append(name(i))
            Else
                sb.Append(name(i))
            End If
        Next
        Return sb.ToString
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function WordWrap(ByVal text As String, ByVal maxLineLength As Integer) As String
        Dim sb As New StringBuilder
        Dim current As Integer = 0
        Dim wsChars() As Char = New Char() {" "c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab}
        Dim firstString As Boolean = True
        Dim i As Integer
        Do
            ' If a full line remains, the break falls just after the last separator at or before
            ' current+maxLineLength, otherwise at the end of the text. For "hello world foo" with
            ' a limit of 8, the space at index 5 gives i = 6.
            i = If(current + maxLineLength <= text.Length, text.LastIndexOfAny(New Char() {" "c, ","c, "."c, "?"c, "!"c, ":"c, ";"c, "-"c, ControlChars.Cr, ControlChars.Lf, ControlChars.Tab}, Math.Min(text.Length - 1, current + maxLineLength)) + 1, text.Length)
            ' If no separator is found past current, the line is cut at exactly maxLineLength
            ' characters.
            If i <= current Then i = Math.Min(current + maxLineLength, text.Length)
            If Not firstString Then sb.Append(ControlChars.NewLine)
            firstString = False
            ' Only whitespace is trimmed, so punctuation the break fell after stays at the end of
            ' the line.
            sb.Append(text.Substring(current, i - current).Trim(wsChars))
            current = i
        Loop While i < text.Length
        Return sb.ToString
    End Function
#End Region
End Module
