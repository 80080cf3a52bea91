' Runs a physical count of one bin's RFID-tagged units against the bin's database records. On load
' the form reads the bin's item and stock, then copies the bin's untaken ItemRF rows into the
' TempItemRF work table. Each scan is cut into 24-character tags, and every tag found deletes its
' TempItemRF row and adds to the on-hand or burn tally. Tags left in TempItemRF are shown in a
' grid, where the user marks each as on-hand, burn or neither. Forward then writes those marks
' back to ItemRF and Serial, and either posts the totals through a stored procedure or only stamps
' the bin's last-count date. Timer1 closes the form when its interval passes without being
' stopped.
Imports System.Data.SqlClient
Imports Resco.Controls.SmartGrid
Imports Symbol.Barcode

Public Class frmPhysicalRFIDQty

    Inherits System.Windows.Forms.Form
    Public Shared intTotalSum As Integer
    Public Shared intBinMyCount As Integer
    Public Shared intBinOnHand As Integer
    Public Shared intBinBurnQty As Integer
    Public Shared QtyValidated As Boolean

    Public PhysicalRFIDQtyHome As Boolean
    Public PhysicalBinHome As Boolean
    Public strRefer2 As String
    Dim PhysicalRFID As String
    Dim _strBin As String

    Public blnResult As Boolean
    Public iCount As Integer
    Public TempOnHand As Integer
    Public TempBurn As Integer
    Public PhysicalRFIDQtyTimeOut As Boolean
    Public ItemRFIDFound As Integer
    Public CurrentOnHand As Integer
    Public CurrentBurn As Integer
    Public MyOnHand As Integer
    Public MyBurn As Integer
    Public scanRFIDcomplete As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Function to check for numbers and letters
    Public Function ValidLetterNumbers(ByVal input As String) As Boolean
        ' The class matches any character outside ASCII letters and digits, so the result is True
        ' only when no such character exists; an empty string therefore returns True.
        Dim pattern As String = "[^A-Za-z0-9]"
        Return Not System.Text.RegularExpressions.Regex.IsMatch(input, pattern)
    End Function

    'Function to check for numbers ONLY
    Public Function ValidNumbers(ByVal input As String) As Boolean
        Dim pattern As String = "[0-9]"
        Return Not System.Text.RegularExpressions.Regex.IsMatch(input, pattern)
    End Function

    ''' <summary>
    ''' Keeps the bin number, which every query filters on, and exposes the reference through
    ''' strRefer2; the serial and RFID arguments are not stored.
    ''' </summary>
    Sub New(ByVal strBin As String, ByVal strSerial As String, ByVal strRFID As String, ByVal strRefer As String)
        Me.New()

        ' Add any initialization after the InitializeComponent() call.
        _strBin = strBin
        strRefer2 = strRefer
    End Sub

    ''' <summary>
    ''' The order of these steps matters: lblBin2 must be set before the bin lookup, and GetBinInfo
    ''' must fill lblItem2 before processItemRFID, because processItemRFID filters on both labels.
    ''' </summary>
    Private Sub frmPhysicalRFIDQty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Only the Home flag is reset here; PhysicalRFIDQtyTimeOut keeps whatever value it already
        ' had.
        PhysicalRFIDQtyHome = False

        lblBin.AcceptsReturn = False
        lblBin.AcceptsTab = False
        lblItem.AcceptsReturn = False
        lblItem.AcceptsTab = False

        ' ItemRFIDFound counts tags across every scan made while the form is open, because it is
        ' reset only here and not in processRFID.
        ItemRFIDFound = 0

        scanRFIDcomplete = False

        lblBin2.Text = _strBin
        GetBinInfo()
        processItemRFID()

        txtScanRFID.BackColor = Color.Red
        txtScanRFID.Focus()
        ' The form closes through Timer1_Tick unless the timer is stopped first, which
        ' CallStoredProcWithArgs does.
        Timer1.Interval = strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Me.Close()
    End Sub

    Private Sub imgHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome.Click
        ' The flag lets code holding this form see that the form closed through Home rather than
        ' through Back or a timeout.
        PhysicalRFIDQtyHome = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Forward does one of three things, depending on state: it closes once counting is complete,
    ''' saves the marks while either grid is shown, and otherwise processes the scanned text.
    ''' </summary>
    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click

        If scanRFIDcomplete Then
            Me.Close()
            Exit Sub
        End If

        If dgrRFID.Visible Or dgrRFID2.Visible Then
            ' The scan box is cleared before saving because the grid branch ignores any text typed
            ' into it.
            txtScanRFID.Text = ""
            processPhysicalRFIDQty()
            Exit Sub
        End If

        ' Both conditions test for a non-empty scan; processRFID runs only when text is present.
        If Len(txtScanRFID.Text) > 0 And txtScanRFID.Text <> "" Then
            processRFID()
        Else
            MsgBox("Scan RFID.")
            txtScanRFID.SelectionStart = 0
            txtScanRFID.SelectionLength = 0
            txtScanRFID.Text = ""
            txtScanRFID.Focus()
            Exit Sub
        End If

    End Sub

    Private Sub txtScanRFID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtScanRFID.KeyPress
        ' Enter or Tab ends a scan, so a scanner that sends either key submits the tags without
        ' pressing Forward.
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then
            If Len(txtScanRFID.Text) > 0 And txtScanRFID.Text <> "" Then
                processRFID()
            Else
                MsgBox("Scan RFID.")
                ' The half-second Timer2 clears and refocuses the box once the message box has
                ' closed.
                Timer2.Interval = 500
                Timer2.Enabled = True
                Exit Sub
            End If

        End If
    End Sub

    Private Sub ResetCursorPos()
        MsgBox("Scan RFID.")
        txtScanRFID.Focus()
        Exit Sub
    End Sub

    Public Sub GetBinInfo()

        Dim MyCmd As SqlCommand
        Dim MyConnection As SqlConnection
        Dim strSQL As String
        Dim MyReader As SqlDataReader
        Dim BinQty As Integer

        Try

            DBConnect()

            ' Each method opens its own connection from the shared settings and closes it before
            ' returning.
            MyConnection = New SqlClient.SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            MyConnection.Open()

            strSQL = "SELECT Bin.Station, Bin.MyNo, Bin.Item, Bin.OnHand, Bin.BurnQty, Bin.RFID, Item.Description1, Item.Description2, Item.ItemType, Item.Serialize FROM Bin "
            strSQL = strSQL + "INNER JOIN Item ON Bin.Item = Item.Code WHERE Bin.Station=@Station AND Bin.MyNo=@MyNo"

            MyCmd = New SqlClient.SqlCommand(strSQL, MyConnection)
            MyCmd.Parameters.Add("@Station", strDesignatedCrib)
            MyCmd.Parameters.Add("@MyNo", _strBin)
            ' CloseConnection makes MyReader.Close also close MyConnection.
            MyReader = MyCmd.ExecuteReader(CommandBehavior.CloseConnection)

            ' When the bin has no row, the labels and the Current fields keep their earlier
            ' values.
            If MyReader.Read Then
                lblItem2.Text = MyReader.Item("Item").ToString
                ' The in-stock figure is the sum of both quantity kinds; for example, OnHand 5 and
                ' BurnQty 2 show 7.
                BinQty = CInt(MyReader.Item("OnHand")) + CInt(MyReader.Item("BurnQty"))
                CurrentOnHand = CInt(MyReader.Item("OnHand"))
                CurrentBurn = CInt(MyReader.Item("BurnQty"))
                lblInStock2.Text = BinQty.ToString
            End If

            MyReader.Close()
            MyConnection.Close()
            MyReader = Nothing
            MyConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds TempItemRF as the list of tags still expected in this bin; processRFID and
    ''' GetMyData both read that list later.
    ''' </summary>
    Public Sub processItemRFID()

        Dim MyCmd As SqlCommand
        Dim MyConnection As SqlConnection
        Dim strSQL As String
        Dim MyReader As SqlDataReader
        Dim Container As Integer
        Dim Taken As Integer

        Try

            DBConnect()

            MyConnection = New SqlClient.SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            MyConnection.Open()

            ' The query keeps only rows with Taken=0, so the Taken value copied below is 0 for
            ' these rows.
            strSQL = "SELECT * FROM ItemRF WHERE Crib=@Crib AND Bin=@Bin AND Item=@Item AND Taken=0"
            MyCmd = New SqlClient.SqlCommand(strSQL, MyConnection)
            MyCmd.Parameters.Add("@Crib", strDesignatedCrib)
            MyCmd.Parameters.Add("@Bin", lblBin2.Text)
            MyCmd.Parameters.Add("@Item", lblItem2.Text)
            MyReader = MyCmd.ExecuteReader(CommandBehavior.CloseConnection)

            If MyReader.Read Then

                ' Taken and Container are read from the first row only, and the same values are
                ' written for every row copied below.
                If CBool(MyReader.Item("Taken")) Then
                    Taken = 1
                Else
                    Taken = 0
                End If

                If CBool(MyReader.Item("Container")) Then
                    Container = 1
                Else
                    Container = 0
                End If

                ' The inserts need a second connection because MyReader still holds MyConnection
                ' open while its rows are being read.
                Dim mySecondConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
                mySecondConn.Open()

                ' The whole work table is emptied, with no crib or bin filter, and this happens
                ' only when the bin has at least one untaken tag.
                Dim cmd As New System.Data.SqlClient.SqlCommand("DELETE FROM TempItemRF", mySecondConn)
                cmd.ExecuteNonQuery()

                Dim strSQL2 As String

                strSQL2 = "INSERT INTO TempItemRF (Crib, Bin, Item, ItemRFID, Serial, Taken, QtyType, Container) "
                strSQL2 = strSQL2 + "VALUES (@Crib, @Bin, @Item, @ItemRFID, @Serial, @Taken, @QtyType, @Container)"
                cmd = New System.Data.SqlClient.SqlCommand(strSQL2, mySecondConn)
                cmd.Parameters.Add("@Crib", strDesignatedCrib)
                cmd.Parameters.Add("@Bin", lblBin2.Text)
                ' The first row copies Item from the reader and later rows copy lblItem2.Text; the
                ' values agree because the query filters on that label.
                cmd.Parameters.Add("@Item", MyReader.Item("Item").ToString)
                cmd.Parameters.Add("@ItemRFID", MyReader.Item("ItemRFID").ToString)
                cmd.Parameters.Add("@Serial", MyReader.Item("Serial").ToString)
                cmd.Parameters.Add("@Taken", Taken)
                cmd.Parameters.Add("@QtyType", MyReader.Item("QtyType").ToString)
                cmd.Parameters.Add("@Container", Container)

                cmd.ExecuteNonQuery()

                ' The first row was already consumed by the If test, so this loop copies the
                ' remaining rows one by one.
                Do While MyReader.Read

                    strSQL2 = "INSERT INTO TempItemRF (Crib, Bin, Item, ItemRFID, Serial, Taken, QtyType, Container) "
                    strSQL2 = strSQL2 + "VALUES (@Crib, @Bin, @Item, @ItemRFID, @Serial, @Taken, @QtyType, @Container)"
                    cmd = New System.Data.SqlClient.SqlCommand(strSQL2, mySecondConn)
                    cmd.Parameters.Add("@Crib", strDesignatedCrib)
                    cmd.Parameters.Add("@Bin", lblBin2.Text)
                    cmd.Parameters.Add("@Item", lblItem2.Text)
                    cmd.Parameters.Add("@ItemRFID", MyReader.Item("ItemRFID").ToString)
                    cmd.Parameters.Add("@Serial", MyReader.Item("Serial").ToString)
                    cmd.Parameters.Add("@Taken", Taken)
                    cmd.Parameters.Add("@QtyType", MyReader.Item("QtyType").ToString)
                    cmd.Parameters.Add("@Container", Container)

                    cmd.ExecuteNonQuery()

                Loop

                mySecondConn.Close()
                mySecondConn = Nothing

            End If

            MyReader.Close()
            MyConnection.Close()
            MyReader = Nothing
            MyConnection = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Splits the scanned text into 24-character tags, removes each tag it finds from TempItemRF,
    ''' and counts what it removed by QtyType before rebuilding the display.
    ''' </summary>
    Private Sub processRFID()

        Dim StringLength As Integer
        Dim NumberOfSegments As Double
        Dim segmentLength As Integer
        Dim MyString As String = txtScanRFID.Text
        Dim x As Integer
        Dim LargeSegment As String
        Dim SmallSegment As String
        Dim cmd As SqlCommand

        StringLength = Len(MyString)

        ' The tag count comes from the text length; for example, 48 characters make 2 tags.
        NumberOfSegments = StringLength / 24

        segmentLength = 24
        DBConnect()
        Dim myConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
        myConn.Open()

        ' MyOnHand and MyBurn restart at zero on every scan, so they hold only the latest scan's
        ' tallies, while ItemRFIDFound keeps adding up.
        MyOnHand = 0
        MyBurn = 0

        For x = 1 To NumberOfSegments

            ' Left keeps the first x×24 characters and Right keeps the last 24 of those, which
            ' gives the x-th tag; for 48 characters, x=2 gives characters 25 to 48.
            LargeSegment = Microsoft.VisualBasic.Left(MyString, segmentLength)
            SmallSegment = Microsoft.VisualBasic.Right(LargeSegment, 24)

            DBConnect()
            Dim mySecondConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            mySecondConn.Open()

            ' The lookup matches on the tag alone, with no crib or bin filter.
            Dim mySecondCmd As New System.Data.SqlClient.SqlCommand("SELECT * FROM TempItemRF WHERE ItemRFID=@ItemRFID", mySecondConn)
            mySecondCmd.Parameters.Add("@ItemRFID", SmallSegment)
            Dim mySecondReader As SqlDataReader = mySecondCmd.ExecuteReader(CommandBehavior.CloseConnection)

            If mySecondReader.Read Then

                ' The delete runs on myConn because mySecondConn is busy with the open reader;
                ' after the delete, a repeated tag in the same scan is no longer found and is not
                ' counted twice.
                cmd = New System.Data.SqlClient.SqlCommand("DELETE FROM TempItemRF WHERE ItemRFID=@ItemRFID", myConn)
                cmd.Parameters.Add("@ItemRFID", SmallSegment)
                cmd.ExecuteNonQuery
                ItemRFIDFound = ItemRFIDFound + 1
                ' A row whose QtyType is neither "O" nor "B" still adds to ItemRFIDFound but to
                ' neither tally.
                If mySecondReader.Item("QtyType").ToString = "O" Then
                    MyOnHand = MyOnHand + 1
                ElseIf mySecondReader.Item("QtyType").ToString = "B" Then
                    MyBurn = MyBurn + 1
                End If

            End If

            mySecondReader.Close()
            mySecondReader = Nothing
            mySecondConn.Close()
            mySecondConn = Nothing

            segmentLength = segmentLength + 24

        Next
        cmd = Nothing
        myConn.Close()
        myConn = Nothing

        GetMyData()

        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the tags still left in TempItemRF for this bin, one grid row each, or marks the count
    ''' complete when none remain.
    ''' </summary>
    Private Sub GetMyData()

        Dim MyCmd As SqlCommand
        Dim MyConnection As SqlConnection
        Dim strSQL As String
        Dim MyReader As SqlDataReader
        Dim myRow As Resco.Controls.SmartGrid.Row

        Try
            ' iCount ends up equal to the number of grid rows added, and processPhysicalRFIDQty
            ' relies on it as the row count.
            iCount = 0

            DBConnect()

            MyConnection = New SqlClient.SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            MyConnection.Open()

            strSQL = "SELECT ItemRFID, Item, Serial, QtyType, Taken, Container FROM TempItemRF WHERE Crib=@Crib AND Bin=@Bin"
            MyCmd = New SqlClient.SqlCommand(strSQL, MyConnection)
            MyCmd.Parameters.Add("@Crib", strDesignatedCrib)
            MyCmd.Parameters.Add("@Bin", _strBin)
            MyReader = MyCmd.ExecuteReader(CommandBehavior.CloseConnection)

            If MyReader.Read Then
                lblScanRFID.Text = ItemRFIDFound.ToString & " found. Items below not found."

                ' The first row's Container value decides which grid is used for the whole list.
                If CBool(MyReader.Item("Container")) Then
                    dgrRFID2.Visible = True
                    dgrRFID.Visible = False
                Else
                    dgrRFID.Visible = True
                    dgrRFID2.Visible = False
                End If

                txtScanRFID.Text = ""
                txtScanRFID.Visible = False
                imgForward.Focus()
                iCount = iCount + 1
                lblItem2.Text = MyReader.Item("Item").ToString
                ' Each row holds four cells: the tag, an on-hand check, a burn check, and the
                ' serial.
                myRow = New Row(4)
                myRow.Height = 30
                myRow(0) = MyReader.Item("ItemRFID").ToString

                ' A container tag starts with both checks cleared, whatever its QtyType.
                If CBool(MyReader.Item("Container")) Then
                    dgrRFID2.Visible = True
                    myRow(1) = (False)
                    myRow(2) = (False)
                Else
                    If MyReader.Item("QtyType").ToString = "O" Then
                        myRow(1) = (True)
                        myRow(2) = (False)
                    ElseIf MyReader.Item("QtyType").ToString = "B" Then
                        myRow(1) = (False)
                        myRow(2) = (True)
                    Else
                        myRow(1) = (False)
                        myRow(2) = (False)
                    End If

                    ' A taken tag also starts with both checks cleared, which overrides its
                    ' QtyType.
                    If CBool(MyReader.Item("Taken")) Then
                        myRow(1) = (False)
                        myRow(2) = (False)
                    End If

                End If

                myRow(3) = MyReader.Item("Serial").ToString
                If dgrRFID2.Visible Then
                    dgrRFID2.Rows.Add(myRow)
                Else
                    dgrRFID.Rows.Add(myRow)
                End If


                ' Later rows set their checks from QtyType and Taken only; Container is checked on
                ' the first row alone.
                Do While MyReader.Read
                    iCount = iCount + 1
                    myRow = New Row(4)
                    myRow.Height = 30
                    myRow(0) = MyReader.Item("ItemRFID").ToString
                    If MyReader.Item("QtyType").ToString = "O" Then
                        myRow(1) = (True)
                        myRow(2) = (False)
                    ElseIf MyReader.Item("QtyType").ToString = "B" Then
                        myRow(1) = (False)
                        myRow(2) = (True)
                    Else
                        myRow(1) = (False)
                        myRow(2) = (False)
                    End If

                    If CBool(MyReader.Item("Taken")) Then
                        myRow(1) = (False)
                        myRow(2) = (False)
                    End If

                    myRow(3) = MyReader.Item("Serial").ToString
                    If dgrRFID2.Visible Then
                        dgrRFID2.Rows.Add(myRow)
                    Else
                        dgrRFID.Rows.Add(myRow)
                    End If


                Loop
            Else
                ' With no tags left, setting scanRFIDcomplete makes the next Forward close the
                ' form without saving marks.
                lblScanRFID.Text = ItemRFIDFound.ToString & " of " & ItemRFIDFound.ToString & " found. Click Forward."
                txtScanRFID.Text = ""
                txtScanRFID.Visible = False
                dgrRFID.Visible = False
                imgForward.Focus()
                scanRFIDcomplete = True
            End If

            MyReader.Close()
            MyConnection.Close()
            MyReader = Nothing
            MyConnection = Nothing

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the marks by reading cell data when the event fires. Editing column 2 leaves column 2
    ''' checked and column 1 cleared. Editing column 1 leaves column 1 checked, and clears column 2
    ''' only when column 1 read as unchecked.
    ''' </summary>
    Private Sub dgrRFID_CheckBoxEdit(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CheckBoxEditEventArgs) Handles dgrRFID.CheckBoxEdit

        If dgrRFID.SelectedCell.ColumnIndex = 1 Then
            If Not CBool(dgrRFID.SelectedCell.Data) Then
                dgrRFID.Cells(dgrRFID.SelectedCell.RowIndex, 2).Data = False
            End If
        Else
            If Not CBool(dgrRFID.Cells(dgrRFID.SelectedCell.RowIndex, 2).Data) Then
                dgrRFID.Cells(dgrRFID.SelectedCell.RowIndex, 2).Data = True
            End If
        End If

        If dgrRFID.SelectedCell.ColumnIndex = 2 Then
            If CBool(dgrRFID.SelectedCell.Data) Then
                dgrRFID.Cells(dgrRFID.SelectedCell.RowIndex, 1).Data = False
            End If
        Else
            If Not CBool(dgrRFID.Cells(dgrRFID.SelectedCell.RowIndex, 1).Data) Then
                dgrRFID.Cells(dgrRFID.SelectedCell.RowIndex, 1).Data = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes each grid row's marks back to ItemRF and to Serial, totals the marks, and chooses
    ''' between posting the count and only stamping the bin date.
    ''' </summary>
    Private Sub processPhysicalRFIDQty()

        ' The marks are read from whichever grid GetMyData filled.
        Dim dgrRFID As Resco.Controls.SmartGrid.SmartGrid = If(dgrRFID2.Visible, dgrRFID2, Me.dgrRFID)
        Dim cnt As Integer
        Dim updateCmd As SqlCommand
        TempOnHand = 0
        TempBurn = 0
        DBConnect()
        Dim myConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
        myConn.Open()
        Dim changeMade As Boolean = False

        ' The loop covers rows 0 to iCount-1 of whichever grid GetMyData filled; when iCount is 0
        ' no row is read.
        For cnt = 0 To iCount - 1

            DBConnect()
            Dim mySecondConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            mySecondConn.Open()

            Dim strSQL As String
            strSQL = "SELECT ItemRFID, Item, Serial, QtyType FROM TempItemRF WHERE Crib=@Crib AND Bin=@Bin AND ItemRFID=@ItemRFID"
            Dim mySecondCmd As New System.Data.SqlClient.SqlCommand(strSQL, mySecondConn)
            mySecondCmd.Parameters.Add("@Crib", strDesignatedCrib)
            mySecondCmd.Parameters.Add("@Bin", _strBin)
            ' The row's own tag is looked up again so its stored QtyType can be compared with the
            ' marks.
            mySecondCmd.Parameters.Add("@ItemRFID", dgrRFID.Cells(cnt, 0).Data.ToString)
            Dim mySecondReader As SqlDataReader = mySecondCmd.ExecuteReader(CommandBehavior.CloseConnection)


            If mySecondReader.Read Then

                ' A mark that differs from the stored QtyType of the row's own tag makes changeMade
                ' true.
                If mySecondReader.Item("QtyType").ToString = "O" And CBool(dgrRFID.Cells(cnt, 1).Data) = False Then
                    changeMade = True
                ElseIf mySecondReader.Item("QtyType").ToString = "B" And CBool(dgrRFID.Cells(cnt, 2).Data) = False Then
                    changeMade = True
                ElseIf mySecondReader.Item("QtyType").ToString = "" And CBool(dgrRFID.Cells(cnt, 1).Data) = True Then
                    changeMade = True
                ElseIf mySecondReader.Item("QtyType").ToString = "" And CBool(dgrRFID.Cells(cnt, 2).Data) = True Then
                    changeMade = True
                End If

            End If

            mySecondReader.Close()
            mySecondConn.Close()
            mySecondReader = Nothing
            mySecondConn = Nothing

            ' The three blocks run one after another. A row with both checks set first gets "O"
            ' and then "B", so it is stored as "B" but counted in both TempOnHand and TempBurn.
            If CBool(dgrRFID.Cells(cnt, 1).Data) = True Then
                TempOnHand = TempOnHand + 1
                strSQL = "UPDATE ItemRF SET QtyType='O' WHERE ItemRFID=@ItemRFID"
                updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                updateCmd.Parameters.Add("@ItemRFID", dgrRFID.Cells(cnt, 0).Data.ToString)
                updateCmd.ExecuteNonQuery()

                ' Serial rows are updated only when the grid row has a serial, and they match on
                ' the item label plus that serial.
                If Len(dgrRFID.Cells(cnt, 3).Data) > 0 Then
                    strSQL = "UPDATE Serial SET QtyType='O' WHERE Item=@Item AND Serial=@Serial"
                    updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                    updateCmd.Parameters.Add("@Item", lblItem2.Text)
                    updateCmd.Parameters.Add("@Serial", dgrRFID.Cells(cnt, 3).Data.ToString)
                    updateCmd.ExecuteNonQuery()

                End If

            End If

            If CBool(dgrRFID.Cells(cnt, 2).Data) = True Then
                TempBurn = TempBurn + 1
                strSQL = "UPDATE ItemRF SET QtyType='B' WHERE ItemRFID=@ItemRFID"
                updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                updateCmd.Parameters.Add("@ItemRFID", dgrRFID.Cells(cnt, 0).Data.ToString)
                updateCmd.ExecuteNonQuery()

                If Len(dgrRFID.Cells(cnt, 3).Data) > 0 Then
                    strSQL = "UPDATE Serial SET QtyType='B' WHERE Item=@Item AND Serial=@Serial"
                    updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                    updateCmd.Parameters.Add("@Item", lblItem2.Text)
                    updateCmd.Parameters.Add("@Serial", dgrRFID.Cells(cnt, 3).Data.ToString)
                    updateCmd.ExecuteNonQuery()

                End If

            End If

            ' A row with neither check set clears QtyType to an empty string in both tables.
            If CBool(dgrRFID.Cells(cnt, 1).Data) = False And CBool(dgrRFID.Cells(cnt, 2).Data) = False Then

                strSQL = "UPDATE ItemRF SET QtyType='' WHERE ItemRFID=@ItemRFID"
                updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                updateCmd.Parameters.Add("@ItemRFID", dgrRFID.Cells(cnt, 0).Data.ToString)
                updateCmd.ExecuteNonQuery()

                If Len(dgrRFID.Cells(cnt, 3).Data) > 0 Then
                    strSQL = "UPDATE Serial SET QtyType='' WHERE Item=@Item AND Serial=@Serial"
                    updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                    updateCmd.Parameters.Add("@Item", lblItem2.Text)
                    updateCmd.Parameters.Add("@Serial", dgrRFID.Cells(cnt, 3).Data.ToString)
                    updateCmd.ExecuteNonQuery()

                End If

            End If

        Next

        updateCmd = Nothing

        ' The flag is set before either branch, so if the form is still open, the next Forward
        ' only closes it.
        scanRFIDcomplete = True

        ' When the marks differ from the stored types, the stored procedure posts the totals and
        ' closes the form; otherwise only the bin's LastCount changes, and TempItemRF is left as
        ' it is.
        If changeMade Then
            CallStoredProcWithArgs()
            myConn.Close()
            myConn = Nothing
            Exit Sub
        Else
            Try

                Dim strSQL As String
                strSQL = "UPDATE Bin SET LastCount=@LastCount WHERE Station=@Station AND MyNo=@MyNo"
                updateCmd = New System.Data.SqlClient.SqlCommand(strSQL, myConn)
                ' CStr turns the date into text in the current culture's format, and that text is
                ' what LastCount receives.
                updateCmd.Parameters.Add("@LastCount", CStr(Today.Date))
                updateCmd.Parameters.Add("@Station", strDesignatedCrib)
                updateCmd.Parameters.Add("@MyNo", lblBin2.Text)
                updateCmd.ExecuteNonQuery()
                updateCmd = Nothing

            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
            End Try
        End If

        myConn.Close()
        myConn = Nothing

    End Sub

    ''' <summary>
    ''' Posts the physical count for the bin, then empties TempItemRF and closes the form.
    ''' </summary>
    Public Sub CallStoredProcWithArgs()
        ' Timer1 is stopped first so a timeout cannot close the form partway through the posting.
        Timer1.Enabled = False
        Try
            'Connect to SQL DB
            DBConnect()
            Dim myConn As New SqlClient.SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            myConn.Open()
            Dim myCmd As New SqlClient.SqlCommand
            myCmd.CommandType = CommandType.StoredProcedure
            myCmd.CommandText = "sproc_DralanixPhysical"
            Dim myReader As SqlClient.SqlDataReader

            myCmd.Parameters.Add("@Station", strDesignatedCrib)
            myCmd.Parameters.Add("@Bin", lblBin2.Text)
            myCmd.Parameters.Add("@Emp", frmLogin.strLoginEmp)

            ' Each total adds the scanned tallies to the grid marks; for example, 3 on-hand and 1
            ' burn scanned, plus one grid row marked on-hand, send 4 and 1.
            myCmd.Parameters.Add("@POnHand", MyOnHand + TempOnHand)
            myCmd.Parameters.Add("@PBurnQty", MyBurn + TempBurn)
            myCmd.Parameters.Add("@MyDate", DateTime.Today)
            myCmd.Parameters.Add("@MyTime", DateTime.Now)
            myCmd.Parameters.Add("@Comment", "")

            myCmd.Connection = myConn
            myReader = myCmd.ExecuteReader
            ' Every row the procedure returns is read and discarded before the reader is closed.
            Do While myReader.Read
            Loop

            myReader.Close()
            myConn.Close()

            myReader = Nothing
            myConn = Nothing

            DBConnect()
            Dim mySecondConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
            mySecondConn.Open()
            ' The work table is emptied only after the procedure succeeds, and the delete has no
            ' bin filter.
            Dim cmd As New System.Data.SqlClient.SqlCommand("DELETE FROM TempItemRF", mySecondConn)
            cmd.ExecuteNonQuery()
            mySecondConn.Close()
            mySecondConn = Nothing

            Me.Close()
            Exit Sub


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally

        End Try

        Exit Sub
    End Sub

    ''' <summary>
    ''' Stopping and restarting Timer1 starts the timeout countdown again from the full interval.
    ''' </summary>
    Private Sub dgrRFID_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Timer1.Enabled = False
        Timer1.Interval = strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped before closing so the tick does not fire a second time.
        Timer1.Enabled = False
        PhysicalRFIDQtyTimeOut = True
        Me.Close()

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Timer2 is one-shot: it stops itself, then clears and refocuses the scan box once the
        ' empty-scan message has been shown.
        Timer2.Enabled = False
        txtScanRFID.Text = ""
        txtScanRFID.Focus()
    End Sub

End Class
