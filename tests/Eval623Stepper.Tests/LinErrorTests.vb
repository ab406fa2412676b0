''' <summary>
''' A LIN error raised by the LIN object: a Tx &lt;&gt; Rx collision is retried once after a reset
''' pulse; any other error shows the critical message box and re-initializes the board.
''' </summary>
Public Class LinErrorTests

    ''' <summary>A LIN object that raises the given errors, one a write, then writes.</summary>
    Private Class FailingLin
        Implements SolleNex.clsLIN

        ''' <summary>
        ''' Messages to throw, one per WriteFrame call, oldest first; once the queue is empty,
        ''' writes succeed and are recorded.
        ''' </summary>
        Public ReadOnly Errors As New Queue(Of String)
        ''' <summary>
        ''' IDs of the frames that got through, so a test can tell whether a retried write reached
        ''' the bus.
        ''' </summary>
        Public ReadOnly Written As New List(Of Byte)

        ''' <summary>
        ''' Throws the next queued message as a plain Exception before recording anything, so a
        ''' failed write leaves Written unchanged.
        ''' </summary>
        Public Sub WriteFrame(IDbyte As Byte, DataLength As Integer, ByRef TxData As Array, Optional Chksum As Object = Nothing) Implements SolleNex._clsLIN.WriteFrame
            If Errors.Count > 0 Then Throw New Exception(Errors.Dequeue())
            Written.Add(IDbyte)
        End Sub

        ''' <summary>
        ''' The members below do nothing or return fixed values; the tests in this class assert only
        ''' on what WriteFrame records and on the dialogs shown.
        ''' </summary>
        Public Function ReadFrame(IDbyte As Byte, ExpectedLength As Integer, Optional ChksumCheck As Boolean = True) As Boolean Implements SolleNex._clsLIN.ReadFrame
            Return False
        End Function

        Public Sub Initialize(FTDIMPSSE As OnFTDI.clsFTDIMPSSE___v1) Implements SolleNex._clsLIN.Initialize
        End Sub
        Public Sub Wait(Tbits As Short) Implements SolleNex._clsLIN.Wait
        End Sub
        Public Sub GenerateBreak() Implements SolleNex._clsLIN.GenerateBreak
        End Sub
        Public Function CheckChksum(ByRef ExpectedChecksum As Byte, ByRef ChecksumMask As Byte) As Boolean Implements SolleNex._clsLIN.CheckChksum
            Return False
        End Function
        Public Function CheckData(ExpectedDataLength As Integer, ByRef ExpectedData As Array, ByRef DataMask As Array) As Boolean Implements SolleNex._clsLIN.CheckData
            Return False
        End Function
        Public Sub WriteFrame2(IDbyte As Byte, DataLength As Integer, ByRef TxData2 As Object, Optional Chksum As Object = Nothing) Implements SolleNex._clsLIN.WriteFrame2
        End Sub
        Public Function CheckData2(ExpectedDataLength As Integer, ByRef ExpectedData2 As Object, ByRef DataMask2 As Object) As Boolean Implements SolleNex._clsLIN.CheckData2
            Return False
        End Function
        Public Function ComputeIDParity(ID As Byte) As Byte Implements SolleNex._clsLIN.ComputeIDParity
            Return ID
        End Function
        Public ReadOnly Property Data As Array Implements SolleNex._clsLIN.Data
            Get
                Return New Byte() {}
            End Get
        End Property
        Public Sub Terminate() Implements SolleNex._clsLIN.Terminate
        End Sub
    End Class

    <Fact>
    Public Sub CollisionIsRetriedOnceAfterTheResetPulse()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' MasterTimer holds the LIN object the form writes through, so replacing its LIN
                 ' sends the next frame to FailingLin.
                 Dim timer = Field(Form, "MasterTimer")
                 Dim lin As New FailingLin()
                 ' One queued error: the first write throws it, and a retry finds the queue empty
                 ' and succeeds.
                 lin.Errors.Enqueue("Transmission corrupted, Tx <> Rx")
                 timer.LIN = lin
                 Try
                     ' Every message box is answered OK and recorded; a handled collision must
                     ' show none.
                     Dim dialogs = Answering(DialogResult.OK, Nothing, Sub() Click("HardStopPID1But"))
                     Assert.Empty(dialogs)
                     ' Exactly one frame reached the bus, the retried hard stop; 8B is ID 0B with
                     ' its LIN parity bits set.
                     Assert.Equal({CByte(&H8B)}, lin.Written)
                     Dim port As OnFTDI.clsMPSSEPortIO = timer.FTDI.MPSSEPortIO
                     ' After the reset pulse the GPIOL3 pin is left high.
                     Assert.Equal(1, port.GPIOLLevels(OnFTDI.eFTDIGPIOL.eftGPIOL3))
                 Finally
                     ' The form is shared by all tests, so its own LIN object is restored even
                     ' when an assert fails, and later tests write to its bus again.
                     timer.LIN = Field(Form, "myLin")
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub OtherErrorShowsTheCriticalBoxAndReopensTheBoard()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 Dim timer = Field(Form, "MasterTimer")
                 ' Kept to prove that re-initializing creates a new LinBus instead of reusing the
                 ' old one.
                 Dim before = Field(Form, "myLin")
                 Dim lin As New FailingLin()
                 ' Any text other than the collision message takes the critical path, with no
                 ' retry.
                 lin.Errors.Enqueue("Bus shorted")
                 timer.LIN = lin
                 Dim dialogs = Answering(DialogResult.OK, Nothing, Sub() Click("HardStopPID1But"))
                 ' One dialog, captioned "Error LIN!", whose recorded text is empty.
                 Assert.Equal("Error LIN!: ", dialogs.Single())
                 Assert.Empty(lin.Written)
                 ' The board is reopened with a fresh LinBus, which the form also stores as myLin.
                 Assert.IsType(Of LinNode.LinBus)(timer.LIN)
                 Assert.NotSame(before, timer.LIN)
                 Assert.Same(Field(Form, "myLin"), timer.LIN)
             End Sub)
    End Sub
End Class
