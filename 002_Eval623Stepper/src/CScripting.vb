Public Class CScripting
    Private _MasterTimer As CTimer
    Private _MasterNode As CNode

    ''' <summary>
    ''' 101 slots, indices 0-100. A script with more accepted lines than that cannot be stored.
    ''' </summary>
    Private _ScriptCommand(100) As String '0 - 100 cmd available
    Private _StateScript As StateScriptEnum = StateScriptEnum.Stopped
    Private _ScriptLength As Integer = 0
    Private _ScriptPID(10) As Byte
    Private _LengthPID = New Byte() {7, 2, 1, 3, 2, 6, 4, 8, 8, 1}
    Private _ScriptIndex As Integer = 0

    'REPEAT LOOP VARIABLES'
    Private _RepeatIndex As Integer = 0 'if 0 means no repeat to execute'
    Private _RepeatBool As Boolean = False


    Private _ScriptWait As Integer = 0

    Public Enum StateScriptEnum
        RunOnce
        RunForever
        Stopped
        Paused
    End Enum
#Region "Constructor"
    Public Sub New(ByRef MNode As CNode, ByRef MTimer As CTimer) 'Constructor/create
        MasterTimer = MTimer
        MasterNode = MNode
    End Sub
#End Region

#Region "Properties"
    Private Property MasterTimer() As CTimer
        Get
            Return _MasterTimer
        End Get
        Set(ByVal value As CTimer)
            _MasterTimer = value
        End Set
    End Property
    Private Property MasterNode() As CNode
        Get
            Return _MasterNode
        End Get
        Set(ByVal value As CNode)
            _MasterNode = value
        End Set
    End Property

    Public Property ScriptCommand() As String() 'ScriptCommand strings array
        Get
            Return _ScriptCommand
        End Get
        Set(ByVal value() As String)
            _ScriptCommand = value ' 0 - 100 commands available
        End Set
    End Property

    Private Property StateScript() As StateScriptEnum
        Get
            Return _StateScript
        End Get
        Set(ByVal value As StateScriptEnum)
            _StateScript = value
        End Set
    End Property
    Public Property ScriptLength() As Integer
        Get
            Return _ScriptLength
        End Get
        Set(ByVal value As Integer)
            _ScriptLength = value
        End Set
    End Property

    Public Property ScriptPID() As Byte()
        Get
            Return _ScriptPID
        End Get
        Set(ByVal value As Byte())
            _ScriptPID = value
        End Set
    End Property
    Private ReadOnly Property LengthPID() As Byte()
        Get
            Return _LengthPID
        End Get
    End Property
    Private Property ScriptIndex() As Integer
        Get
            Return _ScriptIndex
        End Get
        Set(ByVal value As Integer)
            _ScriptIndex = value
        End Set
    End Property
    Private Property RepeatIndex() As Integer ' determines the current repeat command index
        Get
            Return _RepeatIndex
        End Get
        Set(ByVal value As Integer)
            _RepeatIndex = value
        End Set
    End Property
    Private Property RepeatBool() As Integer
        Get
            Return _RepeatBool
        End Get
        Set(ByVal value As Integer)
            _RepeatBool = value
        End Set
    End Property

    Private Property ScriptWait() As Integer
        Get
            Return _ScriptWait
        End Get
        Set(ByVal value As Integer)
            _ScriptWait = value
        End Set
    End Property
#End Region

#Region "Public methods"

    Public Sub LoadScriptFile()
        Dim filestring As String = "No file"
        Dim file_index As Integer = 0
        Dim x As String

        Dim openFileDialog1 As New OpenFileDialog()

        openFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        openFileDialog1.RestoreDirectory = True

        If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
            Try
                filestring = My.Computer.FileSystem.ReadAllText(openFileDialog1.FileName)

                MotorDriver623_627_Form.FileNameTB.Text = openFileDialog1.SafeFileName


            Catch ex As Exception
                MsgBox("Unspecified error in file")
            End Try
        End If
        ' If the dialog is cancelled or reading fails, "No file" is parsed. No line is accepted,
        ' so the old script is cleared and the run buttons are disabled.
        MsgBox(filestring)
        'Clear the array command
        ScriptLength = 0
        Array.Clear(ScriptCommand, 0, ScriptCommand.Length)

        'Set the ScriptCommand
        For Each line As String In filestring.Split(ControlChars.Cr)

            x = line
            x = Replace(x, vbLf, "") 'Remove line feed character
            ' An empty string equals Nothing here, so blank lines are skipped.
            If x <> Nothing Then

                If x.Length > 8 Then
                    If x.Chars(0) = ">" And x.Chars(8) = ":" Then 'if ">xxxxxxx:"
                        Try
                            ' A non-hex ID makes ToByte throw. The line is then reported and
                            ' skipped.
                            If Convert.ToByte(Mid(x, 10, 2), 16) >= &H0 And Convert.ToByte(Mid(x, 10, 2), 16) <= &HFF Then 'check if ID is hexa 00 and FF (0-255 decimal)
                                SetScriptStringCommand(file_index, x)
                                file_index += 1
                            End If
                        Catch ex As Exception
                            MsgBox("Wrong syntax of script:" & ControlChars.CrLf & x)
                        End Try
                    End If
                ElseIf x.Equals(">repeat") Or x.Equals(">end") Then ' if cmd is >repeat or >end
                    SetScriptStringCommand(file_index, x)
                    file_index += 1
                End If
            End If

        Next
        If file_index > 0 Then 'file is loaded with valide data
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
        Else
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = False
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = False
            MsgBox("No command in file")

        End If
        x = ""


    End Sub





    Public Sub SetScriptStringCommand(ByVal index As Integer, ByVal command As String)

        Dim ScriptCommand_TMP() = ScriptCommand
        'Set the ScriptCommand
        ScriptCommand_TMP(index) = command
        ScriptCommand = ScriptCommand_TMP

        'Set the ScriptLengh to the index if greater then old ScriptLength
        If index > ScriptLength Then
            ' ScriptLength holds the highest index used, not a count, so a one-line script leaves
            ' it at 0.
            ScriptLength = index
        End If
    End Sub

    Public Sub GetScriptStringCommand(ByVal index As Integer, ByRef command As String)
        Dim ScriptCommand_TMP() = ScriptCommand

        If index <= ScriptLength Then
            command = ScriptCommand_TMP(index)
        Else
            command = ""
        End If
    End Sub

    ''' <summary>
    ''' Splits a stored line into ID, data bytes, comment and delay. For &gt;repeat and &gt;end the
    ''' ID, byte count and delay keep whatever values the caller passed in. command must be large
    ''' enough for every data byte on the line; the tick passes 8.
    ''' </summary>
    Public Sub GetScriptCommand(ByVal index As Integer, ByRef frameID As Byte, ByRef command As Byte(), ByRef bytes As Byte, ByRef comment As String, ByRef delay As Integer)
        Dim stringcommand As String = ""
        Dim commandtmp As String = ""
        Dim stringbytes As String = ""

        'Get the ScriptCommand
        Dim comment_index As Integer = -1
        GetScriptStringCommand(index, stringcommand)

        'Extract the comments from the original StringCommand, the part after '   '  is a comment
        Try
            comment_index = stringcommand.IndexOf("'")
        Catch ex As Exception

        End Try

        If comment_index >= 0 Then
            ' Only text before the first ' is parsed as the frame. Every ' is removed from the
            ' comment.
            commandtmp = stringcommand.Substring(0, comment_index)
            comment = stringcommand.Substring(comment_index, stringcommand.Length - comment_index)
            comment = Replace(comment, "'", "")
        Else
            commandtmp = stringcommand
            comment = ""
        End If

        'Exception if cmd is not >repeat or >end
        If commandtmp.Equals(">repeat") Or commandtmp.Equals(">end") Then

        Else
            'OK get the command and make a frame
            'GET DELAY time

            Dim index_delay As Integer = commandtmp.IndexOf(">")
            ' The offsets assume ">" at position 0, a 7-digit millisecond delay, ":" at index 8
            ' and a 2-digit hex ID after it. The loader only stores lines of that shape.
            stringbytes = Mid(commandtmp, index_delay + 2, 7)
            delay = Convert.ToInt32(stringbytes)

            'Get the id
            stringbytes = Mid(commandtmp, index_delay + 10, 2)
            frameID = Convert.ToByte(stringbytes, 16)
            'check if ID is OK !parity otherwise we change it
            If Not CheckParityAtPID(frameID) Then
                SetParityAtPID(frameID) 'we set it OK
            End If

            'Remove the " " from the rest of the string command
            commandtmp = Replace(commandtmp, " ", "")
            Dim cmd_len As Integer = Len(commandtmp)
            bytes = 0 'initialization

            'Get the actually command
            For k As Integer = 0 To CInt((cmd_len - 11) / 2 - 1)
                stringbytes = Mid(commandtmp, 12 + k * 2, 2)
                command(k) = Convert.ToByte(stringbytes, 16)
                bytes += 1
            Next


            'Check if command is a "SET PID" command
            'The 5th byte after ID is the Command "~40 06 B7 address PID" = Set PID  
            If frameID = &H3C And command(1) = &H6 And command(2) = &HB7 Then
                ' The ID table changes while the line is parsed, before the frame is checked or
                ' sent.
                SetPIDs(command)
            End If

        End If


    End Sub

    Public Sub SetPIDs(ByVal cmd As Byte())
        Dim byteAddress As Byte = 0
        'check if address is OK, if yes write the PIDs
        byteAddress = cmd(3)
        ' Start slots 0-6 take four IDs, 7 takes three, 8 two and 9 one. Every write therefore
        ' stays within slots 0-9.
        If byteAddress < 7 Then ' address can be 0 - 6
            ' All new IDs are parity-checked before any is written, so a failure leaves the table
            ' unchanged.
            If CheckParityAtPID(cmd(4)) And CheckParityAtPID(cmd(5)) And CheckParityAtPID(cmd(6)) And CheckParityAtPID(cmd(7)) Then
                ScriptPID(byteAddress + 0) = cmd(4)
                ScriptPID(byteAddress + 1) = cmd(5)
                ScriptPID(byteAddress + 2) = cmd(6)
                ScriptPID(byteAddress + 3) = cmd(7)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        ElseIf byteAddress = 9 Then
            If CheckParityAtPID(cmd(4)) Then
                ScriptPID(byteAddress + 0) = cmd(4)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        ElseIf byteAddress = 8 Then
            If CheckParityAtPID(cmd(4)) And CheckParityAtPID(cmd(5)) Then
                ScriptPID(byteAddress + 0) = cmd(4)
                ScriptPID(byteAddress + 1) = cmd(5)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        ElseIf byteAddress = 7 Then
            If CheckParityAtPID(cmd(4)) And CheckParityAtPID(cmd(5)) And CheckParityAtPID(cmd(6)) Then
                ScriptPID(byteAddress + 0) = cmd(4)
                ScriptPID(byteAddress + 1) = cmd(5)
                ScriptPID(byteAddress + 2) = cmd(6)
            Else
                MsgBox("Parity error at PID assign, PIDs were not assigned")
            End If
        Else
            MsgBox("Error at PID assign, start index is out of bounds, PIDs were not assigned")
        End If


    End Sub

    Public Sub Timer_Script_Tick50ms() 'timer tick executed at 50ms

        'Initialization
        Dim PID As Byte = 0
        Dim cmd_parameters As Byte() = New Byte(7) {} 'command and parameters, if read >> command is 0x00
        Dim byte_parameters_num As Byte = 0
        Dim comment As String = ""
        Dim delay As Integer = 0


        If ScriptWait = 0 Then 'this is to implement the delay feature
            'Get the Command
            GetScriptCommand(ScriptIndex, PID, cmd_parameters, byte_parameters_num, comment, delay)


            'see if frame is valid 
            If IsFrameValid(PID, ScriptPID, byte_parameters_num) Or IsFrameValid(PID, ScriptPID, ScriptIndex) Then

                ' Repeat and End Commands - Different from the standard script command executions
                If ScriptCommand(ScriptIndex).Equals(">repeat") Or ScriptCommand(ScriptIndex).Equals(">end") Then

                    If ScriptCommand(ScriptIndex).Equals(">repeat") Then
                        'marchez repeat intr-o variabila
                        RepeatIndex = ScriptIndex 'pt cazul urmator '>end' sa se intoarca la repeat
                    Else ' >end
                        ' The += 1 below then lands on the line after >repeat, so the block loops
                        ' until the script is stopped. Only one repeat position is held, so blocks
                        ' cannot nest. With no earlier >repeat, RepeatIndex is 0 and execution
                        ' resumes at index 1.
                        ScriptIndex = RepeatIndex
                    End If


                    'otherwise write or read it
                Else


                    ' executeaza Write_Frame sau Read_Frame

                    'Rezize the array to length of frame
                    ReDim Preserve cmd_parameters(GetCommandLengthFromPID(PID, ScriptPID, LengthPID) - 1)

                    Dim LIN_checksum As Integer = 0
                    LIN_checksum = MasterNode.CalculateChecksum(0, cmd_parameters)
                    Dim isFrameReadingBool As Boolean = IsFrameReading(PID, ScriptPID)
                    Dim LIN_masterdata As New DateTime()

                    If isFrameReadingBool Then
                        'Read a frame with the specified length
                        cmd_parameters = MasterTimer.Read_Frame(PID, GetCommandLengthFromPID(PID, ScriptPID, LengthPID), LIN_masterdata)
                        'Compute the checksum for the masterdata, the checksum is written as the last byte in masterdata
                        LIN_checksum = MasterNode.CalculateChecksum(0, cmd_parameters)
                    Else
                        'Write a frame with some specified parameters
                        MasterTimer.Write_Frame(PID, cmd_parameters, LIN_checksum, byte_parameters_num, LIN_masterdata)
                    End If

                    'Write Frame data on Monitoring List
                    MotorDriver623_627_Form.write_message(LIN_masterdata, PID, cmd_parameters, LIN_checksum, isFrameReadingBool, 0, comment, 1)

                End If ' if ScriptCommand(ScriptIndex)=Repeat
            Else 'Command is not valid or the Frame is not defined
                ' The timer is held off while the message is open so ticks cannot stack up further
                ' messages. The bad line is still skipped by the increment below.
                MotorDriver623_627_Form.Timer_Script.Enabled = False
                MsgBox("Command is not valid" & ControlChars.CrLf & ScriptCommand(ScriptIndex))
                MotorDriver623_627_Form.Timer_Script.Enabled = True

            End If ' Frame is valid

            'Next Index Command
            ScriptIndex += 1
            ' Each tick handles at most one line, and the wait is counted in whole ticks. A delay
            ' of 1000 gives 20 idle ticks, so the next frame goes out 21 ticks (1050 ms) later. A
            ' delay of 0 still means one tick between lines.
            ScriptWait = CInt(delay / 50)
        Else
            'delay 
            ScriptWait -= 1
        End If

        ' check if index is bigger then the command lenght then reset and stop the timer
        If ScriptIndex > ScriptLength Then
            ScriptIndex = 0
            'if script stopped
            If StateScript = StateScriptEnum.RunOnce Then
                MotorDriver623_627_Form.Timer_Script.Enabled = False
                ScriptWait = 0
                MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
                MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
                MotorDriver623_627_Form.PauseScriptBut.Enabled = False
                MotorDriver623_627_Form.StopScriptBut.Enabled = False
            End If
        End If

    End Sub

    Public Sub SaveScriptAs()
        Dim index_list_row As Integer = 0
        Dim index_point As Integer
        ' This header does not start with ">", so the loader ignores it when the file is read
        ' back.
        Dim scriptstring As String = "NCV70627 SCRIPT FILE" & vbCrLf
        Dim valstring As String
        Dim linmeasuredorder As DateTime
        Dim linmeasuredtimems As Integer 'ms part
        Dim linmeasureddelayms As Integer
        Dim minutesdiff As Integer


        Dim saveFileDialog1 As New SaveFileDialog()

        ' Stops one row short of the grid's end, so the final row is never written.
        For index_list_row = 0 To CInt(MotorDriver623_627_Form.LINDGV.Rows.Count - 2)

            scriptstring += ">"
            'Append time
            valstring = MotorDriver623_627_Form.LINDGV.Rows(index_list_row).Cells(0).Value.ToString
            ' Times are expected as "time.milliseconds". The part before the first dot is parsed
            ' as a time and the part after as whole milliseconds.
            index_point = valstring.IndexOf(".") 'returns the index of the dot separator
            valstring = valstring.Substring(0, index_point)
            linmeasuredorder = DateTime.Parse(valstring)

            'measured time part without miliseconds
            valstring = MotorDriver623_627_Form.LINDGV.Rows(index_list_row).Cells(0).Value.ToString
            valstring = valstring.Substring(index_point + 1, valstring.Length - index_point - 1)
            linmeasuredtimems = Convert.ToInt32(valstring)

            If index_list_row > CInt(MotorDriver623_627_Form.LINDGV.Rows.Count - 3) Then
                ' The last saved row has no following row to measure against, so it gets a fixed
                ' 1000 ms.
                linmeasureddelayms = 1000
            Else
                valstring = MotorDriver623_627_Form.LINDGV.Rows(index_list_row + 1).Cells(0).Value.ToString
                index_point = valstring.IndexOf(".") 'returns the index of the dot separator
                valstring = valstring.Substring(0, index_point)
                Dim linmeasurednewtime As DateTime = DateTime.Parse(valstring)

                valstring = MotorDriver623_627_Form.LINDGV.Rows(index_list_row + 1).Cells(0).Value.ToString
                valstring = valstring.Substring(index_point + 1, valstring.Length - index_point - 1)
                Dim linmeasurednewtimems As Integer = Convert.ToInt32(valstring)

                'delay ms
                minutesdiff = CInt((linmeasurednewtime - linmeasuredorder).TotalSeconds)
                linmeasureddelayms = minutesdiff * 1000 + linmeasurednewtimems - linmeasuredtimems
            End If
            ' Adding 25 and then letting CInt round moves values up to a 50 ms multiple. Example:
            ' 120 ms is saved as 150 and 137 ms as 150.
            linmeasureddelayms += 25 ' add a half of 50ms and then devide by 50 and multiply back
            linmeasureddelayms = CInt(linmeasureddelayms / 50) 'since the delay will be rounded to 50ms
            linmeasureddelayms *= 50
            ' Seven digits keep ":" at index 8, which the loader requires.
            scriptstring += linmeasureddelayms.ToString("d7") + ":"

            'Append cmd
            scriptstring += MotorDriver623_627_Form.LINDGV.Rows(index_list_row).Cells(1).Value.ToString + " "

            'Append parameters
            valstring = ""
            valstring = MotorDriver623_627_Form.LINDGV.Rows(index_list_row).Cells(2).Value.ToString
            If valstring.Chars(0) <> " " Then
                scriptstring += valstring
            End If

            'Append comment
            scriptstring += "'"
            scriptstring += MotorDriver623_627_Form.LINDGV.Rows(index_list_row).Cells(4).Value.ToString
            scriptstring += vbCrLf

        Next
        ' Removes the text everywhere in the script, comments included.
        scriptstring = Replace(scriptstring, "No response", "")

        saveFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.RestoreDirectory = True
        saveFileDialog1.FileName = "NCV70627_Script_xxx.txt"

        If (saveFileDialog1.ShowDialog() = DialogResult.OK) Then
            System.IO.File.WriteAllText(saveFileDialog1.FileName, scriptstring)
        End If

    End Sub

#End Region

#Region "Private methods"
    ''' <summary>
    ''' Keeps only the six ID bits, then rebuilds both parity bits from them. Example: 0x3D gets bit
    ''' 6 set and bit 7 clear, giving 0x7D.
    ''' </summary>
    Private Sub SetParityAtPID(ByRef PID As Byte)
        'remove P0 and P1
        PID = PID And &H3F

        'Set P0
        PID = PID Or ((Not ((PID >> 1) Xor
                             (PID >> 3) Xor
                             (PID >> 4) Xor
                            (PID >> 5))) And
                            1) << 7 And &H80

        'Set P1
        PID = PID Or ((PID Xor (PID >> 1) Xor
                             (PID >> 2) Xor
                             (PID >> 4)) And
                            1) << 6 And &H40
    End Sub
    Public Sub RunScriptOnce()

        'Validation that a script is loaded
        If ScriptLength > 0 Then
            MotorDriver623_627_Form.Timer_Script.Enabled = True
            StateScript = StateScriptEnum.RunOnce
            MotorDriver623_627_Form.PauseScriptBut.Enabled = True
            MotorDriver623_627_Form.StopScriptBut.Enabled = True
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = False
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = False
        Else
            MsgBox("No loaded script")
        End If

    End Sub
    Public Sub RunScriptForever()
        'Validation that a script is loaded
        If ScriptLength > 0 Then
            MotorDriver623_627_Form.Timer_Script.Enabled = True
            StateScript = StateScriptEnum.RunForever
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = False
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = False
            MotorDriver623_627_Form.StopScriptBut.Enabled = True
            MotorDriver623_627_Form.PauseScriptBut.Enabled = True
        Else
            MsgBox("No loaded script")
        End If
    End Sub

    ''' <summary>
    ''' Index and wait are kept, so RunScriptOnce or RunScriptForever carries on from the same line,
    ''' in whichever mode is chosen.
    ''' </summary>
    Public Sub PauseScript()
        MotorDriver623_627_Form.Timer_Script.Enabled = False
        StateScript = StateScriptEnum.Paused
        If ScriptLength > 0 Then
            MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
            MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
            MotorDriver623_627_Form.StopScriptBut.Enabled = True
            MotorDriver623_627_Form.PauseScriptBut.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike pause, this resets position, wait and repeat point, so the next run starts from the
    ''' top.
    ''' </summary>
    Public Sub StopScript()
        MotorDriver623_627_Form.Timer_Script.Enabled = False
        StateScript = StateScriptEnum.Stopped
        ScriptIndex = 0
        ScriptWait = 0
        RepeatIndex = 0
        MotorDriver623_627_Form.RunScriptOnceBut.Enabled = True
        MotorDriver623_627_Form.RunScriptForeverBut.Enabled = True
        MotorDriver623_627_Form.StopScriptBut.Enabled = False
        MotorDriver623_627_Form.PauseScriptBut.Enabled = False

    End Sub

    Private Function CheckParityAtPID(ByVal PID As Byte) As Boolean
        Dim BoolParityOK As Boolean = False

        ' Bit 7 must equal the inverted XOR of ID bits 1, 3, 4 and 5, and bit 6 the XOR of bits 0,
        ' 1, 2 and 4, as LIN protected identifiers require. Example: 0x3C passes because both
        ' parity bits work out to 0.
        If (((PID >> 7) And 1) = ((Not ((PID >> 1) Xor (PID >> 3) Xor (PID >> 4) Xor (PID >> 5))) And 1)) Then
            If (((PID >> 6) And 1) = ((PID Xor (PID >> 1) Xor (PID >> 2) Xor (PID >> 4)) And 1)) Then
                BoolParityOK = True
            End If
        End If
        Return BoolParityOK
    End Function

    ''' <summary>
    ''' Only 0x7D, 0x61 and 0xC1 are read. Every other ID is written.
    ''' </summary>
    Private Function IsFrameReading(ByVal PID As Byte, ByVal PIDs As Byte()) As Boolean
        Dim boolIsFrameReading As Boolean = False

        ' if frame is Read_Motor_Status command with PID = 0x7D we just have to read, common to all
        If PID = &H3C Then
            boolIsFrameReading = False
        ElseIf PID = &H7D Then
            boolIsFrameReading = True
        ElseIf PID = &H61 Then
            boolIsFrameReading = True
        ElseIf PID = &HC1 Then
            boolIsFrameReading = True
        End If
        Return boolIsFrameReading
    End Function

    ''' <summary>
    ''' Number of data bytes a script line must give for this ID. The read IDs 0x7D, 0x61 and 0xC1
    ''' must be written with no data.
    ''' </summary>
    Private Function GetFrameLength(ByVal PID As Byte) As Byte
        Dim byteIndexPID As Byte = 0

        If PID = &H3C Then
            byteIndexPID = 8
        ElseIf PID = &H7D Then
            byteIndexPID = 0
        ElseIf PID = &H61 Then
            byteIndexPID = 0
        ElseIf PID = &HC1 Then
            byteIndexPID = 0

        ElseIf PID = &H42 Then
            byteIndexPID = 2

        ElseIf PID = &HE9 Then
            byteIndexPID = 4
        ElseIf PID = &HE2 Then
            byteIndexPID = 4
        ElseIf PID = &HD8 Then
            byteIndexPID = 2
        ElseIf PID = &HA8 Then
            byteIndexPID = 4
        ElseIf PID = &H1A Then
            byteIndexPID = 2
        End If
        Return byteIndexPID
    End Function

    ''' <summary>
    ''' Valid means the byte count given matches GetFrameLength for this ID.
    ''' </summary>
    Private Function IsFrameValid(ByVal PID As Byte, ByVal PIDs As Byte(), ByVal CMDnumber As Byte) As Boolean
        Dim boolis_valid As Boolean = False
        'Verify if PID is one of the valid list
        Dim index_PID = Array.IndexOf(PIDs, PID)
        Dim frame_length = GetFrameLength(PID)

        If frame_length = CMDnumber Then
            boolis_valid = True
        End If

        Return boolis_valid
    End Function
    ''' <summary>
    ''' Number of bytes actually sent or read on the bus. For read IDs this differs from
    ''' GetFrameLength, e.g. 0x7D reads 8 bytes.
    ''' </summary>
    Private Function GetCommandLengthFromPID(ByVal PID As Byte, ByVal PIDs As Byte(), ByVal LengthCMD As Byte()) As Byte
        Dim byteIndexPID As Byte = 0

        If PID = &H3C Then
            byteIndexPID = 8
        ElseIf PID = &H7D Then
            byteIndexPID = 8
        ElseIf PID = &H61 Then
            byteIndexPID = 4
        ElseIf PID = &HC1 Then
            byteIndexPID = 2
        ElseIf PID = &H42 Then
            byteIndexPID = 2

        ElseIf PID = &HE9 Then
            byteIndexPID = 4
        ElseIf PID = &HE2 Then
            byteIndexPID = 4
        ElseIf PID = &HD8 Then
            byteIndexPID = 2
        ElseIf PID = &HA8 Then
            byteIndexPID = 4
        ElseIf PID = &H1A Then
            byteIndexPID = 2
        End If
        Return byteIndexPID
    End Function

#End Region

End Class
