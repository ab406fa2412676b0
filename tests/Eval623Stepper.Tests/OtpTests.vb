''' <summary>Set OTP's input checks and confirmation, and the two layouts of Get OTP's reply.</summary>
Public Class OtpTests

    ''' <summary>
    ''' Sets address 3 and the data text, clicks Set OTP and answers every box with the given
    ''' result; returns each box's caption and text.
    ''' </summary>
    Private Shared Function SetOtp(ByVal text As String, ByVal answer As DialogResult) As List(Of String)
        ClearLog()
        Ctl("NumericUpDownOTP_Address").Value = 3
        Ctl("TextBoxOTP_data").Text = text
        Return Answering(answer, Nothing, Sub() Click("SetOTPBut"))
    End Function

    <Fact>
    Public Sub SetOtpChecksTheInputAndAsksBeforeWriting()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' Empty or non-hex input stops with an error box; the asserts below show nothing
                 ' is logged.
                 Assert.Equal({"Error: No input had been entered."}, SetOtp("", DialogResult.OK))
                 Assert.Equal({"Error: Entered value must be hexadecimal number!"}, SetOtp("G1", DialogResult.OK))
                 Assert.Empty(Rows())
                 ' The confirmation is asked, and a No sends nothing; the text has still been
                 ' padded to two upper-case digits.
                 Assert.Single(SetOtp("A", DialogResult.No))
                 Assert.Equal("0A", Ctl("TextBoxOTP_data").Text)
                 Assert.Empty(Rows())

                 ' Lower-case input is accepted, and Yes writes the byte for address 3.
                 Dim asked = SetOtp("a", DialogResult.Yes)
                 Assert.StartsWith("Warning!: In order to zap any bits, the target voltage needs to be 15V.", asked.Single())
                 Assert.Equal({"0A", "11 10 F3 0A FF FF FF ", "16", "SetOtpParam "}, Rows().Single().Skip(1).ToArray())
             End Sub)
    End Sub

    <Fact>
    Public Sub GetOtpShowsTheByteOfTheAddress()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 SetOtp("0A", DialogResult.Yes)
                 ClearLog()
                 Click("GetOTPBut")
                 ' The read answers with the frame just written, whose byte for address 3 is 0A.
                 Assert.Equal("0A Addr_3", Ctl("TextBoxOTP_data").Text)
                 Assert.Equal({"12", " 11 10 F3 0A FF FF FF FF ", "4E", "GetOtpParam"}, Rows().Single().Skip(1).ToArray())
             End Sub)
    End Sub

    <Fact>
    Public Sub ReadOtpFollowsBit7OfTheSecondByte()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 Dim node = Field(Form, "Node")
                 ' Bit 7 clear: 5 and 6 are bytes of their own, 8 and 9 have no value.
                 SetOtp("0A", DialogResult.Yes)
                 Assert.Equal("FF Addr_5", node.read_OTP(5))
                 Assert.Equal("NaN Addr_8", node.read_OTP(8))
                 ' Bit 7 set: 5 and 6 have no value, 8 and 9 are bytes 5 and 6.
                 MotionTestsPositions()
                 ' The PID5 frame's second data byte is 8B, with bit 7 set, and the next read
                 ' echoes it.
                 Click("SetPos2MButPID5")
                 Assert.Equal("NaN Addr_5", node.read_OTP(5))
                 Assert.Equal("81 Addr_8", node.read_OTP(8))
                 Assert.Equal("80 Addr_2", node.read_OTP(2))
                 Click("GotoSleepBut")
                 ' A sleeping node gives no answer, so read_OTP returns ERROR instead of a byte.
                 Assert.Equal("ERROR", node.read_OTP(2))
             End Sub)
    End Sub

    ''' <summary>
    ''' Sets only Pos1; the Pos2 boxes keep whatever values earlier tests left in them.
    ''' </summary>
    Private Shared Sub MotionTestsPositions()
        Ctl("SetPos1MSB_NumUpDown").Value = &H12
        Ctl("SetPos1LSB_NumUpDown").Value = &H34
    End Sub
End Class
