''' <summary>
''' The frame-ID assignment and the reads. The node on the stand-in bus answers each read with the
''' data of the last frame written, padded with FF.
''' </summary>
Public Class NodeReadTests

    <Fact>
    Public Sub AssignAllIdsSendsThreeRangesAndLogsTheAnswers()
        OnUi(Sub()
                 ' An empty log makes the six rows counted below belong to this click alone.
                 ClearLog()
                 Click("AssignID")
                 Dim log = Rows()
                 ' Three ranges, each logged as a write on 3C followed by its answer read on 3D.
                 Assert.Equal(6, log.Count)
                 Assert.Equal({"3C", "11 06 B7 00 CA 8B 4C 0D ", "81", "AssignID1"}, log(0).Skip(1).ToArray())
                 ' Reads are logged with a leading space in Data, which separates them from writes
                 ' in these asserts.
                 Assert.Equal({"3D", " 11 06 B7 00 CA 8B 4C 0D ", "81", "AssignID1 resp"}, log(1).Skip(1).ToArray())
                 Assert.Equal({"3C", "11 06 B7 04 8E CF 50 11 ", "6D"}, log(2).Skip(1).Take(3).ToArray())
                 ' Only the first three columns are compared for the later ranges; the last
                 ' range's data ends in FF.
                 Assert.Equal({"3C", "11 06 B7 08 92 D3 14 FF ", "AE"}, log(4).Skip(1).Take(3).ToArray())
                 Assert.Equal(" 11 06 B7 08 92 D3 14 FF ", log(5)(2))
                 ' A completed assignment enables the per-range button and the full-status button.
                 Assert.True(Ctl("AID1_But").Enabled)
                 Assert.True(Ctl("Get_FullStatus").Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub EachIndexButtonAssignsItsOwnRange()
        OnUi(Sub()
                 ' The full assignment runs first, and the log is cleared afterwards, so the six
                 ' rows come from the three index buttons alone.
                 Click("AssignID")
                 ClearLog()
                 Click("AID1_But")
                 Click("AID2_But")
                 Click("AID3_But")
                 Dim log = Rows()
                 Assert.Equal(6, log.Count)
                 Assert.Equal("11 06 B7 00 CA 8B 4C 0D ", log(0)(2))
                 Assert.Equal("11 06 B7 04 8E CF 50 11 ", log(2)(2))
                 Assert.Equal("11 06 B7 08 92 D3 14 FF ", log(4)(2))
                 ' Column 4 is Cmmnt; the third button logs its own response comment.
                 Assert.Equal("AssignID3 resp", log(5)(4))
             End Sub)
    End Sub

    <Fact>
    Public Sub FullStatusLogsTwoAnswersAndUnlocksTheBoxes()
        OnUi(Sub()
                 Click("AssignID")
                 ClearLog()
                 Click("Get_FullStatus")
                 Dim log = Rows()
                 Assert.Equal(2, log.Count)
                 ' The read on 11 answers with the last frame written, which is the third
                 ' assignment.
                 Assert.Equal({"11", " 11 06 B7 08 92 D3 14 FF ", "9D", "Get_FullStatus resp1"}, log(0).Skip(1).ToArray())
                 Assert.Equal("Get_FullStatus resp2", log(1)(4))
                 ' The box name is passed as the assert message, so a failure names the box that
                 ' stayed disabled.
                 For Each box In {"SetMotorParam_GB", "SetStallParam_GB", "SetMotorPosition_GB", "GetBemf_GB", "Stops_GB", "Set_GB", "GetActualPositionBox"}
                     Assert.True(Ctl(box).Enabled, box)
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub StatusPositionAndBemfReadTheirLengthsOnTheirPids()
        OnUi(Sub()
                 Unlocked()
                 ' A short frame 11 05 is written first, so each read's Data shows how many bytes
                 ' it keeps: one for status and Bemf, four for the position, padded with FF beyond
                 ' the two written.
                 Click("HardStopPID1But")
                 ClearLog()
                 Click("GetStatusBut")
                 Click("GetActualPosition")
                 Click("GetBemfBut")
                 Dim log = Rows()
                 Assert.Equal({"13", " 11 ", "1B", "Get_Status resp"}, log(0).Skip(1).ToArray())
                 Assert.Equal({"10", " 11 05 FF FF ", "99", "Get_ActPos resp"}, log(1).Skip(1).ToArray())
                 Assert.Equal({"14", " 11 ", "DA", "Get_Bemf resp"}, log(2).Skip(1).ToArray())
             End Sub)
    End Sub

    <Fact>
    Public Sub ReadByIdentifierSendsTheRequestAndLogsTheAnswer()
        OnUi(Sub()
                 Unlocked()
                 ClearLog()
                 Click("ReadByIDBut")
                 Dim log = Rows()
                 ' The request goes out on 3C and its answer is read on 3D, both with checksum D9.
                 Assert.Equal({"3C", "11 06 B2 00 24 00 28 10 ", "D9", "ReadByID"}, log(0).Skip(1).ToArray())
                 Assert.Equal({"3D", " 11 06 B2 00 24 00 28 10 ", "D9", "ReadByID resp1"}, log(1).Skip(1).ToArray())
             End Sub)
    End Sub

    <Fact>
    Public Sub ReadingPollsThePositionAndEveryTenthTickTheFullStatus()
        OnUi(Sub()
                 Unlocked()
                 ' Resets the form's private tick counter through reflection, so the full-status
                 ' tick lands on a known row.
                 Form.GetType().GetField("myCounter", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, 0UL)
                 ClearLog()
                 Click("GetActualPosStart")
                 Assert.True(Ctl("GetActualPosStop").Enabled)
                 ' WaitFor pumps the UI thread, letting the polling timer tick while this code
                 ' runs inside OnUi.
                 WaitFor(Function() Rows().Count >= 11)
                 Click("GetActualPosStop")
                 Assert.True(Ctl("GetActualPosStart").Enabled)
                 Dim ids = Rows().Select(Function(r) r(1)).Take(11).ToArray()
                 ' Nine position reads on 10, then a full status on 11, whose two answers make
                 ' rows ten and eleven.
                 Assert.Equal({"10", "10", "10", "10", "10", "10", "10", "10", "10", "11", "11"}, ids)
             End Sub)
    End Sub

    <Fact>
    Public Sub GoToSleepSilencesTheNodeUntilTheNextWrite()
        OnUi(Sub()
                 Unlocked()
                 ClearLog()
                 Click("GotoSleepBut")
                 Click("GetStatusBut")
                 Click("HardStopPID2But")
                 Click("GetStatusBut")
                 Dim log = Rows()
                 ' Go to Sleep is written on 3C as 00 followed by seven FF, with checksum 00.
                 Assert.Equal({"3C", "00 FF FF FF FF FF FF FF ", "00", "Go to Sleep"}, log(0).Skip(1).ToArray())
                 ' With no answer, the row has an empty checksum and its comment gains ", No
                 ' response! ".
                 Assert.Equal({"13", "No response", "", "Get_Status resp, No response! "}, log(1).Skip(1).ToArray())
                 ' log(2) is the PID2 hard stop; after that write the node answers again, and the
                 ' status read returns its 05.
                 Assert.Equal(" 05 ", log(3)(2))
             End Sub)
    End Sub

    ''' <summary>Assigns the IDs and reads the full status, which unlocks the form's boxes.</summary>
    Friend Shared Sub Unlocked()
        ' The command boxes stay disabled until the IDs are assigned and a full status has been
        ' read, so the other test classes start here too.
        Click("AssignID")
        Click("Get_FullStatus")
    End Sub
End Class
