Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The SQL Server stand-in with the program's schema, started once for all tests, and config.txt
''' beside MobileCrib.exe pointing at it. Each test starts from empty tables and adds its own rows.
''' </summary>
Public MustInherit Class ScreenTest
    Protected Shared ReadOnly ConfigFile As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(Config).Assembly.CodeBase).LocalPath), "config.txt")
    Private Shared ReadOnly Server As SqlServer = StartServer()

    Private Shared Function StartServer() As SqlServer
        Dim server As New SqlServer()
        server.RunScript(File.ReadAllText(Path.Combine(Path.GetDirectoryName(ConfigFile), "MobileCrib.sql")))
        server.Start(0)
        Return server
    End Function

    Protected Sub New()
        WriteConfig(600000)
        For Each table As String In {"Company", "Item", "Bin", "Vend", "Release", "SpotBy", "ItemRF", "TempItemRF", "Serial"}
            Sql("DELETE FROM " & table)
        Next
        frmLogin.strLoginEmp = "E7"
    End Sub

    Protected Shared Sub WriteConfig(ByVal timeOut As Integer)
        File.WriteAllText(ConfigFile, "127.0.0.1," & Server.Port & "|MobileCrib|sa|crib|CRIB1|0|" & timeOut & vbCrLf)
        Config.DBConnect()
    End Sub

    ''' <summary>
    ''' Runs a statement with values @p0, @p1, … and returns the first column of its first row.
    ''' </summary>
    Protected Shared Function Sql(ByVal text As String, ParamArray values() As Object) As Object
        Using conn As New SqlConnection("Data Source=127.0.0.1," & Server.Port & ";Initial Catalog=MobileCrib;User ID=sa;password=crib")
            conn.Open()
            Dim cmd As New SqlCommand(text, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Protected Shared Sub AddBin(ByVal bin As String, ByVal item As String, ByVal onHand As Integer, ByVal myCount As Integer)
        Sql("INSERT INTO Item (Code, Vendor, AvgUnitCost, Cost, LeadTime) VALUES (@p0, 'V1', 2.5, 3.5, 3)", item)
        Sql("INSERT INTO Bin (Station, MyNo, Item, OnHand, MyCount) VALUES ('CRIB1', @p0, @p1, @p2, @p3)", bin, item, onHand, myCount)
    End Sub

    ' Control events that a user's click, key or focus change would raise.
    Protected Shared Sub Click(ByVal control As Control)
        Raise(control, "OnClick", EventArgs.Empty)
    End Sub

    Protected Shared Sub Press(ByVal control As Control, ByVal key As Char)
        Raise(control, "OnKeyPress", New KeyPressEventArgs(key))
    End Sub

    Protected Shared Sub Leave(ByVal control As Control)
        Raise(control, "OnLostFocus", EventArgs.Empty)
    End Sub

    Protected Shared Sub Raise(ByVal target As Object, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub
End Class

''' <summary>
''' Drives the screens from a Windows Forms timer, whose ticks go on inside every modal loop that
''' the screens open. A step waits until it finds its form, then acts from the message loop;
''' Messages keeps the text of each message box answered.
''' </summary>
Public Class Driver
    Private Class [Step]
        Public Find As Func(Of Form)
        Public Act As Action(Of Form)
        Public Takes As Boolean
    End Class

    Private ReadOnly _steps As New Queue(Of [Step])
    Private ReadOnly _taken As New HashSet(Of Form)
    Private WithEvents _timer As New Timer With {.Interval = 50}
    Private _deadline As Date
    Private _failure As Exception
    Public ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Acts on the newest visible form of type T that no earlier step took.
    ''' </summary>
    Public Sub [On](Of T As Form)(ByVal action As Action(Of T))
        _steps.Enqueue(New [Step] With {.Takes = True, .Act = Sub(f) action(CType(f, T)),
            .Find = Function() Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) f.Visible AndAlso Not _taken.Contains(f))})
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button named.
    ''' </summary>
    Public Sub Answer(ByVal button As String)
        _steps.Enqueue(New [Step] With {.Takes = True,
            .Find = Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not _taken.Contains(f) AndAlso IsMessageBox(f)),
            .Act = Sub(f)
                       Messages.Add(CStr(Field(f, "msgbox_text")))
                       CType(Field(f, "buttons"), Button()).First(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = button).PerformClick()
                   End Sub})
    End Sub

    ''' <summary>
    ''' Acts once the condition holds.
    ''' </summary>
    Public Sub [When](ByVal condition As Func(Of Boolean), ByVal action As Action)
        _steps.Enqueue(New [Step] With {.Act = Sub(f) action(), .Find = Function() If(condition(), Application.OpenForms(0), Nothing)})
    End Sub

    ''' <summary>
    ''' Acts once no message box is open.
    ''' </summary>
    Public Sub [Then](ByVal action As Action)
        [When](Function() Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso IsMessageBox(f)), action)
    End Sub

    Private Shared Function IsMessageBox(ByVal f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Shows the form as a dialog until it closes; fails if a step failed or is left, or if 30
    ''' seconds pass.
    ''' </summary>
    Public Sub Run(ByVal form As Form)
        _deadline = Date.Now.AddSeconds(30)
        _timer.Start()
        form.ShowDialog()
        _timer.Stop()
        form.Dispose()
        If _failure IsNot Nothing Then Throw New Exception("A step failed.", _failure)
        Assert.True(_steps.Count = 0, "Steps left; messages: " & String.Join(" | ", Messages))
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        If Date.Now > _deadline Then
            Abort()
            Return
        End If
        If _steps.Count = 0 Then Return
        Dim target As Form = _steps.Peek().Find()
        If target Is Nothing Then Return
        Dim current As [Step] = _steps.Dequeue()
        If current.Takes Then _taken.Add(target)
        ' Run from the message loop rather than inside Tick, since Mono holds the timer back while
        ' its Tick runs, and an action may open a modal loop.
        target.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    current.Act(target)
                Catch ex As Exception
                    _failure = ex
                    Abort()
                End Try
            End Sub))
    End Sub

    Private Sub Abort()
        _timer.Stop()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
    End Sub
End Class
