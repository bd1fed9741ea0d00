' Keeps first-run timestamps and license state in application settings, and checks and stores
' registration codes for the program. The first-run dates are written once per key by
' SetDatesFirstRun, which each date property calls when its key is empty; the IsFirstRun
' properties compare those dates with the current minute. RegisterApplication checks a code's hash
' against an embedded list, confirms the order online, then writes the keys that
' IsRegisteredProduct later reads. IsRegisteredProduct caches its verdict in a shared field so
' later calls skip the settings and resource reads. The last few shared methods generate random
' serial lists and their hash files, which the lookups read back as embedded resources.
Imports AlreLor.ApplicationBuildingBlocks
Imports AlreLor.ApplicationBuildingBlocks.Cryptography

Public Class LicenseHelpers
#Region "Products Enums & CONSTANTS"

    ''' <summary>
    ''' Shared first-run flags; the shown code only ever sets them to True, so once raised they stay
    ''' raised for the life of the process.
    ''' </summary>
    Private Shared m_IsFirstRunLastVersion As Boolean = False
    Private Shared m_IsFirstRunMajorVersion As Boolean = False
    Private Shared m_IsFirstRun As Boolean = False

#End Region

#Region "Current Order Properties"

    ''' <summary>
    ''' Each of the three keys is written only while empty, so a key keeps the timestamp of the
    ''' first launch that saw it, and its flag is raised only in that launch. A new minor version
    ''' gets a new short-version key while the major and overall keys keep their earlier values.
    ''' </summary>
    Private Shared Sub SetDatesFirstRun()
        ''First Run
        If MyAppSettings.GetAppConfig("DFR", True).Length = 0 Then
            m_IsFirstRun = True
            MyAppSettings.SetAppConfig("DFR", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), True)
        End If

        If MyAppSettings.GetAppConfig("DFR_" & MyAppContext.ApplicationVersionMajor, True).Length = 0 Then
            m_IsFirstRunMajorVersion = True
            MyAppSettings.SetAppConfig("DFR_" & MyAppContext.ApplicationVersionMajor, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), True)
        End If

        If MyAppSettings.GetAppConfig("DFR_" & MyAppContext.ApplicationVersionShort, True).Length = 0 Then
            m_IsFirstRunLastVersion = True
            MyAppSettings.SetAppConfig("DFR_" & MyAppContext.ApplicationVersionShort, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), True)
        End If
    End Sub

    ''' <summary>
    ''' A missing key triggers SetDatesFirstRun for all three keys and yields the current time. A
    ''' value that fails to parse is rethrown under a debugger and otherwise also yields the current
    ''' time.
    ''' </summary>
    Public Shared ReadOnly Property DateFirstRun() As DateTime
        Get
            Try
                ''First Run
                Dim firstRunDate As String = MyAppSettings.GetAppConfig("DFR", True)
                If firstRunDate.Length > 0 Then
                    Return DateTime.Parse(firstRunDate)
                Else
                    SetDatesFirstRun()
                End If
            Catch
                If Debugger.IsAttached Then
                    Throw
                End If
            End Try

            Return DateTime.Now
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as DateFirstRun, keyed by "DFR_" plus the short application version.
    ''' </summary>
    Public Shared ReadOnly Property DateFirstRunLastVersion() As DateTime
        Get
            Try
                ''First Run
                Dim strDateFirstRunOnVersion As String = "DFR_" & MyAppContext.ApplicationVersionShort
                Dim strBack As String = MyAppSettings.GetAppConfig(strDateFirstRunOnVersion, True)
                If strBack.Length > 0 Then
                    Return DateTime.Parse(strBack)
                Else
                    SetDatesFirstRun()
                End If
            Catch
                If Debugger.IsAttached Then
                    Throw
                End If
            End Try

            Return DateTime.Now
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as DateFirstRun, keyed by "DFR_" plus the major application version.
    ''' </summary>
    Public Shared ReadOnly Property DateFirstRunLastMajorVersion() As DateTime
        Get
            Try
                ''First Run
                Dim strDateFirstRunOnMajorVersion As String = "DFR_" & MyAppContext.ApplicationVersionMajor
                Dim strBack As String = MyAppSettings.GetAppConfig(strDateFirstRunOnMajorVersion, True)
                If strBack.Length > 0 Then
                    Return DateTime.Parse(strBack)
                Else
                    SetDatesFirstRun()
                End If
            Catch
                If Debugger.IsAttached Then
                    Throw
                End If
            End Try

            Return DateTime.Now
        End Get
    End Property

    Public Shared ReadOnly Property IsFirstRunLatestVersion() As Boolean
        Get
            ' Reading the date may itself write the key, and it then returns the current time. The
            ' minute strings then match, so the very first read reports True. A date stored within
            ' the same minute also matches.
            If DateFirstRunLastVersion.ToString("yyyy-MM-dd hh:mm") = DateTime.Now.ToString("yyyy-MM-dd hh:mm") Then
                m_IsFirstRunLastVersion = True
            End If
            Return m_IsFirstRunLastVersion
        End Get
    End Property

    Public Shared ReadOnly Property IsFirstRunMajorVersion() As Boolean
        Get
            If DateFirstRunLastMajorVersion.ToString("yyyy-MM-dd hh:mm") = DateTime.Now.ToString("yyyy-MM-dd hh:mm") Then
                m_IsFirstRunMajorVersion = True
            End If

            Return m_IsFirstRunMajorVersion
        End Get
    End Property

    ''' <summary>
    ''' Combines two signals: the flag raised when SetDatesFirstRun wrote "DFR" in this process, and
    ''' a stored first-run date that falls in the current minute.
    ''' </summary>
    Public Shared ReadOnly Property IsFirstRun() As Boolean
        Get
            If DateFirstRun.ToString("yyyy-MM-dd hh:mm") = DateTime.Now.ToString("yyyy-MM-dd hh:mm") Then
                m_IsFirstRun = True
            End If
            Return m_IsFirstRun
        End Get
    End Property

    Public Shared ReadOnly Property BuyNowURL() As String
        Get
            ' The decrypted prefix is joined directly to the application code name with no
            ' separator.
            Return String.Concat(Symmetric.QuickDecrypt(""), MyAppContext.ApplicationCodeName)
        End Get
    End Property

    ''' <summary>
    ''' A new SOAP client over a plain BasicHttpBinding is built on every call, pointed at the
    ''' decrypted endpoint address.
    ''' </summary>
    Public Shared Function GetRegistrationWebService() As AlreLorWS.ProductRegistrationSoapClient
        Dim URL As String = Symmetric.QuickDecrypt("hjUEsXe1bgwo1BbJLZO2KL6X+SLmJauXKNQmpKWeFIEKI8UT5SvaZGyvOlr8w9Oevi7eASKa8uIOh8uhD2731Q==")
        Dim b As New System.ServiceModel.BasicHttpBinding()
        Dim ep As New System.ServiceModel.EndpointAddress(URL)
        Return New AlreLorWS.ProductRegistrationSoapClient(b, ep)
    End Function

    Public Shared Property Uninstalled() As Boolean
        Get
            Dim RegUnistalled As String = "UNST"
            Dim regValue As String = MyAppSettings.GetAppConfig(RegUnistalled, True)

            ' A missing or empty value means not uninstalled. Text that Boolean.Parse rejects is
            ' rethrown only under a debugger and otherwise read as False.
            If regValue = "" Or regValue Is Nothing Then
                Return False
            Else
                Try
                    Return Boolean.Parse(regValue)
                Catch
                    If Debugger.IsAttached Then
                        Throw
                    End If
                    Return False
                End Try
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Stored as CStr of the Boolean, which Boolean.Parse in the getter reads back.
            MyAppSettings.SetAppConfig("UNST", CStr(value), True)
        End Set
    End Property

#Region "Commercial License"
    ''' <summary>
    ''' Accepts a few literal codes outright. Any other trimmed code is hashed with MD5, and its
    ''' Base64 form is looked up in the s.4.0.enc list. specialCast is an Integer tested as a
    ''' condition, so any nonzero value counts as True.
    ''' </summary>
    Public Shared Function IsOlderCode(ByVal regCode As String)
        regCode = regCode.Trim()
        Dim specialCast As Integer = 0
        If regCode = "2807978" OrElse regCode = "9780728" Then
            specialCast = 1
        ElseIf regCode = "03292011" Then
            specialCast = 1
        End If
        If specialCast Then
            Return True
        Else
            Dim hash = New AlreLor.ApplicationBuildingBlocks.Cryptography.Hash(AlreLor.ApplicationBuildingBlocks.Cryptography.Hash.Provider.MD5)
            Dim data = New AlreLor.ApplicationBuildingBlocks.Cryptography.Data(regCode)
            Dim HashCode = hash.Calculate(data).Base64
            If CheckIfRegCodeExistsInFile("s.4.0.enc", CStr(HashCode)) Then
                Return True
            End If
            Return False
        End If
    End Function

    Public Shared Sub IncreaseInstallCounter()
        Try
            ' Continues only while the current version's first-run timestamp is in the current
            ' minute, so in practice only in the launch that first recorded this version.
            If DateFirstRunLastVersion.ToString("yyyy-MM-dd hh:mm") <> DateTime.Now.ToString("yyyy-MM-dd hh:mm") Then
                Exit Sub
            End If

            If Debugger.IsAttached = False Then
                Dim isFirst As Boolean = IsFirstRun()
                Dim ProductName As String = MyAppContext.ApplicationCodeName
                Dim ActionType As String = String.Concat(CStr(IIf(isFirst, "new_", "update_")), MyAppContext.ApplicationVersion.Replace(".", "-"))
                ' Both templates take the product code name as {0} and the action as {1}.
                Dim newURLDL As String = String.Format(Symmetric.QuickDecrypt(""), ProductName, ActionType)
                Dim newURLVL As String = String.Format(Symmetric.QuickDecrypt(""), ProductName, ActionType)
                ' Each request has its own Try, so a failure of the first still lets the second be
                ' sent.
                Try
                    Dim wc = New System.Net.WebClient()
                    wc.DownloadString(New Uri(newURLDL))
                Catch ex As Exception
                    MyAppContext.HandleDebugException(ex)
                End Try
                Try
                    Dim wc2 = New System.Net.WebClient()
                    wc2.DownloadString(New Uri(newURLVL))
                Catch ex As Exception
                    MyAppContext.HandleDebugException(ex)
                End Try
            End If
        Catch ex As Exception
            MyAppContext.HandleDebugException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The value is stored as yyyy-MM-dd by RegisterApplication. A missing key returns Nothing,
    ''' which for DateTime is DateTime.MinValue.
    ''' </summary>
    Public Shared ReadOnly Property RegistrationDate() As DateTime
        Get
            Try
                Dim strRRLRD As String = MyAppSettings.GetAppConfig("RRLRD", True)
                If strRRLRD.Length > 0 Then
                    Return DateTime.Parse(strRRLRD)
                Else
                    Return Nothing
                End If
            Catch
                If Debugger.IsAttached Then
                    Throw
                End If
            End Try

            Return Nothing
        End Get
    End Property

    Public Shared Property LicensedUserFullName() As String
        Get
            ' Inside a property accessor GetCurrentMethod is the accessor itself.
            ' "get_LicensedUserFullName".Substring(3) gives "_LicensedUserFullName", and the
            ' setter gives the same key from "set_LicensedUserFullName".
            Dim regUser As String = System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3)
            Dim regValue As String = MyAppSettings.GetAppConfig(regUser, False)

            ' An empty or missing name is shown as the trial label.
            If regValue = "" Or regValue Is Nothing Then
                Return "TRIAL COPY"
            Else
                Try
                    Return regValue
                Catch
                    If Debugger.IsAttached Then
                        Throw
                    End If
                    Return "TRIAL COPY"
                End Try
            End If
        End Get
        Set(ByVal value As String)
            MyAppSettings.SetAppConfig(System.Reflection.MethodInfo.GetCurrentMethod.Name.Substring(3), value, False)
        End Set
    End Property

    ''' <summary>
    ''' Returns the order id saved by RegisterApplication, or "" when none is stored.
    ''' </summary>
    Public Shared ReadOnly Property OrderID() As String
        Get
            Dim regOrderID As String = "RROI"
            Dim regValue As String = MyAppSettings.GetAppConfig(regOrderID, True)

            If regValue = "" Or regValue Is Nothing Then
                Return ""
            Else
                Try
                    Return regValue
                Catch
                    If Debugger.IsAttached Then
                        Throw
                    End If
                    Return ""
                End Try
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the nine-digit code part saved by RegisterApplication, without any time-limit
    ''' suffix.
    ''' </summary>
    Public Shared ReadOnly Property RegistrationCode() As String
        Get
            Dim regCode As String = "RRLK"
            Dim regValue As String = MyAppSettings.GetAppConfig(regCode, True)

            If regValue = "" Or regValue Is Nothing Then
                Return ""
            Else
                Try
                    Return regValue
                Catch
                    If Debugger.IsAttached Then
                        Throw
                    End If
                    Return ""
                End Try
            End If
        End Get
    End Property

    ''' <summary>
    ''' Cached verdict: 1 means registered, 0 or -1 means not registered (-1 after a time license
    ''' ran out). The starting value 1000 matches neither, so the first call does the full check.
    ''' </summary>
    Private Shared m_IsRegisteredProductCache As Integer = 1000

    Public Shared ReadOnly Property IsRegisteredProduct() As Boolean
        Get
            If m_IsRegisteredProductCache <= 0 Then
                Return False
            End If
            If m_IsRegisteredProductCache = 1 Then
                Return True
            End If

            Dim HashCode As String = MyAppSettings.GetAppConfig("RRLKH", True)
            Dim dtRegistrationDate As DateTime = RegistrationDate

            ' The stored hash must appear in s.4.5.enc, or in s.4.0.enc together with a
            ' registration date after the fixed cutoff. A missing date is MinValue and fails the
            ' cutoff. Because the operator is And, both sides of that inner test are evaluated.
            If HashCode.Length > 0 AndAlso (CheckIfRegCodeExists(HashCode) OrElse (CheckIfRegCodeExistsInFile("s.4.0.enc", HashCode) And dtRegistrationDate > New DateTime(2015, 5, 1))) Then
                ''Check if this is an limited time license
                'RRLTL ' REGISTRATION RENTRY LIMIT TIME LICENSE
                If MyAppSettings.GetAppConfig(String.Concat("RRLTL", HashCode), True) = "FINISHED" Then
                    m_IsRegisteredProductCache = -1 ' this is finished time license
                    Return False ''finished license
                End If

                ' The days value comes from the three-digit suffix RegisterApplication captured,
                ' and "999" means no expiry. For example, with "030" the license is still valid on
                ' the registration day plus 30 and ends the day after.
                Dim TimeLimitDays As String = MyAppSettings.GetAppConfig("RRLTL", True)
                If TimeLimitDays <> "" Then
                    If TimeLimitDays <> "999" Then
                        If Date.Today > dtRegistrationDate.AddDays(Integer.Parse(TimeLimitDays)) Then
                            ' The FINISHED mark is keyed by the hash, so the expiry sticks even if
                            ' RRLTL is later changed or cleared.
                            MyAppSettings.SetAppConfig(String.Concat("RRLTL", HashCode), "FINISHED", True)
                            m_IsRegisteredProductCache = -1 ' this is finished time license
                            Return False ''finished license
                        End If
                    End If
                End If

                ' A valid license whose uninstalled flag is True falls through and is cached as 0.
                If Uninstalled = False Then
                    m_IsRegisteredProductCache = 1
                    Return True
                End If
            End If
            m_IsRegisteredProductCache = 0
            Return False
        End Get
    End Property

    Private Shared Function CheckIfRegCodeExists(ByVal regCodeHash As String) As Boolean
        Return CheckIfRegCodeExistsInFile("s.4.5.enc", regCodeHash)
    End Function

    ''' <summary>
    ''' Only s.4.0.enc is stored encrypted. It is decrypted whole, split on carriage returns, and
    ''' each piece is trimmed to drop the line feeds. Other resources are read as plain lines of
    ''' hashes. Both branches scan linearly, skip blank entries and return on the first exact match.
    ''' </summary>
    Private Shared Function CheckIfRegCodeExistsInFile(ByVal file As String, ByVal regCodeHash As String) As Boolean
        If file = "s.4.0.enc" Then
            Using sr As IO.StreamReader = New IO.StreamReader(Helpers.GetResourceStream(file))
                Dim EncryptText As String = sr.ReadToEnd()
                Dim DecyrptText As String = Symmetric.QuickDecrypt(EncryptText)
                For Each codehash As String In DecyrptText.Split(CChar(vbCr))
                    codehash = codehash.Trim
                    If codehash = "" OrElse codehash <> regCodeHash Then
                        Continue For
                    End If
                    Return True
                Next
            End Using
        Else
            Using sr As IO.StreamReader = New IO.StreamReader(Helpers.GetResourceStream(file))
                Do While sr.EndOfStream = False
                    Dim codehash As String = sr.ReadLine().Trim()
                    If codehash = "" OrElse codehash <> regCodeHash Then
                        Continue Do
                    End If
                    Return True
                Loop
            End Using
        End If

        Return False
    End Function

    ''' <summary>
    ''' The code must be nine digits in three groups of three, with an optional three-digit day
    ''' limit appended. For example, "123-456-789030" splits into "123-456-789" and "030". The SHA1
    ''' hash is taken over the whole trimmed code, suffix included, so the hash list must hold
    ''' hashes of the full strings.
    ''' </summary>
    Public Shared Function RegisterApplication(ByVal OrderID As String, ByVal regCode As String, ByVal UserName As String, ByVal CompanyName As String) As Boolean
        regCode = regCode.Trim()
        OrderID = OrderID.Trim()
        Dim regCodePartPattern As String = "^(?<regCode>\d{3}-\d{3}-\d{3})(?<timeLimit>\d{3}){0,1}$"
        Dim objRegex As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex(regCodePartPattern, System.Text.RegularExpressions.RegexOptions.CultureInvariant Or System.Text.RegularExpressions.RegexOptions.Compiled Or System.Text.RegularExpressions.RegexOptions.Singleline)
        ' Format errors throw, while an unknown code or a rejected order returns False.
        If Not objRegex.IsMatch(regCode) Then
            Throw New Exception("Invalid registration code. Please try again.")
        End If
        Dim regCodePart As String = objRegex.Match(regCode).Groups("regCode").Value
        Dim timeLimit As String = objRegex.Match(regCode).Groups("timeLimit").Value
        Dim hash = New AlreLor.ApplicationBuildingBlocks.Cryptography.Hash(AlreLor.ApplicationBuildingBlocks.Cryptography.Hash.Provider.Sha1)
        Dim data = New AlreLor.ApplicationBuildingBlocks.Cryptography.Data(regCode)
        Dim HashCode = hash.Calculate(data).Base64
        If CheckIfRegCodeExists(CStr(HashCode)) Then
            ' Nothing is written before the online check passes, so a rejected order leaves the
            ' settings untouched.
            If CheckOrderOnline(OrderID, regCodePart, UserName, CompanyName) Then
                MyAppSettings.SetAppConfig("RRLKH", CStr(HashCode), True)
                MyAppSettings.SetAppConfig("RRLK", regCodePart, True)
                MyAppSettings.SetAppConfig("RROI", OrderID, True)
                MyAppSettings.SetAppConfig("RRLRD", Date.Today.ToString("yyyy-MM-dd"), True)
                ' Without a suffix, any RRLTL value already stored is left in place.
                If timeLimit <> "" Then
                    MyAppSettings.SetAppConfig("RRLTL", timeLimit, True)
                End If
                Uninstalled = False
                ' Sets the cache directly so IsRegisteredProduct returns True without rereading
                ' the settings.
                m_IsRegisteredProductCache = 1
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only a reply starting with "ERROR" blocks registration. "OK", "WARNING", any other reply,
    ''' and even a failed call all return True after showing a message. An "OK:" reply shows the
    ''' server's text to the user.
    ''' </summary>
    Private Shared Function CheckOrderOnline(ByVal OrderId As String, ByVal RegCode As String, ByVal UserName As String, ByVal CompanyName As String) As Boolean
        Dim strResult As String
        Try
            Dim objSC As AlreLorWS.ProductRegistrationSoapClient = GetRegistrationWebService()
            strResult = objSC.CheckOrder(MyAppContext.ApplicationCodeName, MyAppContext.ApplicationVersion, OrderId, RegCode, UserName, CompanyName)
            If strResult.StartsWith("OK") Then
                If strResult.StartsWith("OK:") Then
                    Helpers.ShowInfo(strResult, "Information - Ultimate Maps Downloader")
                End If
                Return True
            ElseIf strResult.StartsWith("ERROR") Then
                Helpers.ShowError(strResult, "An ERROR has occurred (Ultimate Maps Downloader)")
                Return False
            ElseIf strResult.StartsWith("WARNING") Then
                Helpers.ShowWarning(strResult, "Warning - Ultimate Maps Downloader")
                Return True
            Else
                Helpers.ShowWarning("Thank you for registering your product.", "Warning - Ultimate Maps Downloader")
                Return True
            End If
        Catch ex As Exception
            MyAppContext.HandleException(ex)
            Helpers.ShowWarning("There was an error uploading your license information but your product will still be unlocked since you have valid registration key. Please send your registration details (name, order id and license code) over email. We are sorry for any inconveniences.", "Warning - Ultimate Maps Downloader")
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Writes 1000 plain codes to s.{version}, then their hash list to s.{version}.enc next to it.
    ''' </summary>
    Public Shared Sub CreateAndEncryptSerialFile(ByVal version As String)
        Dim pathAndFileName As String = String.Format("C:\Visual Studio Projects\umd\trunk\UltimateMapsDownloader\ProgramData\s.{0}", version)
        CreateSerialsFile(pathAndFileName, 1000)
        EncryptSerialsFile(pathAndFileName)
    End Sub

    ''' <summary>
    ''' Each non-empty line is hashed exactly as read, without trimming, as SHA1 in Base64. The
    ''' sorted hashes go one per line into FileName plus ".enc", in the plain-line format read by
    ''' the non-encrypted branch of CheckIfRegCodeExistsInFile.
    ''' </summary>
    Public Shared Sub EncryptSerialsFile(ByVal FileName As String)
        Dim hash = New AlreLor.ApplicationBuildingBlocks.Cryptography.Hash(AlreLor.ApplicationBuildingBlocks.Cryptography.Hash.Provider.Sha1)
        Dim source = IO.File.ReadLines(FileName)
        Dim lstHashCodes As New List(Of String)
        For Each l As String In source
            If l <> "" Then
                Dim data = New AlreLor.ApplicationBuildingBlocks.Cryptography.Data(l)
                lstHashCodes.Add(hash.Calculate(data).Base64)
            End If
        Next
        lstHashCodes.Sort()
        Dim sb = New System.Text.StringBuilder()
        For Each l As String In lstHashCodes
            sb.AppendLine(l)
        Next
        IO.File.WriteAllText(String.Concat(FileName, ".enc"), sb.ToString())
    End Sub

    ''' <summary>
    ''' Each group is padded to three digits, so 7, 512 and 940 give "007-512-940". Codes are random
    ''' and are not deduplicated, so the list may contain repeats.
    ''' </summary>
    Public Shared Sub CreateSerialsFile(ByVal FileName As String, ByVal NumberOfCodes As Integer)
        Dim lstSerials As New List(Of String)
        Using rnd As New System.Security.Cryptography.RNGCryptoServiceProvider()
            For i As Integer = 1 To NumberOfCodes
                lstSerials.Add(String.Format("{0:000}-{1:000}-{2:000}", SecureNext(rnd, 999), SecureNext(rnd, 999), SecureNext(rnd, 999)))
            Next
        End Using

        lstSerials.Sort()
        Dim sb = New System.Text.StringBuilder
        For Each l As String In lstSerials
            sb.AppendLine(l)
        Next
        IO.File.WriteAllText(FileName, sb.ToString())
    End Sub

    ''' <summary>
    ''' Four random bytes become a UInt32 taken modulo maxValue, so a maxValue of 999 yields 0
    ''' through 998.
    ''' </summary>
    Private Shared Function SecureNext(ByVal rng As System.Security.Cryptography.RandomNumberGenerator, ByVal maxValue As Integer) As Integer
        Dim bytes(3) As Byte
        rng.GetBytes(bytes)
        Return CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maxValue))
    End Function
#End Region

#End Region

    ''' <summary>
    ''' With no explicit values, the members number from Unknown = 0 to Percent50 = 6 in declaration
    ''' order.
    ''' </summary>
    Public Enum DiscountypeEnum
        Unknown
        Percent0
        Percent10
        Percent15
        Percent20
        Percent25
        Percent50
    End Enum
End Class
