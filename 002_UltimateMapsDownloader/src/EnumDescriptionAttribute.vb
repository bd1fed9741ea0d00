''' <summary>
''' The EnumDescription Attribute provides a way of allocating a string value to an enum value.
''' This is helpful when you're producing menu items from enums, and you don't want to use 'ugly' strings
''' to represent enum values.
''' </summary>
Public Class EnumDescriptionAttribute
    Inherits System.Attribute

    ''' <summary>
    ''' Empty by default; the constructor always overwrites it.
    ''' </summary>
    Private m_strDescription As String = ""

#Region "Constructors"

    ''' <summary>
    ''' Constructors.
    ''' </summary>
    ''' <param name="strDescription"></param>
    Public Sub New(ByVal strDescription As String)
        m_strDescription = strDescription
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Properties
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return m_strDescription
        End Get
    End Property

#End Region

    '** Private Utility Function to format enum's nicely (ie convert from ThisBoy to This Boy) 
    ''' <summary>
    ''' Formats enum with spaces.
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    Private Shared Function FormatEnumName(ByVal s As String) As String
        Dim sb = New System.Text.StringBuilder()
        For i As Integer = 0 To s.Length - 1
            ' A space goes only between a lowercase letter and a following uppercase letter or
            ' digit. So "ThisBoy" becomes "This Boy", "Zoom10" becomes "Zoom 10", and "HTTPServer"
            ' stays unsplit.
            If i > 0 AndAlso Char.IsLower(s(i - 1)) AndAlso (Char.IsUpper(s(i)) OrElse Char.IsDigit(s(i))) Then
                sb.Append(" ")
            End If
            sb.Append(s(i))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns: The value of the EnumDescription Attribute if found. If the enum value has no attributes
    ''' at all then the name of the enum with a little formatting is returned, otherwise its plain name.
    ''' </summary>
    ''' <param name="enumObj"></param>
    ''' <returns></returns>
    Public Shared Function GetEnumDescription(ByVal enumObj As [Enum]) As String
        ' Grab the attribute using some Reflection stuff
        Dim fieldInfo = enumObj.[GetType]().GetField(enumObj.ToString())
        ' False leaves out inherited attributes, so only attributes placed directly on the field
        ' count.
        Dim attribArray = fieldInfo.GetCustomAttributes(False)

        ' Check that we got something back
        If attribArray.Length = 0 Then
            ' Only a field with no attributes at all gets the spaced form.
            Return FormatEnumName(fieldInfo.Name)
        Else
            ' The first EnumDescriptionAttribute found wins. A field with only other attribute
            ' types falls through to its plain, unspaced name.
            For Each attrib As Object In attribArray
                If TypeOf attrib Is EnumDescriptionAttribute Then
                    Return attrib.Description
                End If
            Next

            ' If for some unknown reason we did not get the attribute.
            Return fieldInfo.Name
        End If
    End Function

    ''' <summary>
    ''' Static function which receives name of enum attribute, and converts it to friendly string
    ''' if that enum value has EnumDescription attribute.
    ''' </summary>
    ''' <param name="enumType"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Shared Function GetEnumDescription(ByVal enumType As Type, ByVal value As Object) As String
        '** get the field info
        Dim fieldInfo = enumType.GetField([Enum].GetName(enumType, value))

        '** get the list of custom attributes
        Dim attribs = fieldInfo.GetCustomAttributes(False)

        '** do we have an empty list
        If attribs.Length = 0 Then
            ' Same rules as the overload above, but the field is found by the name that value has
            ' within enumType.
            Return EnumDescriptionAttribute.FormatEnumName(fieldInfo.Name)
        Else
            '** loop and find a description attribute
            For Each attrib As Object In attribs
                If TypeOf attrib Is EnumDescriptionAttribute Then
                    Return attrib.Description
                End If
            Next

            '** did not find one, so return the plain name
            Return fieldInfo.Name
        End If
    End Function

End Class
