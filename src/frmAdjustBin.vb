''' <summary>
''' Lets a user pick a bin to adjust, either by typing or scanning a bin number, or by searching for
''' an item in a separate dialog. Pressing Enter or Tab in the bin box, or clicking the forward
''' image, runs processAdjustBin. It confirms the bin exists at the designated station, loads its
''' item data through GetBinInfo, publishes the bin in the shared paramBin and opens frmAdjustPrompt
''' modally. Each query first calls Config.DBConnect so the connection string is built from freshly
''' read settings. Timer1 closes the form after an idle period, and AdjustBinHome and
''' AdjustBinTimeOut tell the caller why it closed.
''' </summary>
Public Class frmAdjustBin

    ' Public variables
    Public MyBin As String
    ''' <summary>
    ''' MyBin, MyItem and MyItemType are filled by GetBinInfo from the joined Bin/Item row, and are
    ''' left unchanged when no row matches.
    ''' </summary>
    Public MyItem As String
    Public MyItemType As String

    ' Private variables
    Private _strBin As String
    Private _strItem As String

    ' Parameters
    Public Shared paramBin As String        ' to frmAdjustPrompt

    ''' <summary>
    ''' Set to True whenever Home was chosen here or in a child dialog, so the caller can unwind
    ''' back to its own home screen.
    ''' </summary>
    Public AdjustBinHome As Boolean
    ''' <summary>
    ''' Set only by Timer1_Tick, so the caller can tell an idle timeout apart from a Home request.
    ''' </summary>
    Public AdjustBinTimeOut As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Me.New runs InitializeComponent first, so txtBin exists before its text is prefilled.
    ''' </summary>
    Public Sub New(ByVal strBin As String)
        Me.New()
        Me._strBin = strBin
        Me.txtBin.Text = Me._strBin
    End Sub

#End Region

#Region " frmAdjustBin_Load "

    Private Sub frmAdjustBin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.lblBin.AcceptsReturn = False
        Me.lblBin.AcceptsTab = False

        ' Colour convention used throughout: red marks the active empty field, white the inactive
        ' one, and green means a key was typed or a bin was found.
        Me.txtBin.BackColor = Color.Red
        Me.txtBin.Focus()
        ' The config string is converted implicitly to the Integer interval in milliseconds.
        Me.Timer1.Interval = Config.strTimeOut
        Me.Timer1.Enabled = True

    End Sub

#End Region

#Region " txtBin_GotFocus "

    ''' <summary>
    ''' Focusing either box clears both, so only one kind of input (bin or search) is pending at a
    ''' time.
    ''' </summary>
    Private Sub txtBin_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBin.GotFocus

        Me.txtBin.Text = ""
        Me.txtBin.BackColor = Color.Red
        Me.txtFind.Text = ""
        Me.txtFind.BackColor = Color.White

    End Sub

#End Region

#Region " txtFind_GotFocus "

    Private Sub txtFind_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.GotFocus

        Me.txtFind.Text = ""
        Me.txtFind.BackColor = Color.Red
        Me.txtBin.Text = ""
        Me.txtBin.BackColor = Color.White

    End Sub

#End Region

#Region " txtBin_KeyPress "

    Private Sub txtBin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBin.KeyPress

        Me.txtBin.BackColor = Color.Green

        ' Enter or Tab submits and empty text is ignored; the timer is stopped so it cannot close
        ' the form during the database work and the modal prompt.
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then
            If Len(Me.txtBin.Text) > 0 Then
                Me.Timer1.Enabled = False
                processAdjustBin()
            End If
        End If

    End Sub

#End Region

#Region " txtFind_KeyPress "

    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress

        Me.txtFind.BackColor = Color.Green

        ' Same flow as imgFind_Click: the search text goes to frmAdjustBinSearch, and a Home
        ' choice there is passed upward by closing this form too.
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then
            ' Grab search string and pass it into frmAdjustBinSearch form
            If Len(Me.txtFind.Text) > 0 Then
                Me.Timer1.Enabled = False
                Dim frm As frmAdjustBinSearch
                Dim strSearch As String
                Dim blnAdjustBinSearchHome As Boolean
                strSearch = Me.txtFind.Text
                frm = New frmAdjustBinSearch(strSearch)
                frm.ShowDialog()

                ' * on return from frmAdjustBinSearch, get logical value to see if the user clicked "Home"
                blnAdjustBinSearchHome = frm.AdjustBinSearchHome
                ' AdjustBinSearchHome is read before Dispose, because the dialog object is
                ' released afterwards.
                frm.Dispose()
                If blnAdjustBinSearchHome Then
                    Me.AdjustBinHome = True
                    Me.Close()
                End If
            Else
                MsgBox("Enter Item Code.")
            End If
        End If

    End Sub

#End Region

#Region " imgHome_Click "

    ''' <summary>
    ''' Stops the timer first so a pending Tick cannot set AdjustBinTimeOut on a form the user is
    ''' already leaving via Home.
    ''' </summary>
    Private Sub imgHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome.Click
        Me.Timer1.Enabled = False
        Me.AdjustBinHome = True
        Me.Close()
    End Sub

#End Region

#Region " imgFind_Click "

    Private Sub imgFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgFind.Click
        If Len(Me.txtFind.Text) > 0 Then
            Me.Timer1.Enabled = False
            Dim frm As frmAdjustBinSearch
            Dim strSearch As String
            Dim blnAdjustBinSearchHome As Boolean
            strSearch = Me.txtFind.Text
            frm = New frmAdjustBinSearch(strSearch)
            frm.ShowDialog()

            ' * on return from frmAdjustBinSearch, get logical value to see if the user clicked "Home"
            blnAdjustBinSearchHome = frm.AdjustBinSearchHome
            frm.Dispose()
            If blnAdjustBinSearchHome Then
                Me.AdjustBinHome = True
                Me.Close()
            End If
        Else
            MsgBox("Enter Item Code.")
        End If
    End Sub

#End Region

#Region " imgForward_Click "

    ''' <summary>
    ''' Unlike the key handler, this path does not check for an empty bin box before querying.
    ''' </summary>
    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click
        Me.Timer1.Enabled = False
        Me.processAdjustBin()
    End Sub

#End Region

#Region " GetBinInfo "

    ''' <summary>
    ''' Runs the join query for the bin in txtBin at the designated station; processAdjustBin calls
    ''' it only after confirming the bin exists. It opens its own connection, so the caller's reader
    ''' stays open in the meantime.
    ''' </summary>
    Public Sub GetBinInfo()
        Try

            ' * connect to DB
            Config.DBConnect()

            ' * Open a connection
            Dim conn As New System.Data.SqlClient.SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & _
                                                                           ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
            conn.Open()

            ' * Instantiate a new command with a query and connection
            Dim strBinInfoSQL As String
            strBinInfoSQL = "SELECT Bin.Station, Bin.MyNo, Bin.Item, Bin.OnHand, Bin.BurnQty, Item.Description1, Item.Description2, Item.ItemType FROM Bin "
            strBinInfoSQL = strBinInfoSQL & "INNER JOIN Item ON Bin.Item = Item.Code WHERE Station=@Station AND Bin.MyNo=@MyNo"
            Dim cmd As New System.Data.SqlClient.SqlCommand(strBinInfoSQL, conn)
            ' Passes an empty string when no station was loaded, so the parameter always has a
            ' value and the query still runs.
            cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
            cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MyNo", Me.txtBin.Text))

            ' * Set the DataReader from the command's output
            Dim dr As System.Data.SqlClient.SqlDataReader
            ' CloseConnection ties the connection's lifetime to the reader, so closing dr also
            ' closes conn.
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            ' * Check whether the DataReader has a row available

            If dr.Read Then
                ' Columns are read only when a row was returned, and ToString turns database nulls
                ' into empty strings.
                Me.MyBin = dr("MyNo").ToString
                Me.MyItem = dr("Item").ToString
                Me.MyItemType = dr("ItemType").ToString
                Me.txtBin.BackColor = Color.Green
            End If


            ' * Close the DataReader, connection to the DB, and set objects to nothing
            dr.Close()
            conn.Close()
            dr = Nothing
            conn = Nothing

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

#End Region

#Region " processAdjustBin "

    ''' <summary>
    ''' Checks that the bin exists, then hands off to frmAdjustPrompt and resets the bin box for the
    ''' next entry when the prompt returns.
    ''' </summary>
    Private Sub processAdjustBin()
        ' When user hits Enter within the Bin Text Box
        ' display frmAdjustPrompt with Bin Quantity
        Try

            ' * connect to DB
            Config.DBConnect()

            ' * Open a connection
            Dim conn As New System.Data.SqlClient.SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & _
                                                                           ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
            conn.Open()

            ' * Instantiate a new command with a query and connection
            Dim strBinInfoSQL As String
            ' Existence check only; the fuller item data comes from GetBinInfo.
            strBinInfoSQL = "SELECT Station, MyNo FROM Bin WHERE Station=@Station AND MyNo=@MyNo"
            Dim cmd As New System.Data.SqlClient.SqlCommand(strBinInfoSQL, conn)
            cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
            cmd.Parameters.Add(New System.Data.SqlClient.SqlParameter("@MyNo", Me.txtBin.Text))

            ' * Set the DataReader from the command's output
            Dim dr As System.Data.SqlClient.SqlDataReader
            dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)

            ' * Pass Bin information into frmAdjustPrompt (Use MyBin Public Variable to pass information back and forth)
            paramBin = Me.txtBin.Text

            ' * Check whether the DataReader has a row available
            If dr.Read Then
                ' Fills MyBin, MyItem and MyItemType before the prompt opens, so they are current
                ' while it is shown.
                GetBinInfo()
                Dim frm As New frmAdjustPrompt
                Dim blnAdjustPromptHome As Boolean
                frm.ShowDialog()

                ' * on return from frmAdjustPrompt, get logical value to see if the user clicked "Home"
                blnAdjustPromptHome = frm.AdjustPromptHome

                ' * release object from memory
                frm.Dispose()

                ' Clears and refocuses the bin box after the prompt closes, ready for the next
                ' scan.
                Me.txtBin.Text = ""
                Me.txtBin.BackColor = Color.Red
                Me.txtBin.Focus()
                If blnAdjustPromptHome Then
                    Me.AdjustBinHome = True
                    Me.Close()
                End If
            Else
                ' Restarts the idle timer that the Enter/Tab handler or the forward click stopped.
                MsgBox("Invalid Bin.")
                Me.txtBin.BackColor = Color.Red
                Me.Timer1.Enabled = True
            End If

            ' * Close the DataReader, connection to the DB, and set objects to nothing
            dr.Close()
            conn.Close()
            dr = Nothing
            conn = Nothing

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

#End Region

#Region " txtBin_TextChanged "

    ''' <summary>
    ''' Disabling and then re-enabling restarts the countdown. For example, with a timeout setting
    ''' of 30000, the form closes 30 seconds after the last keystroke in either box.
    ''' </summary>
    Private Sub txtBin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBin.TextChanged
        Me.Timer1.Enabled = False
        Me.Timer1.Interval = Config.strTimeOut
        Me.Timer1.Enabled = True
    End Sub

#End Region

#Region " txtFind_TextChanged "

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        Me.Timer1.Enabled = False
        Me.Timer1.Interval = Config.strTimeOut
        Me.Timer1.Enabled = True
    End Sub

#End Region

#Region " Timer1_Tick "

    ''' <summary>
    ''' Disables the timer first so it cannot fire again while the form is closing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Timer1.Enabled = False
        Me.AdjustBinTimeOut = True
        Me.Close()
    End Sub

#End Region

End Class
