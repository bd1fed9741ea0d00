''' <summary>
''' Lets the user tick the map servers the program offers. EnabledServers holds the ticked flags
''' once the dialog answers OK.
''' </summary>
Public Class frmChooseMapProviders

    Public ReadOnly Property EnabledServers As Int64
        Get
            Return flgServers.Value
        End Get
    End Property

    Private Sub frmChooseMapProviders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        flgServers.FlagsEnum = GetType(Enums.MapTypeFlag)
        flgServers.Value = CInt(MyAppSettings.EnabledMapServers)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The default server falls back to an enabled one, so at least one must stay enabled.
        If flgServers.Value = 0 Then
            Helpers.ShowWarning("Please select at least one map server.", "Warning - Ultimate Maps Downloader")
            Return
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
