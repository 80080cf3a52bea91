''' <summary>
''' A purchasing form for restocking a bin. It fills the PO number from the company record when
''' auto-numbering is on, checks the entered quantity against the bin's limits, then asks for
''' confirmation before running the purchase stored procedure. The two shared fields let a PO and
''' bin survive into later instances, so each new form shown after a successful purchase starts with
''' the same values. ItemLeadTime is set by the capacity check in imgForward_Click and then read by
''' CallStoredProcWithArgs, so the check has to run before the purchase call.
''' </summary>
Public Class frmPurchaseQty
    ''' <summary>
    ''' Set by GetNextLine just before the stored-procedure call. It keeps its old value, or 0 on a
    ''' new form, if that lookup fails.
    ''' </summary>
    Public NextLineNumber As Integer
    Public strSupplier As String
    Public cUnitPrice As Decimal
    Public cUnitCost As Decimal
    Public ItemLeadTime As Integer
    ''' <summary>
    ''' Shared, so a value set through the two-argument constructor is still there for the
    ''' parameterless instance opened after a purchase.
    ''' </summary>
    Public Shared strMyPubPo As String
    Public Shared strMyPubBin As String

    ''' <summary>
    ''' Returns True when the input has no character outside A-Z, a-z and 0-9, so an empty string
    ''' also passes.
    ''' </summary>
    Public Function ValidLetterNumbers(ByVal input As String) As Boolean
        Dim pattern As String = "[^A-Za-z0-9]"
        Return Not System.Text.RegularExpressions.Regex.IsMatch(input, pattern)
    End Function

    ''' <summary>
    ''' Returns True when the input contains no digit at all, and callers treat True as invalid. For
    ''' example "abc" gives True and "1a" gives False.
    ''' </summary>
    Public Function ValidNumbers(ByVal input As String) As Boolean
        Dim pattern As String = "[0-9]"
        Return Not System.Text.RegularExpressions.Regex.IsMatch(input, pattern)
    End Function

    Public Sub New()
        InitializeComponent()
        ' This runs before the form loads, so a PO number written here is later replaced by the
        ' Load handler's assignment from strMyPubPo.
        GetNextPoNo()
    End Sub

    Public Sub New(ByVal strPoNo As String, ByVal strBin As String)
        ' The base constructor runs GetNextPoNo first; the shared fields are assigned afterwards
        ' and take effect when Load fills the text boxes.
        Me.New()
        strMyPubPo = strPoNo
        strMyPubBin = strBin
    End Sub

    Private Sub frmPurchaseQty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblPoNo.AcceptsReturn = False : lblPoNo.AcceptsTab = False
        lblBin.AcceptsReturn = False : lblBin.AcceptsTab = False
        lblQty.AcceptsReturn = False : lblQty.AcceptsTab = False
        ' These overwrite any PO number GetNextPoNo placed in txtPoNo, including when the shared
        ' fields were never set.
        txtPoNo.Text = strMyPubPo
        txtBin.Text = strMyPubBin
        txtPoNo.BackColor = Color.Green
        txtBin.BackColor = Color.Green
        txtPoNo.Focus()
    End Sub

    Private Sub GetNextPoNo()
        Try
            Config.DBConnect()

            Dim MyConnection As New SqlClient.SqlConnection("Initial Catalog=" & Config.strDBName & ";" & _
                                                      "Data Source=" & Config.strDBServer & ";" & _
                                                      "User ID=" & Config.strDBLogin & ";" & _
                                                      "password=" & Config.strDBPassword & ";" & _
                                                      "connect Timeout=20")
            Dim MyCommand As SqlClient.SqlCommand
            Dim strSql As String
            Dim MyDataReader As SqlClient.SqlDataReader

            MyConnection.Open()
            ' Only the first row returned is read. If AutoIncPONO is false, the PO box is left as
            ' it is.
            strSql = "SELECT PoNo, AutoIncPONO FROM Company"
            MyCommand = New SqlClient.SqlCommand(strSql, MyConnection)
            MyDataReader = MyCommand.ExecuteReader(CommandBehavior.CloseConnection)

            If MyDataReader.Read Then
                ' A null flag makes CBool throw, and the catch below reports that in a message
                ' box.
                If CBool(MyDataReader.Item("AutoIncPONO")) Then
                    txtPoNo.Text = MyDataReader.Item("PoNo").ToString
                End If
            End If
            MyDataReader.Close()
            MyConnection.Close()
            MyDataReader = Nothing
            MyConnection = Nothing

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Private Sub txtQty_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQty.LostFocus
        ' Clears the box only when it is non-empty and contains no digit at all. Mixed text such
        ' as "1a" stays and is caught later when CInt fails in imgForward_Click.
        If Len(txtQty.Text) > 0 And ValidNumbers(txtQty.Text) Then
            MsgBox("Invalid Qty.")
            txtQty.Text = ""
        End If
    End Sub

    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click
        Dim intQty As Integer
        Dim wMsg As Integer
        Dim OnHand As Integer
        Dim MyCount As Integer
        Dim IssueQty As Integer
        Dim OnOrder As Integer

        'validate entries
        If Len(txtPoNo.Text) = 0 Or Len(txtBin.Text) = 0 Or Len(txtQty.Text) = 0 Then
            MsgBox("All fields are required.")
            Exit Sub
        End If
        If ValidNumbers(txtQty.Text) Then
            MsgBox("Invalid Qty.")
            Exit Sub
        End If
        'ensure that qty ordered does not exceed an integer value, set max to maxint
        Try
            ' CInt throws on text it cannot convert and on values outside the Integer range. The
            ' catch turns both cases into the capacity message and resets the box to 0.
            If CInt(txtQty.Text) > Int32.MaxValue Then
                MsgBox("Qty cannot exceed capacity!")
                txtQty.Text = "0"
                txtQty.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Qty cannot exceed capacity!")
            txtQty.Text = "0"
            txtQty.Focus()
            Exit Sub
        End Try
        ' As with the quantity, a PO number is rejected here only when it contains no digit.
        If ValidNumbers(txtPoNo.Text) Then
            MsgBox("Invalid PO#.")
            Exit Sub
        End If
        Try
            Config.DBConnect()

            Dim MyConnection As New SqlClient.SqlConnection("Initial Catalog=" & Config.strDBName & ";" & _
                                                      "Data Source=" & Config.strDBServer & ";" & _
                                                      "User ID=" & Config.strDBLogin & ";" & _
                                                      "password=" & Config.strDBPassword & ";" & _
                                                      "connect Timeout=20")
            Dim MyDataReader As SqlClient.SqlDataReader
            Dim strSql As String
            Dim MyCommand As SqlClient.SqlCommand

            MyConnection.Open()
            ' Only the first row of the entered bin, the one with the lowest RecordID, is read for
            ' the capacity check.
            strSql = "SELECT * FROM vw_PO2 WHERE BinRestock='1' AND BinStation=@Station AND BinMyNo=@MyNo ORDER BY RecordID"
            MyCommand = New SqlClient.SqlCommand(strSql, MyConnection)
            MyCommand.Parameters.Add("@Station", Config.strDesignatedCrib)
            MyCommand.Parameters.Add("@MyNo", txtBin.Text)
            MyDataReader = MyCommand.ExecuteReader(CommandBehavior.CloseConnection)
            If MyDataReader.Read Then
                'IMPORTANT!
                '   need to check for the capacity of a bin prior to the user pressing any enter/return button. This is prior to
                '   continuing on with the purchasing process. This will prevent the user from receiving anything beyond the...
                '   ...bin Min/Max limit.
                OnOrder = MyDataReader.Item("BinOnOrder")
                ' Burned quantity counts as on hand for the capacity check.
                OnHand = CInt(MyDataReader.Item("BinOnHand")) + CInt(MyDataReader.Item("BinBurnQty"))
                MyCount = MyDataReader.Item("BinMyCount")
                IssueQty = MyDataReader.Item("BinIssueQty")
                ' Stored on the form because CallStoredProcWithArgs uses it to compute the due and
                ' promise dates.
                ItemLeadTime = MyDataReader.Item("ItemLeadTime")
            Else
                MsgBox("Invalid Bin.")
                txtBin.Text = ""
                MyDataReader.Close()
                Exit Sub
            End If

            'At this point, the bin exists and should be ready for purchasing
            'check (and slighty adjust) the bin's capacity before you proceed to update the Release, Release_Hist, Sold_Hist, PO_Hist, and dbo.Item tables. 
            intQty = CInt(txtQty.Text)
            Dim TotalWithQty As Integer
            Dim NewQty As Integer
            ' Example: entering 10 with 5 on order, 20 on hand plus 3 burned, and 2 issued gives a
            ' total of 40. With a count of 35 the box is reset to 10 - (40 - 35) = 5. With a count
            ' of 25 the result would be -5, so the box is set to 0 instead.
            TotalWithQty = intQty + (OnOrder + OnHand + IssueQty)
            If MyCount < TotalWithQty Then   'if proposed qty is going to exceed bin capacity... 
                NewQty = intQty - (TotalWithQty - MyCount)      'reset the qty so you don't exceed bin capacity
                MsgBox("Purchase Qty Exceeds Bin Capacity!")
                If NewQty < 0 Then
                    txtQty.Text = "0"
                Else
                    txtQty.Text = NewQty.ToString
                End If
                MyDataReader.Close()
                ' The user must press forward again with the adjusted quantity; nothing has been
                ' purchased at this point.
                Exit Sub
            End If
            'if the proposed qty is not too high, you may proceed

            MyDataReader.Close()
            MyConnection.Close()
            MyDataReader = Nothing
            MyConnection = Nothing

            ' Any answer other than Yes returns without touching the database.
            wMsg = MsgBox("Purchase Now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Confirm")
            ' Any answer other than Yes leaves the entry untouched.
            If wMsg = vbYes Then
                CallStoredProcWithArgs()
            Else
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Public Sub CallStoredProcWithArgs()
        'ensure that qty ordered does not exceed an integer value, set max to maxint
        Try
            ' Repeats the quantity range check because this method is public and may be reached
            ' without going through imgForward_Click.
            If CInt(txtQty.Text) > Int32.MaxValue Then
                MsgBox("Qty cannot exceed capacity!")
                txtQty.Text = "0"
                txtQty.Focus()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Qty cannot exceed capacity!")
            txtQty.Text = "0"
            txtQty.Focus()
            Exit Sub
        End Try

        Try
            Config.DBConnect()

            Dim MyConnection As New SqlClient.SqlConnection("Initial Catalog=" & Config.strDBName & ";" & _
                                                      "Data Source=" & Config.strDBServer & ";" & _
                                                      "User ID=" & Config.strDBLogin & ";" & _
                                                      "password=" & Config.strDBPassword & ";" & _
                                                      "connect Timeout=20")
            MyConnection.Open()

            Dim MyCommand As New SqlClient.SqlCommand

            MyCommand.CommandType = CommandType.StoredProcedure
            MyCommand.CommandText = "sproc_Purchase"

            MyCommand.Parameters.Add("@Station", Config.strDesignatedCrib)
            MyCommand.Parameters.Add("@Bin", txtBin.Text)
            MyCommand.Parameters.Add("@Emp", frmLogin.strLoginEmp)
            MyCommand.Parameters.Add("@MyDate", Date.Today)
            MyCommand.Parameters.Add("@MyTime", Date.Now)
            MyCommand.Parameters.Add("@PoNo", txtPoNo.Text)

            ' The line number has to be fetched before it is added as a parameter. It comes from a
            ' separate connection, read just before the purchase.
            GetNextLine()
            MyCommand.Parameters.Add("@Line", NextLineNumber)
            MyCommand.Parameters.Add("@OrderQty", txtQty.Text)

            ' Due and promise dates are both today plus the lead time read from the bin row. If
            ' the bin check has not run on this instance, the lead time is 0 and both dates are
            ' today.
            MyCommand.Parameters.Add("@DueDate", Date.Today.AddDays(ItemLeadTime))
            MyCommand.Parameters.Add("@PromiseDate", Date.Today.AddDays(ItemLeadTime))
            MyCommand.Parameters.Add("@Supplier", strSupplier)
            MyCommand.Parameters.Add("@SpotTranCode", "0")
            MyCommand.Parameters.Add("@UnitPrice", cUnitPrice)
            MyCommand.Parameters.Add("@UnitCost", cUnitCost)

            MyCommand.Connection = MyConnection
            Dim myDataReader As SqlClient.SqlDataReader
            myDataReader = MyCommand.ExecuteReader

            ' Reads through any rows the procedure returns, discarding them, before the connection
            ' is closed.
            Do While myDataReader.Read
            Loop
            myDataReader.Close()
            MyConnection.Close()
            myDataReader = Nothing
            MyConnection = Nothing

            ' Only after a successful call are the boxes cleared and this form closed. A fresh
            ' instance is then shown modally, and its Load handler fills the PO and bin from the
            ' shared fields.
            txtPoNo.Text = ""
            txtBin.Text = ""
            txtQty.Text = ""
            Me.Close()  'close the frmPurchaseQty window
            Dim NextPurchaseForm As New frmPurchaseQty 'and open a new instance of it
            NextPurchaseForm.ShowDialog()

        Catch ex As SqlClient.SqlException
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Private Sub GetNextLine()
        Try
            Config.DBConnect()

            Dim MyConnection As New SqlClient.SqlConnection("Initial Catalog=" & Config.strDBName & ";" & _
                                                      "Data Source=" & Config.strDBServer & ";" & _
                                                      "User ID=" & Config.strDBLogin & ";" & _
                                                      "password=" & Config.strDBPassword & ";" & _
                                                      "connect Timeout=20")
            Dim MyCommand As SqlClient.SqlCommand
            Dim strSql As String
            Dim MyDataReader As SqlClient.SqlDataReader

            MyConnection.Open()
            strSql = "SELECT TOP 1 Line FROM Release WHERE PoNo=@PoNo ORDER BY Line DESC"
            MyCommand = New SqlClient.SqlCommand(strSql, MyConnection)
            MyCommand.Parameters.Add("@PoNo", txtPoNo.Text)
            MyDataReader = MyCommand.ExecuteReader(CommandBehavior.CloseConnection)

            If MyDataReader.Read Then
                NextLineNumber = CInt(MyDataReader.Item("Line")) + 1
            Else
                NextLineNumber = 1
            End If

            MyDataReader.Close()
            MyConnection.Close()
            MyDataReader = Nothing
            MyConnection = Nothing

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Private Sub imgHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome.Click
        ' Closes the form without saving anything entered.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter or Tab in the PO box moves focus to the bin box.
    ''' </summary>
    Private Sub txtPoNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPoNo.KeyPress
        ' Enter or Tab moves on to the bin field.
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then txtBin.Focus()
    End Sub

    Private Sub txtBin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBin.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then
        End If
    End Sub
End Class
