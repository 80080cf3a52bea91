' Stand-in for Symbol.Barcode, the handheld's scanner SDK, which can't be had here. It holds only
' what Scanning and the login call. The device is the program's standard input: each line is one
' scan, handed to the posted read through ReadNotify on the user-interface thread.
Imports System.Threading

Namespace Symbol.Barcode

    Public Enum ReaderDataTypes
        Text
    End Enum

    Public Enum ReaderDataLengths
        MaximumLabel
    End Enum

    Public Class ReaderData
        Implements IDisposable

        ''' <summary>
        ''' Both arguments are ignored in this stub, so Text takes a whole input line of any length,
        ''' unlike the Symbol SDK, where they set the data type and buffer size of the read.
        ''' </summary>
        Public Sub New(ByVal type As ReaderDataTypes, ByVal length As ReaderDataLengths)
        End Sub

        Public Property IsPending As Boolean
        Public Property Text As String = ""

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Reader
        Implements IDisposable

        Public Event ReadNotify As EventHandler

        Private ReadOnly _context As SynchronizationContext = If(SynchronizationContext.Current, New SynchronizationContext)
        Private ReadOnly _done As New Queue(Of ReaderData)
        Private _posted As ReaderData
        Private _enabled As Boolean
        Private _disposed As Boolean

        Public ReadOnly Property Actions As ReaderActions
        Public ReadOnly Property Parameters As New ReaderParameters

        Public Sub New()
            Actions = New ReaderActions(Me)
            Dim device As New Thread(AddressOf ReadDevice)
            device.IsBackground = True
            device.Start(Console.In)
        End Sub

        ' Each line waits for an enabled reader with a posted read, then completes that read.
        Private Sub ReadDevice(ByVal input As Object)
            Dim line As String = CType(input, IO.TextReader).ReadLine()
            While line IsNot Nothing
                SyncLock Me
                    While Not _disposed AndAlso (Not _enabled OrElse _posted Is Nothing)
                        Monitor.Wait(Me)
                    End While
                    If _disposed Then Return
                    _posted.Text = line
                    _posted.IsPending = False
                    _done.Enqueue(_posted)
                    _posted = Nothing
                End SyncLock
                _context.Post(Sub(state) RaiseEvent ReadNotify(Me, EventArgs.Empty), Nothing)
                line = CType(input, IO.TextReader).ReadLine()
            End While
        End Sub

        Public Function GetNextReaderData() As ReaderData
            SyncLock Me
                Return If(_done.Count > 0, _done.Dequeue(), Nothing)
            End SyncLock
        End Function

        Friend Sub SetState(ByVal enabled As Boolean, ByVal posted As ReaderData, ByVal disposed As Boolean)
            SyncLock Me
                If _posted IsNot Nothing Then _posted.IsPending = False
                _enabled = enabled
                _posted = posted
                If posted IsNot Nothing Then posted.IsPending = True
                _disposed = disposed
                Monitor.PulseAll(Me)
            End SyncLock
        End Sub

        Friend ReadOnly Property Posted As ReaderData
            Get
                Return _posted
            End Get
        End Property

        Friend ReadOnly Property Enabled As Boolean
            Get
                Return _enabled
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            SetState(False, Nothing, True)
        End Sub
    End Class

    Public Class ReaderActions
        Private ReadOnly _reader As Reader

        Friend Sub New(ByVal reader As Reader)
            _reader = reader
        End Sub

        Public Sub Enable()
            _reader.SetState(True, _reader.Posted, False)
        End Sub

        Public Sub Disable()
            _reader.SetState(False, Nothing, False)
        End Sub

        Public Sub Read(ByVal data As ReaderData)
            _reader.SetState(_reader.Enabled, data, False)
        End Sub

        ' Cancels the posted read.
        Public Sub Flush()
            _reader.SetState(_reader.Enabled, Nothing, False)
        End Sub
    End Class

    Public Class ReaderParameters
        Public ReadOnly Property Feedback As New ReaderFeedback
    End Class

    Public Class ReaderFeedback
        Public ReadOnly Property Success As New ReaderFeedbackSuccess
    End Class

    Public Class ReaderFeedbackSuccess
        ''' <summary>
        ''' These two are only stored here and no sound is made, unlike the Symbol SDK, where they
        ''' set the beep length and wave file played on a good decode.
        ''' </summary>
        Public Property BeepTime As Integer
        Public Property WaveFile As String
    End Class

End Namespace
