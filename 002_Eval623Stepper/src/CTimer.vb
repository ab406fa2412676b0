Imports SolleNex
Imports OnFTDI

Partial Public Class CTimer
    Private mLinBus As SolleNex.clsLIN
    Private mFTDI As OnFTDI.clsFTDIMPSSE
    Private LinReady As Boolean = False
    Private TimeBase As System.Timers.Timer
    Structure Frame
        Dim PID As Byte
        Dim Data() As Byte
        Dim Checksum As Byte
        Dim WriteFrame As Boolean
        Dim DataLength As Integer
    End Structure
    Private _Buffer As Frame
    Private _Busy As Boolean = False
    Private _TimeTick As DateTime
    Private _RecieveData As Boolean = False
    Private Err_Counter As Integer = 0
    Private Missing_supply As Boolean = False

    Property [LIN]() As SolleNex.clsLIN
        Get
            Return mLinBus
        End Get
        Set(ByVal value As SolleNex.clsLIN)
            mLinBus = value
        End Set
    End Property

    Property FTDI() As OnFTDI.clsFTDIMPSSE
        Get
            Return mFTDI
        End Get
        Set(ByVal value As OnFTDI.clsFTDIMPSSE)
            mFTDI = value
        End Set
    End Property
    ''' <summary>
    ''' The timer is one-shot (AutoReset False) with a 10 ms interval. Each transfer restarts it, so
    ''' a frame goes out no sooner than the next tick.
    ''' </summary>
    Public Sub New(ByRef LinBus As SolleNex.clsLIN, ByRef FTDI As OnFTDI.clsFTDIMPSSE)
        mFTDI = FTDI
        mLinBus = LinBus
        TimeBase = New System.Timers.Timer
        TimeBase.Interval = 10
        TimeBase.AutoReset = False
        TimeBase.Start()
        AddHandler TimeBase.Elapsed, AddressOf Me.OnTimeBase
    End Sub
    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return _Busy
        End Get

    End Property
    Sub Write_Frame(ByRef PID As Byte, ByRef Data() As Byte, ByRef Chsm As Byte, ByVal NumOfBytes As Byte, ByRef TimeTick As DateTime)

        ' Waits until any earlier transfer clears _Busy. DoEvents keeps the form responsive while
        ' the caller blocks here.
        While _Busy
            Application.DoEvents()
            If LinReady Then LinAction()
        End While

        _Buffer.PID = PID
        ReDim _Buffer.Data(NumOfBytes - 1)
        _Buffer.Data = Data
        _Buffer.Checksum = Chsm
        _Buffer.WriteFrame = True
        _Buffer.DataLength = NumOfBytes
        ' Marking busy, clearing LinReady and restarting the timer must happen together, so that
        ' the wait loop below sees a fresh tick for this frame.
        _Busy = True
        LinReady = False
        TimeBase.Start()

        While _Busy
            Application.DoEvents()
            If LinReady Then
                ' TimeTick gets the tick's signal time plus 10 ms. A tick signalled at t gives t +
                ' 10 ms.
                TimeTick = _TimeTick
                LinAction()
            End If
        End While

    End Sub

    Function Read_Frame(ByRef PID As Byte, ByVal NumOfBytes As Byte, ByRef TimeTick As DateTime) As Byte()
        While _Busy
            Application.DoEvents()
            If LinReady Then LinAction()
        End While
        _Buffer.PID = PID
        _Buffer.Data = Nothing
        _Buffer.Checksum = 0
        _Buffer.WriteFrame = False
        _Buffer.DataLength = NumOfBytes
        _Busy = True
        LinReady = False
        TimeBase.Start()

        While _Busy
            Application.DoEvents()
            If LinReady Then
                TimeTick = _TimeTick
                LinAction()
            End If

        End While

        ' Returns Nothing when no data was received. Otherwise it copies NumOfBytes bytes from the
        ' bus buffer. With NumOfBytes = 0 the array is empty.
        Dim Returndata(NumOfBytes - 1) As Byte
        If _RecieveData Then
            For index = 0 To NumOfBytes - 1
                Returndata(index) = mLinBus.Data(index)
            Next
        Else
            Returndata = Nothing
        End If
        Return Returndata

    End Function
    ''' <summary>
    ''' Only raises LinReady. The wait loops in Write_Frame and Read_Frame poll it and then call
    ''' LinAction.
    ''' </summary>
    Private Sub OnTimeBase(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        _TimeTick = e.SignalTime.AddMilliseconds(10)
        If LinReady = False Then LinReady = True
    End Sub


End Class
