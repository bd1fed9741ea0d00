''' <summary>
''' Offers the licence at the discount of DiscounType. Buy Now opens the shop and answers OK,
''' No Thanks answers No and Cancel answers Cancel, which keeps the program open when it is closing.
''' </summary>
Public Class frmDiscountOffer

    Public Property DiscounType As LicenseHelpers.DiscountypeEnum = LicenseHelpers.DiscountypeEnum.Percent0

    Private Sub frmDiscountOffer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Special offer - " & MyAppContext.ApplicationName
        Dim percent As String = DiscounType.ToString().Replace("Percent", "")
        If percent = "0" OrElse DiscounType = LicenseHelpers.DiscountypeEnum.Unknown Then
            lblOffer.Text = "Thank you for trying " & MyAppContext.ApplicationName & ". Buy your license now to keep using it."
        Else
            lblOffer.Text = "Buy " & MyAppContext.ApplicationName & " now and get " & percent & "% discount on your license!"
        End If
    End Sub

    Private Sub btnBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuyNow.Click
        Try
            Process.Start(LicenseHelpers.BuyNowURL)
        Catch ex As Exception
            MyAppContext.HandleWarningException(ex)
        End Try
    End Sub

End Class
