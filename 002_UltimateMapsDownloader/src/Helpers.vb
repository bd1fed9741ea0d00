Imports System.IO
Imports System.Reflection
Imports AlreLor.ApplicationBuildingBlocks.Cryptography
Imports GMap.NET.MapProviders

''' <summary>
''' Message boxes, map provider conversions and small file helpers shared by the forms.
''' </summary>
Public Module Helpers

#Region "Messages"
    ''' <summary>
    ''' These three boxes are modal and offer only OK, so the caller resumes after the box is
    ''' dismissed. They differ only in their icon.
    ''' </summary>
    Public Sub ShowInfo(ByVal text As String, ByVal caption As String)
        MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Sub ShowWarning(ByVal text As String, ByVal caption As String)
        MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Public Sub ShowError(ByVal text As String, ByVal caption As String)
        MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' True when the user answers Yes.
    ''' </summary>
    Public Function ShowConfirm(ByVal text As String, ByVal caption As String) As Boolean
        ' Any result other than Yes gives False.
        Return MessageBox.Show(text, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
    End Function
#End Region

    ''' <summary>
    ''' Passes the text straight to Symmetric.QuickDecrypt. Both the result and any exception come
    ''' from that call.
    ''' </summary>
    Public Function QuickDecrypt(ByVal text As String) As String
        Return Symmetric.QuickDecrypt(text)
    End Function

#Region "Map Providers"
    ''' <summary>
    ''' Returns GMap.NET's shared provider instances. OpenSeaMap uses the hybrid provider, and any
    ''' flag not listed, OpenStreetMap included, gives OpenStreetMap.
    ''' </summary>
    Public Function UmdMapType2GmapMapProvider(ByVal mapType As Enums.MapTypeFlag) As GMapProvider
        Select Case mapType
            Case Enums.MapTypeFlag.OpenCycleMap
                Return GMapProviders.OpenCycleMap
            Case Enums.MapTypeFlag.OpenCycleTransportMap
                Return GMapProviders.OpenCycleTransportMap
            Case Enums.MapTypeFlag.OpenCycleLandscapeMap
                Return GMapProviders.OpenCycleLandscapeMap
            Case Enums.MapTypeFlag.OpenSeaMap
                Return GMapProviders.OpenSeaMapHybrid
            Case Enums.MapTypeFlag.OpenStreet4U
                Return GMapProviders.OpenStreet4UMap
            Case Else
                Return GMapProviders.OpenStreetMap
        End Select
    End Function

    ''' <summary>
    ''' Inverts the function above by trying every enum member in value order. Because several flags
    ''' map to OpenStreetMap, the first member that matches wins.
    ''' </summary>
    Public Function GmapMapProvider2UmdMapType(ByVal provider As GMapProvider) As Enums.MapTypeFlag
        For Each mapType As Enums.MapTypeFlag In [Enum].GetValues(GetType(Enums.MapTypeFlag))
            ' Is compares references, which works because GMapProviders exposes one shared
            ' instance per provider.
            If UmdMapType2GmapMapProvider(mapType) Is provider Then Return mapType
        Next
        ' Reached when the provider matches no member.
        Return Enums.MapTypeFlag.OpenStreetMap
    End Function
#End Region

    ''' <summary>
    ''' Fills a lookup with one row per enum member: the text is its description and the value its
    ''' number as text, which is what the callers set and read as EditValue.
    ''' </summary>
    Public Sub fillDropDownListWithEnums(ByVal dropDownList As DevExpress.XtraEditors.LookUpEdit, ByVal enumType As Type, ByVal sortByText As Boolean)
        ' Convert.ToInt64 accepts any underlying integer type of the enum, so a member with value
        ' 4 is stored as the text "4".
        Dim dt As New DataTable
        dt.Columns.Add("text")
        dt.Columns.Add("value")
        For Each value As [Enum] In [Enum].GetValues(enumType)
            dt.Rows.Add(EnumDescriptionAttribute.GetEnumDescription(value), Convert.ToInt64(value).ToString())
        Next
        ' Only the view is sorted, so the table rows stay in enum order while the lookup shows
        ' them alphabetically.
        If sortByText Then dt.DefaultView.Sort = "text"
        With dropDownList.Properties
            ' The columns are cleared first so that calling this again on the same control does
            ' not stack duplicate columns.
            .Columns.Clear()
            .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("text", "Text"))
            .ShowHeader = False
            .DisplayMember = "text"
            .ValueMember = "value"
            .DataSource = dt.DefaultView
        End With
    End Sub

#Region "Files"
    ''' <summary>
    ''' Creates every missing level of the path and does nothing when the folder already exists.
    ''' </summary>
    Public Sub CreateSubFolders(ByVal path As String)
        Directory.CreateDirectory(path)
    End Sub

    ''' <summary>
    ''' Saves the image at url to fileName; a leading "~" stands for the cache folder.
    ''' </summary>
    Public Sub DownloadImageFromWeb(ByVal url As String, ByVal fileName As String)
        ' For example, "~/icons/a.png" becomes CacheLocation joined with "icons/a.png". The trim
        ' is needed because Path.Combine returns the second path alone when it starts with a
        ' separator.
        If fileName.StartsWith("~") Then
            fileName = Path.Combine(MyAppSettings.CacheLocation, fileName.Substring(1).TrimStart("\"c, "/"c))
        End If
        ' The folder must exist before DownloadFile writes the file, and an existing file of that
        ' name is overwritten.
        CreateSubFolders(Path.GetDirectoryName(fileName))
        Using wc As New Net.WebClient()
            wc.DownloadFile(url, fileName)
        End Using
    End Sub

    ''' <summary>
    ''' The embedded resource whose name ends with the file name.
    ''' </summary>
    Public Function GetResourceStream(ByVal fileName As String) As Stream
        ' Resource names are namespace-qualified, so the match is by suffix: "Root.Images.pin.png"
        ' matches "pin.png". When several names match, the first one in manifest order wins.
        Dim asm As Assembly = Assembly.GetExecutingAssembly()
        For Each name As String In asm.GetManifestResourceNames()
            If name.EndsWith("." & fileName, StringComparison.OrdinalIgnoreCase) OrElse name = fileName Then
                Return asm.GetManifestResourceStream(name)
            End If
        Next
        ' An unmatched name throws instead of returning Nothing, so callers never receive a null
        ' stream.
        Throw New FileNotFoundException("Resource not found: " & fileName)
    End Function
#End Region

End Module
