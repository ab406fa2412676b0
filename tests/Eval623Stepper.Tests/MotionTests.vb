''' <summary>
''' The frames that carry the values set in the form's controls: parameters, positions, stops.
''' </summary>
Public Class MotionTests

    ''' <summary>Sets the motor and stall controls as a user would.</summary>
    Friend Shared Sub SetParameterControls()
        ' NodeTests reuses these values too; the expected frame bytes in both classes are computed
        ' from exactly them, so changing one breaks those asserts.
        Ctl("Irun_NumUpDown").Value = 10
        Ctl("Ihold_NumUpDown").Value = 5
        Ctl("VMax_NumUpDown2").Value = 10
        Ctl("VMin_NumUpDown2").Value = 2
        Ctl("Accelartion_NumUpDown").Value = 2
        Ctl("SecPos_NumUpDown").Value = &H5A5
        ' Selected by index, so the expected bytes depend on the order of each combo box's items.
        Ctl("StepMode_CB").SelectedIndex = 3
        Ctl("TSTAB_CoB").SelectedIndex = 6
        Ctl("Shaft_CB").Checked = True
        Ctl("AccShape_CB").Checked = True
        Ctl("IboostEN_CB").Checked = False
        Ctl("PWM_CB").Checked = True
        Ctl("AbsThr_NumUpDown").Value = 3
        Ctl("FS2StallEn_NumUpDown").Value = 5
        Ctl("MinSamples_NumUpDown").Value = 6
        Ctl("UV3Thr_NumUpDown").Value = 4
        Ctl("DC100StEn_CB").Checked = True
        Ctl("PWMJitt_CB").Checked = True
    End Sub

    ''' <summary>Pos1 = 1234h, Pos2 = 5678h, Vmax 3, Vmin 2.</summary>
    Friend Shared Sub SetPositionControls()
        ' MSB and LSB come from separate boxes; each command puts them in its own order, e.g. 34
        ' 12 for the dual position but 12 34 in the PID5 frame.
        Ctl("SetPos1MSB_NumUpDown").Value = &H12
        Ctl("SetPos1LSB_NumUpDown").Value = &H34
        Ctl("SetPos2MSB_NumUpDown").Value = &H56
        Ctl("SetPos2LSB_NumUpDown").Value = &H78
        Ctl("VMax_NumUpDown").Value = 3
        Ctl("VMin_NumUpDown").Value = 2
    End Sub

    ''' <summary>
    ''' Clears the log, clicks the button and returns the single row it logged, without its Time
    ''' column: ID, Data, Chksum, Cmmnt. Single() fails the test if the click logged no rows or
    ''' several.
    ''' </summary>
    Private Shared Function Sent(ByVal button As String) As String()
        ClearLog()
        Click(button)
        Return Rows().Single().Skip(1).ToArray()
    End Function

    <Fact>
    Public Sub SetMotorParametersPacksTheMotorControls()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetParameterControls()
                 ' The ID column shows the six-bit ID without its parity bits (0A), while Data
                 ' carries the packed controls.
                 Assert.Equal({"0A", "11 09 A5 A2 D2 A5 DD ", "7C", "Set Motor Param"}, Sent("SetMotorParamsBut"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SetStallParametersPacksTheStallControls()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetParameterControls()
                 ' Same controls, different packing: this frame differs from the motor-parameter
                 ' frame from its second byte on.
                 Assert.Equal({"0A", "11 16 A5 A2 32 B6 FC ", "DF", "Set Stall Param"}, Sent("SetStallParamsBut"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SetPositionParamsSendsPos1WithTheSpeeds()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetParameterControls()
                 ' Pos1 = 1234h goes out LSB first as 34 12, followed by bytes from the speed
                 ' controls.
                 SetPositionControls()
                 Assert.Equal({"0A", "11 2F 34 12 A2 32 FF ", "D9", "Set Pos Param"}, Sent("SetPosParamsBut"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SetDualPositionSendsBothPositionsLsbFirst()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetPositionControls()
                 ' SetParameterControls is not called here; the frame needs only the position
                 ' boxes.
                 Assert.Equal({"0A", "11 08 32 34 12 78 56 ", "D4", "Set Dual Position"}, Sent("SetDualPos_But"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SetMotorPositionByPid3AndPid4()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetPositionControls()
                 ' The same Pos1 goes out on two IDs: on 0D after a leading 11, on 0E without it,
                 ' so the checksums differ.
                 Assert.Equal({"0D", "11 34 12 ", "9B", "Set Position"}, Sent("SetMotorPositionButPID3"))
                 Assert.Equal({"0E", "34 12 ", "2B", "Set Position"}, Sent("SetMotorPositionButPID4"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SetPosition2MotorsSendsPos1AndPos2()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetPositionControls()
                 ' Unlike the dual-position frame, the PID5 frame on 3C carries Pos1 and Pos2 MSB
                 ' first: 12 34 and 56 78.
                 Assert.Equal({"3C", "80 8B 80 12 34 81 56 78 ", "DC", "Set_Posotion (2 motors)"}, Sent("SetPos2MButPID5"))
             End Sub)
    End Sub

    <Fact>
    Public Sub StopsAndPositionCommandsByPid1AndPid2()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' Each command exists for both PIDs: on 0B the data starts with 11, on 0C it
                 ' holds only the command byte. Sent clears the log first, so the order of these
                 ' asserts doesn't matter.
                 Assert.Equal({"0B", "11 0F ", "54", "Soft Stop"}, Sent("SoftStopPID1But"))
                 Assert.Equal({"0B", "11 05 ", "5E", "Hard Stop"}, Sent("HardStopPID1But"))
                 Assert.Equal({"0B", "11 04 ", "5F", "Go To Secure Position"}, Sent("GotoSecPosPID1But"))
                 Assert.Equal({"0B", "11 06 ", "5D", "Reset Position"}, Sent("ResetPosPID1But"))
                 Assert.Equal({"0C", "0F ", "A4", "Soft Stop"}, Sent("SoftStopPID2But"))
                 Assert.Equal({"0C", "05 ", "AE", "Hard Stop"}, Sent("HardStopPID2But"))
                 Assert.Equal({"0C", "04 ", "AF", "Go To Secure Position"}, Sent("GotoSecPosPID2But"))
                 Assert.Equal({"0C", "06 ", "AD", "Reset Position"}, Sent("ResetPosPID2But"))
             End Sub)
    End Sub
End Class
