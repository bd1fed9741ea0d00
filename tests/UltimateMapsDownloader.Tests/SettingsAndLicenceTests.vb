''' <summary>
''' What the program's start rests on: the settings file and the first-run, trial and
''' registration checks.
''' </summary>
<Collection("Program")>
Public Class SettingsAndLicenceTests

    ''' <summary>
    ''' The fixture points XDG_CONFIG_HOME at a fresh temp folder per run, so this file starts
    ''' absent and the tests never read or change real user settings.
    ''' </summary>
    Private Shared ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(ProgramFixture.SettingsFolder, "UltimateMapsDownloader", "mysettings.config")
        End Get
    End Property

    <Fact>
    Public Sub AppConfig_RoundTripsPlainAndEncryptedValuesThroughTheFile()
        MyAppSettings.SetAppConfig("PlainKey", "plain value", False)
        ' Storing one value plainly and one encrypted, then reading the raw file, shows the flag
        ' alone decides whether the text is written as is.
        MyAppSettings.SetAppConfig("SecretKey", "secret value", True)

        Dim stored As String = File.ReadAllText(SettingsFile)
        Assert.Contains("plain value", stored)
        Assert.DoesNotContain("secret value", stored)
        Assert.Equal("plain value", MyAppSettings.GetAppConfig("PlainKey", False))
        Assert.Equal("secret value", MyAppSettings.GetAppConfig("SecretKey", True))
        ' A key never written reads back as an empty string rather than throwing.
        Assert.Equal("", MyAppSettings.GetAppConfig("MissingKey", True))
    End Sub

    <Fact>
    Public Sub Settings_GiveDefaultsUntilSet_AndDefaultServerFallsBackToAnEnabledOne()
        Assert.True(MyAppSettings.EnableFoursquare)
        ' These defaults hold only while the keys are unset in the shared settings file, which is
        ' why the Finally block below puts the mask back.
        Assert.Equal(268435487L, MyAppSettings.EnabledMapServers)
        Assert.Equal(Enums.MapTypeFlag.OpenStreetMap, MyAppSettings.DefaultMapServer)

        MyAppSettings.DefaultMapServer = Enums.MapTypeFlag.OpenStreetMap
        MyAppSettings.EnabledMapServers = Enums.MapTypeFlag.OpenCycleTransportMap Or Enums.MapTypeFlag.OpenCycleLandscapeMap
        Try
            ' OpenStreetMap is stored as default but is not in the enabled mask, so the getter
            ' falls back to an enabled server, here OpenCycleTransportMap.
            Assert.Equal(Enums.MapTypeFlag.OpenCycleTransportMap, MyAppSettings.DefaultMapServer)
            ' a stored mask with no server enabled gives the first server instead of hanging
            MyAppSettings.EnabledMapServers = 0
            ' Reading on a task with a five-second wait turns an endless loop in the getter into a
            ' failed assertion instead of a hung run.
            Dim reading As Threading.Tasks.Task(Of Enums.MapTypeFlag) = Threading.Tasks.Task.Run(Function() MyAppSettings.DefaultMapServer)
            Assert.True(reading.Wait(5000))
            Assert.Equal(Enums.MapTypeFlag.OpenStreetMap, reading.Result)
        Finally
            MyAppSettings.EnabledMapServers = 268435487L
        End Try
    End Sub

    <Fact>
    Public Sub FirstRun_IsStoredOnce_AndTheTrialCountsFromIt()
        Dim firstRun As Date = LicenseHelpers.DateFirstRunLastVersion
        Assert.True(LicenseHelpers.IsFirstRunLatestVersion)
        Assert.InRange(firstRun, Date.Now.AddMinutes(-5), Date.Now.AddSeconds(1))
        ' A second read within one second of the first shows the date is stored on first use, not
        ' recomputed.
        Assert.Equal(firstRun, LicenseHelpers.DateFirstRunLastVersion, TimeSpan.FromSeconds(1))
        Assert.False(LicenseHelpers.IsRegisteredProduct)
        Assert.False(Date.Now > LicenseHelpers.DateFirstRunLastVersion.AddDays(MyAppContext.TrialPeriod))
    End Sub

    <Fact>
    Public Sub RegisterApplication_RefusesMalformedAndUnknownCodes()
        ' A code not shaped like three groups throws, while a well-formed but unknown code below
        ' just returns False.
        Dim malformed As Exception = Assert.ThrowsAny(Of Exception)(Function() LicenseHelpers.RegisterApplication("1", "12-34", "Name", "Company"))
        Assert.Contains("Invalid registration code", malformed.Message)
        Assert.False(LicenseHelpers.RegisterApplication("1", "123-456-789", "Name", "Company"))
        Assert.False(LicenseHelpers.IsRegisteredProduct)
    End Sub

    <Fact>
    Public Sub IsOlderCode_KnowsTheOldSpecialCodesOnly()
        ' The padded value still matches, so surrounding whitespace does not stop the comparison.
        Assert.True(LicenseHelpers.IsOlderCode(" 2807978 "))
        Assert.True(LicenseHelpers.IsOlderCode("03292011"))
        Assert.False(LicenseHelpers.IsOlderCode("123-456-789"))
    End Sub
End Class
