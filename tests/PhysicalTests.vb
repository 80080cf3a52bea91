''' <summary>
''' Physical count by RFID, through frmPhysicalRFIDQty as the menu's Physical opens it.
''' </summary>
Public Class PhysicalTests
    Inherits ScreenTest

    ''' <summary>
    ''' These are three tags for bin P1. The constructor stores TagBurn with QtyType B and the other
    ''' two with O.
    ''' </summary>
    Private Const TagOnHand1 As String = "E20000000000000000000001"
    Private Const TagOnHand2 As String = "E20000000000000000000002"
    Private Const TagBurn As String = "E20000000000000000000003"

    Public Sub New()
        AddBin("P1", "ITEM1", 5, 100)
        ' Every tag is stored with Taken 0 and Container 0 under CRIB1, P1 and ITEM1; AddBin seeds
        ' P1 with 5 on hand.
        For Each tag As String In {TagOnHand1, TagOnHand2, TagBurn}
            Sql("INSERT INTO ItemRF (Crib, Bin, Item, ItemRFID, Serial, Taken, QtyType, Container) VALUES ('CRIB1', 'P1', 'ITEM1', @p0, '', 0, @p1, 0)",
                tag, If(tag = TagBurn, "B", "O"))
        Next
    End Sub

    ''' <summary>
    ''' Types P1 into the menu's bin box before pressing Physical, so frmPhysicalRFIDQty opens for
    ''' the seeded bin. The action runs on that form, and the steps are registered after it, ahead
    ''' of closing the menu.
    ''' </summary>
    Private Shared Function Count(ByVal action As Action(Of frmPhysicalRFIDQty), ByVal ParamArray steps() As Action(Of Driver)) As Driver
        Dim ui As New Driver
        Dim menu As New frmMenu
        ui.On(Of frmMenu)(Sub(m)
                              m.txtBin.Text = "P1"
                              m.btnPhysical.PerformClick()
                          End Sub)
        ui.On(Of frmPhysicalRFIDQty)(action)
        For Each [step] As Action(Of Driver) In steps
            [step](ui)
        Next
        ui.Then(Sub() menu.Close())
        ui.Run(menu)
        Return ui
    End Function

    <Fact>
    Public Sub UnscannedTagMarkedOnHandIsCountedAndSaved()
        Dim physical As frmPhysicalRFIDQty = Nothing
        Count(Sub(f)
                  physical = f
                  ' Both on-hand tags are scanned as one string, the second tag directly after the
                  ' first.
                  f.txtScanRFID.Text = TagOnHand1 & TagOnHand2
                  Click(f.imgForward)
              End Sub,
              Sub(ui) ui.Then(Sub()
                                  ' Cells takes the row first and then the column, while
                                  ' DataGridViewCellEventArgs takes the column first, so Cells(0,
                                  ' 1) and the event for (1, 0) both mean row 0, column 1. Row 0
                                  ' must be TagBurn, the only unscanned tag, with column 1 False
                                  ' and column 2 True.
                                  Dim grid As Resco.Controls.SmartGrid.SmartGrid = physical.dgrRFID
                                  Assert.Equal({TagBurn, "False", "True"}, {grid.Cells(0, 0).Data, grid.Cells(0, 1).Data.ToString, grid.Cells(0, 2).Data.ToString})
                                  ' A click on the row's On Hand box, as the user makes it.
                                  Raise(grid.Controls(0), "OnCellClick", New DataGridViewCellEventArgs(1, 0))
                                  Click(physical.imgForward)
                              End Sub))

        ' Forward must close the screen and save the count. TagBurn becomes O, OnHand goes from
        ' the seeded 5 to 3 (one per tag now marked O), BurnQty goes to 0, and TempItemRF is left
        ' empty.
        Assert.True(physical.IsDisposed)
        Assert.Equal("O", Sql("SELECT QtyType FROM ItemRF WHERE ItemRFID = @p0", TagBurn))
        Assert.Equal({3, 0}, {Sql("SELECT OnHand FROM Bin WHERE MyNo = 'P1'"), Sql("SELECT BurnQty FROM Bin WHERE MyNo = 'P1'")})
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM TempItemRF"))
    End Sub

    <Fact>
    Public Sub MarkChangedOnALaterRowIsPosted()
        Dim physical As frmPhysicalRFIDQty = Nothing
        Count(Sub(f)
                  physical = f
                  ' With only TagOnHand1 scanned, TagBurn is expected in row 1. The click at
                  ' column 1, row 1 therefore marks a row other than the first.
                  f.txtScanRFID.Text = TagOnHand1
                  Click(f.imgForward)
              End Sub,
              Sub(ui) ui.Then(Sub()
                                  Assert.Equal(TagBurn, physical.dgrRFID.Cells(1, 0).Data)
                                  Raise(physical.dgrRFID.Controls(0), "OnCellClick", New DataGridViewCellEventArgs(1, 1))
                                  Click(physical.imgForward)
                              End Sub))

        Assert.True(physical.IsDisposed)
        ' TagOnHand1 scanned, TagOnHand2 already stored as O and TagBurn marked here together give
        ' OnHand 3 and BurnQty 0, the same as the two-tag scan.
        Assert.Equal({3, 0}, {Sql("SELECT OnHand FROM Bin WHERE MyNo = 'P1'"), Sql("SELECT BurnQty FROM Bin WHERE MyNo = 'P1'")})
    End Sub

    <Fact>
    Public Sub MarksInTheContainerGridAreSaved()
        ' With every tag stored as a container tag, the unscanned row is expected in dgrRFID2,
        ' which must be visible. The mark made there must give the same saved result as in the
        ' first test.
        Sql("UPDATE ItemRF SET Container = 1")
        Dim physical As frmPhysicalRFIDQty = Nothing
        Count(Sub(f)
                  physical = f
                  f.txtScanRFID.Text = TagOnHand1 & TagOnHand2
                  Click(f.imgForward)
              End Sub,
              Sub(ui) ui.Then(Sub()
                                  Assert.True(physical.dgrRFID2.Visible)
                                  Raise(physical.dgrRFID2.Controls(0), "OnCellClick", New DataGridViewCellEventArgs(1, 0))
                                  Click(physical.imgForward)
                              End Sub))

        Assert.True(physical.IsDisposed)
        Assert.Equal("O", Sql("SELECT QtyType FROM ItemRF WHERE ItemRFID = @p0", TagBurn))
        Assert.Equal({3, 0}, {Sql("SELECT OnHand FROM Bin WHERE MyNo = 'P1'"), Sql("SELECT BurnQty FROM Bin WHERE MyNo = 'P1'")})
    End Sub

    <Fact>
    Public Sub ForwardWithEmptyScanAsksForScan()
        Dim physical As frmPhysicalRFIDQty = Nothing
        Dim ui As Driver = Count(Sub(f)
                                     physical = f
                                     ' Forward with nothing scanned must give one message; Home
                                     ' then leaves the screen and must set PhysicalRFIDQtyHome.
                                     Click(f.imgForward)
                                 End Sub,
                                 Sub(d) d.Answer("OK"),
                                 Sub(d) d.Then(Sub() Click(physical.imgHome)))

        Assert.Equal({"Scan RFID."}, ui.Messages)
        Assert.True(physical.PhysicalRFIDQtyHome)
    End Sub
End Class
