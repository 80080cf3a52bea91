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
'''' the screens open. Each step waits for the newest visible form of its type that no earlier step
''' took, then acts on it; Messages keeps the text of each message box answered.
''' </summary>
Public Class Driver
    Private ReadOnly _steps As New Queue(Of KeyValuePair(Of Func(Of Form), Action(Of Form)))
    Private ReadOnly _taken As New HashSet(Of Form)
    Private WithEvents _timer As New Timer With {.Interval = 50}
    Private _deadline As Date
    Private _failure As Exception
    Public ReadOnly Messages As New List(Of String)

    Public Sub [On](Of T As Form)(ByVal action As Action(Of T))
        _steps.Enqueue(New KeyValuePair(Of Func(Of Form), Action(Of Form))(
            Function() Application.OpenForms.OfType(Of T)().LastOrDefault(Function(f) f.Visible AndAlso Not _taken.Contains(f)),
            Sub(f) action(CType(f, T))))
    End Sub

    ''' <summary>
    ''' Acts once no message box is open, on whatever screen is on top.
    ''' </summary>
    Public Sub [Then](ByVal action As Action)
        _steps.Enqueue(New KeyValuePair(Of Func(Of Form), Action(Of Form))(
            Function() If(Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm"), Nothing, Application.OpenForms(0)),
            Sub(f) action()))
    End Sub

    ''' <summary>
    ''' Answers the next message box with the button named.
    ''' </summary>
    Public Sub Answer(ByVal button As String)
        _steps.Enqueue(New KeyValuePair(Of Func(Of Form), Action(Of Form))(
            Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not _taken.Contains(f) AndAlso f.GetType().Name = "MessageBoxForm"),
            Sub(f)
                Messages.Add(CStr(Field(f, "msgbox_text")))
                CType(Field(f, "buttons"), Button()).First(Function(b) b IsNot Nothing AndAlso b.Text.Replace("&", "") = button).PerformClick()
            End Sub))
    End Sub

    Private Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>
    ''' Shows the form as a dialog until it closes; fails if a step is left or 30 seconds pass.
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
        Dim target As Form = _steps.Peek().Key.Invoke()
        If target Is Nothing Then Return
        _taken.Add(target)
        Dim action As Action(Of Form) = _steps.Dequeue().Value
        ' Run from the message loop rather than inside Tick, since Mono holds the timer back while
        ' its Tick runs, and an action may open a modal loop.
        target.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    action(target)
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
