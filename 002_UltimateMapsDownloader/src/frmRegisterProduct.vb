' Activates a paid license by collecting an order ID, license code and name and passing them to
' LicenseHelpers.RegisterApplication. On load it hides the company field and fixes it to a
' personal-license value, and it fills the computer ID with Symmetric.QuickEncrypt applied to the
' machine name. OK runs ValidateData first and sends codes that LicenseHelpers flags as older to a
' purchase prompt. Any other code is registered while a wait form is shown. Success stores the
' name and closes with OK; failure marks the fields.
Imports DevExpress.XtraEditors
Imports AlreLor.ApplicationBuildingBlocks.Cryptography

Public Class frmRegisterProduct

    Private Sub frmRegisterProduct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lblComapnyName.Visible = False
            txtCompanyName.Visible = False
            ' The field is hidden, but its text is still sent to RegisterApplication, so this
            ' fixed value is always what gets passed.
            txtCompanyName.Text = "Personal License"
            txtComputerID.Text = Symmetric.QuickEncrypt(Environment.MachineName)
            lblVersion.Text = MyAppContext.ApplicationNameAndVersion
        Catch ex As Exception
            MyAppContext.HandleWarningException(ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' ValidateData has already marked each empty field on the error provider.
            If Not ValidateData() Then Return
            ' An older code never reaches registration; the method returns whether or not the user
            ' opens the purchase page.
            If LicenseHelpers.IsOlderCode(txtLicenseCode.Text.Trim) Then
                If Helpers.ShowConfirm("Your code is for previous version of Ultimate Maps Downloader. You have to buy a new license for the latest version of UMD. Also we are glad to inform you that we offer a big discount for upgrades to the latest version. Use this coupon code LIZA-CLQO-DBAK when placing an order." & vbCrLf & vbCrLf & "We are very sorry for any inconveniences. DO YOU WANT TO ORDER THE PRODUCT NOW?", "Product registration") Then
                    Process.Start(LicenseHelpers.BuyNowURL)
                End If
                Return
            End If
            ' The untrimmed name is kept for LicensedUserFullName, while the trimmed name is what
            ' gets registered.
            Dim strName As String = txtName.Text
            If strName = String.Empty Then
                Return
            End If
            Dim boolValid As Boolean = False
            ' If registration throws, the exception is reported and boolValid stays False, so the
            ' error branch runs; Finally closes the wait form on both paths.
            Try
                MyAppForms.MainForm.ShowWaitForm("Please Wait", "Working...")
                boolValid = LicenseHelpers.RegisterApplication(txtOrderId.Text.Trim(), txtLicenseCode.Text.Trim(), txtName.Text.Trim(), txtCompanyName.Text.Trim())
            Catch ex As Exception
                MyAppContext.HandleException(ex)
            Finally
                MyAppForms.MainForm.CloseWaitForm()
            End Try
            If boolValid Then
                LicenseHelpers.LicensedUserFullName = strName
                Helpers.ShowInfo("Paid license was activated successfully. Thank you for using and buying Ultimate Maps Downloader.", "Information - Ultimate Maps Downloader")
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                ' Both fields are marked because the Boolean result does not say which value was
                ' rejected.
                errorProvider.SetError(txtOrderId, "Please enter correct value")
                errorProvider.SetError(txtLicenseCode, "Please enter correct value")
                Helpers.ShowError("Error. Please enter valid license code and valid Order ID.", "An ERROR has occurred (Ultimate Maps Downloader)")
            End If
        Catch ex As Exception
            MyAppContext.HandleException(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function ValidateData() As Boolean
        ' Clearing first removes marks from fields corrected since the last attempt; every check
        ' then runs, so each empty field is marked at once.
        errorProvider.ClearErrors()
        Dim valid As Boolean = True
        If txtLicenseCode.Text.Trim = String.Empty Then
            errorProvider.SetError(txtLicenseCode, "Please enter value")
            valid = False
        End If
        If txtName.Text.Trim = String.Empty Then
            errorProvider.SetError(txtName, "Please enter value")
            valid = False
        End If
        If txtOrderId.Text.Trim = String.Empty Then
            errorProvider.SetError(txtOrderId, "Please enter value")
            valid = False
        End If
        Return valid
    End Function

End Class
