''' <summary>
''' Runs a text script of bus frames, one line per timer tick. LoadScriptFile stores two kinds of
''' line in ScriptCommand: command lines of the form '&gt;' + seven delay digits + ':' + hex ID +
''' hex data bytes + optional 'comment, and the bare words &gt;repeat and &gt;end. Each
''' Timer_Script_Tick50ms call either counts down ScriptWait or runs the line at ScriptIndex. To run
''' a line it parses it with GetScriptCommand, checks it against an eleven-slot PID table and
''' per-slot byte counts, writes or reads the frame through the master timer with a checksum from
''' the master node, and logs it on the form. ScriptIndex, ScriptWait and RepeatIndex persist
''' between ticks, so the run, pause and stop routines only switch the form's timer and buttons and
''' reset the position where needed. SaveScriptAs writes the form's logged frames back in the line
''' format LoadScriptFile reads.
''' </summary>
Public Class CScripting

    Private _MasterTimer As CTimer
    Private _MasterNode As CNode
    ''' <summary>
    ''' Holds the loaded lines at indexes 0 to 100. LoadScriptFile clears every slot to Nothing
    ''' before filling from 0, and the run routines test slot 0 for Nothing to tell whether a script
    ''' is loaded.
    ''' </summary>
    Private _ScriptCommand(100) As String
    Private _StateScript As StateScriptEnum = StateScriptEnum.Stopped
    Private _ScriptLength As Integer = 0
    ''' <summary>
    ''' PID slots 0 to 10, filled by frame 60 assignments through SetPIDs, which writes slots 0-9
    ''' only; an unassigned slot holds 0. Slots 0-5 are sent as writes and slots 6-9 as reads, and
    ''' IsFrameValid treats slot 10 as the ID 0 that &gt;repeat and &gt;end carry.
    ''' </summary>
    Private _ScriptPID(10) As Byte
    ''' <summary>
    ''' Data byte count per PID slot, matched by position: slot 0 carries 7 bytes, slot 1 carries 2,
    ''' and so on. For write slots 0-5 a line must carry exactly this many bytes; for read slots 6-9
    ''' it is the count requested from Read_Frame.
    ''' </summary>
    Private _LengthPID As Byte() = {7, 2, 1, 3, 2, 6, 4, 8, 8, 1}
    Private _ScriptIndex As Integer = 0
    ''' <summary>
    ''' Index of the last &gt;repeat executed. An &gt;end sets ScriptIndex back to it, and the
    ''' tick's increment then resumes on the line after the &gt;repeat.
    ''' </summary>
    Private _RepeatIndex As Integer = 0
    Private _RepeatBool As Boolean = False
    ''' <summary>
    ''' Ticks still to skip before the next line runs, set from the line's delay divided by 50.
    ''' </summary>
    Private _ScriptWait As Integer = 0


    ''' <summary>
    ''' Keeps both references for the tick: the node supplies checksums and the timer performs the
    ''' frame writes and reads.
    ''' </summary>
    Public Sub New(ByRef MNode As CNode,
                   ByRef MTimer As CTimer)


        MasterTimer = MTimer
        MasterNode = MNode

    End Sub

    Private Property MasterTimer() As CTimer
        Get
            MasterTimer = _MasterTimer
        End Get
        Set(ByVal value As CTimer)
            _MasterTimer = value
        End Set
    End Property

    Private Property MasterNode() As CNode
        Get
            MasterNode = _MasterNode
        End Get
        Set(ByVal value As CNode)
            _MasterNode = value
        End Set
    End Property

    Public Property ScriptCommand() As String()
        Get
            ScriptCommand = _ScriptCommand
        End Get
        Set(ByVal value As String())
            _ScriptCommand = value
        End Set
    End Property

    Private Property StateScript() As StateScriptEnum
        Get
            StateScript = _StateScript
        End Get
        Set(ByVal value As StateScriptEnum)
            _StateScript = value
        End Set
    End Property

    Public Property ScriptLength() As Integer
        Get
            ScriptLength = _ScriptLength
        End Get
        Set(ByVal value As Integer)
            _ScriptLength = value
        End Set
    End Property

    Public Property ScriptPID() As Byte()
        Get
            ScriptPID = _ScriptPID
        End Get
        Set(ByVal value As Byte())
            _ScriptPID = value
        End Set
    End Property


    Private ReadOnly Property LengthPID() As Byte()
        Get
            LengthPID = _LengthPID
        End Get
    End Property


    Private Property ScriptIndex() As Integer
        Get
            ScriptIndex = _ScriptIndex
        End Get
        Set(ByVal value As Integer)
            _ScriptIndex = value
        End Set
    End Property

    Private Property RepeatIndex() As Integer
        Get
            RepeatIndex = _RepeatIndex
        End Get
        Set(ByVal value As Integer)
            _RepeatIndex = value
        End Set
    End Property


    Private Property RepeatBool() As Boolean
        Get
            RepeatBool = _RepeatBool
        End Get
        Set(ByVal value As Boolean)
            _RepeatBool = value
        End Set
    End Property

    Private Property ScriptWait() As Integer
        Get
            ScriptWait = _ScriptWait
        End Get
        Set(ByVal value As Integer)
            _ScriptWait = value
        End Set
    End Property

    ''' <summary>
    ''' Reads a user-chosen text file, keeps only lines that look like script commands and stores
    ''' them from index 0 up. It then enables the run buttons if at least one line was kept. A
    ''' failed read returns before the old script is cleared.
    ''' </summary>
    Public Sub LoadScriptFile()


        Dim content As String = "No file"
        Dim contentarray() As String
        Dim line As String
        Dim i As Integer = 0



        'reading script form file
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Try
                content = My.Computer.FileSystem.ReadAllText(openFileDialog1.FileName)


                MotorDriver623_627_Form.FileNameTB.Text = openFileDialog1.SafeFileName
            Catch Ex As Exception
                MsgBox("Unspecified error in file")
                Exit Sub
            End Try
        Else
            ' A cancelled dialog keeps the loaded script.
            Exit Sub
        End If

        MsgBox(content)
        ' Reset to 0 so a shorter new script does not inherit the old highest index;
        ' SetScriptStringCommand raises it again as lines are stored.
        ScriptLength = 0
        ' A new script runs from its first line, even after a pause further down the old one.
        ScriptIndex = 0
        ' Clearing sets every slot to Nothing, which the run routines rely on to detect an empty
        ' script through slot 0.
        Array.Clear(ScriptCommand, 0, ScriptCommand.Length)
        'parsing script
        contentarray = content.Split(vbCrLf)

        For Each line In contentarray
            ' Any line feed left in the piece is removed so the length and position checks below
            ' see only script text. A piece that ends up empty compares equal to Nothing and is
            ' skipped.
            line = Replace(line, vbLf, "")
            If line = Nothing Then
                'do not anything
            ElseIf line.Length > 8 Then
                ' A command line has '>' at position 0, seven delay characters, then ':' at
                ' position 8, as in '>0000100:01 12 34'. Longer lines without this shape, such as
                ' the header SaveScriptAs writes, are dropped silently.
                If line.Chars(0) = ">" And line.Chars(8) = ":" Then
                    Try
                        ' The line is stored only when characters 10-11 parse as a hex byte; a
                        ' parse failure lands in the Catch, which shows the line and drops it. The
                        ' delay digits and data bytes are not parsed until GetScriptCommand.
                        If Convert.ToByte(Mid(line, 10, 2), 16) >= 0 And Convert.ToByte(Mid(line, 10, 2), 16) <= 255 Then
                            SetScriptStringCommand(i, line)
                            i = i + 1
                        End If
                    Catch ex As Exception
                        MsgBox("Wrong syntax of script:" & ControlChars.NewLine & line)
                    End Try
                End If
            ElseIf line.Equals(">repeat") Or line.Equals(">end") Then
                SetScriptStringCommand(i, line)
                i = i + 1
            End If

        Next

        If i > 0 Then
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
        Else
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = False
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = False

            MsgBox("No command in file")
        End If

        contentarray = ScriptCommand
        line = ""

    End Sub

    Public Sub SetScriptStringCommand(ByVal index As Integer, ByVal command As String)
        ScriptCommand(index) = command
        ' ScriptLength is the highest index used, not a count: a one-line script leaves it 0.
        If index > ScriptLength Then
            ScriptLength = index
        End If
    End Sub

    ''' <summary>
    ''' Indexes beyond ScriptLength read as an empty string instead of reading the array.
    ''' </summary>
    Public Sub GetScriptStringCommand(ByVal index As Integer, ByRef command As String)
        If index <= ScriptLength Then
            command = ScriptCommand(index)
        Else
            command = ""
        End If

    End Sub

    ''' <summary>
    ''' Splits a stored line into ID, data bytes, comment and delay. For &gt;repeat and &gt;end the
    ''' ID, byte count and delay keep whatever values the caller passed in. bytes counts every data
    ''' byte on the line, but only as many as command holds are stored; the tick passes 8.
    ''' </summary>
    Public Sub GetScriptCommand(ByVal index As Integer,
                                ByRef frameID As Byte,
                                ByRef command() As Byte,
                                ByRef bytes As Byte,
                                ByRef comment As String,
                                ByRef delay As Integer)
        Dim ControlCharIndex As Integer
        Dim CommentIndex As Integer
        Dim line As String = ""
        Dim sub_command As String = ""
        Dim hexchar As String = ""
        Dim CMDlength As Integer

        CommentIndex = -1

        GetScriptStringCommand(index, line)
        'cuting comment separate
        Try
            ' Everything from the first apostrophe on is the comment, and every apostrophe in it
            ' is removed, so 'a'b becomes ab.
            CommentIndex = line.IndexOf("'")
        Catch ex As Exception

        End Try
        If CommentIndex >= 0 Then
            sub_command = line.Substring(0, CommentIndex)
            comment = line.Substring(CommentIndex, line.Length - CommentIndex)
            comment = Replace(comment, "'", "")
        Else
            sub_command = line
            comment = ""
        End If

        ' Nothing is parsed for >repeat and >end; the tick handles them from the stored text.
        If sub_command.Equals(">repeat") Or sub_command.Equals(">end") Then
        Else

            ' Offsets count from the '>', which is at position 0 for loaded lines. Mid is 1-based,
            ' so '>0000100:01 12 34' gives decimal delay 100 from characters 2-8 and hex ID 01
            ' from characters 10-11.
            ControlCharIndex = sub_command.IndexOf(">")
            hexchar = Mid(sub_command, ControlCharIndex + 2, 7)
            delay = Convert.ToInt32(hexchar)
            hexchar = Mid(sub_command, ControlCharIndex + 10, 2)
            frameID = Convert.ToByte(hexchar, 16)

            ' IDs without valid parity bits get them added, so a bare 6-bit ID works: 01 becomes
            ' 193 and 193 passes unchanged. A byte with wrong parity bits keeps only its low 6
            ' bits, so hex 81 also becomes 193.
            If CheckParityAtPID(frameID) Then
            Else
                SetParityAtPID(frameID)
            End If

            ' With spaces removed, data starts at position 12, after ">", 7 delay digits, ":" and
            ' 2 ID digits (11 characters). Each 2 hex digits fill one byte, so 27 characters give
            ' 8 bytes. Bytes past the caller's buffer are counted, not stored, so the line fails
            ' the length check.
            sub_command = Replace(sub_command, " ", "")
            CMDlength = Len(sub_command)
            bytes = 0

            ' Example: '>0000100:01 12 34' shrinks to 15 characters, so i runs from 0 to 1 and
            ' stores hex 12 and 34 with bytes = 2.
            For i As Integer = 0 To ((CMDlength - 11) / 2) - 1
                hexchar = Mid(sub_command, 12 + i * 2, 2)
                If i < command.Length Then command(i) = Convert.ToByte(hexchar, 16)
                bytes = bytes + 1
            Next

            'Pin activate for inhibition
            If frameID = 60 And command(1) = 6 And command(2) = 183 Then
                SetPIDs(command)
            End If

        End If
    End Sub

    ''' <summary>
    ''' cmd(3) names the first slot and cmd(4) onward the PIDs to store there. A start of 0-6 takes
    ''' four PIDs, 7 takes three, 8 two and 9 one, so a write always ends at slot 9; for example,
    ''' start 2 fills slots 2-5 from cmd(4)-cmd(7). No parity is added here, and one PID with bad
    ''' parity leaves its whole group unassigned.
    ''' </summary>
    Public Sub SetPIDs(ByVal cmd() As Byte)
        Dim PIDstartindex As Byte = 0

        PIDstartindex = cmd(3)
        If PIDstartindex < 7 Then
            If CheckParityAtPID(cmd(4)) And
            CheckParityAtPID(cmd(5)) And
            CheckParityAtPID(cmd(6)) And
            CheckParityAtPID(cmd(7)) Then

                ScriptPID(PIDstartindex + 0) = cmd(4)
                ScriptPID(PIDstartindex + 1) = cmd(5)
                ScriptPID(PIDstartindex + 2) = cmd(6)
                ScriptPID(PIDstartindex + 3) = cmd(7)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        ElseIf PIDstartindex = 9 Then
            If CheckParityAtPID(cmd(4)) Then

                ScriptPID(PIDstartindex + 0) = cmd(4)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        ElseIf PIDstartindex = 8 Then
            If CheckParityAtPID(cmd(4)) And CheckParityAtPID(cmd(5)) Then
                ScriptPID(PIDstartindex + 0) = cmd(4)
                ScriptPID(PIDstartindex + 1) = cmd(5)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        ElseIf PIDstartindex = 7 Then
            If CheckParityAtPID(cmd(4)) And CheckParityAtPID(cmd(5)) And CheckParityAtPID(cmd(6)) Then
                ScriptPID(PIDstartindex + 0) = cmd(4)
                ScriptPID(PIDstartindex + 1) = cmd(5)
                ScriptPID(PIDstartindex + 2) = cmd(6)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        Else
            MsgBox("Error at PID assign, start index is out of bounds, PIDs were not assigned")
        End If

    End Sub

    ''' <summary>
    ''' Each call either counts ScriptWait down or, when it is 0, runs the line at ScriptIndex and
    ''' sets the wait from that line's delay. The end-of-script check below runs on every call.
    ''' </summary>
    Public Sub Timer_Script_Tick50ms()
        Dim checksum As Integer
        ' Starts at 0 on each tick; >repeat and >end leave it at 0, which is how the validity
        ' check tells them apart.
        Dim frameID As Byte = 0
        ' A fresh 8-byte buffer on each tick, so data bytes a line omits read as 0. It is cut to
        ' the PID's length before sending.
        Dim FRAME() As Byte = New Byte(7) {}
        Dim bytes As Byte = 0
        Dim comment As String = ""
        Dim delay As Integer = 0
        Dim result As Boolean

        If ScriptWait = 0 Then

            ' This may change ScriptPID through a frame 60 assignment before the validity check
            ' below reads it. The timer is held off meanwhile, since a PID assignment error shows a
            ' modal box that ticks would otherwise re-enter behind.
            MotorDriver623_627_Form.Timer_Script.Enabled = False
            GetScriptCommand(ScriptIndex, frameID, FRAME, bytes, comment, delay)
            MotorDriver623_627_Form.Timer_Script.Enabled = True

            'Checking PID of obtaned command
            ' Only >repeat and >end, with ID 0, are checked by their index instead of their length.
            If IsFrameValid(frameID, ScriptPID, bytes) Or (frameID = 0 AndAlso IsFrameValid(frameID, ScriptPID, CByte(ScriptIndex))) Then
                ' With lines A at index 0, >repeat at 1, B at 2 and >end at 3, the run goes A, B,
                ' B, B and stays in the loop until stopped, even under RunOnce. If no >repeat has
                ' run yet, RepeatIndex is 0 and >end resumes at index 1.
                If ScriptCommand(ScriptIndex).Equals(">repeat") Or ScriptCommand(ScriptIndex).Equals(">end") Then
                    If ScriptCommand(ScriptIndex).Equals(">repeat") Then
                        RepeatIndex = ScriptIndex
                    Else
                        ScriptIndex = RepeatIndex
                    End If
                Else
                    ' Trims the buffer to the slot's length, for example 1 byte for slot 2, or 8
                    ' for IDs 60 and 125. For writes, the validity check has already required
                    ' exactly this many bytes on the line.
                    ReDim Preserve FRAME(GetCommandLengthFromPID(frameID, ScriptPID, LengthPID) - 1)
                    Dim timestr As Date
                    ' ID 60 gets the checksum over the data alone; every other ID uses the method
                    ' that also takes the ID.
                    If frameID = 60 Then
                        checksum = MasterNode.CalculateChecksum(0, FRAME)
                    Else
                        checksum = MasterNode.CalculateEnhancedChecksum(0, frameID, FRAME)
                    End If
                    result = IsFrameReading(frameID, ScriptPID)

                    ' For reads, the buffer is replaced by what Read_Frame returns for the slot's
                    ' length, and the logged checksum is recomputed over those bytes with the
                    ' data-only method.
                    If result Then
                        FRAME = MasterTimer.Read_Frame(frameID, GetCommandLengthFromPID(frameID, ScriptPID, LengthPID), timestr)
                        checksum = MasterNode.CalculateChecksum(0, FRAME)
                    Else
                        MasterTimer.Write_Frame(frameID, FRAME, checksum, bytes, timestr)
                    End If
                    MotorDriver623_627_Form.write_message(timestr, frameID, FRAME, checksum, result, 0, comment, 1)
                End If
            Else
                ' The invalid line is skipped, not retried: the index still advances below and its
                ' parsed delay still applies.
                MotorDriver623_627_Form.Timer_Script.Enabled = False
                MsgBox("Command is not valid" & vbCrLf & ScriptCommand(ScriptIndex))
                MotorDriver623_627_Form.Timer_Script.Enabled = True
            End If


            ScriptIndex = ScriptIndex + 1
            ' Integer assignment rounds the quotient. A delay of 100 gives 2, so the next line
            ' runs on the third tick after this one; 75 also gives 2 and 25 gives 0. >repeat and
            ' >end keep delay 0, so the next line runs on the next tick.
            ScriptWait = delay / 50
        Else
            ScriptWait = ScriptWait - 1
        End If


        If ScriptIndex > ScriptLength Then
            ScriptIndex = 0
            If StateScript = StateScriptEnum.RunOnce Then
                'disbale script timer
                MotorDriver623_627_Form.Timer_Script.Enabled = False
                ScriptWait = 0
                'style buttons
                MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
                MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
                MotorDriver623_627_Form.PauseScriptBut.Enabled = False
                MotorDriver623_627_Form.StopScriptBut.Enabled = False

            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns the form grid's logged frames into a script: a header line, then one '&gt;delay:ID
    ''' data 'comment' line per row except the grid's last. Each delay is the time to the next row.
    ''' LoadScriptFile skips the header because it does not start with '&gt;'.
    ''' </summary>
    Public Sub SaveScriptAs()
        Dim length As Integer = 0
        Dim time1 As Date
        Dim time2 As Date
        Dim mseconds1 As Integer
        Dim mseconds2 As Integer
        Dim delay As Integer
        Dim index As Integer
        Dim cut As Integer = 0
        Dim fileline As String = "NCV70628 SCRIPT FILE" & vbCrLf
        Dim timestr As String
        Dim SaveFileDialog As New SaveFileDialog
        For length = 0 To MotorDriver623_627_Form.LINDGV.Rows.Count - 2
            fileline = fileline & ">"
            timestr = MotorDriver623_627_Form.LINDGV.Rows(length).Cells(0).Value.ToString
            ' Cell 0 holds a time: the part before '.' is parsed as a Date and the part after it
            ' is read as whole milliseconds.
            index = timestr.IndexOf(".")
            timestr = timestr.Substring(0, index)
            time1 = Date.Parse(timestr)
            timestr = MotorDriver623_627_Form.LINDGV.Rows(length).Cells(0).Value.ToString
            timestr = timestr.Substring(index + 1, timestr.Length - index - 1)
            mseconds1 = Convert.ToInt32(timestr)
            ' The last written row has no following row, so it gets 1000 ms.
            If length > MotorDriver623_627_Form.LINDGV.Rows.Count - 3 Then
                delay = 1000
            Else
                timestr = MotorDriver623_627_Form.LINDGV.Rows(length + 1).Cells(0).Value.ToString
                index = timestr.IndexOf(".")
                timestr = timestr.Substring(0, index)
                time2 = Date.Parse(timestr)
                timestr = MotorDriver623_627_Form.LINDGV.Rows(length + 1).Cells(0).Value.ToString
                timestr = timestr.Substring(index + 1, timestr.Length - index - 1)
                mseconds2 = Convert.ToInt32(timestr)
                ' Adds the whole-second difference to the millisecond difference: a row at second
                ' 1 with 250 and the next at second 2 with 100 give 1000 + 100 - 250 = 850.
                delay = (time2 - time1).TotalSeconds
                delay = delay * 1000 + mseconds2 - mseconds1
            End If
            ' Adds 25, lets the Integer assignment round the division and multiplies back, giving
            ' a multiple of 50. For example, 850 goes to 875, 17.5, 18 and then 900, while 120
            ' goes to 145, 2.9, 3 and then 150.
            delay = delay + 25
            delay = delay / 50
            delay = delay * 50

            ' Seven digits put the ':' at position 8, where LoadScriptFile expects it.
            fileline = fileline & delay.ToString("d7") & ":"

            fileline = fileline & MotorDriver623_627_Form.LINDGV.Rows(length).Cells(1).Value.ToString & " "
            timestr = ""
            timestr = MotorDriver623_627_Form.LINDGV.Rows(length).Cells(2).Value.ToString
            ' A data cell starting with a space is left out, so the line carries no data bytes.
            If timestr.Chars(0) = " " Then
            Else
                fileline = fileline & timestr
            End If
            fileline = fileline & "'"
            fileline = fileline & MotorDriver623_627_Form.LINDGV.Rows(length).Cells(4).Value.ToString
            fileline = fileline & vbCrLf
        Next
        ' Every 'No response' text in the whole file body is removed.
        fileline = Replace(fileline, "No response", "")

        SaveFileDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        SaveFileDialog.FilterIndex = 1
        SaveFileDialog.RestoreDirectory = True
        SaveFileDialog.FileName = "NCV70628_Script_xxx.txt"
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            System.IO.File.WriteAllText(SaveFileDialog.FileName, fileline)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the low 6 ID bits, then sets bit 7 to the inverse of the XOR of bits 1, 3, 4 and 5,
    ''' and bit 6 to the XOR of bits 0, 1, 2 and 4. Worked: 01 gets both bits set and becomes 193,
    ''' while 60 gets neither and stays 60.
    ''' </summary>
    Private Sub SetParityAtPID(ByRef PID As Byte)
        PID = PID And CByte(63)
        PID = (PID Or ((((Not (PID >> 1 Xor PID >> 3 Xor PID >> 4 Xor PID >> 5)) And CByte(1)) << 7) And CByte(128)))
        PID = (PID Or (((((PID Xor PID >> 1 Xor PID >> 2 Xor PID >> 4) And CByte(1)) << 6)) And CByte(64)))
    End Sub

    ''' <summary>
    ''' Starts or resumes from the current ScriptIndex and ScriptWait, which PauseScript keeps and
    ''' StopScript resets. The tick stops the run once the last line has run.
    ''' </summary>
    Public Sub RunScriptOnce()
        If ScriptCommand(0) IsNot Nothing Then
            MotorDriver623_627_Form.Timer_Script.Enabled = True
            StateScript = StateScriptEnum.RunOnce
            'style buttons
            MotorDriver623_627_Form.PauseScriptBut.Enabled = True
            MotorDriver623_627_Form.StopScriptBut.Enabled = True
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = False
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = False
        Else
            MsgBox("No loaded script")
        End If
    End Sub

    Public Sub RunScriptForever()
        If ScriptCommand(0) IsNot Nothing Then
            MotorDriver623_627_Form.Timer_Script.Enabled = True
            StateScript = StateScriptEnum.RunForever
            'style buttons
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = False
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = False
            MotorDriver623_627_Form.StopScriptBut.Enabled = True
            MotorDriver623_627_Form.PauseScriptBut.Enabled = True
        Else
            MsgBox("No loaded script")
        End If
    End Sub

    ''' <summary>
    ''' Leaves ScriptIndex, ScriptWait and RepeatIndex as they are, so either run button resumes
    ''' mid-script. The buttons are restyled only when a script is loaded.
    ''' </summary>
    Public Sub PauseScript()
        MotorDriver623_627_Form.Timer_Script.Enabled = False
        StateScript = StateScriptEnum.Paused
        If ScriptCommand(0) IsNot Nothing Then
            'style buttons
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
            MotorDriver623_627_Form.StopScriptBut.Enabled = True
            MotorDriver623_627_Form.PauseScriptBut.Enabled = False
        End If
    End Sub

    Public Sub StopScript()
        MotorDriver623_627_Form.Timer_Script.Enabled = False
        StateScript = StateScriptEnum.Stopped
        ScriptIndex = 0
        ScriptWait = 0
        RepeatIndex = 0
        'style buttons
        MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
        MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
        MotorDriver623_627_Form.StopScriptBut.Enabled = False
        MotorDriver623_627_Form.PauseScriptBut.Enabled = False
    End Sub
    '***************************************************
    '*  Function name: CheckParityAtPID
    '*  Description: 
    '*  check the parity bits of the PID
    '*  parameters: Byte PID - protected identifier to check
    '*  returns: True if both parity bits are correct
    '*
    '***************************************************
    Private Function CheckParityAtPID(ByVal PID As Byte) As Boolean
        Dim result As Boolean = False
        ' Applies the same bit rule that SetParityAtPID sets. An ID of 0 fails because its bit 7
        ' should be 1, so no parsed ID ever equals an unassigned 0 slot.
        If (((PID >> 7) And CByte(1)) = ((Not (PID >> 1 Xor PID >> 3 Xor PID >> 4 Xor PID >> 5)) And CByte(1))) AndAlso
            (((PID >> 6) And CByte(1)) = ((PID Xor PID >> 1 Xor PID >> 2 Xor PID >> 4) And CByte(1))) Then
            result = True
        End If
        CheckParityAtPID = result
    End Function

    ''' <summary>
    ''' ID 60 always writes and ID 125 always reads. Other IDs read when found in slots 6-10 and
    ''' write when found in slots 0-5 or not found at all. IndexOf returns the first match, so a PID
    ''' stored twice follows its lower slot.
    ''' </summary>
    Private Function IsFrameReading(ByVal PID As Byte, ByVal PIDs() As Byte) As Boolean
        Dim result As Boolean = False
        Dim PIDindex As Integer = 0
        If PID = 60 Then
            result = False
        ElseIf PID = 125 Then
            result = True
        Else
            PIDindex = Array.IndexOf(PIDs, PID)
            If PIDindex = -1 Then
                result = False
            ElseIf PIDindex < 6 Then
                result = False
            ElseIf PIDindex > 5 Then
                result = True
            End If
        End If
        IsFrameReading = result
    End Function
    '***************************************************
    '*  Function name: IsFrameValid
    '*  Description: 
    '*  chech if command is valid to PID, it gives array of PIDs
    '*  parameters: byte- requested to be send frame, Byte() ScriptPIDs - indexes of PIDs to evaluate, Byte CMDnumber - length of command
    '*  returns: True if the command is valid
    '*
    '***************************************************
    Private Function IsFrameValid(ByVal PID As Byte, ByVal PIDs() As Byte, ByVal CMDnumber As Byte) As Boolean
        Dim result As Boolean = False
        Dim PIDindex As Integer = 0

        PIDindex = Array.IndexOf(PIDs, PID)
        ' >repeat and >end carry ID 0, which stands for slot 10: a slot 0-9 not yet assigned holds 0
        ' as well.
        If PID = 0 Then PIDindex = 10

        ' Table slots are tested before the 60 and 125 cases, so a 60 stored in a slot follows
        ' that slot's rule. Write slots must match their LengthPID count, read slots and ID 125
        ' must carry no data, and ID 60 needs exactly 8 bytes.
        If PIDindex >= 0 And PIDindex < 6 Then
            If CMDnumber = LengthPID(PIDindex) Then
                result = True
            End If
        ElseIf PIDindex > 5 And PIDindex < 10 Then
            If CMDnumber = 0 Then
                result = True
            End If
        ElseIf PID = 60 Then
            If CMDnumber = 8 Then
                result = True
            End If
        ElseIf PID = 125 Then
            If CMDnumber = 0 Then
                result = True
            End If
        ElseIf PIDindex = 10 Then
            If ScriptCommand(CMDnumber).Equals(">repeat") Or ScriptCommand(CMDnumber).Equals(">end") Then
                result = True
            End If
        Else
            result = False
        End If

        IsFrameValid = result
    End Function

    ''' <summary>
    ''' IDs 60 and 125 get 8 bytes, and so does any ID not found in slots 0-9; slot 10 gets 8 too,
    ''' since LengthPID holds entries for slots 0-9 only. IDs found in slots 0-9 get that slot's
    ''' LengthPID entry.
    ''' </summary>
    Private Function GetCommandLengthFromPID(ByVal PID As Byte, ByVal PIDs() As Byte, ByVal LengthCMD() As Byte) As Byte
        Dim length As Byte = 0
        Dim PIDindex As Integer = 0

        If PID = 60 Then
            length = 8
        ElseIf PID = 125 Then
            length = 8
        Else
            PIDindex = Array.IndexOf(PIDs, PID)
            If PIDindex >= 0 And PIDindex <= 9 Then
                length = LengthCMD(PIDindex)
            Else
                length = 8
            End If
        End If

        GetCommandLengthFromPID = length

    End Function

    Public Enum StateScriptEnum
        RunOnce = 0
        RunForever
        Stopped
        Paused
    End Enum
End Class
