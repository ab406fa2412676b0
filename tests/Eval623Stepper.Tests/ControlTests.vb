''' <summary>The parameter controls, the logo and the frame log's Clear button.</summary>
Public Class ControlTests

    <Fact>
    Public Sub ControlsFillTheFormPropertiesAndTheLogoFillsThemAll()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 Ctl("Vmax_TB1").Value = 7
                 ' The scroll event is raised by hand after setting Value, and the test expects it
                 ' to copy 7 into both the numeric box and Form.VMax.
                 Raise(Ctl("Vmax_TB1"), "OnScroll", EventArgs.Empty)
                 Assert.Equal(7D, Ctl("VMax_NumUpDown").Value)
                 Assert.Equal(7, Form.VMax)
                 ' The reverse direction needs no raised event: setting the numeric box's Value is
                 ' expected to move the trackbar and VMax to 9.
                 Ctl("VMax_NumUpDown").Value = 9
                 Assert.Equal(9, Ctl("Vmax_TB1").Value)
                 Assert.Equal(9, Form.VMax)
                 ' Checking and then unchecking shows that PWMBit follows the box both ways.
                 Ctl("PWM_CB").Checked = True
                 Assert.True(Form.PWMBit)
                 Ctl("PWM_CB").Checked = False
                 Assert.False(Form.PWMBit)
                 ' Selected indexes are stored as they are: index 2 gives Stepmode 2, and index 5
                 ' gives Tstab 5.
                 Ctl("StepMode_CB").SelectedIndex = 2
                 Assert.Equal(2, Form.Stepmode)
                 Ctl("TSTAB_CoB").SelectedIndex = 5
                 Assert.Equal(5, Form.Tstab)

                 ' Double-clicking the logo is expected to overwrite the values set above, so
                 ' Stepmode 2 becomes 3 and Tstab 5 becomes 0.
                 Raise(Ctl("LogoONPB"), "OnDoubleClick", EventArgs.Empty)
                 Assert.Equal(New Integer() {10, 5, 10, 2, 2, 1024, 3, 0, 7, 7, 1, 5},
                              New Integer() {Form.Irun, Form.Ihold, Form.VMax2, Form.VMin2, Form.Acceleration, Form.Secureposition,
                               Form.Stepmode, Form.Tstab, Form.MinSamples, Form.FS2StallEn, Form.AbsThr, Form.UV3Thr})
                 ' The logo must update the controls as well as the form fields, and Irun_TB is
                 ' spot-checked at 10.
                 Assert.Equal(10, Ctl("Irun_TB").Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheLogUntilTheNextFrame()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' With the log empty, the save-as-script button is expected to be disabled.
                 ClearLog()
                 Assert.Empty(Rows())
                 Assert.False(Ctl("SaveAsScriptBut").Enabled)
                 ' One click is expected to add exactly one row and enable saving again.
                 Click("SoftStopPID2But")
                 Assert.Single(Rows())
                 Assert.True(Ctl("SaveAsScriptBut").Enabled)
             End Sub)
    End Sub
End Class
