' Lists vendor numbers read from the Vend table and lets the user pick one, closing on Forward,
' Back or an idle timeout. Load fills the list through GetMyData, which sets blnResult only when a
' non-empty number comes back. That flag decides whether row 0 is selected and whether Forward
' stores the choice in SelectVendor.
Imports System.Data.SqlClient
Public Class frmVendor
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Stays False when no rows or only empty numbers were read, which keeps Load away from
    ''' Items(0) when the list may be empty.
    ''' </summary>
    Public blnResult As Boolean
    ''' <summary>
    ''' Set only by Forward, so after a Back or timeout close the caller finds it unset.
    ''' </summary>
    Public SelectVendor As String
    Public VendorHome As Boolean

    ''' <summary>
    ''' The three arguments are ignored; only the default constructor runs.
    ''' </summary>
    Public Sub New(ByVal strBin As String, ByVal strItem As String, ByVal strVendorize As String)
        Me.New()

    End Sub


    Private Sub frmVendor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetMyData()
        If blnResult = True Then
            lvwVendor.Focus()
            lvwVendor.Items(0).Selected = True
            lvwVendor.Items(0).Focused = True
        End If
        ' strTimeOut sets how long the form may sit without a selection change before Timer1_Tick
        ' closes it.
        Timer1.Interval = strTimeOut
        Timer1.Enabled = True
    End Sub


    Private Sub GetMyData()
        DBConnect()

        Dim SQLConn As New SqlConnection("Initial Catalog=" & strDBName & ";Data Source=" & strDBServer & _
        ";User ID=" & strDBLogin & ";password=" & strDBPassword & ";connect Timeout=20")
        SQLConn.Open()

        Dim strSQL As String = "SELECT MyNo FROM Vend ORDER BY MyNo"
        Dim SQLCmd As New SqlCommand(strSQL, SQLConn)
        ' CloseConnection makes closing the reader close SQLConn as well.
        Dim SQLDR As SqlDataReader = SQLCmd.ExecuteReader(CommandBehavior.CloseConnection)
        lvwVendor.View = System.Windows.Forms.View.Details
        lvwVendor.Font = New Font("Arial", 14.25, FontStyle.Regular)
        Dim lvi As ListViewItem = Nothing
        Do While SQLDR.Read
            lvi = New ListViewItem
            lvi.Text = SQLDR.Item("MyNo").ToString
            lvwVendor.Items.Add(lvi)
            ' An empty vendor number is still listed but does not by itself count as data.
            If SQLDR.Item("MyNo").ToString <> "" Then
                blnResult = True
            End If
        Loop

        'Clean up
        SQLDR.Close()
        SQLConn.Close()
        SQLDR = Nothing
        SQLConn = Nothing
    End Sub

    Private Sub imgBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgBack.Click
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click
        Dim strSupplier As String

        If blnResult = True Then
            strSupplier = lvwVendor.FocusedItem.Text
        Else
            ' With no data, nothing is stored and the form stays open until Back or the timer
            ' closes it.
            GoTo NoItem
        End If
        SelectVendor = strSupplier
        Timer1.Enabled = False
        Me.Close()
NoItem:
    End Sub

    Private Sub lvwVendor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwVendor.SelectedIndexChanged
        ' Each selection change restarts the idle timer.
        Timer1.Enabled = False
        Timer1.Interval = strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub
End Class
