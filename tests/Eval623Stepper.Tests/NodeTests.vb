''' <summary>
''' CNode's calls that no button makes: the earlier protocol's frames, the LED and calibration
''' frames, and the two LIN checksums.
''' </summary>
Public Class NodeTests

    ''' <summary>
    ''' The form's private CNode instance, reached through reflection and called late-bound.
    ''' </summary>
    Private Shared Function Node() As Object
        Return Field(Form, "Node")
    End Function

    <Fact>
    Public Sub EarlierProtocolFramesCarryTheFormValues()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 MotionTests.SetParameterControls()
                 MotionTests.SetPositionControls()
                 ClearLog()
                 Dim n = Node()
                 ' These calls go straight to the node, so the log shows only what each method
                 ' itself sends; every call gets the same argument 3.
                 n.Get_FullStatus(3)
                 n.program_OTP(3, &HAB, 3)
                 ' read_OTP returns the byte in hex followed by " Addr_" and the address.
                 Dim otp As String = n.read_OTP(2, 3)
                 ' Address 5 has no byte in this layout of the answer, so the result is NaN.
                 Dim noValue As String = n.read_OTP(5, 3)
                 n.Set_2MotorPositions(3)
                 n.AssignID(3)
                 n.SetDualPos(3)
                 n.SetMotorParam(3)
                 n.SetStallParam(3)
                 n.SetPosParam(3)
                 n.GP2B(3, 5, "boot")
                 n.SetPositionT1(3)
                 n.SetPositionT4(3)
                 n.Get_ActualPositionT8(3)
                 n.GetActualPosT5()
                 n.GetStatus()
                 Assert.Equal("FF Addr_2", otp)
                 Assert.Equal("NaN Addr_3", noValue)
                 Dim log = Rows()
                 ' Each row is condensed to ID and Data. Reads are the rows whose Data starts with
                 ' a space: the 3D rows, the read on 21 and the last row on 01.
                 Assert.Equal({"1A 81 83 ", "3D  81 83 FF FF FF FF FF FF ", "3D  81 83 FF FF FF FF FF FF ",
                               "3C 80 90 83 FB AB FF FF ",
                               "1A 82 83 ", "3D  82 83 FF FF FF FF FF FF ", "1A 82 83 ", "3D  82 83 FF FF FF FF FF FF ",
                               "29 13 91 54 B3 ",
                               "3C 80 91 83 12 4E 40 82 A5 ", "3C 80 91 83 29 02 16 28 6A ",
                               "3C 80 88 83 32 12 34 56 78 ",
                               "3C 80 89 83 A5 A2 B2 A5 DD ",
                               "3C 80 96 83 A5 A2 D2 34 BF ",
                               "22 12 34 A2 32 ",
                               "18 85 83 ",
                               "02 12 34 ",
                               "3C 80 8B 83 12 34 91 12 34 ",
                               "3C 80 80 83 FF FF FF FF FF ", "3D  80 80 83 FF FF FF FF FF ",
                               "21  80 80 83 FF ",
                               "01  80 80 "},
                              log.Select(Function(r) r(1) & " " & r(2)))
                 ' Classic checksums on the written frames, the enhanced one on the read of 61.
                 Assert.Equal({"FA", "53", "F3", "1A"}, {log(0)(3), log(8)(3), log(12)(3), log(20)(3)})
                 ' Odd MSBs keep their bit 0, in bit 3 of each motor's second byte.
                 Ctl("SetPos1MSB_NumUpDown").Value = &H13
                 Ctl("SetPos2MSB_NumUpDown").Value = &H57
                 ' Clearing the log lets Rows().Single() see only the repeated call.
                 ClearLog()
                 n.Set_2MotorPositions(3)
                 ' Against log(8) above, which had data 13 91 54 B3 for MSBs 12 and 56, the second
                 ' byte changes from 91 to 99 and the fourth from B3 to BB.
                 Assert.Equal("13 99 54 BB ", Rows().Single()(2))
             End Sub)
    End Sub

    <Fact>
    Public Sub LedAndCalibrationFramesNeedAConnectedNode()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 Dim n = Node()
                 ' Marks the node as not connected, so the LED frame below is refused.
                 n.Connect(False)
                 ' The refusal is raised as an error; ThrowsAny accepts any exception type.
                 Dim refused = Assert.ThrowsAny(Of Exception)(New Action(Sub() n.Set_LED_Control()))
                 Assert.Contains("Accesed node is not connected", refused.Message)
                 Err.Clear()

                 ' The full status answer echoes the request, whose first byte the node at address 0 owns.
                 ClearLog()
                 ' Reading the full status marks the node connected again and loads LEDsEn and
                 ' GroupID from the echoed answer.
                 n.Get_Full_Status()
                 Assert.True(n.Connected)
                 Assert.True(n.LEDsEn)
                 Assert.Equal(15, n.GroupID)
                 ' Each flag and calibration value is set one by one; the frames below carry them.
                 n.CalEn = True
                 n.PWMFrequency = False
                 n.LEDsEn = False
                 n.LED3On = False
                 n.LED2On = True
                 n.LED1On = False
                 n.ControlEn = True
                 n.Cal11 = &H11 : n.Cal12 = &H12 : n.Cal13 = &H13
                 n.Cal21 = &H21 : n.Cal22 = &H22 : n.Cal23 = &H23
                 n.Cal31 = &H31 : n.Cal32 = &H32 : n.Cal33 = &H33
                 n.Set_LED_Control()
                 n.Set_Cal_Param()
                 n.Set_OTP_Param(5, &H3C)
                 n.Set_Signal_Response_Address()
                 ' After the full status write and read, the calls write in order: the LED control
                 ' on 23; the calibration on 25 (11 22 33) and on 36 (the other six values); the
                 ' OTP parameter on 27, ending in 3C; and the signal response address on 20. Each
                 ' frame's first data byte is C0.
                 Assert.Equal({"3C 80 81 C0 FF FF FF FF FF ", "3D  80 81 C0 FF FF FF FF FF ",
                               "23 C0 00 00 95 ", "25 C0 11 22 33 ", "36 C0 12 13 21 23 31 32 FF ",
                               "27 C0 FF F5 3C ", "20 C0 FF "},
                              Rows().Select(Function(r) r(1) & " " & r(2)))

                 ' A read whose first byte is not the node's address is refused.
                 Click("HardStopPID1But")
                 ' After the PID1 write, the echoed first byte is 11, not the node's C0.
                 Dim mismatch = Assert.ThrowsAny(Of Exception)(New Action(Sub() n.Get_LED_Control()))
                 Assert.Contains("Node address mismatch", mismatch.Message)
                 ' No VB Catch took the raised errors: Err keeps their description until cleared.
                 Err.Clear()
             End Sub)
    End Sub

    <Fact>
    Public Sub ChecksumsWrapTheCarryAndInvert()
        OnUi(Sub()
                 Dim n = Node()
                 ' F0 + 20 = 110h. Folding the carry back gives 11h, and inverting it gives EE.
                 Assert.Equal(&HEE, n.CalculateChecksum(0, New Byte() {&HF0, &H20}))
                 ' 81 + 85 = 106h; folding the carry gives 07, and inverting it gives F8.
                 Assert.Equal(&HF8, n.CalculateChecksum(0, New Byte() {&H81, &H85}))
                 ' FF + FF folds back to FF at each step, and the inverse of FF is 0.
                 Assert.Equal(0, n.CalculateChecksum(0, New Byte() {&HFF, &HFF, &HFF}))
                 ' The enhanced sum starts from the protected ID: C1 + 01 + 02 = C4, and inverting
                 ' it gives 3B.
                 Assert.Equal(&H3B, n.CalculateEnhancedChecksum(0, &HC1, New Byte() {1, 2}))
                 ' C1 + 80 = 141h; folding the carry gives 42, and inverting it gives BD.
                 Assert.Equal(&HBD, n.CalculateEnhancedChecksum(0, &HC1, New Byte() {&H80}))
                 ' Nothing as the data yields 0.
                 Assert.Equal(0, n.CalculateChecksum(0, Nothing))
             End Sub)
    End Sub
End Class
