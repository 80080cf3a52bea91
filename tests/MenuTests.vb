Imports System.IO

''' <summary>
''' Login by badge or typed number, the idle logout, and Options, from the program's start.
''' </summary>
Public Class MenuTests
    Inherits ScreenTest

    ''' <summary>
    ''' True while any frmMenu is among the application's open forms; the login tests use it to see
    ''' when the menu has closed.
    ''' </summary>
    Private Shared Function MenuOpen() As Boolean
        Return Application.OpenForms.OfType(Of frmMenu)().Any()
    End Function

    <Fact>
    Public Sub ScannedBadgeLogsInWithItsNumber()
        ' The stub Reader hands Console.In to its reading thread when it is constructed, so this
        ' input must be set before any reader is made; the single line E100 becomes one scan.
        Console.SetIn(New StringReader("E100" & vbLf))
        Dim ui As New Driver
        Dim login As New frmLogin
        Dim employee As String = Nothing
        ' The employee number is read while the menu is showing. The menu is then closed so that
        ' the When below can close the login form.
        ui.On(Of frmMenu)(Sub(m)
                              employee = frmLogin.strLoginEmp
                              m.Close()
                          End Sub)
        ui.When(Function() Not MenuOpen(), Sub() login.Close())
        ui.Run(login)
        Scanning.TermReader()

        Assert.Equal("E100", employee)
    End Sub

    <Fact>
    Public Sub EmptyEmployeeBoxGivesMessage()
        Dim ui As New Driver
        Dim login As New frmLogin
        ' Forward with the employee box empty must give one message and never open the menu.
        ui.On(Of frmLogin)(Sub(f) Click(f.imgForward))
        ui.Answer("OK")
        ui.Then(Sub() login.Close())
        ui.Run(login)
        Scanning.TermReader()

        Assert.Equal({"Enter Employee #."}, ui.Messages)
        Assert.False(MenuOpen())
    End Sub

    <Fact>
    Public Sub ScreenClosedOnIdleTimerLogsOut()
        ' No step closes Options or the menu. The When below ends the run only once the menu is
        ' gone, so the test depends on the value written here closing them; the login number must
        ' still be E5 afterwards.
        WriteConfig(300)
        Dim ui As New Driver
        Dim login As New frmLogin
        ui.On(Of frmLogin)(Sub(f)
                               f.txtEmp.Text = "E5"
                               Press(f.txtEmp, ChrW(13))
                           End Sub)
        ui.On(Of frmMenu)(Sub(m) m.btnOptions.PerformClick())
        ui.When(Function() Not MenuOpen(), Sub() login.Close())
        ui.Run(login)
        Scanning.TermReader()

        Assert.Equal("E5", frmLogin.strLoginEmp)
    End Sub

    <Fact>
    Public Sub OptionsSavesNewCribIntoFifthField()
        ' The config fields are read before the run, so the expected result differs from them only
        ' in the fifth field, index 4, which holds the crib shown as CRIB1.
        Dim fields() As String = File.ReadAllText(ConfigFile).Trim().Split("|"c)
        Dim ui As New Driver
        Dim menu As New frmMenu
        Dim options As frmOptions = Nothing
        ui.On(Of frmMenu)(Sub(m) m.btnOptions.PerformClick())
        ui.On(Of frmOptions)(Sub(f)
                                 options = f
                                 Assert.Equal("CRIB1", f.txtCrib.Text)
                                 f.txtCrib.Text = "CRIB9"
                                 Click(f.imgSave)
                             End Sub)
        ' OK answers the save message; Home then leaves Options before the menu is closed.
        ui.Answer("OK")
        ui.Then(Sub()
                    Click(options.imgHome)
                    menu.Close()
                End Sub)
        ui.Run(menu)

        fields(4) = "CRIB9"
        Assert.Equal(fields, File.ReadAllText(ConfigFile).Trim().Split("|"c))
        Assert.Equal({"Save Completed."}, ui.Messages)
    End Sub
End Class
