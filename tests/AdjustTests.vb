''' <summary>
''' Adjustment by bin and by item search, through the screens as the menu's Adjustment opens them.
''' </summary>
Public Class AdjustTests
    Inherits ScreenTest

    ''' <summary>
    ''' Seeds two bins holding ITEM1 and ITEM2 with 10 and 20 on hand and 100 as the last argument;
    ''' the tests read Bin.OnHand back to see which bin changed.
    ''' </summary>
    Public Sub New()
        AddBin("A1", "ITEM1", 10, 100)
        AddBin("A2", "ITEM2", 20, 100)
    End Sub

    ''' <summary>
    ''' Opens frmAdjustBin from the menu's Adjustment button, runs action on it, then registers the
    ''' caller's steps in order ahead of the closing step. The form is kept in screen so the closing
    ''' step can press Home on it; the IsDisposed check covers paths where the form is already gone
    ''' by then.
    ''' </summary>
    Private Function Adjust(ByVal action As Action(Of frmAdjustBin), ByVal ParamArray steps() As Action(Of Driver)) As Driver
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim screen As frmAdjustBin = Nothing
        ui.On(Of frmMenu)(Sub(m) m.btnAdjust.PerformClick())
        ui.On(Of frmAdjustBin)(Sub(f)
                                   screen = f
                                   action(f)
                               End Sub)
        For Each [step] As Action(Of Driver) In steps
            [step](ui)
        Next
        ui.Then(Sub()
                    If Not screen.IsDisposed Then Click(screen.imgHome)
                    menu.Close()
                End Sub)
        ui.Run(menu)
        Return ui
    End Function

    <Fact>
    Public Sub BinTypedIsAdjustedToNewQuantity()
        ' Enter in the bin box must open frmAdjustPrompt for A1, showing the bin, its item and the
        ' 10 seeded above.
        Adjust(Sub(f)
                   f.txtBin.Text = "A1"
                   Press(f.txtBin, ChrW(13))
               End Sub,
               Sub(ui) ui.On(Of frmAdjustPrompt)(Sub(p)
                                                     Assert.Equal({"A1", "ITEM1", "10"}, {p.lblBin2.Text, p.lblItem2.Text, p.lblOnHand2.Text})
                                                     p.txtQty.Text = "7"
                                                     Press(p.txtQty, ChrW(13))
                                                 End Sub))

        ' The typed 7 replaces the 10 rather than being added to it, and A2 keeps its 20.
        Assert.Equal(7, Sql("SELECT OnHand FROM Bin WHERE MyNo = 'A1'"))
        Assert.Equal(20, Sql("SELECT OnHand FROM Bin WHERE MyNo = 'A2'"))
    End Sub

    <Fact>
    Public Sub QuantityWithNoDigitIsInvalid()
        ' The prompt is kept so that, once the message has been answered, a later step can press
        ' Home on it and leave the adjustment.
        Dim prompt As frmAdjustPrompt = Nothing
        Dim ui As Driver = Adjust(Sub(f)
                                      f.txtBin.Text = "A1"
                                      Press(f.txtBin, ChrW(13))
                                  End Sub,
                                  Sub(d) d.On(Of frmAdjustPrompt)(Sub(p)
                                                                      prompt = p
                                                                      p.txtQty.Text = "abc"
                                                                      Press(p.txtQty, ChrW(13))
                                                                  End Sub),
                                  Sub(d) d.Answer("OK"),
                                  Sub(d) d.Then(Sub() Click(prompt.imgHome)))

        ' Text with no digit gives exactly one message, and the stored quantity stays at the
        ' seeded 10.
        Assert.Equal({"Invalid Qty."}, ui.Messages)
        Assert.Equal(10, Sql("SELECT OnHand FROM Bin WHERE MyNo = 'A1'"))
    End Sub

    <Fact>
    Public Sub UnknownBinIsInvalid()
        Dim ui As Driver = Adjust(Sub(f)
                                      ' ZZ is not one of the bins the constructor seeds.
                                      f.txtBin.Text = "ZZ"
                                      Press(f.txtBin, ChrW(13))
                                  End Sub,
                                  Sub(d) d.Answer("OK"))

        Assert.Equal({"Invalid Bin."}, ui.Messages)
    End Sub

    <Fact>
    Public Sub BinFoundByItemSearchIsAdjusted()
        Adjust(Sub(f)
                   ' The search must list both seeded bins. The second row is both selected and
                   ' focused before Forward, and the prompt it opens must be for A2.
                   f.txtFind.Text = "ITEM"
                   Click(f.imgFind)
               End Sub,
               Sub(ui) ui.On(Of frmAdjustBinSearch)(Sub(s)
                                                        Assert.Equal(2, s.lvwBin.Items.Count)
                                                        s.lvwBin.Items(1).Selected = True
                                                        s.lvwBin.Items(1).Focused = True
                                                        Click(s.imgForward)
                                                    End Sub),
               Sub(ui) ui.On(Of frmAdjustPrompt)(Sub(p)
                                                     Assert.Equal("A2", p.lblBin2.Text)
                                                     ' Forward is clicked here, where the first test
                                                     ' pressed Enter, so both ways of confirming are
                                                     ' covered; 15 replaces A2's 20 and A1 stays at 10.
                                                     p.txtQty.Text = "15"
                                                     Click(p.imgForward)
                                                 End Sub))

        Assert.Equal(10, Sql("SELECT OnHand FROM Bin WHERE MyNo = 'A1'"))
        Assert.Equal(15, Sql("SELECT OnHand FROM Bin WHERE MyNo = 'A2'"))
    End Sub

    <Fact>
    Public Sub EmptySearchAsksForItemCode()
        ' Find with the search box left empty must give exactly one message.
        Dim ui As Driver = Adjust(Sub(f) Click(f.imgFind), Sub(d) d.Answer("OK"))

        Assert.Equal({"Enter Item Code."}, ui.Messages)
    End Sub
End Class
