Imports Symbol.Barcode

''' <summary>
''' Holds one shared scanner Reader for the whole app. Call InitReader before StartRead or StopRead,
''' and TermReader to release it.
''' </summary>
Public Class Scanning
    ' Private data types not exposed to public used for internal operation
    '----------------------------------------------------------------------------
    Private Shared _MyReader As Reader = Nothing
    Private Shared _MyReaderData As ReaderData = Nothing
    ''' <summary>
    ''' Assign this before StartRead and keep it until StopRead, because StopRead removes the
    ''' handler stored at that time.
    ''' </summary>
    Private Shared _MyEventHandler As EventHandler = Nothing

    ' Public properties to expose a ReaderData object to the application
    '----------------------------------------------------------------------------
    Public Shared ReadOnly Property MyReaderData() As ReaderData
        Get
            ' Each Get takes the next result from the reader, so two reads consume two results.
            ' InitReader must have run first.
            Return (_MyReader.GetNextReaderData())
        End Get
    End Property

    ' Public property for an EventHandler, the user can set an EventHandler
    '----------------------------------------------------------------------------
    Public Shared Property MyEventHandler() As System.EventHandler
        Get
            Return (_MyEventHandler)
        End Get
        Set(ByVal MyValue As System.EventHandler)
            _MyEventHandler = MyValue
        End Set
    End Property

    ' Shared function to instantiate an internal reader object
    '----------------------------------------------------------------------------
    Public Shared Function InitReader() As Boolean
        ' Check for existing instance, if found, return a result code
        If (Not (_MyReader) Is Nothing) Then
            ' An existing reader is kept, and its settings are not applied again.
            Return False
        End If

        ' Create a new Reader object and default ReaderData instance
        _MyReader = New Reader()
        _MyReaderData = New ReaderData(ReaderDataTypes.Text, ReaderDataLengths.MaximumLabel)

        ' Enable the object
        _MyReader.Actions.Enable()
        _MyReader.Parameters.Feedback.Success.BeepTime = 0
        _MyReader.Parameters.Feedback.Success.WaveFile = "\windows\alarm3.wav"

        Return True
    End Function

    ' Shared function to deallocate resources
    '----------------------------------------------------------------------------
    Public Shared Sub TermReader()
        ' Check to see if reader still allocated, if so, release it.
        If Not (_MyReader Is Nothing) Then
            ' Disabled before disposal, the reverse of the enable in InitReader. Fields are
            ' cleared after release, so repeated calls do nothing.
            _MyReader.Actions.Disable()
            _MyReader.Dispose()
            _MyReader = Nothing
        End If

        ' Check to see if reader data still available, if so, release it.
        If Not (_MyReaderData Is Nothing) Then
            _MyReaderData.Dispose()
            _MyReaderData = Nothing
        End If
    End Sub

    ' Public function to start a read
    '----------------------------------------------------------------------------
    Public Shared Sub StartRead()
        ' If there's not one allocated, bail out 
        If (_MyReader Is Nothing And _MyReaderData Is Nothing) Then
            Return
        End If

        ' Add a handler for the ReadNotify event
        AddHandler _MyReader.ReadNotify, _MyEventHandler

        ' If a read is not pending, enable the trigger and post a read
        If (_MyReaderData.IsPending = False) Then
            ' A read is posted only when none is outstanding. The handler is still added on every
            ' call, so two StartRead calls without StopRead attach it twice.
            _MyReader.Actions.Read(_MyReaderData)
        End If
    End Sub

    ' Public function to stop a read
    '----------------------------------------------------------------------------
    Public Shared Sub StopRead()
        ' Does nothing if the reader was never created or was already released.
        If Not (_MyReader Is Nothing) Then
            ' Remove the ReadNotify handler
            RemoveHandler _MyReader.ReadNotify, _MyEventHandler

            _MyReader.Actions.Flush()
        End If

    End Sub
End Class
