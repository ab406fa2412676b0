Imports System.IO

''' <summary>
''' Frame scripts: saving the log, loading a file, running it once or forever, pausing, stopping,
''' and the rules of script lines.
''' </summary>
Public Class ScriptTests

    ''' <summary>
    ''' Three assignment lines with no delay. The text after each quote becomes the log row's Cmmnt.
    ''' </summary>
    Private Const Assignment As String =
        ">0000000:3C 11 06 B7 00 CA 8B 4C 0D'assign 0-3" & vbCrLf &
        ">0000000:3C 11 06 B7 04 8E CF 50 11'assign 4-7" & vbCrLf &
        ">0000000:3C 11 06 B7 08 92 D3 14 FF'assign 8-9" & vbCrLf

    ''' <summary>
    ''' The form's private script engine, called late-bound.
    ''' </summary>
    Private Shared ReadOnly Property Scripting As Object
        Get
            Return Field(Form, "Scripting")
        End Get
    End Property

    ''' <summary>
    ''' A unique path in the temp folder. With Nothing the file is not created here, so the save
    ''' dialog creates it.
    ''' </summary>
    Private Shared Function TempFile(ByVal text As String) As String
        Dim file = Path.Combine(Path.GetTempPath(), "script_" & Guid.NewGuid().ToString("N") & ".txt")
        If text IsNot Nothing Then System.IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>Loads the script file as the Load Script button does; returns the dialogs' texts.</summary>
    Private Shared Function Load(ByVal file As String) As List(Of String)
        ' Every box is answered OK, and the file dialog gets the path.
        Return Answering(DialogResult.OK, file, Sub() Click("LoadScriptBut"))
    End Function

    ''' <summary>
    ''' Scripts run from the form's Timer_Script, so its Enabled flag is the running state.
    ''' </summary>
    Private Shared Function IsRunning() As Boolean
        Return DirectCast(Ctl("Timer_Script"), System.Windows.Forms.Timer).Enabled
    End Function

    <Fact>
    Public Sub SaveRoundsEachDelayToFiftyMillisecondsAndTheScriptLoadsBack()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ClearLog()
                 Dim t0 = New Date(2026, 1, 1, 12, 0, 0, 950)
                 ' Gaps of 110 ms (across a second), 100, 150 and 40 ms; the last row saved waits 1000 ms.
                 For Each gap In {0, 110, 210}
                     ' write_message is called late-bound on the form. gap Mod 256 puts each row's
                     ' gap in its second data byte, which the saved lines show as 00, 6E and D2
                     ' (110 and 210).
                     Form.write_message(t0.AddMilliseconds(gap), CByte(&H8B), New Byte() {&H11, gap Mod 256}, CByte(0), False, "", "row " & gap, 1)
                 Next
                 ' A read row logged as ID 50 is saved as ">…:10": the parity bits are removed and
                 ' the answered bytes are dropped.
                 Form.write_message(t0.AddMilliseconds(360), CByte(&H50), New Byte() {&H11, 5, &HFF, &HFF}, CByte(0), True, "", "answer", 1)
                 Form.write_message(t0.AddMilliseconds(400), CByte(&H8B), New Byte() {&H11, 5}, CByte(0), False, "", "row 400", 1)
                 ' Mono's DataGridView shows all rows of its table but the newest, and the script is
                 ' saved from the grid: this row is not saved here.
                 Form.write_message(t0.AddMilliseconds(450), CByte(&H8B), New Byte() {&H11, 6}, CByte(0), False, "", "row 450", 1)
                 Dim file = TempFile(Nothing)
                 ' The save dialog gets the path, and its caption is the only dialog recorded.
                 Assert.Equal({"Save As"}, Answering(DialogResult.OK, file, Sub() Click("SaveAsScriptBut")))
                 ' A header line comes first. Each row then becomes '>', a seven-digit delay in
                 ' ms, ':', the ID and data in hex, and the comment after a quote.
                 Assert.Equal({"NCV70628 SCRIPT FILE",
                               ">0000150:0B 11 00 'row 0",
                               ">0000100:0B 11 6E 'row 110",
                               ">0000200:0B 11 D2 'row 210",
                               ">0000050:10 'answer",
                               ">0001000:0B 11 05 'row 400"}, System.IO.File.ReadAllLines(file))

                 ' Loading shows the Open dialog and then a box holding the file's header.
                 Dim shown = Load(file)
                 Assert.StartsWith("Open", shown(0))
                 Assert.Contains("NCV70628 SCRIPT FILE", shown(1))
                 Assert.Equal(Path.GetFileName(file), Ctl("FileNameTB").Text)
                 ' ScriptCommand keeps each line as text, without the header, starting at index 0.
                 Assert.Equal(">0000150:0B 11 00 'row 0", Scripting.ScriptCommand(0))
                 Assert.Equal(">0001000:0B 11 05 'row 400", Scripting.ScriptCommand(4))
                 Assert.True(Ctl("RunScriptOnceBut").Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub RunOnceSendsEachLineAndReportsTheInvalidOnes()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' The lines mix valid, unparsable, too-short and too-long frames, so both the
                 ' load checks and the run checks are exercised.
                 Dim shown = Load(TempFile("NCV70628 SCRIPT FILE" & vbCrLf & Assignment &
                                            ">0000000:ZZ 11 05" & vbCrLf &
                                            ">0000000:0B 11 05 'hard stop" & vbCrLf &
                                            ">0000000:0B 11" & vbCrLf &
                                            ">0000000:10 'position" & vbCrLf &
                                            ">0000000:3C 80 90 83 FB AB FF FF FF FF" & vbCrLf))
                 ' A non-hex ID is reported during loading, as the third dialog. Only the text
                 ' after the caption's ": " is compared.
                 Assert.Equal("Wrong syntax of script:" & vbCrLf & ">0000000:ZZ 11 05", shown(2).Substring(shown(2).IndexOf(":") + 2))
                 ClearLog()
                 ' WaitFor keeps the UI thread pumping, so both the script timer and Answering's
                 ' poll timer run until the script ends.
                 Dim reported = Answering(DialogResult.OK, Nothing, Sub()
                                                                          Click("RunScriptOnceBut")
                                                                          Assert.True(Ctl("StopScriptBut").Enabled)
                                                                          WaitFor(Function() Not IsRunning())
                                                                      End Sub)
                 ' These lines parse but are refused at run time: a 0B frame with one data byte,
                 ' and a 3C frame with nine.
                 Assert.Equal({"Command is not valid" & vbCrLf & ">0000000:0B 11",
                               "Command is not valid" & vbCrLf & ">0000000:3C 80 90 83 FB AB FF FF FF FF"},
                              reported.Select(Function(s) s.Substring(s.IndexOf(":") + 2)))
                 Dim log = Rows()
                 ' Five rows: the three assignments, the hard stop and the position read. The
                 ' refused lines leave no row.
                 Assert.Equal(5, log.Count)
                 Assert.Equal({"3C", "11 06 B7 00 CA 8B 4C 0D ", "81", "assign 0-3"}, log(0).Skip(1).ToArray())
                 Assert.Equal({"0B", "11 05 ", "5E", "hard stop"}, log(3).Skip(1).ToArray())
                 ' The read on 10 answers with the hard stop's 11 05, padded with FF to four
                 ' bytes.
                 Assert.Equal({"10", " 11 05 FF FF ", "E9", "position"}, log(4).Skip(1).ToArray())
                 Assert.True(Ctl("RunScriptForeverBut").Enabled)
                 Assert.False(Ctl("StopScriptBut").Enabled)
             End Sub)
    End Sub

    <Fact>
    Public Sub RunForeverRepeatsUntilPausedAndStopStartsOver()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' The lines between >repeat and >end form the loop; the assignment lines run once
                 ' before it.
                 Load(TempFile(Assignment & ">repeat" & vbCrLf & ">0000000:0B 11 05'stop" & vbCrLf & ">end" & vbCrLf))
                 ClearLog()
                 Click("RunScriptForeverBut")
                 ' Six rows: the three assignments, then at least three passes of the loop.
                 WaitFor(Function() Rows().Count >= 6)
                 Click("PauseScriptBut")
                 Assert.False(IsRunning())
                 Assert.True(Ctl("RunScriptOnceBut").Enabled)
                 Assert.False(Ctl("PauseScriptBut").Enabled)
                 Dim log = Rows()
                 ' Only the first six rows are checked; the loop may already have logged more
                 ' before the pause.
                 Assert.Equal({"3C", "3C", "3C", "0B", "0B", "0B"}, log.Take(6).Select(Function(r) r(1)))

                 ' Run once carries on from the paused line; the loop never passes its end.
                 Click("RunScriptOnceBut")
                 ' The wait is for two rows beyond those logged at the pause.
                 WaitFor(Function() Rows().Count >= log.Count + 2)
                 Click("StopScriptBut")
                 Assert.False(IsRunning())
                 ' The first row after the pause is the loop's 0B stop frame, not an assignment.
                 Assert.Equal("0B", Rows()(log.Count)(1))
                 ' Stop resets the script index to 0, so the next run starts at the first line.
                 Assert.Equal(0, Field(Scripting, "_ScriptIndex"))
             End Sub)
    End Sub

    <Fact>
    Public Sub ALoopRunsBeforeEverySlotIsAssignedAndANewScriptStartsAtItsTop()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ' An empty 11-slot PID table; the script assigns only slots 0 to 3, so the loop
                 ' starts with slots still unassigned.
                 Scripting.ScriptPID = New Byte(10) {}
                 Load(TempFile(">0000000:3C 11 06 B7 00 CA 8B 4C 0D'assign 0-3" & vbCrLf & ">repeat" & vbCrLf & ">0000000:0B 11 05'stop" & vbCrLf & ">end" & vbCrLf))
                 ClearLog()
                 Dim reported = Answering(DialogResult.OK, Nothing, Sub()
                                                                          Click("RunScriptForeverBut")
                                                                          WaitFor(Function() Rows().Count >= 4)
                                                                          Click("PauseScriptBut")
                                                                      End Sub)
                 ' No box complains about the slots that are still unassigned.
                 Assert.Empty(reported)
                 Assert.Equal({"3C", "0B", "0B", "0B"}, Rows().Take(4).Select(Function(r) r(1)))

                 ' Paused within the loop, a shorter script is loaded and run from its first line.
                 Load(TempFile(">0000000:0B 11 05'one" & vbCrLf & ">0000000:0B 11 06'two" & vbCrLf))
                 ClearLog()
                 reported = Answering(DialogResult.OK, Nothing, Sub()
                                                                     Click("RunScriptOnceBut")
                                                                     WaitFor(Function() Not IsRunning())
                                                                 End Sub)
                 Assert.Empty(reported)
                 ' The two rows' comments show that both lines ran from the top, although the
                 ' previous script was paused inside its loop.
                 Assert.Equal({"one", "two"}, Rows().Select(Function(r) r(4)))
             End Sub)
    End Sub

    <Fact>
    Public Sub ScriptLinesAreParsedAndTheirIdsGetParity()
        OnUi(Sub()
                 ' These are filled through GetScriptCommand's ByRef parameters; command holds up
                 ' to eight data bytes.
                 Dim frameID As Byte, command(7) As Byte, bytes As Byte, comment As String = "", delay As Integer
                 Dim line = Sub(text As String)
                                ' Stores the text at script index 0 and parses it back, so each
                                ' call replaces the previous line.
                                Scripting.SetScriptStringCommand(0, text)
                                Scripting.GetScriptCommand(0, frameID, command, bytes, comment, delay)
                            End Sub
                 line(">0001250:0B 11 05 'stop here")
                 ' The seven digits give a delay of 1250 ms. ID 0B gains its parity bit and
                 ' becomes 8B, and the two data bytes follow.
                 Assert.Equal({1250, &H8B, 2, &H11, 5}, {delay, frameID, bytes, command(0), command(1)})
                 Assert.Equal("stop here", comment)
                 line(">0000000:3D")
                 ' The parity bits of 3D make it 7D; a bare ID has no data bytes.
                 Assert.Equal({&H7D, 0}, {frameID, bytes})
                 line(">0000000:CA 11 09 A5 A2 D2 A5 DD")
                 ' An ID above 3F, such as CA, is kept as written, with seven data bytes.
                 Assert.Equal({&HCA, 7}, {frameID, bytes})
                 line(">0000000:3C 00 FF FF FF FF FF FF FF")
                 ' Both parity bits of 3C are zero, so the ID is unchanged.
                 Assert.Equal(&H3C, frameID)
                 line(">repeat")
                 ' A control line such as >repeat leaves the previous ID and length in the
                 ' outputs, and sets the delay to 0 and the comment to empty.
                 Assert.Equal({&H3C, 8, 0}, {frameID, bytes, delay})
                 Assert.Equal("", comment)
             End Sub)
    End Sub

    ''' <summary>Runs an assignment line's bytes through SetPIDs on an empty table.</summary>
    Private Shared Function Fill(ByVal start As Byte, ByVal ParamArray pids() As Byte) As List(Of String)
        ' Every Fill call starts from a fresh, empty table.
        Scripting.ScriptPID = New Byte(10) {}
        ' An assignment frame with the start index in byte 3 and the PIDs from byte 4; unused PID
        ' bytes stay 0.
        Dim cmd = New Byte() {&H11, 6, &HB7, start, 0, 0, 0, 0}
        pids.CopyTo(cmd, 4)
        Dim shown = Answering(DialogResult.OK, Nothing, Sub() Scripting.SetPIDs(cmd))
        ' The table, as hex, is appended after any dialog texts, so a call that shows no dialog
        ' returns one element.
        shown.Add(String.Join(" ", CType(Scripting.ScriptPID, Byte()).Select(Function(b) b.ToString("X2"))))
        Return shown
    End Function

    <Fact>
    Public Sub AnAssignmentLineFillsTheSlotsFromItsStartIndex()
        OnUi(Sub()
                 ' Start index 2 puts the four PIDs into slots 2 to 5.
                 Assert.Equal({"00 00 CA 8B 4C 0D 00 00 00 00 00"}, Fill(2, &HCA, &H8B, &H4C, &HD))
                 ' From 7, only slots 7 to 9 are filled; the fourth PID is dropped, and slot 10
                 ' stays 00 in every case here.
                 Assert.Equal({"00 00 00 00 00 00 00 CA 8B 4C 00"}, Fill(7, &HCA, &H8B, &H4C, &HD))
                 ' Slots above 9 are skipped: from 8 only CA and 8B are kept, and from 9 only CA.
                 Assert.Equal({"00 00 00 00 00 00 00 00 CA 8B 00"}, Fill(8, &HCA, &H8B, &H4C))
                 Assert.Equal({"00 00 00 00 00 00 00 00 00 CA 00"}, Fill(9, &HCA, &H8B))
                 ' 0B has both parity bits clear where 8B is expected, so the whole line is
                 ' refused and the table stays empty.
                 Dim parity = Fill(0, &HCA, &H8B, &HB, &HD)
                 Assert.EndsWith("Parity error at PID assign, PIDs were not assigned", parity(0))
                 Assert.Equal("00 00 00 00 00 00 00 00 00 00 00", parity(1))
                 ' Start index 10 is refused outright.
                 Assert.EndsWith("start index is out of bounds, PIDs were not assigned", Fill(10, &HCA)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub LogRowsCutTheTrailingBytesAndMarkNoResponse()
        OnUi(Sub()
                 NodeReadTests.Unlocked()
                 ClearLog()
                 ' ID CA is logged as 0A, and only two of the three data bytes are shown.
                 Form.write_message(Date.Now, CByte(&HCA), New Byte() {1, 2, 3}, CByte(&H42), False, "", "cut", 2)
                 ' With the read flag set, Data gets the leading space and keeps all three bytes.
                 Form.write_message(Date.Now, CByte(&H50), New Byte() {1, 2, 3}, CByte(&H42), True, "", "read", 1)
                 ' Nothing as the data of a read logs "No response" with an empty checksum.
                 Form.write_message(Date.Now, CByte(&HD3), Nothing, CByte(0), True, "", "lost", 1)
                 Dim log = Rows()
                 Assert.Equal({"0A", "01 02 ", "42", "cut"}, log(0).Skip(1).ToArray())
                 Assert.Equal({"10", " 01 02 03 ", "42", "read"}, log(1).Skip(1).ToArray())
                 Assert.Equal({"13", "No response", "", "lost, No response! "}, log(2).Skip(1).ToArray())
             End Sub)
    End Sub
End Class
