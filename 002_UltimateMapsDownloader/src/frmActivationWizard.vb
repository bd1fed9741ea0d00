''' <summary>
''' Runs an activation wizard where the user either registers a licensed copy or enters a trial key.
''' On load it swaps placeholder tokens in the page and label texts for application details and
''' links. When moving forward, the licensed path opens the registration dialog and jumps to the
''' completion page, while the trial path checks the key's prefix. Both paths set
''' MyAppSettings.IsActivated to True. Hyperlinks in the labels either open their link or copy it to
''' the clipboard.
''' </summary>
Public Class frmActivationWizard

    ''' <summary>
    ''' Every trial key must start with this prefix: the upper-cased application code name followed
    ''' by "TRIAL-".
    ''' </summary>
    Private m_TeialAkticationKeyStart As String = MyAppContext.ApplicationCodeName.ToUpper + "TRIAL-"

    Private Sub frmActivationWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = MyAppContext.ApplicationNameAndVersion + " activation wizard"

        Me.CompletionWizardPage1.AllowBack = False
        ' Clearing the error here means the wizard opens with no warning mark on the key box.
        Me.DxErrorProvider1.SetError(Me.TextEdit1, "")

        ' Each key is a token written in the designer texts, and the loop below replaces every
        ' occurrence of it with its value.
        Dim replacements As New Dictionary(Of String, String)

        With replacements
            .Add("REQUESTACTIVATIONKEY", String.Format("http://www.vendor.example/redirect.aspx?arg={0}-ak", MyAppContext.ApplicationCodeName.ToLower))
            .Add("BUYNOWLINK", LicenseHelpers.BuyNowURL)
            .Add("JURNEY", "mapping software")
            .Add("APPNAME", MyAppContext.ApplicationName)
            .Add("TRIALDAYS", CStr(MyAppContext.TrialPeriod))
            .Add("APPPURPOUSE", "browsing and downloading maps from various map servers.")
        End With

        For Each fRep As KeyValuePair(Of String, String) In replacements
            Me.lblActivationInfo.Text = Me.lblActivationInfo.Text.Replace(fRep.Key, fRep.Value)
            Me.lblPurchasingInfo.Text = Me.lblPurchasingInfo.Text.Replace(fRep.Key, fRep.Value)
            Me.lblTrialPeriodInfo.Text = Me.lblTrialPeriodInfo.Text.Replace(fRep.Key, fRep.Value)
            Me.lblTrialPeriodInfo.Text = Me.lblTrialPeriodInfo.Text.Replace(fRep.Key, fRep.Value)
            Me.WelcomeWizardPage1.IntroductionText = Me.WelcomeWizardPage1.IntroductionText.Replace(fRep.Key, fRep.Value)
            Me.WizardPage2.DescriptionText = Me.WizardPage2.DescriptionText.Replace(fRep.Key, fRep.Value)
            Me.CompletionWizardPage1.FinishText = Me.CompletionWizardPage1.FinishText.Replace(fRep.Key, fRep.Value)
        Next
    End Sub

    Private Sub WizardControl1_SelectedPageChanging(ByVal sender As Object, ByVal e As DevExpress.XtraWizard.WizardPageChangingEventArgs) Handles WizardControl1.SelectedPageChanging

        ' Only forward moves are checked, so going back is never cancelled.
        If e.Direction = DevExpress.XtraWizard.Direction.Forward Then

            If Me.WizardControl1.SelectedPage Is WizardPage1 Then

                If Me.chkLicensed.Checked Then

                    ' Setting SelectedPage after a successful registration raises this event
                    ' again, and this exit lets that second move through.
                    If e.Page Is CompletionWizardPage1 Then
                        Exit Sub
                    End If

                    ' The normal move is cancelled and the registration dialog shown instead. Only
                    ' an OK result activates the application and jumps to completion; any other
                    ' result leaves the first page showing. An already registered product moves
                    ' forward normally.
                    If Not LicenseHelpers.IsRegisteredProduct Then

                        e.Cancel = True

                        Dim frm As New frmRegisterProduct
                        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                            MyAppSettings.IsActivated = True

                            Me.WizardControl1.SelectedPage = Me.CompletionWizardPage1
                        End If

                        Exit Sub

                    End If

                End If

            ElseIf Me.WizardControl1.SelectedPage Is WizardPage2 Then

                ' Any earlier error is cleared before the key is checked again.
                Me.DxErrorProvider1.SetError(Me.TextEdit1, "")

                ' Because the key is trimmed and upper-cased first, a lowercase key with stray
                ' spaces still passes. Only the prefix is checked.
                If Not Me.TextEdit1.Text.Trim.ToUpper.StartsWith(m_TeialAkticationKeyStart) Then
                    Me.DxErrorProvider1.SetError(Me.TextEdit1, "Invalid trial key. Please click on Request Free trial to get your Trial Key.")
                    e.Cancel = True
                    Exit Sub
                End If

                MyAppSettings.IsActivated = True

            End If

        End If
    End Sub

    Private Sub LabelControl1_HyperlinkClick(ByVal sender As Object, ByVal e As DevExpress.Utils.HyperlinkClickEventArgs) Handles lblActivationInfo.HyperlinkClick
        Try

            ' A link whose visible text is "here" is copied rather than opened, and the user is
            ' asked to paste it into a browser.
            If e.Text = "here" Then
                Clipboard.SetText(e.Link)
                Helpers.ShowInfo(String.Format("The URL '{0}' is copied to the clipboard. Please enter this URL in your browser to request a free trial key.", e.Link), "Information - Ultimate Maps Downloader")
            Else
                System.Diagnostics.Process.Start(e.Link)
            End If

        Catch ex As Exception
            ' Errors from opening or copying a link go to the application's shared handler rather
            ' than escaping the event.
            MyAppContext.HandleException(ex)
        End Try

    End Sub

    Private Sub lblPurchadingInfo_HyperlinkClick(ByVal sender As Object, ByVal e As DevExpress.Utils.HyperlinkClickEventArgs) Handles lblPurchasingInfo.HyperlinkClick
        Try
            ' The purchase link opens in whatever program the system uses for it.
            System.Diagnostics.Process.Start(e.Link)
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

End Class
