Imports System.Threading
Imports DevExpress.Skins.Skin
Imports DevExpress.UserSkins
Imports DevExpress.Utils
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports AlreLor
Imports AlreLor.ApplicationBuildingBlocks
Imports System.ServiceModel
Imports AlreLor.Web.API
Imports AlreLor.ApplicationBuildingBlocks.LogHelper
Imports System.Threading.Tasks
Module Main

Private c_StatusBarIdleText As String = "Ultimate Maps Downloader."

''' <summary>
''' Runs each time the message queue empties, so a wait cursor or busy status text set during
''' work is reset once the work ends. Errors are dropped so an idle tick never reaches the
''' global exception handler.
''' </summary>
Private Sub OnApplicationIdle(ByVal sender As Object, ByVal e As EventArgs)
	Try
		If Cursor.Current Is Cursors.WaitCursor Then
			Cursor.Current = Cursors.Default
		End If
		If MyAppForms.MainForm.lblStatusBarText.Caption <> c_StatusBarIdleText Then
			MyAppForms.MainForm.lblStatusBarText.Caption = c_StatusBarIdleText
			MyAppForms.MainForm.lblStatusBarText.ImageIndex = 0
		End If
	Catch
	End Try
End Sub

Private Sub OnApplicationExit(ByVal sender As Object, ByVal e As EventArgs)
End Sub

''' <summary>
''' UI-thread, AppDomain and unobserved task exceptions all go to the same handler.
''' </summary>
Private Sub OnApplicationThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
	MyAppContext.HandleException(e.Exception)
End Sub

Private Sub OnCurrentDomainUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
	MyAppContext.HandleException(DirectCast(e.ExceptionObject, Exception))
End Sub

Private Sub MyUnobservedTaskException(sender As Object, e As UnobservedTaskExceptionEventArgs)
	MyAppContext.HandleException(e.Exception)
	End Sub

	<STAThread()>
	Public Sub Main()
		' Handlers are added first so a failure in any later startup step still reaches
		' HandleException.
		Try
			'Enabling the application event handlers
			AddHandler Application.Idle, AddressOf OnApplicationIdle
			AddHandler Application.ApplicationExit, AddressOf OnApplicationExit
			AddHandler Application.ThreadException, AddressOf OnApplicationThreadException
			AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnCurrentDomainUnhandledException
		AddHandler TaskScheduler.UnobservedTaskException, AddressOf MyUnobservedTaskException

		'Allow cross thread call without the extra code using threads
		Control.CheckForIllegalCrossThreadCalls = False

		'Enable the visual styles
		Application.EnableVisualStyles()
		SetApplicationStyle()

		' An uninstall run stops here, before icon loading, the licence checks and the main
		' form's message loop.
		If UninstallCheck() Then
			Return
		End If

		'Refresh the cached icons images for the umd markers (for speeding up the makers display)
		Dim refreshUmdMarkers As Task = New Task(AddressOf UmdMarker.ReloadIconImages)
		' Neither task is awaited. IconImages and OnRender reload the lists themselves when
		' they are empty, so drawing does not depend on these tasks finishing.
		refreshUmdMarkers.Start()

		'Refresh the cached icons images for the foursquare markers (for speeding up the makers display)
		Dim refreshFoursquareMarkers As Task = New Task(AddressOf FoursquareMarker.ReloadIconImages)
		refreshFoursquareMarkers.Start()

		'Check what we have for the registration / evaluation code of the application
		If LicenseHelpers.IsFirstRunLatestVersion Then
			' The install counter is raised only on the first run of this version, and that
			' run shows the About form instead of the trial check.
			LicenseHelpers.IncreaseInstallCounter()
		End If
		If LicenseHelpers.IsFirstRunLatestVersion Then
			Dim frm_info As New frmAbout
			frm_info.ShowDialog()
		ElseIf Not LicenseHelpers.IsRegisteredProduct Then
			'Forcing the user to register if he tries to use the program for more time than 15 days
			If Date.Now > LicenseHelpers.DateFirstRunLastVersion.AddDays(15) Then
				Helpers.ShowWarning("We are offering 15 days evaluation for the users to test and evaluate Ultimate Maps Downloader. If you want to use it further you will have to buy the license from http://www.vendor-site.example/", "Warning - Ultimate Maps Downloader")
				If MyAppForms.MainForm.ShowDiscountOffer(LicenseHelpers.DiscountypeEnum.Unknown) = System.Windows.Forms.DialogResult.OK Then
					Dim frm_reg As New frmRegisterProduct
					frm_reg.ShowDialog()
				Else
					Dim frm_info As New frmAbout
					frm_info.ShowDialog()
				End If


				' Checked again because the dialogs above may have registered the product. If
				' it is still unregistered, Main returns and the main form never runs.
				If Not LicenseHelpers.IsRegisteredProduct Then
					' Exiting the program
					Return
				End If
			End If
		End If

		' Loading the global application options
		frmOptions.SetGlobalApplicationOptions()

		'Run the application
		Application.Run(MyAppForms.MainForm)
	Catch ex As Exception
		' Anything thrown during startup or by Application.Run ends here, after which Main
		' returns and the process exits.
		MyAppContext.HandleException(ex)
	End Try
End Sub


''' <summary>
''' Configure the custom application style from the settings
''' </summary>
''' <remarks></remarks>
Private Sub SetApplicationStyle()
	' The bonus skins must be registered before any SkinName below can refer to them.
	Try
		'Register Bonus Skins
		BonusSkins.Register()
		' Enables form skin support.
		SkinManager.EnableFormSkins()
		' Enables MDI form skin support.
		SkinManager.EnableMdiFormSkins()

		' Enabling the holiday skins if this option is enabled.
		If MyAppSettings.HolidaySkins AndAlso Not System.Diagnostics.Debugger.IsAttached Then
			' Let's setup the holiday skins
			Dim fromDate As DateTime
			Dim toDate As DateTime
			' Today's date is read once, so every window below is compared against the same day.
			Dim now As DateTime = DateTime.Today

			'Christmas Holiday Season (December 23 to January 7)
			fromDate = DateTime.Today
			toDate = DateTime.Today
			fromDate = New DateTime(now.Year, 12, 23)
			toDate = New DateTime(now.Year + 1, 1, 7)
			' This window crosses the year end. On 3 January of year Y it becomes 23 December
			' of Y-1 to 7 January of Y, instead of a December that has not come yet.
			If now.Month = 1 Then
				fromDate = fromDate.AddYears(-1)
				toDate = toDate.AddYears(-1)
			End If
			' Both bounds and today are midnight, so the first and the last day count whole, here
			' and in the windows below.
			If now >= fromDate AndAlso now <= toDate Then
				UserLookAndFeel.Default.SkinName = "Xmas 2008 Blue"
				' The first matching window wins, and the user's chosen style is skipped for
				' this session.
				Return
			End If

			' Halloween Party (October 28 to November 1)
			fromDate = New DateTime(now.Year, 10, 28)
			toDate = New DateTime(now.Year, 11, 1)
			If now >= fromDate AndAlso now <= toDate Then
				UserLookAndFeel.Default.SkinName = "Pumpkin"
				Return
			End If

			' St. Valentine's Day (February 13 to 15)
			fromDate = New DateTime(now.Year, 2, 13)
			toDate = New DateTime(now.Year, 2, 15)
			If now >= fromDate AndAlso now <= toDate Then
				UserLookAndFeel.Default.SkinName = "Valentine"
				Return
			End If

			' Summer Holiday (June 21 to June 26)
			fromDate = New DateTime(now.Year, 6, 21)
			toDate = New DateTime(now.Year, 6, 26)
			If now >= fromDate AndAlso now <= toDate Then
				UserLookAndFeel.Default.SkinName = "Summer 2008"
				Return
			End If

			' Springtime Party (March 20 to 25)
			fromDate = New DateTime(now.Year, 3, 20)
			toDate = New DateTime(now.Year, 3, 25)
			If now >= fromDate AndAlso now <= toDate Then
				UserLookAndFeel.Default.SkinName = "Springtime"
				Return
			End If
		End If

		' Reached when holiday skins are off, a debugger is attached, or no window matched.
		UserLookAndFeel.Default.SkinName = MyAppSettings.ApplicationStyle
	Catch ex As Exception
		' A style that fails to apply is replaced in the settings, so the next start does not
		' hit the same error.
		MyAppSettings.ApplicationStyle = "Seven Classic"
		LogException(ex)
		MsgBox(ex.Message)
	End Try
End Sub

''' <summary>
''' Check if the application will be uninstall
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Private Function UninstallCheck() As Boolean
	' Matched after trimming and lowercasing, so " UninstallApp " also counts. Argument 0, the
	' executable path, is scanned too.
	Const cuninstall As String = "uninstallapp"
	Try
		Dim args() As String = Environment.GetCommandLineArgs
		'Check if we have uninstallApp parameter
		Dim uninstall As Boolean = False
		For Each argument As String In args
			If argument.Trim.ToLower() = cuninstall Then
				uninstall = True
				Exit For
			End If
		Next
		If Not uninstall Then Return False

		MyAppForms.MainForm.ShowWaitForm("Please Wait", "Removing the application from the system...")
		' Kept in its own Try so a failed online report does not stop the cache cleanup below.
		Try
			'Uploading the uploads install details from the online server too
			If LicenseHelpers.IsRegisteredProduct Then
				Dim registrationService As AlreLorWS.ProductRegistrationSoapClient = LicenseHelpers.GetRegistrationWebService()
				Dim mess As String = registrationService.Uninstall(MyAppContext.ApplicationCodeName, MyAppContext.ApplicationVersion, LicenseHelpers.OrderID, LicenseHelpers.RegistrationCode)
				' Any reply other than "OK" is shown to the user as information and does not
				' stop the uninstall.
				If mess <> "OK" Then
					Helpers.ShowInfo(mess, "Information - Ultimate Maps Downloader")
				End If
			End If
		Catch ex As Exception
			Helpers.ShowWarning("Error while uploading the uninstall details. The installer will continue with removing the application from the system. ERROR: " + ex.Message, "Warning - Ultimate Maps Downloader")
		End Try

		'Clear the maps cached information
		MyAppForms.MainForm.ShowWaitForm("Cleaning data", "Working...")
		' Only a map window points the tile cache at the program's folder, and this run opens none.
		Using cacheOwner As New GMap.NET.WindowsForms.GMapControl With {.CacheLocation = MyAppSettings.CacheLocation}
		End Using
		' The cutoff is the latest date there is, so every cached tile counts as older and is removed.
		GMap.NET.GMaps.Instance.PrimaryCache.DeleteOlderThan(Date.MaxValue, Nothing)
		GMap.NET.GMaps.Instance.OptimizeMapDb("")

		' Set only when the cleanup got this far without an exception.
		LicenseHelpers.Uninstalled = True
	Catch ex As Exception
		Helpers.ShowWarning("Error while removing the application. The installer will continue with removing the application from the system. ERROR: " + ex.Message, "Warning - Ultimate Maps Downloader")
	Finally
		MyAppForms.MainForm.CloseWaitForm()
	End Try
	' True on every uninstall run, even after errors, so Main always exits.
	Return True
End Function

End Module
