''' <summary>
''' Shows the program's name, version and the licensed user, or TRIAL COPY.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & MyAppContext.ApplicationName
        lblName.Text = MyAppContext.ApplicationName
        lblVersion.Text = "Version " & MyAppContext.ApplicationVersion
        lblLicense.Text = "Licensed to: " & LicenseHelpers.LicensedUserFullName
    End Sub

End Class
