' Form for entering purchase order lines in two ways: restocking a bin at the designated crib on
' the first tab, and spot buys of an item from a chosen vendor on the second. On opening it reads
' the PO number from Company and the next line number from Release. As the user moves between
' boxes with Enter or Tab, LostFocus and KeyPress handlers check each entry and turn its box red
' or green. processPurchaseBin checks the request against the bin's capacity in vw_PO2 before
' CallStoredProcWithArgs posts it through sproc_Purchase, while processSpotBuy leads to a SpotBy
' insert followed by the same procedure. Each query builds a new connection from Config settings,
' and Timer1 closes the form after a period without edits; it is paused while a line is posted or
' the vendor picker is open.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Class frmPurchaseBin

    ''' <summary>
    ''' The PO number is loaded before the line number because GetNextLine looks up lines for the PO
    ''' text that GetNextPoNo has just put into txtPoNo.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        GetNextPoNo()
        GetNextLine()
    End Sub

    ''' <summary>
    ''' Returns True when the input has no character outside A-Z, a-z and 0-9. "Ab12" and an empty
    ''' string give True, and "A-1" gives False.
    ''' </summary>
    Public Function ValidLetterNumbers(ByVal input As String) As Boolean
        Dim pattern As String = "[^A-Za-z0-9]"
        Return Not Regex.IsMatch(input, pattern)
    End Function

    ''' <summary>
    ''' Returns True only when the input holds no digit at all, and callers treat True as invalid.
    ''' "abc" and "" give True and are rejected, while "12" and also "1x" give False and pass this
    ''' check.
    ''' </summary>
    Public Function ValidNumbers(ByVal input As String) As Boolean
        Dim pattern As String = "[0-9]"
        Return Not Regex.IsMatch(input, pattern)
    End Function

    ''' <summary>
    ''' Set True only by imgHome2 just before closing, and reset to False on Load. Together with
    ''' PurchaseBinTimeOut it records why the form closed.
    ''' </summary>
    Public PurchaseBinHome As Boolean
    ''' <summary>
    ''' Set True by Timer1_Tick just before the form closes for inactivity.
    ''' </summary>
    Public PurchaseBinTimeOut As Boolean
    ''' <summary>
    ''' Line number last computed by GetNextLine: the highest Release.Line for the PO plus one, or 1
    ''' for a PO that has no lines yet.
    ''' </summary>
    Public NextLineNumber As Integer
    Public strSupplier As String
    ''' <summary>
    ''' Filled from Item.AvgUnitCost and Item.Cost.
    ''' </summary>
    Public cUnitPrice As Decimal
    ''' <summary>
    ''' Sent unchanged with cUnitPrice to sproc_Purchase for a bin purchase. A rejected bin keeps
    ''' the values of the last accepted one.
    ''' </summary>
    Public cUnitCost As Decimal
    ''' <summary>
    ''' Days added to today for the due and promise dates. It is reset to 0 on Load and set from
    ''' vw_PO2 by processPurchaseBin when that value is not null. Otherwise it is kept, and spot
    ''' buys reuse it.
    ''' </summary>
    Public ItemLeadTime As Integer
    ''' <summary>
    ''' Read from Company.PoNo only when AutoIncPONO is true. Otherwise it keeps its previous value,
    ''' which is 0 before the first such read.
    ''' </summary>
    Public NextPoNo As Integer

    ''' <summary>
    ''' Runs the PO and line lookups again so they are current when the form is shown, and starts
    ''' the inactivity timer.
    ''' </summary>
    Private Sub frmPurchaseBin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PurchaseBinHome = False

        ' These boxes do not take Enter or Tab as typed characters.
        lblPoNo.AcceptsReturn = False
        lblPoNo.AcceptsTab = False

        lblLine.AcceptsReturn = False
        lblLine.AcceptsTab = False

        lblBin.AcceptsReturn = False
        lblBin.AcceptsTab = False

        lblQty.AcceptsReturn = False
        lblQty.AcceptsTab = False

        ItemLeadTime = 0

        GetNextPoNo()
        GetNextLine()

        ' Green marks a field already filled or accepted, red one that still needs entry. The
        ' handlers below turn boxes green as they pass and red again when they are cleared for the
        ' next line.
        txtPoNo.BackColor = Color.Green
        txtPoNo2.BackColor = Color.Green
        txtBin.BackColor = Color.Red
        txtVend.BackColor = Color.Red
        txtItem.BackColor = Color.Red
        txtQty.BackColor = Color.Red
        txtQty2.BackColor = Color.Red

        txtBin.Focus()
        Me.txtLine.Text = Me.NextLineNumber.ToString

        ' The interval comes from Config.strTimeOut. The form closes on the first tick unless an
        ' edit restarts the countdown first.
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Tab 0 is the bin purchase and tab 1 the spot buy. Entering tab 1 clears the vendor and lifts
    ''' the ReadOnly that txtVend_KeyPress sets, so a vendor is picked afresh each time.
    ''' </summary>
    Private Sub frmPurchaseBin_TabControl(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If Me.TabControl1.SelectedIndex = 0 Then
            Me.txtBin.Focus()
        End If
        If Me.TabControl1.SelectedIndex = 1 Then
            Me.txtVend.ReadOnly = False
            Me.txtVend.Text = ""
            Me.txtVend.BackColor = Color.Red
            Me.txtVend.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reads the first Company row. Only when AutoIncPONO is true does it copy PoNo into both tabs'
    ''' PO boxes and NextPoNo; otherwise the boxes stay as typed. The stored value is used as it is,
    ''' with no increment here. Errors are shown in a message and go no further.
    ''' </summary>
    Private Sub GetNextPoNo()
        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            strSQL = "SELECT PoNo, AutoIncPONO FROM Company"
            sCommand = New SqlCommand(strSQL, mySQLConnection)

            ' With CloseConnection, closing the reader also closes the connection. The early exits
            ' elsewhere in this form rely on that to release their connection.
            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                If CType(Reader("AutoIncPONO"), Boolean) Then
                    Me.txtPoNo.Text = Reader("PoNo").ToString
                    Me.txtPoNo2.Text = Reader("PoNo").ToString
                    Me.NextPoNo = CType(Reader("PoNo"), Integer)
                End If
            End If
            Reader.Close()

            mySQLConnection.Close()
            Reader = Nothing
            mySQLConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Only a non-empty box is checked, so leaving it empty runs no query.
    ''' </summary>
    Private Sub txtPoNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPoNo.LostFocus
        If Len(txtPoNo.Text) > 0 Then
            ValidatePoNo()
        End If
    End Sub

    ''' <summary>
    ''' A PO number that already has Release rows is refused first, then one with no digit; both are
    ''' replaced by the Company value. Because GetNextPoNo writes both PO boxes when AutoIncPONO is
    ''' set, a rejection here also resets txtPoNo2.
    ''' </summary>
    Private Sub ValidatePoNo()
        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            strSQL = "SELECT PoNo FROM Release WHERE PoNo=@PoNo"
            sCommand = New SqlCommand(strSQL, mySQLConnection)
            sCommand.Parameters.Add("@PoNo", Me.txtPoNo.Text)

            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                MsgBox("PO# already exists.")
                Me.GetNextPoNo()
                ' When AutoIncPONO is false, GetNextPoNo leaves NextPoNo unchanged, so the box
                ' gets the last value read, or 0 if none.
                Me.txtPoNo.Text = Me.NextPoNo.ToString
            ElseIf Me.ValidNumbers(Me.txtPoNo.Text) Then
                MsgBox("Invalid PoNo.")
                Me.GetNextPoNo()
                Me.txtPoNo.Text = Me.NextPoNo.ToString
            Else
                Me.txtPoNo.BackColor = Color.Green
            End If
            Reader.Close()

            mySQLConnection.Close()
            Reader = Nothing
            mySQLConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed bin number at Config.strDesignatedCrib, joined to its Item. A match turns
    ''' the box green and caches the vendor, with the average cost as the price and the cost as the
    ''' cost, for the later sproc_Purchase call.
    ''' </summary>
    Private Sub txtBin_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBin.LostFocus
        If Len(txtBin.Text) = 0 Then
            Exit Sub
        End If

        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            strSQL = "SELECT Bin.Station, Bin.MyNo, Bin.Item, Item.Vendor, Item.AvgUnitCost, Item.Cost " & _
                    "FROM Bin INNER JOIN Item ON Bin.Item = Item.Code " & _
                    "WHERE Bin.Station=@Station AND Bin.MyNo=@MyNo"
            sCommand = New SqlCommand(strSQL, mySQLConnection)
            sCommand.Parameters.Add("@Station", Config.strDesignatedCrib)
            sCommand.Parameters.Add("@MyNo", Me.txtBin.Text)

            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                Me.txtBin.BackColor = Color.Green
                strSupplier = Reader("Vendor").ToString
                Me.cUnitPrice = Reader("AvgUnitCost")
                Me.cUnitCost = Reader("Cost")
            Else
                ' On a miss the box is cleared and refocused. Reader.Close also closes the
                ' connection, so the early Exit Sub leaves nothing open.
                MsgBox("Invalid Bin.")
                Me.txtBin.Text = ""
                Me.txtBin.Focus()
                Reader.Close()
                Exit Sub
            End If
            Reader.Close()

            mySQLConnection.Close()
            Reader = Nothing
            mySQLConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects non-empty text that has no digit and resets it to "0". Empty text, or text with a
    ''' digit, turns green.
    ''' </summary>
    Private Sub txtQty_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If Len(txtQty.Text) > 0 And Me.ValidNumbers(Me.txtQty.Text) Then
            MsgBox("Invalid Qty.")
            Me.txtQty.Text = "0"
        Else
            Me.txtQty.BackColor = Color.Green
        End If
    End Sub

    ''' <summary>
    ''' Follows the same path as pressing Enter or Tab in the quantity box.
    ''' </summary>
    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click
        processPurchaseBin()
    End Sub

    ''' <summary>
    ''' Posts one bin purchase line through sproc_Purchase after processPurchaseBin's checks and the
    ''' user's Yes. The timer is stopped so the form cannot close in the middle of a post.
    ''' </summary>
    Public Sub CallStoredProcWithArgs()
        Timer1.Enabled = False
        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlConnection

            Dim DRE As SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            sCommand = New SqlCommand
            sCommand.CommandType = CommandType.StoredProcedure
            sCommand.CommandText = "sproc_Purchase"

            sCommand.Parameters.Add("@Station", Config.strDesignatedCrib)
            sCommand.Parameters.Add("@Bin", txtBin.Text)
            sCommand.Parameters.Add("@Emp", frmLogin.strLoginEmp)
            sCommand.Parameters.Add("@MyDate", Date.Today)
            sCommand.Parameters.Add("@MyTime", Date.Now)
            sCommand.Parameters.Add("@PoNo", txtPoNo.Text)

            ' The line number is read again just before use, so it follows the lines that exist
            ' for this PO now rather than the number shown in txtLine.
            Call GetNextLine()

            sCommand.Parameters.Add("@Line", Me.NextLineNumber)
            ' The text has already been shown by processPurchaseBin to convert to an Integer.
            sCommand.Parameters.Add("@OrderQty", txtQty.Text)

            ' Both dates are today plus ItemLeadTime. For example, a lead time of 7 on a Monday
            ' gives the following Monday.
            sCommand.Parameters.Add("@DueDate", Date.Today.AddDays(Me.ItemLeadTime))
            sCommand.Parameters.Add("@PromiseDate", Date.Today.AddDays(Me.ItemLeadTime))
            sCommand.Parameters.Add("@Supplier", strSupplier)

            ' "0" marks a purchase not tied to a SpotBy row. Spot buys pass their own SpotTranCode
            ' here.
            sCommand.Parameters.Add("@SpotTranCode", "0")
            sCommand.Parameters.Add("@UnitPrice", cUnitPrice)
            sCommand.Parameters.Add("@UnitCost", cUnitCost)

            sCommand.Connection = mySQLConnection
            ' Any rows the procedure returns are read to the end and discarded.
            DRE = sCommand.ExecuteReader()

            While DRE.Read()

            End While

            DRE.Close()
            mySQLConnection.Close()
            DRE = Nothing
            mySQLConnection = Nothing

            ' Looked up again after posting, so txtLine shows the number the next line will get.
            GetNextLine()
            txtLine.Text = Me.NextLineNumber.ToString

            ' Clears the bin and the quantity for the next line but keeps the PO. These Text
            ' changes raise the TextChanged handlers, which start the timer again; the Exit Sub
            ' then skips the restart at the end.
            Me.txtBin.Text = ""
            Me.txtBin.BackColor = Color.Red
            Me.txtBin.Focus()
            Me.txtQty.Text = "0"
            Me.txtQty.BackColor = Color.Red
            Exit Sub
        Catch Except As SqlClient.SqlException
            ' Only a SqlException is caught. The message is shown, the timer restarts, and the
            ' entries stay as typed so the user can retry. Other exception types pass to the
            ' caller.
            MsgBox(Except.Message.ToString)
            Timer1.Interval = Config.strTimeOut
            Timer1.Enabled = True
        End Try

        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub GetNextLine(Optional ByVal strPoNo As String = Nothing)
        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            strSQL = "SELECT TOP 1 Line FROM Release WHERE PoNo=@PoNo ORDER BY Line DESC"
            sCommand = New SqlCommand(strSQL, mySQLConnection)
            sCommand.Parameters.Add("@PoNo", If(strPoNo, Me.txtPoNo.Text))

            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                Me.NextLineNumber = CType(Reader("Line"), Integer) + 1
                ' Next number = current number + 1 
            Else
                Me.NextLineNumber = 1
            End If
            Reader.Close()

            mySQLConnection.Close()
            Reader = Nothing
            mySQLConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Private Sub imgHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome.Click
        ' Closes without setting PurchaseBinHome, unlike imgHome2, so both flags stay False.
        Me.Close()
    End Sub

    Private Sub txtPoNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPoNo.KeyPress
        ' Enter or Tab moves focus from PO to bin to quantity. Leaving each box raises its
        ' LostFocus check.
        If (e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab)) Then
            txtBin.Focus()
        End If
    End Sub

    Private Sub txtBin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBin.KeyPress
        If (e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab)) Then
            txtQty.Focus()
        End If
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        If (e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab)) Then
            ' Posts only when the text is non-empty and has a digit. Otherwise it resets to "0"
            ' and keeps focus in the box.
            If Len(Me.txtQty.Text) > 0 And Not Me.ValidNumbers(Me.txtQty.Text) Then
                processPurchaseBin()
            Else
                MsgBox("Invalid Qty.")
                Me.txtQty.Text = "0"
                Me.txtQty.Focus()
            End If

        End If
    End Sub


    Private Sub txtQty_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.GotFocus
        ' Selecting all lets the next keystrokes replace the "0" placeholder.
        Me.txtQty.SelectAll()
    End Sub

    Private Sub processPurchaseBin()
        ' Moving focus here raises LostFocus on the box that had it, such as txtBin, so that box's
        ' lookup runs before these checks.
        txtQty.Focus() ' set focus in qty to refresh textbox

        ' A quantity below 1 returns without any message; text that is not a number goes on to
        ' the checks below.
        If IsNumeric(txtQty.Text) AndAlso Val(txtQty.Text) < 1 Then
            Exit Sub
        End If

        If Len(Me.txtPoNo.Text) = 0 Or Len(Me.txtBin.Text) = 0 Or Len(Me.txtQty.Text) = 0 Then
            MsgBox("All fields are required.")
            Exit Sub
        End If

        ' The quantity must contain at least one digit. "5a" passes here and is caught by CInt
        ' below.
        If Me.ValidNumbers(Me.txtQty.Text) Then
            MsgBox("Invalid Qty.")
            Exit Sub
        End If

        ' check for 10,000,000,000
        Try
            ' CInt throws for text beyond the Integer range, such as "99999999999", and for text
            ' it cannot convert, such as "5a". The Catch shows the capacity message for both.
            ' "2.5" converts to 2 by rounding half to even.
            If CInt(txtQty.Text) > Integer.MaxValue Then 'read 2,147,483,647
                MsgBox("Qty cannot exceed capacity!")
                txtQty.Text = "0"
                txtQty.Focus()
                Exit Sub
            End If
        Catch error1 As System.Exception
            MsgBox("Qty cannot exceed capacity!")
            txtQty.Text = "0"
            txtQty.Focus()
            Exit Sub
        End Try

        ' A PO that failed ValidatePoNo has already been replaced, so this mainly catches a box
        ' edited without leaving it.
        If Me.ValidNumbers(Me.txtPoNo.Text) Then
            MsgBox("Invalid PO#.")
            Exit Sub
        End If

        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            ' Only bins flagged BinRestock='1' at the designated crib match. A bin that exists but
            ' lacks the flag also gets "Invalid Bin." below.
            strSQL = "SELECT * FROM vw_PO2 WHERE BinRestock='1' AND BinStation=@Station AND BinMyNo=@MyNo " & _
                "ORDER BY BinStation, BinMyNo, BinItem"
            sCommand = New SqlCommand(strSQL, mySQLConnection)
            sCommand.Parameters.Add("@Station", Config.strDesignatedCrib)
            sCommand.Parameters.Add("@MyNo", txtBin.Text)
            Dim BinOO As Integer, BinOH As Integer, BinCap As Integer, BinIss As Integer
            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                BinOO = CType(Reader("BinOnOrder"), Integer)
                ' The burn quantity counts with the on-hand quantity toward committed stock.
                BinOH = CType(Reader("BinOnHand"), Integer) + CType(Reader("BinBurnQty"), Integer)
                BinCap = CType(Reader("BinMyCount"), Integer)
                BinIss = CType(Reader("BinIssueQty"), Integer)
                ' A null lead time leaves ItemLeadTime as it was.
                If Not IsDBNull(Reader("ItemLeadTime")) Then
                    Me.ItemLeadTime = CType(Reader("ItemLeadTime"), Integer)
                End If
            Else
                MsgBox("Invalid Bin.")
                Me.txtBin.Text = ""
                Me.txtBin.Focus()
                Reader.Close()
                Exit Sub
            End If
            ' The request plus what is already committed must fit the bin count. With BinMyCount
            ' 100, on order 20, on hand 30, burn 5 and issued 10, 65 is committed. A request of 50
            ' gives TotalWithQty = 115 and a suggestion of NewQty = 50 - 15 = 35, and 35 then passes
            ' because 100 is not below 100. If 65 or more is committed, NewQty is negative and the box
            ' is set to 0.
            Dim intQty, TotalWithQty, NewQty As Integer
            intQty = CType(Me.txtQty.Text, Integer)
            TotalWithQty = intQty + (BinOO + BinOH + BinIss)
            If BinCap < TotalWithQty Then
                NewQty = intQty - (TotalWithQty - BinCap)
                MsgBox("Purchase Qty Exceeds Bin Capacity!")
                If NewQty < 0 Then
                    Me.txtQty.Text = "0"
                Else
                    Me.txtQty.Text = NewQty.ToString
                End If
                Reader.Close()
                Exit Sub

            Else
                ' After Yes the line is posted. After No the entries stay for editing and control
                ' falls through to the cleanup below.
                If Len(Me.txtBin.Text) <> 0 Then
                    Dim wMsg As Integer
                    wMsg = MsgBox("Purchase Now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Confirm")
                    If wMsg = vbYes Then
                        ' The reader is closed before posting, which also releases this connection
                        ' through CloseConnection. CallStoredProcWithArgs opens its own.
                        Reader.Close()
                        CallStoredProcWithArgs()
                        Exit Sub
                    End If
                End If
            End If
            Reader.Close()

            mySQLConnection.Close()
            Reader = Nothing
            mySQLConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub


    Private Sub imgAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAdd.Click
        ' Reloads the Company PO number into both boxes when AutoIncPONO is set. The line number
        ' is not refreshed, so txtLine keeps its old value until the next post.
        GetNextPoNo()
    End Sub

    Private Sub imgAdd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgAdd2.Click
        GetNextPoNo()
    End Sub

    Private Sub btnSelectVend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectVend.Click
        ' The timer is paused while the modal vendor picker is open. The box turns green whatever
        ' SelectVendor returns, and focus moves on to the item.
        Timer1.Enabled = False
        Dim objVendor As New frmVendor
        objVendor.ShowDialog()
        Me.txtVend.Text = objVendor.SelectVendor
        Me.txtVend.BackColor = Color.Green
        Me.txtItem.Focus()
        objVendor.Dispose()
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub txtPoNo2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPoNo2.LostFocus
        ' Same check as on the Purchase tab, applied to the spot PO box.
        If Len(txtPoNo2.Text) > 0 Then
            ValidatePoNo2()
        End If
    End Sub

    ''' <summary>
    ''' Works like ValidatePoNo for the spot tab's box. GetNextPoNo again writes both boxes when
    ''' AutoIncPONO is set.
    ''' </summary>
    Private Sub ValidatePoNo2()
        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            strSQL = "SELECT PoNo FROM Release WHERE PoNo=@PoNo"
            sCommand = New SqlCommand(strSQL, mySQLConnection)
            sCommand.Parameters.Add("@PoNo", Me.txtPoNo2.Text)

            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                MsgBox("PO# already exists.")
                Me.GetNextPoNo()
                Me.txtPoNo2.Text = Me.NextPoNo.ToString
            ElseIf Me.ValidNumbers(Me.txtPoNo2.Text) Then
                MsgBox("Invalid PoNo.")
                Me.GetNextPoNo()
                Me.txtPoNo2.Text = Me.NextPoNo.ToString
            Else
                Me.txtPoNo2.BackColor = Color.Green
            End If
            Reader.Close()

            mySQLConnection.Close()
            Reader = Nothing
            mySQLConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Any key opens the vendor picker, and ReadOnly stops further typing. As with the button, the
    ''' timer is paused while the picker is open.
    ''' </summary>
    Private Sub txtVend_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVend.KeyPress
        Timer1.Enabled = False
        Me.txtVend.ReadOnly = True
        Dim objVendor As New frmVendor
        objVendor.ShowDialog()
        Me.txtVend.Text = objVendor.SelectVendor
        Me.txtVend.BackColor = Color.Green
        Me.txtItem.Focus()
        objVendor.Dispose()
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub


    Private Sub txtItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtItem.KeyPress
        ' Any key turns the item box green, even before it has content. Enter or Tab moves to the
        ' spot quantity.
        Me.txtItem.BackColor = Color.Green
        If (e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab)) Then
            txtQty2.Focus()
        End If
    End Sub

    Private Sub txtQty2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty2.KeyPress
        ' Any key marks the box green. Enter or Tab hands over to processSpotBuy, which does its
        ' own checks.
        Me.txtQty2.BackColor = Color.Green
        If (e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab)) Then
            processSpotBuy()
        End If
    End Sub

    Private Sub txtQty2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty2.GotFocus
        Me.txtQty2.SelectAll()
    End Sub

    Private Sub imgForward2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward2.Click
        processSpotBuy()
    End Sub

    ' START PROCESS SPOT BUY
    Private Sub processSpotBuy()
        ' Applies the same quantity and PO checks as processPurchaseBin and also requires a vendor
        ' and an item. There is no bin capacity check, only the confirmation before
        ' CallStoredProcWithArgs2.
        txtQty2.Focus() ' set focus in qty to refresh textbox

        If IsNumeric(txtQty2.Text) AndAlso Val(txtQty2.Text) < 1 Then
            Exit Sub
        End If

        If Len(Me.txtPoNo2.Text) = 0 Or Len(Me.txtVend.Text) = 0 Or Len(Me.txtItem.Text) = 0 Or Len(Me.txtQty2.Text) = 0 Then
            MsgBox("All fields are required.")
            Exit Sub
        End If

        If Me.ValidNumbers(Me.txtQty2.Text) Then
            MsgBox("Invalid Qty.")
            Exit Sub
        End If

        ' check for 10,000,000,000
        Try
            ' The same CInt range and conversion check as on the bin path.
            If CInt(txtQty2.Text) > Integer.MaxValue Then 'read 2,147,483,647
                MsgBox("Qty cannot exceed capacity!")
                txtQty2.Text = "0"
                txtQty2.Focus()
                Exit Sub
            End If
        Catch error1 As System.Exception
            MsgBox("Qty cannot exceed capacity!")
            txtQty2.Text = "0"
            txtQty2.Focus()
            Exit Sub
        End Try

        If Me.ValidNumbers(Me.txtPoNo2.Text) Then
            MsgBox("Invalid PO#.")
            Exit Sub
        End If

        If Len(txtQty2.Text) = 0 Then
            Exit Sub
        Else
            Dim wMsg As Integer
            wMsg = MsgBox("Purchase Now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Confirm")
            If wMsg = vbYes Then
                CallStoredProcWithArgs2()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs three steps, each on its own connection: take the next SpotTranCode, insert the SpotBy
    ''' row, then call sproc_Purchase with station "Spot", bin "SpotBuy" and that same code. The
    ''' timer is stopped during the steps.
    ''' </summary>
    Private Sub CallStoredProcWithArgs2()
        Timer1.Enabled = False
        Try
            Dim sCommand As SqlCommand
            Dim mySQLConnection As SqlClient.SqlConnection
            Dim strSQL As String

            Dim Reader As SqlClient.SqlDataReader

            Config.DBConnect()
            mySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection.Open()

            ' Takes the highest existing SpotTranCode plus one, so 41 gives 42. An empty table
            ' keeps the default of 1.
            strSQL = "SELECT TOP 1 SpotTranCode FROM SpotBy ORDER BY SpotTranCode DESC"
            sCommand = New SqlCommand(strSQL, mySQLConnection)

            Dim NextSpotTranCode As Integer

            NextSpotTranCode = 1

            Reader = sCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If Reader.Read Then
                NextSpotTranCode = CType(Reader("SpotTranCode"), Integer) + 1
                ' set SpotTranCode to next spot code
            End If
            Reader.Close()

            Dim spotByCommand As SqlClient.SqlCommand
            Dim spotBySQLConnection As SqlClient.SqlConnection
            Dim spotBySQLString As String

            ' The insert and the procedure call run on separate connections with no transaction,
            ' so a SqlException from the procedure leaves the SpotBy row already written.
            spotBySQLConnection = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            spotBySQLConnection.Open()
            spotBySQLString = "INSERT INTO SpotBy (SpotTranCode, Item, Employee, Qty, Vendor) "

            spotBySQLString = spotBySQLString & _
                    "VALUES (@SpotTranCode, @Item, @Employee, @Qty, @Vendor)"

            spotByCommand = New SqlClient.SqlCommand(spotBySQLString, spotBySQLConnection)
            spotByCommand.Parameters.Add("@SpotTranCode", NextSpotTranCode)
            spotByCommand.Parameters.Add("@Item", txtItem.Text)
            spotByCommand.Parameters.Add("@Employee", frmLogin.strLoginEmp)
            ' The quantity is passed as the text typed, already shown to convert to an Integer.
            spotByCommand.Parameters.Add("@Qty", txtQty2.Text)
            spotByCommand.Parameters.Add("@Vendor", txtVend.Text)

            spotByCommand.ExecuteNonQuery()
            spotBySQLConnection.Close()

            Dim sCommand2 As SqlCommand
            Dim mySQLConnection2 As SqlConnection

            Dim DRE As SqlDataReader

            Config.DBConnect()
            mySQLConnection2 = New SqlConnection("Initial Catalog=" & Config.strDBName & _
            ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & _
            ";password=" & Config.strDBPassword & ";connect Timeout=20")
            mySQLConnection2.Open()

            sCommand2 = New SqlCommand
            sCommand2.CommandType = CommandType.StoredProcedure
            sCommand2.CommandText = "sproc_Purchase"

            sCommand2.Parameters.Add("@Station", "Spot")
            sCommand2.Parameters.Add("@Bin", "SpotBuy")
            sCommand2.Parameters.Add("@Emp", frmLogin.strLoginEmp)
            sCommand2.Parameters.Add("@MyDate", Date.Today)
            sCommand2.Parameters.Add("@MyTime", Date.Now)
            sCommand2.Parameters.Add("@PoNo", txtPoNo2.Text)

            ' Spot lines continue the line sequence of the spot PO passed as @PoNo above.
            GetNextLine(txtPoNo2.Text)

            sCommand2.Parameters.Add("@Line", Me.NextLineNumber)
            sCommand2.Parameters.Add("@OrderQty", txtQty2.Text)
            sCommand2.Parameters.Add("@DueDate", Date.Today.AddDays(Me.ItemLeadTime))
            sCommand2.Parameters.Add("@PromiseDate", Date.Today.AddDays(Me.ItemLeadTime))
            sCommand2.Parameters.Add("@Supplier", txtVend.Text)
            sCommand2.Parameters.Add("@SpotTranCode", NextSpotTranCode)

            ' A spot item has no price or cost here; those of the Purchase tab's bin are not its own.
            sCommand2.Parameters.Add("@UnitPrice", 0D)
            sCommand2.Parameters.Add("@UnitCost", 0D)

            sCommand2.Connection = mySQLConnection2
            DRE = sCommand2.ExecuteReader()

            While DRE.Read()

            End While

            DRE.Close()
            mySQLConnection2.Close()
            DRE = Nothing
            mySQLConnection2 = Nothing

            ' Clears the item and quantity for the next line on the same PO and vendor. Changing
            ' txtQty2 raises its TextChanged handler, which restarts the timer before Exit Sub
            ' skips the restart below.
            Me.txtItem.Text = ""
            Me.txtItem.BackColor = Color.Red

            Me.txtQty2.Text = "0"
            Me.txtQty2.BackColor = Color.Red
            Me.txtItem.Focus()
            Exit Sub
        Catch Except As SqlClient.SqlException
            ' Only a SqlException is caught. The message is shown, the timer restarts and the
            ' entries stay for a retry.
            MsgBox(Except.Message.ToString)
            Timer1.Interval = Config.strTimeOut
            Timer1.Enabled = True
        End Try

        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub
    ' END PROCESS PURCHASE

    Private Sub txtBin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBin.TextChanged
        ' Turning the timer off and on restarts the countdown, so the timeout counts from the last
        ' edit in this box.
        Timer1.Enabled = False
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub


    Private Sub txtQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty.TextChanged
        ' Restarts the countdown on each quantity edit, including the "0" set after a post.
        Timer1.Enabled = False
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub


    Private Sub txtQty2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtQty2.TextChanged
        ' Restarts the countdown on each spot quantity edit.
        Timer1.Enabled = False
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub txtVend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVend.TextChanged
        ' Also fires on changes made in code, such as the vendor picker's result and the clearing
        ' on a tab switch.
        Timer1.Enabled = False
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped first so it cannot tick again while the form closes, and the flag
        ' is set before Close so it is already in place.
        Timer1.Enabled = False
        Me.PurchaseBinTimeOut = True
        Me.Close()
    End Sub

    Private Sub imgHome2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome2.Click
        ' Marks the close as a Home request before closing.
        Me.PurchaseBinHome = True
        Me.Close()
    End Sub
End Class
