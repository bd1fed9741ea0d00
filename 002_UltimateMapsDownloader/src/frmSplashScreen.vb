''' <summary>
''' The splash shown while the main window opens its first map.
''' </summary>
Public Class frmSplashScreen

    Public Sub New()
        InitializeComponent()
        lblName.Text = MyAppContext.ApplicationName
        lblVersion.Text = "Version " & MyAppContext.ApplicationVersion
    End Sub

End Class
