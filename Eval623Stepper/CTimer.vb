Imports SolleNex
Imports OnFTDI
Imports Eval623Stepper.My.Resources
Imports Eval623Stepper.MotorDriver623_627_Form

''' <summary>
''' Class defining LIN communication timeout.
''' </summary>
''' <remarks></remarks>
Public Class CTimer

    'Structure for saving actual send or recieve LIN frame.
    Structure Frame
        Dim PID As Byte
        Dim Data() As Byte
        Dim Checksum As Byte

        Dim WriteFrame As Boolean
        Dim DataLength As Integer
    End Structure

    Private mLinBus As SolleNex.clsLIN
    Private mFTDI As OnFTDI.clsFTDIMPSSE
    'Another time base used to timeout writing process. LIN communication. 
    Private LinReady As Boolean = False
    Private TimeBase As Timers.Timer

    'Private members for class properties.
    Private _Buffer As Frame
    Private _Busy As Boolean = False
    Private _TimeTick As DateTime
    Private _RecieveData As Boolean = False
    Private Err_Counter As Integer = 0
    Private Missing_supply As Boolean = False

#Region "Class Properties"

    'LIN LinBus infterface property.
    Public Property LIN() As SolleNex.clsLIN
        Get
            Return Me.mLinBus
        End Get
        Set(ByVal value As SolleNex.clsLIN)
            Me.mLinBus = value
        End Set
    End Property
    'Explicit FTDI MPSSE LinBus interface that needs to be used to toggle signals in LIN driver.
    Public Property FTDI() As OnFTDI.clsFTDIMPSSE
        Get
            Return mFTDI
        End Get
        Set(ByVal value As OnFTDI.clsFTDIMPSSE)
            mFTDI = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' The timer is one-shot (AutoReset False), so each Write_Frame or Read_Frame must call Start
    ''' again, and a frame goes out at most once per 10 ms tick.
    ''' </summary>
    Public Sub New(ByRef LinBus As SolleNex.clsLIN, ByRef FTDI As OnFTDI.clsFTDIMPSSE)
        mFTDI = FTDI
        mLinBus = LinBus

        TimeBase = New Timers.Timer
        TimeBase.Interval = 10
        TimeBase.AutoReset = False
        TimeBase.Start()
        AddHandler TimeBase.Elapsed, AddressOf OnTimeBase
    End Sub

    'Retrun true if LINBUS used for IO Write operation.
    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return _Busy
        End Get
    End Property

    'Use for LIN Write.
    Public Sub Write_Frame(ByRef PID As Byte, ByRef Data() As Byte, _
                            ByRef Chsm As Byte, ByVal NumOfBytes As Byte, _
                            ByRef TimeTick As DateTime)
        'Wait until LinBus is free and waaating for new IO.
        Do Until _Busy = False
            ' Pumps UI messages while a previous frame is still pending, and lets that frame be
            ' sent if its tick has already fired.
            Application.DoEvents()
            If LinReady Then LinAction()
        Loop

        'Get caller PID, Num of byte expected to be recived or send and Data. Exit if there is no new data for write.
        _Buffer.PID = PID
        ' DataLength is taken from NumOfBytes and Data refers to the caller's array, so Data must
        ' hold at least NumOfBytes bytes.
        _Buffer.Data = Data
        _Buffer.Checksum = Chsm
        _Buffer.WriteFrame = True
        _Buffer.DataLength = NumOfBytes
        ' Clearing LinReady drops any earlier tick, so the frame is sent only after the tick
        ' started below.
        _Busy = True
        LinReady = False

        'Start time base and LIN action.
        TimeBase.Start()

        'Return time tick from LIN communication.
        Do Until _Busy = False
            Application.DoEvents()
            If LinReady Then
                ' TimeTick is the tick's signal time plus 10 ms, e.g. a tick signalled at t gives
                ' t + 10 ms.
                TimeTick = _TimeTick
                LinAction()
            End If
        Loop
    End Sub

    'Use for Read.
    Public Function Read_Frame(ByRef PID As Byte, _
                                       ByVal NumOfBytes As Byte, _
                                       ByRef TimeTick As DateTime) As Byte()
        'Wait until LinBus is free and waaating for new IO.
        Do Until _Busy = False
            Application.DoEvents()
            If LinReady Then LinAction()
        Loop

        'Get caller PID, Num of byte expected to be recived or send and Data. Exit if there is no new data for write.
        _Buffer.PID = PID
        ' A read has no payload or checksum of its own; the reply is collected from mLinBus.Data
        ' afterwards.
        _Buffer.Data = Nothing
        _Buffer.Checksum = 0
        _Buffer.WriteFrame = False
        _Buffer.DataLength = NumOfBytes
        ' Cleared here, so a read that throws on the bus does not return the last read's data.
        _RecieveData = False
        _Busy = True
        LinReady = False

        'Start time base and LIN action.
        TimeBase.Start()

        'Return time tick from LIN communication.
        Do Until _Busy = False
            Application.DoEvents()
            If LinReady Then
                TimeTick = _TimeTick
                LinAction()
            End If
        Loop

        ' For NumOfBytes = 0 this is an empty array and the copy loop does not run.
        Dim ReadData(NumOfBytes - 1) As Byte
        'If communication with LIN bus is succed collect data from LinBus Data byte array.
        If _RecieveData Then
            For i As Integer = 0 To (NumOfBytes - 1)
                ReadData(i) = mLinBus.Data(i)
            Next
        Else
            'Else return Nothing.
            ReadData = Nothing
        End If

        Return ReadData
    End Function

    'Time base set to 10ms determied by LIN bus settings.
    Private Sub OnTimeBase(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' Runs on a timer thread and only sets flags; all bus and GPIO access happens in
        ' LinAction, on the thread that waits in Write_Frame or Read_Frame.
        _TimeTick = e.SignalTime.AddMilliseconds(10)
        If LinReady = False Then
            LinReady = True
        End If
    End Sub

    'Setting time base to true, stop next LIN LINReady interval. Here we procced with LIN IO communication.
    Private Sub LinAction()
        ' Cleared first so a tick that elapsed during the transfer starts a new interval.
        LinReady = False
        Try
            If _Busy Then
                'Skip LIN transmision to next sending interal (send will be in apropriete interval) - Disable ~En pin.
                mFTDI.MPSSEPortIO.set_GPIOHSignalOutput(eFTDIGPIOH.eftGPIOH3, eBit.eb0)

                'Write data over LIN interface or read data from LIN interface.
                If _Buffer.WriteFrame Then
                    mLinBus.WriteFrame(_Buffer.PID, _Buffer.DataLength, _Buffer.Data, _Buffer.Checksum)
                    _Busy = False
                    ' Only a successful write resets the error count; a successful read does not.
                    Err_Counter = 0
                Else
                    _RecieveData = mLinBus.ReadFrame(_Buffer.PID, _Buffer.DataLength, False)
                    _Busy = False
                End If

                'Enable LIN transmision.
                mFTDI.MPSSEPortIO.set_GPIOHSignalOutput(eFTDIGPIOH.eftGPIOH3, eBit.eb1)
                ' After a successful transfer, the next Tx <> Rx error again gets one reset and
                ' retry.
                Missing_supply = False
            End If

        Catch ex As Exception When Err.Description = "Transmission corrupted, Tx <> Rx" And Missing_supply = False
            'Reseting message ID collision avoidance.
            With mFTDI.MPSSEPortIO
                ' Pulses GPIOL3 low for 40 ms before the retry.
                .set_GPIOLSignalOutput(eFTDIGPIOL.eftGPIOL3, eBit.eb0)
                Threading.Thread.Sleep(40)
                .set_GPIOLSignalOutput(eFTDIGPIOL.eftGPIOL3, eBit.eb1)
            End With

            Missing_supply = True

            'Send LIN message - if err again in ISR error will be displayed.
            mLinBus.GenerateBreak()
            ' _Busy is still True, so the retry sends the same buffered frame.
            LinAction()
        Catch
            'Iterate Err_conter.
            Err_Counter = Err_Counter + 1
            Dim MsgBox As New DMsgBox

            Try
                ' If restoring GPIOH3 also fails, the error count grows by 2 for this event.
                mFTDI.MPSSEPortIO.set_GPIOHSignalOutput(eFTDIGPIOH.eftGPIOH3, eBit.eb1)
            Catch
                Err_Counter = Err_Counter + 1
                MsgBox.Message.Text = Err.Description & Environment.NewLine & Environment.NewLine _
                & "Possible reasons: Missing VBAT power supply or shorted LIN bus." & Environment.NewLine & Environment.NewLine _
                & "Application will shut down."
                MsgBox.Text = "Error LIN!"
                MsgBox.SetCritical()
                ' Every dialog button calls Environment.Exit, so the lines below run only if the
                ' dialog is closed another way.
                MsgBox.ShowDialog()
                _Busy = False
                TimeBase.Stop()
                MotorDriver623_627_Form.CommBoardInit()
                ' Error 611 is raised once the count exceeds 2.
                If Err_Counter > 2 Then
                    Err.Raise(611, , Err.Description & Environment.NewLine & "Aplication will be closed.")
                End If
                Exit Sub
            End Try

            MsgBox.Message.Text = Err.Description & Environment.NewLine & Environment.NewLine _
            & "Possible reasons: Missing VBAT power supply or shorted LIN bus." & Environment.NewLine & Environment.NewLine _
            & "Application will shut down."
            MsgBox.Text = "Error LIN!"
            MsgBox.SetCritical()
            MsgBox.ShowDialog()
            _Busy = False
            TimeBase.Stop()
            MotorDriver623_627_Form.CommBoardInit()
            If Err_Counter > 2 Then
                Err.Raise(611, , Err.Description & Environment.NewLine & "Aplication will be closed.")
            End If
        End Try
    End Sub

End Class
