' Keeps the program's user settings as key/value text in an XML appSettings file under the user's
' application-data folder. All access goes through one shared configuration manager, which is
' created, loaded and given a default file on first use. Each typed property builds its key from
' its own accessor name and reads the raw text through GetAppConfig. It then parses that text to
' its type and falls back to a built-in default when the text is missing, empty or unparsable.
' Setters write through SetAppConfig, which saves the file at once. GetAppConfig and SetAppConfig
' can also store TripleDES-encrypted hex text, but every typed property passes False, so these
' values stay plain text.
Imports AlreLor.ApplicationBuildingBlocks
Imports GMap.NET
Public Class MyAppSettings
    ''' <summary>
    ''' The constructor is private, so the class is never instantiated and is used only through its
    ''' shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Holds the single manager for the process; it stays Nothing until the ConfigurationMenager
    ''' property is first read, and after that it is never replaced.
    ''' </summary>
    Private Shared m_ConfigurationMenagerP As Configuration.ConfigurationMenager = Nothing

    ''' <summary>
    ''' Every read and write in the class goes through this property, so the first access of any
    ''' setting creates the file if needed and loads it.
    ''' </summary>
    Private Shared ReadOnly Property ConfigurationMenager() As Configuration.ConfigurationMenager
        Get
            ' The folder path is rebuilt on every access, even after the manager is cached; only
            ' the first access uses it.
            Dim ConfigDirectory As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & IO.Path.DirectorySeparatorChar & "UltimateMapsDownloader"
            If m_ConfigurationMenagerP Is Nothing Then
                ' The field is assigned before LoadAppSettings and before the flag check.
                ' DoAppConfigDataEncription reads this same property, and that nested read must
                ' find the cached instance rather than enter this block again.
                m_ConfigurationMenagerP = New Configuration.ConfigurationMenager(ConfigDirectory & "\mysettings.config")
                ' A first run has no file, so one is written before loading; an existing file is
                ' left as it is.
                If (Not System.IO.File.Exists(ConfigDirectory & "\mysettings.config")) Then
                    ' The folder is created first because File.WriteAllText does not create
                    ' missing directories.
                    If Not System.IO.Directory.Exists(ConfigDirectory) Then
                        Helpers.CreateSubFolders(ConfigDirectory)
                    End If
                    ' The starter file holds only the DataEncription flag set to "false".
                    ' GetAppConfig(key) and SetAppConfig(key, value) read that flag on every call,
                    ' and this default makes them use plain text.
                    System.IO.File.WriteAllText(ConfigDirectory & "\mysettings.config", "<?xml version=""1.0""?><configuration><appSettings><add key=""DataEncription"" value=""false"" /></appSettings></configuration>")
                End If
                m_ConfigurationMenagerP.LoadAppSettings()
                ' Each level is checked for Nothing before the flag is read. Only the word "do",
                ' in any case and with surrounding spaces trimmed, triggers the switch; "true",
                ' "false" or any other text leaves the flag as it is.
                If Not m_ConfigurationMenagerP.AppSettings Is Nothing AndAlso (Not m_ConfigurationMenagerP.AppSettings.Get("DataEncription") Is Nothing) AndAlso m_ConfigurationMenagerP.AppSettings.Get("DataEncription").ToLower.Trim = "do" Then
                    DoAppConfigDataEncription()
                End If
            End If
            Return m_ConfigurationMenagerP
        End Get
    End Property

    ''' <summary>
    ''' Changes the flag to "True" in memory only; it is written to disk when a later SetAppConfig
    ''' saves. From then on, GetAppConfig(key) and SetAppConfig(key, value) use the encrypted path.
    ''' Only the flag changes; values already in the file stay as they are.
    ''' </summary>
    Private Shared Sub DoAppConfigDataEncription()
        ConfigurationMenager.AppSettings.Set("DataEncription", "True")
    End Sub

    ''' <summary>
    ''' Picks the encrypted or plain path from the file's DataEncription flag, compared as trimmed
    ''' lower-case "true". The flag key must be present, which the starter file written on first run
    ''' ensures.
    ''' </summary>
    Public Shared Function GetAppConfig(ByVal key As String) As String
        If ConfigurationMenager.AppSettings.Get("DataEncription").ToLower.Trim = "true" Then
            Return GetAppConfig(key, True)
        Else
            Return GetAppConfig(key, False)
        End If
    End Function

    ''' <summary>
    ''' Reads one key. With encripted True the stored text is read as hex and decrypted, otherwise
    ''' it is returned raw. A missing key on the plain path yields Nothing, which is why every
    ''' property getter tests for both "" and Nothing.
    ''' </summary>
    Public Shared Function GetAppConfig(ByVal key As String, ByVal encripted As Boolean) As String
        If encripted Then
            Dim value As String = ConfigurationMenager.AppSettings.Get(key)
            ' A missing or empty encrypted value returns "" without attempting decryption, so
            ' callers never see a decryption error for an unset key.
            If value Is Nothing OrElse value = "" Then
                Return ""
            End If
            Dim Data As Cryptography.Data = New Cryptography.Data
            ' The stored text is taken as hex; this matches SetAppConfig, which stores the
            ' encrypted bytes as hex.
            Data.Hex = value
            ' The provider and key set here must be the same as in SetAppConfig, or values written
            ' there cannot be read back here.
            Dim myCrypto As Cryptography.Symmetric = New Cryptography.Symmetric(Cryptography.Symmetric.Provider.TripleDES, True)
            myCrypto.Key.Text = "ENCRYPTION_KEY_PLACEHOLDER"
            Return myCrypto.Decrypt(Data).Text 'Encripted Value version
        Else
            ' Plain path: the raw stored text, or Nothing when the key is absent.
            Return ConfigurationMenager.AppSettings.Get(key)
        End If
    End Function

    ''' <summary>
    ''' Routes the write by the DataEncription flag, exactly as the one-argument GetAppConfig routes
    ''' reads, so values written here read back through that overload.
    ''' </summary>
    Public Shared Sub SetAppConfig(ByVal key As String, ByVal value As String)
        If ConfigurationMenager.AppSettings.Get("DataEncription").ToLower.Trim = "true" Then
            SetAppConfig(key, value, True)
        Else
            SetAppConfig(key, value, False)
        End If
        ' The three-argument overload has already saved the file, so on this path the file is
        ' written twice.
        ConfigurationMenager.SaveAppSettings()
    End Sub

    ''' <summary>
    ''' Writes one key in memory and then saves the whole file. With encript True the value is
    ''' encrypted with the same provider and key that GetAppConfig uses and stored as hex text;
    ''' otherwise it is stored verbatim.
    ''' </summary>
    Public Shared Sub SetAppConfig(ByVal key As String, ByVal value As String, ByVal encript As Boolean)
        If encript Then
            Dim Data As Cryptography.Data = New Cryptography.Data
            Dim myCrypto As Cryptography.Symmetric = New Cryptography.Symmetric(Cryptography.Symmetric.Provider.TripleDES, True)
            myCrypto.Key.Text = "ENCRYPTION_KEY_PLACEHOLDER"
            Data.Text = value
            ' Setting the key replaces any earlier value, so writing a key twice leaves only the
            ' last value.
            ConfigurationMenager.AppSettings.Set(key, myCrypto.Encrypt(Data).Hex) 'Encripted Value version
        Else
            ConfigurationMenager.AppSettings.Set(key, value)
        End If
        ' Every call saves immediately, so each property setter persists its value without a
        ' separate save step.
        ConfigurationMenager.SaveAppSettings()
    End Sub


    ''' <summary>
    ''' Get/Set the ApplicationStyle Value
    ''' </summary>
    ''' <value>The ApplicationStyle, String</value>
    ''' <returns>The ApplicationStyle, String</returns>
    Public Shared Property ApplicationStyle() As String
        Get
            ' The getter's method name is "get_ApplicationStyle". Substring(3) removes only "get",
            ' so the key is "_ApplicationStyle". The setter's "set_ApplicationStyle" gives the
            ' same key, which is what pairs the two. Renaming the property moves it to a new key,
            ' and files written before fall back to the default.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            ' In Visual Basic a Nothing string compares equal to "", so a missing key and an empty
            ' value both give "Seven Classic".
            If configvalue = "" Or configvalue Is Nothing Then
                Return "Seven Classic"
            End If
            Try
                Return configvalue
            Catch
                ' With a debugger attached, an exception is rethrown so bad stored data surfaces
                ' during debugging; without one, the default is returned instead.
                If Debugger.IsAttached Then Throw
                Return "Seven Classic"
            End Try
        End Get
        Set(ByVal value As String)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' String settings are stored verbatim; passing False bypasses the DataEncription flag.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the HolidaySkins Value
    ''' </summary>
    ''' <value>The HolidaySkins, Boolean</value>
    ''' <returns>The HolidaySkins, Boolean</returns>
    Public Shared Property HolidaySkins() As Boolean
        Get
            ' Key "_HolidaySkins". Boolean.Parse accepts "True" or "False" in any case, with
            ' surrounding whitespace. Other text such as "1" or "yes" goes to the Catch, and
            ' missing or empty text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' The Boolean is converted implicitly to the text "True" or "False", which
            ' Boolean.Parse in the getter reads back.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the SelectedImageFormat Value
    ''' </summary>
    ''' <value>The SelectedImageFormat, ImageTypes</value>
    ''' <returns>The SelectedImageFormat, ImageTypes</returns>
    Public Shared Property SelectedImageFormat() As Enums.ImageTypes
        Get
            ' Enum.Parse accepts either a member name or its numeric value as text, so the number
            ' the setter writes reads back to the same member. A missing or empty value gives Jpg.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return Enums.ImageTypes.Jpg
            End If
            Try
                ' Enum.Parse returns Object, which is converted implicitly to Enums.ImageTypes on
                ' return.
                Return [Enum].Parse(GetType(Enums.ImageTypes), configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return Enums.ImageTypes.Jpg
            End Try
        End Get
        Set(ByVal value As Enums.ImageTypes)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' Passing the enum to the String parameter converts it to its underlying number, not
            ' its name; a member whose value is 2 is stored as "2".
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the ZoomLevels Value
    ''' </summary>
    ''' <value>The ZoomLevels, Integer</value>
    ''' <returns>The ZoomLevels, Integer</returns>
    Public Shared Property ZoomLevels() As Integer
        Get
            ' Key "_ZoomLevels". Integer.Parse rejects decimals and values beyond the 32-bit
            ' range; those, like a missing value, give 1024.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return 1024
            End If
            Try
                Return Integer.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 1024
            End Try
        End Get
        Set(ByVal value As Integer)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' The Integer is stored as its decimal text, for example 512 as "512".
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the DownloadServers Value
    ''' </summary>
    ''' <value>The DownloadServers, Integer</value>
    ''' <returns>The DownloadServers, Integer</returns>
    Public Shared Property DownloadServers() As Integer
        Get
            ' Key "_DownloadServers". Integer.Parse allows a leading sign and surrounding
            ' whitespace, so " 3 " reads as 3, but "1.5" goes to the Catch and gives 1. No range
            ' is enforced, so 0 or a negative count is returned as stored.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return 1
            End If
            Try
                Return Integer.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 1
            End Try
        End Get
        Set(ByVal value As Integer)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the TileNamePattern Value
    ''' </summary>
    ''' <value>The TileNamePattern, String</value>
    ''' <returns>The TileNamePattern, String</returns>
    Public Shared Property TileNamePattern() As String
        Get
            ' The braced tokens in the default pattern are not expanded here; the class only
            ' stores and returns the text.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return "{Path}\{Description}\{MapServer}\Zoom_{Zoom}\Tile_{i}x{j}"
            End If
            Try
                Return configvalue
            Catch
                If Debugger.IsAttached Then Throw
                Return "{Path}\{Description}\{MapServer}\Zoom_{Zoom}\Tile_{i}x{j}"
            End Try
        End Get
        Set(ByVal value As String)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' The pattern is stored verbatim, backslashes and braces included, and read back
            ' unchanged.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the DownloadMapPath Value
    ''' </summary>
    ''' <value>The DownloadMapPath, String</value>
    ''' <returns>The DownloadMapPath, String</returns>
    Public Shared Property DownloadMapPath() As String
        Get
            ' The default is computed from the current user's Documents folder on every read and
            ' is never written to the file. Only a path set explicitly is stored, so an unset
            ' value follows whichever user runs the program.
            Dim DefaultValue As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return DefaultValue
            End If
            Try
                Return configvalue
            Catch
                If Debugger.IsAttached Then Throw
                Return DefaultValue
            End Try
        End Get
        Set(ByVal value As String)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the JustCacheTilesForOfflineUse Value
    ''' </summary>
    ''' <value>The JustCacheTilesForOfflineUse, Boolean</value>
    ''' <returns>The JustCacheTilesForOfflineUse, Boolean</returns>
    Public Shared Property chkJustCacheTilesForOfflineUse() As Boolean
        Get
            ' The "chk" prefix is part of the accessor name, so the key is
            ' "_chkJustCacheTilesForOfflineUse". Dropping the prefix from the property name would
            ' change the key. Missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the CombineTilesIntoLargeImage Value
    ''' </summary>
    ''' <value>The CombineTilesIntoLargeImage, Boolean</value>
    ''' <returns>The CombineTilesIntoLargeImage, Boolean</returns>
    Public Shared Property chkCombineTilesIntoLargeImage() As Boolean
        Get
            ' Key "_chkCombineTilesIntoLargeImage"; missing, empty or unparsable text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the SaveDownloadedTilesontheDisk Value
    ''' </summary>
    ''' <value>The SaveDownloadedTilesontheDisk, Boolean</value>
    ''' <returns>The SaveDownloadedTilesontheDisk, Boolean</returns>
    Public Shared Property chkSaveDownloadedTilesontheDisk() As Boolean
        Get
            ' Key "_chkSaveDownloadedTilesontheDisk"; missing, empty or unparsable text gives
            ' True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the ReverseOrderXaxis Value
    ''' </summary>
    ''' <value>The ReverseOrderXaxis, Boolean</value>
    ''' <returns>The ReverseOrderXaxis, Boolean</returns>
    Public Shared Property chkReverseOrderXaxis() As Boolean
        Get
            ' Key "_chkReverseOrderXaxis"; it is stored separately from the Y-axis setting, and
            ' both default to False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the ReverseOrderYaxis Value
    ''' </summary>
    ''' <value>The ReverseOrderYaxis, Boolean</value>
    ''' <returns>The ReverseOrderYaxis, Boolean</returns>
    Public Shared Property chkReverseOrderYaxis() As Boolean
        Get
            ' Key "_chkReverseOrderYaxis"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the IgnoreErrors Value
    ''' </summary>
    ''' <value>The IgnoreErrors, Boolean</value>
    ''' <returns>The IgnoreErrors, Boolean</returns>
    Public Shared Property chkIgnoreErrors() As Boolean
        Get
            ' Key "_chkIgnoreErrors"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the DrawRoutes Value
    ''' </summary>
    ''' <value>The DrawRoutes, Boolean</value>
    ''' <returns>The DrawRoutes, Boolean</returns>
    Public Shared Property chkDrawRoutes() As Boolean
        Get
            ' Key "_chkDrawRoutes"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the DrawMarkers Value
    ''' </summary>
    ''' <value>The DrawMarkers, Boolean</value>
    ''' <returns>The DrawMarkers, Boolean</returns>
    Public Shared Property chkDrawMarkers() As Boolean
        Get
            ' Key "_chkDrawMarkers"; it is stored independently of chkDrawMarkerInfo, and nothing
            ' here links the two.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the DrawMarkerInfo Value
    ''' </summary>
    ''' <value>The DrawMarkerInfo, Boolean</value>
    ''' <returns>The DrawMarkerInfo, Boolean</returns>
    Public Shared Property chkDrawMarkerInfo() As Boolean
        Get
            ' Key "_chkDrawMarkerInfo"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the CreateTxtFileWithTileCoordinates Value
    ''' </summary>
    ''' <value>The CreateTxtFileWithTileCoordinates, Boolean</value>
    ''' <returns>The CreateTxtFileWithTileCoordinates, Boolean</returns>
    Public Shared Property chkCreateTxtFileWithTileCoordinates() As Boolean
        Get
            ' Key "_chkCreateTxtFileWithTileCoordinates"; missing, empty or unparsable text gives
            ' True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the CreateEsriJgwFile Value
    ''' </summary>
    ''' <value>The CreateEsriJgwFile, Boolean</value>
    ''' <returns>The CreateEsriJgwFile, Boolean</returns>
    Public Shared Property chkCreateEsriJgwFile() As Boolean
        Get
            ' Key "_chkCreateEsriJgwFile"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the Combinetilesinlargertiles Value
    ''' </summary>
    ''' <value>The Combinetilesinlargertiles, Boolean</value>
    ''' <returns>The Combinetilesinlargertiles, Boolean</returns>
    Public Shared Property chkCombinetilesinlargertiles() As Boolean
        Get
            ' Key "_chkCombinetilesinlargertiles"; missing, empty or unparsable text gives False.
            ' It is stored apart from nmbLargerTileSize, and this class enforces no relation
            ' between them.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the LargerTileSize Value
    ''' </summary>
    ''' <value>The LargerTileSize, Integer</value>
    ''' <returns>The LargerTileSize, Integer</returns>
    Public Shared Property nmbLargerTileSize() As Integer
        Get
            ' The "nmb" prefix makes the key "_nmbLargerTileSize". Missing, empty or non-integer
            ' text gives 2, and any integer, including 0 or a negative one, is returned as stored.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return 2
            End If
            Try
                Return Integer.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 2
            End Try
        End Get
        Set(ByVal value As Integer)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the UseRouteCache Value
    ''' </summary>
    ''' <value>The UseRouteCache, Boolean</value>
    ''' <returns>The UseRouteCache, Boolean</returns>
    Public Shared Property UseRouteCache() As Boolean
        Get
            ' Key "_UseRouteCache"; missing, empty or unparsable text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the UsePlacemarkCache Value
    ''' </summary>
    ''' <value>The UsePlacemarkCache, Boolean</value>
    ''' <returns>The UsePlacemarkCache, Boolean</returns>
    Public Shared Property UsePlacemarkCache() As Boolean
        Get
            ' Key "_UsePlacemarkCache"; missing, empty or unparsable text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the UseGeocoderCache Value
    ''' </summary>
    ''' <value>The UseGeocoderCache, Boolean</value>
    ''' <returns>The UseGeocoderCache, Boolean</returns>
    Public Shared Property UseGeocoderCache() As Boolean
        Get
            ' Key "_UseGeocoderCache"; missing, empty or unparsable text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the ShowGrid Value
    ''' </summary>
    ''' <value>The ShowGrid, Boolean</value>
    ''' <returns>The ShowGrid, Boolean</returns>
    Public Shared Property ShowGrid() As Boolean
        Get
            ' Key "_ShowGrid"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the RoutesAvoidHighways Value
    ''' </summary>
    ''' <value>The RoutesAvoidHighways, Boolean</value>
    ''' <returns>The RoutesAvoidHighways, Boolean</returns>
    Public Shared Property RoutesAvoidHighways() As Boolean
        Get
            ' Key "_RoutesAvoidHighways"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the RoutesWalkingMode Value
    ''' </summary>
    ''' <value>The RoutesWalkingMode, Boolean</value>
    ''' <returns>The RoutesWalkingMode, Boolean</returns>
    Public Shared Property RoutesWalkingMode() As Boolean
        Get
            ' Key "_RoutesWalkingMode"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the LoadMapImagesFrom Value
    ''' </summary>
    ''' <value>The LoadMapImagesFrom, AccessMode</value>
    ''' <returns>The LoadMapImagesFrom, AccessMode</returns>
    Public Shared Property LoadMapImagesFrom() As AccessMode
        Get
            ' The setter stores the AccessMode member as its number. Enum.Parse reads that number
            ' back, and also a member name if one was written by hand. A missing, empty or
            ' unparsable value gives ServerAndCache.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return AccessMode.ServerAndCache
            End If
            Try
                Return [Enum].Parse(GetType(AccessMode), configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return AccessMode.ServerAndCache
            End Try
        End Get
        Set(ByVal value As AccessMode)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the GMapLenguage Value
    ''' </summary>
    ''' <value>The GMapLenguage, LanguageType</value>
    ''' <returns>The GMapLenguage, LanguageType</returns>
    Public Shared Property GMapLenguage() As LanguageType
        Get
            ' The key is "_GMapLenguage", spelled exactly as the property. A missing, empty or
            ' unparsable value gives LanguageType.English.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return LanguageType.English
            End If
            Try
                Return [Enum].Parse(GetType(LanguageType), configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return LanguageType.English
            End Try
        End Get
        Set(ByVal value As LanguageType)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the DefaultMapServer Value
    ''' </summary>
    ''' <value>The DefaultMapServer, MapTypeFlag</value>
    ''' <returns>The DefaultMapServer, MapTypeFlag</returns>
    Public Shared Property DefaultMapServer() As Enums.MapTypeFlag
        Get
            ' Starts at 1, which is used when nothing is stored or the stored text cannot be
            ' converted.
            Dim DefaultValue As Integer = 1
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
            Else
                Try
                    ' The stored text is converted implicitly to Integer, so "8" gives 8. If the
                    ' conversion throws and no debugger is attached, DefaultValue keeps 1.
                    DefaultValue = configvalue
                Catch
                    If Debugger.IsAttached Then Throw
                End Try
            End If
            ' A stored server is kept only if its bit overlaps the EnabledMapServers mask, which
            ' is read afresh here. Stored 8 with mask 12 gives 8 And 12 = 8, so 8 is returned.
            ' Stored 2 with mask 12 gives 0, so the lowest enabled bit is searched for.
            If (DefaultValue And EnabledMapServers) = 0 Then
                DefaultValue = 1
                ' EnabledMapServers is read a second time into a local so that the shift loop can
                ' consume it.
                Dim Enabled As Integer = EnabledMapServers
                ' Moves a single bit left once for each trailing zero bit of EnabledMapServers.
                ' Example: Enabled = 12 (binary 1100) gives 2, then 4, and stops with Enabled = 3,
                ' returning 4. With the default mask 268435487, bit 0 is set, so the result is 1.
                ' A mask of 0 has no enabled bit and leaves 1.
                While Enabled <> 0 AndAlso (Enabled Mod 2) = 0
                    DefaultValue = DefaultValue << 1
                    Enabled = Enabled >> 1
                End While
            End If
            ' The Integer is converted implicitly to Enums.MapTypeFlag on return; this does not
            ' check that the number is a defined member.
            Return DefaultValue
        End Get
        Set(ByVal value As Enums.MapTypeFlag)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' The flag is stored as its number, which the implicit Integer conversion in the
            ' getter reads back.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the CacheLocation Value
    ''' </summary>
    ''' <value>The CacheLocation, String</value>
    ''' <returns>The CacheLocation, String</returns>
    Public Shared Property CacheLocation() As String
        Get
            ' The default is a "Cache" folder inside the same application-data folder as the
            ' settings file and ends with a separator. It is rebuilt on each read and is not
            ' written to the file.
            Dim DefaultValue As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) & IO.Path.DirectorySeparatorChar & "UltimateMapsDownloader\Cache" & IO.Path.DirectorySeparatorChar
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return DefaultValue
            End If
            Try
                Return configvalue
            Catch
                If Debugger.IsAttached Then Throw
                Return DefaultValue
            End Try
        End Get
        Set(ByVal value As String)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' Stored verbatim; the getter returns it as written, without adding a trailing
            ' separator.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the TabletMode Value
    ''' </summary>
    ''' <value>The TabletMode, Boolean</value>
    ''' <returns>The TabletMode, Boolean</returns>
    Public Shared Property TabletMode() As Boolean
        Get
            ' Key "_TabletMode"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the UseGoogleChinaMaps Value
    ''' </summary>
    ''' <value>The UseGoogleChinaMaps, Boolean</value>
    ''' <returns>The UseGoogleChinaMaps, Boolean</returns>
    Public Shared Property UseGoogleChinaMaps() As Boolean
        Get
            ' Key "_UseGoogleChinaMaps"; stored independently of UseGoogleKoreaMaps, and nothing
            ' here stops both being True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the UseGoogleKoreaMaps Value
    ''' </summary>
    ''' <value>The UseGoogleKoreaMaps, Boolean</value>
    ''' <returns>The UseGoogleKoreaMaps, Boolean</returns>
    Public Shared Property UseGoogleKoreaMaps() As Boolean
        Get
            ' Key "_UseGoogleKoreaMaps"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the HomeLat Value
    ''' </summary>
    ''' <value>The HomeLat, Double</value>
    ''' <returns>The HomeLat, Double</returns>
    Public Shared Property HomeLat() As Double
        Get
            ' Double.Parse uses the current culture's decimal separator. The setter's implicit
            ' Double-to-String conversion also uses the current culture, so values round-trip as
            ' long as the culture is unchanged; text written under another culture may fail to
            ' parse or parse differently.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return 48.858051708916
            End If
            Try
                Return Double.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 48.858051708916
            End Try
        End Get
        Set(ByVal value As Double)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' The Double is stored as text in the current culture's number format.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the HomeLng Value
    ''' </summary>
    ''' <value>The HomeLng, Double</value>
    ''' <returns>The HomeLng, Double</returns>
    Public Shared Property HomeLng() As Double
        Get
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                ' Same parsing as HomeLat under the key "_HomeLng"; missing, empty or unparsable
                ' text gives the literal shown.
                Return 2.29449033737183
            End If
            Try
                Return Double.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 2.29449033737183
            End Try
        End Get
        Set(ByVal value As Double)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the HomeZoom Value
    ''' </summary>
    ''' <value>The HomeZoom, Integer</value>
    ''' <returns>The HomeZoom, Integer</returns>
    Public Shared Property HomeZoom() As Integer
        Get
            ' Key "_HomeZoom"; missing, empty or non-integer text gives 16, and no zoom range is
            ' enforced.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return 16
            End If
            Try
                Return Integer.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 16
            End Try
        End Get
        Set(ByVal value As Integer)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the WorkOffline Value
    ''' </summary>
    ''' <value>The WorkOffline, Boolean</value>
    ''' <returns>The WorkOffline, Boolean</returns>
    Public Shared Property WorkOffline() As Boolean
        Get
            ' Key "_WorkOffline"; missing, empty or unparsable text gives False.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return False
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the EnabledMapServers Value
    ''' </summary>
    ''' <value>The EnabledMapServers, Int64</value>
    ''' <returns>The EnabledMapServers, Int64</returns>
    Public Shared Property EnabledMapServers() As Int64
        Get
            ' Read on every call, with no caching, including twice per DefaultMapServer read. The
            ' text is parsed with Integer.Parse and widened to Int64, so stored text outside the
            ' 32-bit range goes to the Catch and yields the default mask.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return 268435487L
            End If
            Try
                Return Integer.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return 268435487L
            End Try
        End Get
        Set(ByVal value As Int64)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            ' The full Int64 is written as decimal text, but only values within the Integer range
            ' parse back in the getter.
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the EnableFoursquare Value
    ''' </summary>
    ''' <value>The EnableFoursquare, Boolean</value>
    ''' <returns>The EnableFoursquare, Boolean</returns>
    Public Shared Property EnableFoursquare() As Boolean
        Get
            ' Key "_EnableFoursquare"; missing, empty or unparsable text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property


    ''' <summary>
    ''' Get /Set the EnablePOI Value
    ''' </summary>
    ''' <value>The EnablePOI, Boolean</value>
    ''' <returns>The EnablePOI, Boolean</returns>
    Public Shared Property EnablePOI() As Boolean
        Get
            ' Key "_EnablePOI"; missing, empty or unparsable text gives True.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim configvalue As String = GetAppConfig(PropertyName, False)
            If configvalue = "" Or configvalue Is Nothing Then
                Return True
            End If
            Try
                Return Boolean.Parse(configvalue)
            Catch
                If Debugger.IsAttached Then Throw
                Return True
            End Try
        End Get
        Set(ByVal value As Boolean)
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property

    ''' <summary>
    ''' Reads True whenever LicenseHelpers.IsRegisteredProduct is True, without looking at the file.
    ''' Only otherwise is the stored "_IsActivated" value parsed, and missing, empty or unparsable
    ''' text gives False.
    ''' </summary>
    Public Shared Property IsActivated() As Boolean
        Get
            If Not LicenseHelpers.IsRegisteredProduct Then
                Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
                Dim configvalue As String = GetAppConfig(PropertyName, False)
                If configvalue = "" Or configvalue Is Nothing Then
                    Return False
                End If
                Try
                    Return Boolean.Parse(configvalue)
                Catch
                    If Debugger.IsAttached Then Throw
                    Return False
                End Try
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' The setter always writes the key, even when the registration check would make the
            ' getter ignore it.
            Dim PropertyName As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            SetAppConfig(PropertyName, value, False)
        End Set
    End Property
End Class
