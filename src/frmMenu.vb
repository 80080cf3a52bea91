''' <summary>
''' Opens each screen as a dialog. A screen that closed on its idle timer logs the user out: the
''' menu closes and the login shows again.
''' </summary>
Public Class frmMenu

    Private Sub btnAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjust.Click
        Dim frm As New frmAdjustBin
        frm.ShowDialog()
        If frm.AdjustBinTimeOut Then Me.Close()
        frm.Dispose()
    End Sub

    Private Sub btnPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchase.Click
        Dim frm As New frmPurchaseBin
        frm.ShowDialog()
        If frm.PurchaseBinTimeOut Then Me.Close()
        frm.Dispose()
    End Sub

    Private Sub btnPurchaseQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPurchaseQty.Click
        Dim frm As New frmPurchaseQty("", Me.txtBin.Text)
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub btnPhysical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPhysical.Click
        Dim frm As New frmPhysicalRFIDQty(Me.txtBin.Text, "", "", "")
        frm.ShowDialog()
        If frm.PhysicalRFIDQtyTimeOut Then Me.Close()
        frm.Dispose()
    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Dim frm As New frmOptions
        frm.ShowDialog()
        If frm.OptionsTimeOut Then Me.Close()
        frm.Dispose()
    End Sub

End Class
