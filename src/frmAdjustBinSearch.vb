' Lists the bins at the designated crib whose item code contains a search string, lets the user
' pick one, and opens the adjust prompt for it. On load, GetMyData fills the list view and sets
' blnResult when rows come back. The forward button re-checks the focused bin, stores the bin
' number in the shared paramBin, and loads the bin's details into public fields through GetBinInfo
' before showing frmAdjustPrompt. A timer closes the form after Config.strTimeOut milliseconds
' with no selection change.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frmAdjustBinSearch

    ''' <summary>
    ''' Filled by GetBinInfo from the first matching row; they keep their earlier values if no row
    ''' matches.
    ''' </summary>
    Public MyBin As String
    Public MyItem As String
    Public MyItemType As String
    Public Shared paramBin As String
    Public Shared strBin As String
    Private _strItem As String
    ''' <summary>
    ''' True once at least one bin row has been loaded; processAdjustBin does nothing while it is
    ''' False.
    ''' </summary>
    Public blnResult As Boolean
    ''' <summary>
    ''' Set to True only when the idle timer closes the form, not when a button closes it.
    ''' </summary>
    Public AdjustBinSearchHome As Boolean

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The search text is later wrapped in % wildcards. Without it, _strItem stays Nothing and the
    ''' pattern becomes "%%", which matches every non-null item.
    ''' </summary>
    Public Sub New(ByVal strItem As String)
        Me.New()
        _strItem = strItem
    End Sub

    Private Sub frmAdjustBinSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reset before loading so it reflects only this query. Row 0 is selected only when rows
        ' exist, so an empty list is not indexed.
        blnResult = False
        GetMyData()
        If blnResult = True Then
            lvwBin.Focus()
            lvwBin.Items(0).Selected = True
            lvwBin.Items(0).Focused = True
        End If
        ' The config value is a millisecond string, and CInt throws if it is not numeric.
        Timer1.Interval = CInt(Config.strTimeOut)
        Timer1.Enabled = True
    End Sub

    Private Sub GetMyData()
        Dim cmdBin As SqlCommand
        Dim cnBin As SqlConnection
        Dim itmBin As ListViewItem
        Dim myReader As SqlDataReader

        'Connect to DB
        Config.DBConnect()

        'Check Bin
        cnBin = New SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
        cnBin.Open()

        ' The item match is a substring match, so the search "BOLT" becomes "%BOLT%" and matches
        ' "HEXBOLT10". Rows are sorted by bin number within the station.
        cmdBin = New SqlCommand("SELECT Station, MyNo, Item FROM Bin WHERE Station=@Station AND Item LIKE @Item ORDER BY Station, MyNo, Item", cnBin)
        ' If(...,"") makes sure the parameter gets an empty string rather than Nothing when no
        ' crib is set.
        cmdBin.Parameters.Add(New SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
        cmdBin.Parameters.Add(New SqlParameter("@Item", "%" & _strItem & "%"))
        ' With CloseConnection, closing the reader also closes cnBin.
        myReader = cmdBin.ExecuteReader(CommandBehavior.CloseConnection)

        lvwBin.View = View.Details
        lvwBin.Font = New Font("Arial", 14.25!, System.Drawing.FontStyle.Regular)
        itmBin = Nothing

        ' Each row becomes one list item: the text is the bin number and subitem 1 is the item
        ' code, which processAdjustBin reads back.
        While myReader.Read
            itmBin = New ListViewItem
            itmBin.Text = myReader("MyNo").ToString
            itmBin.SubItems.Add(myReader("Item").ToString)
            lvwBin.Items.Add(itmBin)
            blnResult = True
        End While

        myReader.Close()
        cnBin.Close()
        myReader = Nothing
        cnBin = Nothing
    End Sub

    ''' <summary>
    ''' The back screen is shown modally, and this form closes only after that dialog returns.
    ''' </summary>
    Private Sub imgBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgBack.Click
        Timer1.Enabled = False
        Dim dlgAdjustBin As New frmAdjustBin
        dlgAdjustBin.ShowDialog()
        Me.Close()
    End Sub

    Private Sub imgHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome.Click
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub imgForward_Click(ByVal sender As Object, ByVal e As EventArgs) Handles imgForward.Click
        Timer1.Enabled = False
        processAdjustBin()
    End Sub

    ''' <summary>
    ''' Joins Bin to Item so the item type is available, looking up the bin number of the focused
    ''' list entry. Only the first row is read.
    ''' </summary>
    Public Sub GetBinInfo()
        Dim strBinNo As String = lvwBin.FocusedItem.Text
        Try
            'Connect to DB
            Config.DBConnect()
            Dim cmdBin As SqlCommand
            Dim cnBin As SqlConnection
            Dim strMySQL As String
            Dim myReader As SqlDataReader

            cnBin = New SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
            cnBin.Open()
            strMySQL = "SELECT Bin.Station, Bin.MyNo, Bin.Item, Bin.OnHand, Bin.BurnQty, Item.Description1, Item.Description2, Item.ItemType FROM Bin "
            strMySQL = strMySQL & "INNER JOIN Item ON Bin.Item = Item.Code WHERE Station=@Station AND Bin.MyNo=@MyNo"
            cmdBin = New SqlCommand(strMySQL, cnBin)
            cmdBin.Parameters.Add(New SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
            cmdBin.Parameters.Add(New SqlParameter("@MyNo", If(strBinNo, "")))
            myReader = cmdBin.ExecuteReader(CommandBehavior.CloseConnection)

            If myReader.Read Then
                MyBin = myReader("MyNo").ToString
                MyItem = myReader("Item").ToString
                MyItemType = myReader("ItemType").ToString
            End If

            myReader.Close()
            cnBin.Close()
            myReader = Nothing
            cnBin = Nothing
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    Private Sub processAdjustBin()
        'check if anything's highlighted in the listbox
        Dim strSelBin As String
        Dim strSelItem As String
        ' A False flag means the list is empty, so there is no bin to adjust.
        If blnResult = True Then
            strSelBin = lvwBin.FocusedItem.Text
            strSelItem = lvwBin.FocusedItem.SubItems(1).Text
        Else
            Exit Sub
        End If

        Try
            'Connect to DB
            Config.DBConnect()

            Dim cmdBin As SqlCommand
            Dim cnBin As SqlConnection
            Dim strMySQL As String
            Dim myReader As SqlDataReader
            Dim dlgAdjustPrompt As frmAdjustPrompt

            'Check Bin
            cnBin = New SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
            cnBin.Open()
            strMySQL = "SELECT Station, MyNo FROM Bin WHERE Station=@Station AND MyNo=@MyNo"
            cmdBin = New SqlCommand(strMySQL, cnBin)
            cmdBin.Parameters.Add(New SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
            cmdBin.Parameters.Add(New SqlParameter("@MyNo", If(strSelBin, "")))
            ' This reader is still open while GetBinInfo runs, because GetBinInfo opens its own
            ' separate connection.
            myReader = cmdBin.ExecuteReader(CommandBehavior.CloseConnection)

            ' paramBin is set before the existence check, so it holds the selected bin on every path.
            frmAdjustBinSearch.paramBin = strSelBin

            ' The bin is looked up again by its number at this station, and the prompt opens only
            ' if it still exists.
            If myReader.Read() Then 'if selected bin exists
                GetBinInfo()
                dlgAdjustPrompt = New frmAdjustPrompt 'pass info to adjustprompt dialog
                dlgAdjustPrompt.ShowDialog()
                ' This runs after the modal prompt returns, so this form closes behind it.
                Me.Close()
            Else
                MsgBox("Invalid Bin.")
            End If
            myReader.Close()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turning the timer off and on restarts the countdown from the full interval after every
    ''' selection change.
    ''' </summary>
    Private Sub lvwBin_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwBin.SelectedIndexChanged
        Timer1.Enabled = False
        Timer1.Interval = CInt(Config.strTimeOut)
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        ' The timer is disabled first so that the tick fires only once.
        Timer1.Enabled = False
        AdjustBinSearchHome = True
        Me.Close()
    End Sub
End Class
