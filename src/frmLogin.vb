''' <summary>
''' Login screen. The employee number is typed, or read from a scanned badge, and opens the menu.
''' strLoginEmp holds it for the purchases and counts made from the menu.
''' </summary>
Public Class frmLogin

    Public Shared strLoginEmp As String

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtEmp.BackColor = Color.Red
        Me.txtEmp.Focus()

        Scanning.InitReader()
        Scanning.MyEventHandler = AddressOf Scanning_ReadNotify
        Scanning.StartRead()
    End Sub

    ''' <summary>
    ''' A scanned badge is taken as the employee number.
    ''' </summary>
    Private Sub Scanning_ReadNotify(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.txtEmp.Text = Scanning.MyReaderData.Text
        processLogin()
    End Sub

    Private Sub txtEmp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEmp.KeyPress
        Me.txtEmp.BackColor = Color.Green
        If e.KeyChar = ChrW(Keys.Enter) Or e.KeyChar = ChrW(Keys.Tab) Then
            processLogin()
        End If
    End Sub

    Private Sub imgForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgForward.Click
        processLogin()
    End Sub

    ''' <summary>
    ''' The scanner is stopped while the menu is open and read again once the login shows.
    ''' </summary>
    Private Sub processLogin()
        Scanning.StopRead()
        If Len(Me.txtEmp.Text) = 0 Then
            MsgBox("Enter Employee #.")
        Else
            strLoginEmp = Me.txtEmp.Text
            Dim frm As New frmMenu
            frm.ShowDialog()
            frm.Dispose()
            Me.txtEmp.Text = ""
            Me.txtEmp.BackColor = Color.Red
        End If
        Me.txtEmp.Focus()
        Scanning.StartRead()
    End Sub

End Class
