Imports System.IO

''' <summary>
''' Purchase for a bin, spot buy and Purchase Qty, through the screens as the menu opens them.
''' </summary>
Public Class PurchaseTests
    Inherits ScreenTest

    Public Sub New()
        ' The Company row supplies the PO number 5000 that frmPurchaseBin must show on opening. A1
        ' gets 10 on hand and 100, the figure the capacity checks below measure against.
        Sql("INSERT INTO Company (PoNo, AutoIncPONO) VALUES (5000, 1)")
        AddBin("A1", "ITEM1", 10, 100)
    End Sub

    ''' <summary>
    ''' Registers the Purchase click on the menu and the action to run once frmPurchaseBin opens;
    ''' callers add their later steps after this.
    ''' </summary>
    Private Shared Sub OpenPurchase(ByVal ui As Driver, ByVal action As Action(Of frmPurchaseBin))
        ui.On(Of frmMenu)(Sub(m) m.btnPurchase.PerformClick())
        ui.On(Of frmPurchaseBin)(action)
    End Sub

    <Fact>
    Public Sub PurchaseForBinStoresReleaseLineAndRaisesOnOrder()
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim purchase As frmPurchaseBin = Nothing
        OpenPurchase(ui, Sub(f)
                             purchase = f
                             Assert.Equal("5000", f.txtPoNo.Text)
                             f.txtBin.Text = "A1"
                             ' Leaving the bin box and pressing Enter in the quantity box lead to
                             ' the question answered Yes below, which stores the line.
                             Leave(f.txtBin)
                             f.txtQty.Text = "20"
                             Press(f.txtQty, ChrW(13))
                         End Sub)
        ui.Answer("Yes")
        ui.Then(Sub()
                    Assert.Equal("2", purchase.txtLine.Text)
                    purchase.Close()
                    menu.Close()
                End Sub)
        ui.Run(menu)

        Assert.Equal(20, Sql("SELECT OrderQty FROM Release WHERE PoNo = 5000 AND Line = 1 AND Bin = 'A1' AND Employee = 'E7'"))
        Assert.Equal(20, Sql("SELECT OnOrder FROM Bin WHERE MyNo = 'A1'"))
        Assert.Equal({2.5D, 3.5D}, {Sql("SELECT UnitPrice FROM Release"), Sql("SELECT UnitCost FROM Release")})
    End Sub

    <Fact>
    Public Sub QuantityOverBinCapacityIsCutAndNothingWritten()
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim purchase As frmPurchaseBin = Nothing
        OpenPurchase(ui, Sub(f)
                             purchase = f
                             f.txtBin.Text = "A1"
                             ' 95 exceeds the room left in A1, which is 100 less the 10 on hand.
                             ' The quantity must be cut to 90 with one message, and no Release row
                             ' is written.
                             f.txtQty.Text = "95"
                             Press(f.txtQty, ChrW(13))
                         End Sub)
        ui.Answer("OK")
        ui.Then(Sub()
                    Assert.Equal("90", purchase.txtQty.Text)
                    purchase.Close()
                    menu.Close()
                End Sub)
        ui.Run(menu)

        Assert.Equal({"Purchase Qty Exceeds Bin Capacity!"}, ui.Messages)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Release"))
    End Sub

    <Fact>
    Public Sub OversizeQuantityIsRefusedOnBothTabs()
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim purchase As frmPurchaseBin = Nothing
        OpenPurchase(ui, Sub(f)
                             purchase = f
                             f.txtBin.Text = "A1"
                             ' 10000000000 is larger than Int32.MaxValue (2147483647). The same
                             ' text is tried on the bin tab and then on the spot-buy tab at index
                             ' 1, and each must give the capacity message with nothing written.
                             f.txtQty.Text = "10000000000"
                             Click(f.imgForward)
                         End Sub)
        ui.Answer("OK")
        ui.Then(Sub()
                    purchase.TabControl1.SelectedIndex = 1
                    purchase.txtVend.Text = "V1"
                    purchase.txtItem.Text = "WIDGET"
                    purchase.txtQty2.Text = "10000000000"
                    Click(purchase.imgForward2)
                End Sub)
        ui.Answer("OK")
        ui.Then(Sub()
                    purchase.Close()
                    menu.Close()
                End Sub)
        ui.Run(menu)

        Assert.Equal({"Qty cannot exceed capacity!", "Qty cannot exceed capacity!"}, ui.Messages)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Release"))
    End Sub

    <Fact>
    Public Sub UsedPoNumberIsReplacedByTheNext()
        ' PO 5000 is already used by a Release line, and Company now holds 5001, so the
        ' replacement can be told apart from the typed number.
        Sql("INSERT INTO Release (PoNo, Line) VALUES (5000, 1)")
        Sql("UPDATE Company SET PoNo = 5001")
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim purchase As frmPurchaseBin = Nothing
        OpenPurchase(ui, Sub(f)
                             purchase = f
                             f.txtPoNo.Text = "5000"
                             ' Leaving the PO box with the used number must give one message and
                             ' put Company's 5001 in its place.
                             Leave(f.txtPoNo)
                         End Sub)
        ui.Answer("OK")
        ui.Then(Sub()
                    Assert.Equal("5001", purchase.txtPoNo.Text)
                    purchase.Close()
                    menu.Close()
                End Sub)
        ui.Run(menu)

        Assert.Equal({"PO# already exists."}, ui.Messages)
    End Sub

    <Fact>
    Public Sub SpotBuyStoresSpotByRowAndReleaseLine()
        Sql("INSERT INTO Vend (MyNo) VALUES ('V1')")
        Sql("INSERT INTO Vend (MyNo) VALUES ('V2')")
        ' The SpotBy row with code 41 is there so that the new row can be expected at code 42.
        Sql("INSERT INTO SpotBy (SpotTranCode, Item) VALUES (41, 'OLD')")
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim purchase As frmPurchaseBin = Nothing
        OpenPurchase(ui, Sub(f)
                             purchase = f
                             f.txtBin.Text = "A1"
                             Leave(f.txtBin)
                             f.TabControl1.SelectedIndex = 1
                             f.txtPoNo2.Text = "6000"
                             ' The spot-buy tab takes its own PO number, 6000. Select Vendor opens
                             ' frmVendor, where Forward with nothing chosen must return V1, the
                             ' first vendor inserted.
                             Leave(f.txtPoNo2)
                             f.btnSelectVend.PerformClick()
                         End Sub)
        ui.On(Of frmVendor)(Sub(f) Click(f.imgForward))
        ui.Then(Sub()
                    Assert.Equal("V1", purchase.txtVend.Text)
                    purchase.txtItem.Text = "WIDGET"
                    purchase.txtQty2.Text = "4"
                    Press(purchase.txtQty2, ChrW(13))
                End Sub)
        ui.Answer("Yes")
        ui.Then(Sub()
                    purchase.Close()
                    menu.Close()
                End Sub)
        ui.Run(menu)

        ' The spot buy must write a SpotBy row with code 42 and a Release line on PO 6000 with
        ' Station Spot and Bin SpotBuy. Both are for vendor V1 and quantity 4, and the line has
        ' UnitPrice and UnitCost of 0.
        Assert.Equal("WIDGET", Sql("SELECT Item FROM SpotBy WHERE SpotTranCode = 42 AND Employee = 'E7' AND Qty = 4 AND Vendor = 'V1'"))
        Assert.Equal(4, Sql("SELECT OrderQty FROM Release WHERE PoNo = 6000 AND Line = 1 AND Station = 'Spot' AND Bin = 'SpotBuy' AND SpotTranCode = 42 AND Supplier = 'V1'"))
        Assert.Equal({0D, 0D}, {Sql("SELECT UnitPrice FROM Release"), Sql("SELECT UnitCost FROM Release")})
    End Sub

    <Fact>
    Public Sub SupplierChosenInTheListPutsOffTheIdleClose()
        Sql("INSERT INTO Vend (MyNo) VALUES ('V1')")
        Sql("INSERT INTO Vend (MyNo) VALUES ('V2')")
        WriteConfig(3000)
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim purchase As frmPurchaseBin = Nothing
        Dim vendor As frmVendor = Nothing
        Dim opened As Date
        OpenPurchase(ui, Sub(f)
                             purchase = f
                             f.TabControl1.SelectedIndex = 1
                             f.btnSelectVend.PerformClick()
                         End Sub)
        ui.On(Of frmVendor)(Sub(f)
                                vendor = f
                                opened = Date.Now
                            End Sub)
        ' Until the frmVendor step runs, opened holds Date's default value, so the time check
        ' alone would pass at once; the vendor check holds the selection back until the form is
        ' open. The selection changes 1.5 seconds after opening, and at 3.5 seconds the list must
        ' still be visible for the second row to be focused and confirmed.
        ui.When(Function() vendor IsNot Nothing AndAlso Date.Now > opened.AddSeconds(1.5), Sub() vendor.lvwVendor.Items(1).Selected = True)
        ui.When(Function() Date.Now > opened.AddSeconds(3.5), Sub()
                                                                   Assert.True(vendor.Visible)
                                                                   vendor.lvwVendor.Items(1).Focused = True
                                                                   Click(vendor.imgForward)
                                                               End Sub)
        ui.Then(Sub()
                    ' The second row holds V2, which must be the vendor returned.
                    Assert.Equal("V2", purchase.txtVend.Text)
                    purchase.Close()
                    menu.Close()
                End Sub)
        ui.Run(menu)
    End Sub

    <Fact>
    Public Sub PurchaseQtyStoresReleaseLineAndOpensAgain()
        Dim ui As New Driver
        Dim menu As New frmMenu
        ' The bin is typed into the menu before Purchase Qty is pressed, and frmPurchaseQty must
        ' open with A1 already filled in.
        ui.Then(Sub()
                    menu.txtBin.Text = "A1"
                    menu.btnPurchaseQty.PerformClick()
                End Sub)
        ui.On(Of frmPurchaseQty)(Sub(f)
                                     Assert.Equal("A1", f.txtBin.Text)
                                     f.txtPoNo.Text = "7000"
                                     f.txtQty.Text = "5"
                                     ' The prices are set directly on the form's fields and must
                                     ' reach the stored line unchanged.
                                     f.cUnitPrice = 2.5D
                                     f.cUnitCost = 3.5D
                                     Click(f.imgForward)
                                 End Sub)
        ui.Answer("Yes")
        ' After the Yes answer stores the line, frmPurchaseQty is expected to open again, and Home
        ' leaves it.
        ui.On(Of frmPurchaseQty)(Sub(f) Click(f.imgHome))
        ui.Then(Sub() menu.Close())
        ui.Run(menu)

        Assert.Equal(5, Sql("SELECT OrderQty FROM Release WHERE PoNo = 7000 AND Line = 1 AND Bin = 'A1' AND Employee = 'E7'"))
        Assert.Equal({2.5D, 3.5D}, {Sql("SELECT UnitPrice FROM Release"), Sql("SELECT UnitCost FROM Release")})
    End Sub

    <Fact>
    Public Sub PurchaseQtyChecksCapacityOfTheEnteredBin()
        ' A2 gets 10 on hand and 12 as its capacity figure, so the 5 typed below must be cut to 2.
        ' The room of the entered bin is used, not the 90 left in A1.
        AddBin("A2", "ITEM2", 10, 12)
        Dim ui As New Driver
        Dim qty As frmPurchaseQty = Nothing
        Dim menu As New frmMenu
        ui.Then(Sub()
                    menu.txtBin.Text = "A2"
                    menu.btnPurchaseQty.PerformClick()
                End Sub)
        ui.On(Of frmPurchaseQty)(Sub(f)
                                     qty = f
                                     f.txtPoNo.Text = "7000"
                                     f.txtQty.Text = "5"
                                     Click(f.imgForward)
                                 End Sub)
        ui.Answer("OK")
        ui.Then(Sub()
                    Assert.Equal("2", qty.txtQty.Text)
                    Click(qty.imgHome)
                    menu.Close()
                End Sub)
        ui.Run(menu)

        Assert.Equal({"Purchase Qty Exceeds Bin Capacity!"}, ui.Messages)
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Release"))
    End Sub

    <Fact>
    Public Sub PurchaseQtyShowsDatabaseError()
        Dim ui As New Driver
        Dim qty As frmPurchaseQty = Nothing
        Dim menu As New frmMenu
        ui.On(Of frmMenu)(Sub(m) m.btnPurchaseQty.PerformClick())
        ui.On(Of frmPurchaseQty)(Sub(f)
                                     qty = f
                                     f.txtPoNo.Text = "7000"
                                     ' PO, bin and quantity are all valid, so the only thing that
                                     ' can fail on Forward is reaching the database.
                                     f.txtBin.Text = "A1"
                                     f.txtQty.Text = "5"
                                     ' The database can no longer be reached.
                                     File.WriteAllText(ConfigFile, "127.0.0.1,1|MobileCrib|sa|crib|CRIB1|0|600000")
                                     Click(f.imgForward)
                                 End Sub)
        ui.Answer("OK")
        ui.Then(Sub()
                    Click(qty.imgHome)
                    menu.Close()
                End Sub)
        ui.Run(menu)

        ' Only the number of messages is checked; this test does not fix the text of the
        ' connection error.
        Assert.Equal(1, ui.Messages.Count)
    End Sub

    <Fact>
    Public Sub PurchaseQtyWithEmptyFieldAsksForAll()
        Dim ui As New Driver
        Dim qty As frmPurchaseQty = Nothing
        Dim menu As New frmMenu
        ui.On(Of frmMenu)(Sub(m) m.btnPurchaseQty.PerformClick())
        ui.On(Of frmPurchaseQty)(Sub(f)
                                     qty = f
                                     ' Forward with every box empty must give one message covering
                                     ' all fields.
                                     Click(f.imgForward)
                                 End Sub)
        ui.Answer("OK")
        ui.Then(Sub() Click(qty.imgHome))
        ui.Then(Sub() menu.Close())
        ui.Run(menu)

        Assert.Equal({"All fields are required."}, ui.Messages)
    End Sub
End Class
