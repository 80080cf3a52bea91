Imports System.Data.SqlClient

''' <summary>
''' Shows a bin of the designated crib with its item and on-hand quantity and saves the new
''' quantity. The bin is the paramBin of the screen that opened it. The caller reads
''' AdjustPromptHome after it closes.
''' </summary>
Public Class frmAdjustPrompt

    Public AdjustPromptHome As Boolean
    Private _strBin As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The screen that opens the prompt is the last form still open.
        If TypeOf Application.OpenForms(Application.OpenForms.Count - 1) Is frmAdjustBinSearch Then
            _strBin = frmAdjustBinSearch.paramBin
        Else
            _strBin = frmAdjustBin.paramBin
        End If
    End Sub

    Private Sub frmAdjustPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Config.DBConnect()
            Dim conn As New SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & _
                                          ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
            conn.Open()
            Dim cmd As New SqlCommand("SELECT Item, OnHand FROM Bin WHERE Station=@Station AND MyNo=@MyNo", conn)
            cmd.Parameters.Add(New SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
            cmd.Parameters.Add(New SqlParameter("@MyNo", If(_strBin, "")))
            Dim dr As SqlDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            If dr.Read Then
                Me.lblBin2.Text = _strBin
                Me.lblItem2.Text = dr("Item").ToString
                Me.lblOnHand2.Text = dr("OnHand").ToString
            End If
            dr.Close()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

        Me.txtQty.BackColor = Color.Red
        Me.txtQty.Focus()
    End Sub

    Private Sub txtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQty.KeyPress
        Me.txtQty.BackColor = Color.Green
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then
            processAdjustPrompt()
        End If
    End Sub

    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click
        processAdjustPrompt()
    End Sub

    Private Sub imgHome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgHome.Click
        Me.AdjustPromptHome = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the typed quantity as the bin's OnHand and closes.
    ''' </summary>
    Private Sub processAdjustPrompt()
        If Not System.Text.RegularExpressions.Regex.IsMatch(Me.txtQty.Text, "[0-9]") Then
            MsgBox("Invalid Qty.")
            Me.txtQty.Text = ""
            Me.txtQty.Focus()
            Exit Sub
        End If

        Try
            Config.DBConnect()
            Dim conn As New SqlConnection("Initial Catalog=" & Config.strDBName & ";Data Source=" & Config.strDBServer & _
                                          ";User ID=" & Config.strDBLogin & ";password=" & Config.strDBPassword & ";connect Timeout=20")
            conn.Open()
            Dim cmd As New SqlCommand("UPDATE Bin SET OnHand=@OnHand WHERE Station=@Station AND MyNo=@MyNo", conn)
            cmd.Parameters.Add(New SqlParameter("@OnHand", CInt(Me.txtQty.Text)))
            cmd.Parameters.Add(New SqlParameter("@Station", If(Config.strDesignatedCrib, "")))
            cmd.Parameters.Add(New SqlParameter("@MyNo", If(_strBin, "")))
            cmd.ExecuteNonQuery()
            conn.Close()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub

End Class
