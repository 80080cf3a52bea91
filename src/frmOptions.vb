' Shows the crib value from Config.strDesignatedCrib, lets the user edit it, and writes it back
' into config.txt beside the executable. A save from the save image or from Enter/Tab reads the
' pipe-delimited config line, keeps the other fields, and rewrites the file with the new crib as
' the fifth field. Timer1 is an inactivity timeout that restarts from Config.strTimeOut after
' every save and keystroke. If it fires, the form closes with OptionsTimeOut set. The home image
' stops the timer first, so closing that way leaves the flag unset.
Imports System.IO

Public Class frmOptions
    ''' <summary>
    ''' Set only by the timer tick, so the caller can tell an idle timeout from a user close.
    ''' </summary>
    Public OptionsTimeOut As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub imgHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgHome.Click
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCrib.Text = Config.strDesignatedCrib
        txtCrib.BackColor = Color.Green
        txtCrib.Focus()
        txtCrib.SelectAll()
        ' Interval is in milliseconds.
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub imgSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles imgSave.Click
        ' Stopping the timer keeps it from firing while the modal save message is open.
        Timer1.Enabled = False
        processOptions()
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub txtCrib_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCrib.KeyPress
        If (e.KeyChar = ChrW(Keys.Enter)) Or (e.KeyChar = ChrW(Keys.Tab)) Then
            Timer1.Enabled = False
            processOptions()
            Timer1.Interval = Config.strTimeOut
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub processOptions()

        Dim strAppPath As String = Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath)
        Dim strServer As String
        Dim strDatabase As String
        Dim strCrib As String
        Dim strLogin As String
        Dim strPassword As String
        Dim strDeviceMode As String
        If File.Exists(strAppPath & "\config.txt") Then
            Dim objReader As StreamReader = File.OpenText(strAppPath & "\config.txt")
            Dim strRowText As String
            Dim strBeforeCrib As String = ""
            Dim strAfterCrib As String

            ' Each line overwrites the kept fields, so only the last line survives the rewrite,
            ' and each line needs at least seven fields. For example,
            ' "srv|db|user|pw|A1|mode|30000" saved with crib B2 becomes
            ' "srv|db|user|pw|B2|mode|30000".
            Do While objReader.Peek() <> -1
                strRowText = objReader.ReadLine
                Dim strArray As String() = strRowText.Split("|"c)
                Dim strTimeOut As String
                strServer = strArray(0)
                strDatabase = strArray(1)
                strLogin = strArray(2)
                strPassword = strArray(3)
                strCrib = strArray(4)
                strDeviceMode = strArray(5)
                strTimeOut = strArray(6)
                strBeforeCrib = strServer & "|" & strDatabase & "|" & strLogin & "|" & strPassword
                strAfterCrib = strDeviceMode & "|" & strTimeOut
            Loop
            objReader.Close()
            ' CreateText truncates the file, so the reader has to be closed first.
            Dim objFile As StreamWriter = File.CreateText(strAppPath & "\config.txt")
            With objFile
                .WriteLine(strBeforeCrib & "|" & txtCrib.Text & "|" & strAfterCrib)
            End With
            objFile.Close()
            MsgBox("Save Completed.", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Toggling Enabled restarts the countdown on each change.
    ''' </summary>
    Private Sub txtCrib_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCrib.TextChanged
        Timer1.Enabled = False
        Timer1.Interval = Config.strTimeOut
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        OptionsTimeOut = True
        Me.Close()
    End Sub
End Class
