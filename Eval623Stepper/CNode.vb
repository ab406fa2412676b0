' Builds, sends and reads LIN frames for one slave node through MasterTimer. It covers stepper
' commands on the form's PID table, diagnostic requests on ID 60 answered on 0x7D, and LED,
' calibration and OTP commands on fixed IDs. Most methods fill a byte array from form-wide
' settings or the node's own fields, compute a classic or enhanced checksum, call Write_Frame or
' Read_Frame, and log the frame through the form's write_message. Read methods that decode a reply
' first check its address against _NodeAddress, then copy bit fields into the node's fields, which
' write methods such as Set_LED_Control and Set_Cal_Param later send back. A missing reply leads
' to Set_Default_Values, and several methods raise error 601 or 606 rather than returning a
' status.
Option Explicit On


Partial Public Class CNode

    ''' <summary>
    ''' Polls the slave on PID7 twice in a row, eight bytes each time. Neither reply is decoded,
    ''' only logged. If the first read returns Nothing, the node goes through Set_Default_Values and
    ''' the second read is never made.
    ''' </summary>
    Sub PID7_Get_FullStatus()
        ' This function reads data from slave
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID7
        ReDim Data(7)
        Timestamp = Nothing
        Data = Nothing
        ' wait for 80 ms as described in LIN spec if not response then reset node states
        Data = MasterTimer.Read_Frame(PID, 8, Timestamp)
        ' The enhanced checksum covers the PID as well as the data, as for every PID-table frame
        ' in this class; here it is used only for the log entry.
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        ' The True flag marks a received frame: every Read_Frame in this class is logged with True
        ' and every Write_Frame with False.
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_FullStatus resp1", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If

        ' wait for another 80 ms as described in LIN spec if not response then reset node states
        Data = Nothing
        Data = MasterTimer.Read_Frame(PID, 8, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_FullStatus resp2", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Writes one OTP byte in a PID0 frame. Byte 1 is the &amp;H10 command, byte 2 carries the OTP
    ''' address in its low nibble under a fixed &amp;HF0 high nibble, byte 3 carries the value, and
    ''' bytes 4 to 6 are &amp;HFF filler.
    ''' </summary>
    Sub program_OTP(ByVal address, ByVal value)
        ' This function is used to program OTP in master mode
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data(7) As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        Timestamp = Nothing
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H10
        ' Masking with &HF keeps only address bits 0 to 3, so address 3 gives &HF3 and address
        ' &H13 also gives &HF3.
        Data(2) = (&HF0) Or (&HF And address)
        ' The value is stored into a Byte, so it must convert to a number from 0 to 255.
        Data(3) = value
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        ' The length 7 matches the bytes filled in Data(0) to Data(6).
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "SetOtpParam ", 2)
    End Sub

    ''' <summary>
    ''' Reads eight bytes on PID8 and returns one of them as two hex digits followed by " Addr_" and
    ''' the address, for example "3C Addr_2". It returns "NaN Addr_n" where the chosen layout has no
    ''' byte for that address, and "ERROR" when nothing was received.
    ''' </summary>
    Function read_OTP(ByVal address As Byte) As String
        ' This function is reads OTP in slave mode
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data(8) As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID8
        Timestamp = Nothing
        Data = Nothing
        Data = MasterTimer.Read_Frame(PID, 8, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "GetOtpParam", 1)
        If Data IsNot Nothing Then
            ' Bit 7 of Data(1) selects between two layouts. When it is set, addresses 5 and 6 have
            ' no byte, and addresses 8 and 9 are shifted down by three, so address 8 reads Data(5)
            ' and address 9 reads Data(6). When it is clear, addresses 8 and 9 have no byte and
            ' the remaining addresses index Data directly.
            If (Data(1) And &H80) = &H80 Then
                If (address = &H5) Or (address = &H6) Then
                    Return "NaN Addr_" & address.ToString
                End If
                If (address = &H8) Or (address = &H9) Then
                    Return Data(address - 3).ToString("X2") & " Addr_" & address.ToString
                End If
                ' In a direct lookup the address itself is the array index, so it must lie within
                ' the bounds of the received array.
                Return Data(address).ToString("X2") & " Addr_" & address.ToString
            Else
                If (address = &H8) Or (address = &H9) Then
                    Return "NaN Addr_" & address.ToString
                End If
                Return Data(address).ToString("X2") & " Addr_" & address.ToString
            End If
        Else
            Return "ERROR"
        End If
    End Function

    ''' <summary>
    ''' Sends one eight-byte frame on ID 60 that carries two positions. Data(2) holds &amp;H80
    ''' before position 1 and Data(5) holds &amp;H81 before position 2. Each position is sent MSB
    ''' first, whereas PID0_SetDualPos sends LSB first.
    ''' </summary>
    Sub Set_2MotorPositions()
        ' This function sets position to 2 motors at once
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        ' 60 is decimal, that is &H3C, the same request ID used by AssignID1, ReadByID and the
        ' Get_ request methods below.
        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H8B
        Data(2) = &H80
        ' Masking with &HFF keeps only the low eight bits, so the form's value must already hold a
        ' single byte of the position; a value of &H1A5 would be sent as &HA5.
        Data(3) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1MSB
        Data(4) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1LSB
        Data(5) = &H81
        Data(6) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos2MSB
        Data(7) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos2LSB
        ' Frames on ID 60 and the 0x7D replies use the classic checksum over the data bytes only,
        ' as LIN specifies for diagnostic frames. The PID-table frames in this class use the
        ' enhanced checksum, which also covers the PID.
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set_Posotion (2 motors)", 1)
    End Sub

    ''' <summary>
    ''' Runs the three assign steps in a fixed order, handing over the form's NAD and PID0 to PID10
    ''' plus PIDDummy in groups of four. Each step handles its own missing reply, so a failure in
    ''' AssignID1 does not stop AssignID2 and AssignID3 from being sent.
    ''' </summary>
    Sub AssignID()
        ' This function will reassign Slave node ID with newly created frame ID
        ' It sends assign frame ID message for each of 3 ranges and reads response from the node 
        AssignID1(Eval623Stepper.MotorDriver623_627_Form.NAD, Eval623Stepper.MotorDriver623_627_Form.PID0, Eval623Stepper.MotorDriver623_627_Form.PID1, Eval623Stepper.MotorDriver623_627_Form.PID2, Eval623Stepper.MotorDriver623_627_Form.PID3)
        AssignID2(Eval623Stepper.MotorDriver623_627_Form.NAD, Eval623Stepper.MotorDriver623_627_Form.PID4, Eval623Stepper.MotorDriver623_627_Form.PID5, Eval623Stepper.MotorDriver623_627_Form.PID6, Eval623Stepper.MotorDriver623_627_Form.PID7)
        AssignID3(Eval623Stepper.MotorDriver623_627_Form.NAD, Eval623Stepper.MotorDriver623_627_Form.PID8, Eval623Stepper.MotorDriver623_627_Form.PID9, Eval623Stepper.MotorDriver623_627_Form.PID10, Eval623Stepper.MotorDriver623_627_Form.PIDDummy)
    End Sub

    ''' <summary>
    ''' Byte 1 is 6, the count of bytes that follow it (&amp;HB7, the start index and four PIDs).
    ''' Byte 3 is the start index, 0 here, followed by the four PIDs to place from that index.
    ''' AssignID2 sends the same frame with start index 4.
    ''' </summary>
    Sub AssignID1(ByVal NAD As Byte, ByVal PID1 As Byte, ByVal PID2 As Byte, ByVal PID3 As Byte, ByVal PID4 As Byte)
        ' This function will reassign Slave node ID with newly created frame ID
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = NAD
        Data(1) = &H6
        Data(2) = &HB7
        Data(3) = 0
        Data(4) = PID1
        Data(5) = PID2
        Data(6) = PID3
        Data(7) = PID4
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "AssignID1", 1)
        Data = Nothing
        ' 0x7D is the protected identifier of the LIN slave response frame 0x3D, so this read
        ' collects the slave's answer to the ID 60 request. The answer is only logged.
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "AssignID1 resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Same frame as AssignID1 but with start index 4, so the form's PID4 to PID7 fill positions 4
    ''' to 7.
    ''' </summary>
    Sub AssignID2(ByVal NAD As Byte, ByVal PID1 As Byte, ByVal PID2 As Byte, ByVal PID3 As Byte, ByVal PID4 As Byte)
        ' This function will reassign Slave node ID with newly created frame ID
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = NAD
        Data(1) = &H6
        Data(2) = &HB7
        Data(3) = &H4
        Data(4) = PID1
        Data(5) = PID2
        Data(6) = PID3
        Data(7) = PID4
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "AssignID2", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "AssignID2 resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sends seven bytes on PID0: the NAD, command &amp;H8, a packed speed byte, then position 1
    ''' and position 2, each LSB first.
    ''' </summary>
    Sub PID0_SetDualPos()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        ReDim Data(6)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H8
        ' VMax goes into the high nibble and VMin into the low nibble, so VMax 3 and VMin 5 give
        ' &H35. The shifted value has a zero low nibble, so the + acts as Or, and any VMax above
        ' 15 loses its upper bits to the &HFF mask.
        Data(2) = (&HFF And (Eval623Stepper.MotorDriver623_627_Form.VMax << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.VMin)
        Data(3) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1LSB)
        Data(4) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1MSB)
        Data(5) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos2LSB)
        Data(6) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos2MSB)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Dual Position", 1)
    End Sub

    ''' <summary>
    ''' Packs the currents, speeds, four flag bits, acceleration, secure position, stabilisation
    ''' time and step mode into command &amp;H9 on PID0.
    ''' </summary>
    Sub PID0_SetMotorParam()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        ReDim Data(6)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H9
        ' Irun fills bits 4 to 7 and Ihold fills bits 0 to 3, so Irun 10 and Ihold 2 give &HA2.
        ' The two masks never overlap, so + gives the same result as Or.
        Data(2) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.Irun << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Ihold)
        Data(3) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.VMax2 << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.VMin2)
        ' CInt turns True into -1 and False into 0. Shifting -1 left by 7 sets bit 7 and every bit
        ' above it, and &H80 keeps only bit 7, so True becomes &H80 and False becomes 0. The same
        ' shift-and-mask gives &H40, &H20 and &H10 for the next three flags, and Acceleration
        ' fills bits 0 to 3.
        Data(4) = (&H80 And (CInt(Eval623Stepper.MotorDriver623_627_Form.AccShapeBit) << 7)) + (&H40 And (CInt(Eval623Stepper.MotorDriver623_627_Form.ShaftBit) << 6)) + (&H20 And (CInt(Eval623Stepper.MotorDriver623_627_Form.IboostEnBit) << 5)) + (&H10 And (CInt(Eval623Stepper.MotorDriver623_627_Form.PWMBit) << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Acceleration)
        Data(5) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Secureposition)
        ' Secureposition is split across two bytes: its low eight bits go into Data(5) and its
        ' bits 8 to 10 go into bits 0 to 2 here. In VB a shift binds tighter than And, so the mask
        ' is applied after the >> 8. For example, Secureposition &H3A5 with Tstab 2 and Stepmode 1
        ' gives Data(5) = &HA5 and Data(6) = &H40 + &H08 + &H3 = &H4B.
        Data(6) = (&HE0 And (Eval623Stepper.MotorDriver623_627_Form.Tstab << 5)) + (&H18 And (Eval623Stepper.MotorDriver623_627_Form.Stepmode << 3)) + (&H7 And Eval623Stepper.MotorDriver623_627_Form.Secureposition >> 8)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Motor Param", 1)
    End Sub

    ''' <summary>
    ''' Command &amp;H16 on PID0 repeats the current and speed bytes of PID0_SetMotorParam and adds
    ''' the stall settings. These are AbsThr with Acceleration, then FS2StallEn, DC100StEnBit and
    ''' MinSamples, then the flag bits with step mode and UV3Thr.
    ''' </summary>
    Sub PID0_SetStallParam()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        ReDim Data(6)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H16
        Data(2) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.Irun << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Ihold)
        Data(3) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.VMax2 << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.VMin2)
        Data(4) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.AbsThr << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Acceleration)
        ' FS2StallEn takes the three bits 5 to 7, DC100StEnBit takes bit 4 through the boolean
        ' shift-and-mask, and MinSamples takes bits 0 to 3. For example, FS2StallEn 5, the flag
        ' True and MinSamples 2 give &HA0 + &H10 + &H2 = &HB2.
        Data(5) = (&HE0 And (Eval623Stepper.MotorDriver623_627_Form.FS2StallEn << 5)) + (&H10 And (CInt(Eval623Stepper.MotorDriver623_627_Form.DC100StEnBit) << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.MinSamples)
        ' This byte differs from PID0_SetMotorParam: bit 5 carries PWMJitterEnableBit, Stepmode
        ' sits in bits 3 and 4, and UV3Thr fills bits 0 to 2.
        Data(6) = (&H80 And (CInt(Eval623Stepper.MotorDriver623_627_Form.AccShapeBit) << 7)) + (&H40 And (CInt(Eval623Stepper.MotorDriver623_627_Form.ShaftBit) << 6)) + (&H20 And (CInt(Eval623Stepper.MotorDriver623_627_Form.PWMJitterEnableBit) << 5)) + (&H18 And (Eval623Stepper.MotorDriver623_627_Form.Stepmode << 3)) + (&H7 And Eval623Stepper.MotorDriver623_627_Form.UV3Thr)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Stall Param", 1)
    End Sub

    ''' <summary>
    ''' Command &amp;H2F on PID0 carries position 1 LSB first, the VMax2/VMin2 speed byte and the
    ''' AbsThr/Acceleration byte. The last byte is &amp;HFF filler so the frame stays at seven
    ''' bytes.
    ''' </summary>
    Sub PID0_SetPosParam()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        ReDim Data(6)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H2F
        Data(2) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1LSB)
        Data(3) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1MSB)
        Data(4) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.VMax2 << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.VMin2)
        Data(5) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.AbsThr << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Acceleration)
        Data(6) = &HFF
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Pos Param", 1)
    End Sub

    ''' <summary>
    ''' Sends a two-byte PID1 frame holding the given NAD and command; CommandText only labels the
    ''' log entry.
    ''' </summary>
    Sub PID1(ByVal NAD As Byte, ByVal Command As Byte, ByVal CommandText As String)
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID1
        ReDim Data(1)
        Data(0) = NAD
        Data(1) = Command
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 2, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, CommandText, 1)
    End Sub

    ''' <summary>
    ''' Sends three bytes on PID3: the form's NAD, then position 1 LSB first. PID4_SetPosition sends
    ''' the same position without the NAD.
    ''' </summary>
    Sub PID3_SetPosition()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID3
        ReDim Data(2)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1LSB)
        Data(2) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1MSB)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 3, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Position", 1)
    End Sub

    ''' <summary>
    ''' Sends two bytes on PID4, the low byte and then the high byte of position 1, with no node
    ''' address in the frame.
    ''' </summary>
    Sub PID4_SetPosition()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID4
        ReDim Data(1)
        Data(0) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1LSB)
        Data(1) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1MSB)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 2, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Position", 1)
    End Sub

    ''' <summary>
    ''' Reads a four-byte PID6 reply. The bytes are only logged, not stored, and a missing reply
    ''' leads to Set_Default_Values.
    ''' </summary>
    Sub PID6_GetActualPos()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID6
        ReDim Data(3)
        Timestamp = Nothing
        Data = Nothing
        Data = MasterTimer.Read_Frame(PID, 4, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_ActPos resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Reads a single byte on PID9 and only logs it; Nothing leads to Set_Default_Values.
    ''' </summary>
    Sub PID9_GetStatus()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID9
        ReDim Data(0)
        Timestamp = Nothing
        Data = Nothing
        Data = MasterTimer.Read_Frame(PID, 1, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Status resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Reads a single byte on PID10 and only logs it; Nothing leads to Set_Default_Values.
    ''' </summary>
    Sub PID10_GetBemf()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID10
        ReDim Data(0)
        Timestamp = Nothing
        Data = Nothing
        Data = MasterTimer.Read_Frame(PID, 1, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Bemf resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sends one byte on PID2 with the enhanced checksum; the frame holds only the command byte.
    ''' </summary>
    Sub PID2(ByVal NAD As Byte, ByVal Command As Byte, ByVal CommandText As String)
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID2
        ReDim Data(0)
        Data(0) = Command
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 1, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, CommandText, 1)
    End Sub
    ''' <summary>
    ''' Sends a fixed eight-byte request on ID 60, with the form's NAD in byte 0 and &amp;HB2 in
    ''' byte 2, then reads the 0x7D reply, which is only logged. Byte 1 is 6, the count of the bytes
    ''' after it.
    ''' </summary>
    Sub ReadByID()
        ' This function reads data from slave
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H6
        Data(2) = &HB2
        Data(3) = &H0
        Data(4) = &H24
        Data(5) = &H0
        Data(6) = &H28
        Data(7) = &H10
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        ' wait for 80 ms as described in LIN spec if not response then reset node states
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "ReadByID", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "ReadByID resp1", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sends four bytes on &amp;HA3 only while _Connected is set and otherwise raises error 601.
    ''' Bytes 1 and 2 are zero and byte 3 packs seven of the node's booleans. Get_LED_Control
    ''' decodes the same bit positions, so reading and then writing returns these flags unchanged.
    ''' </summary>
    Sub Set_LED_Control()
        ' This function sets LED intensity for calibrating LED the proper way
        Dim PID As Byte
        Dim Data() As Byte
        Dim Timestamp As DateTime
        Dim Checksum As Byte

        ' set this controler only if node is connected
        If _Connected Then
            PID = &HA3
            ReDim Data(3)
            ' &HC0 sets bits 6 and 7, and the node address sits in bits 0 to 5, the same six bits
            ' the Get_ methods compare with And &H3F; node 5 gives &HC5. _NodeAddress must stay
            ' below 64, or it would spill into the fixed bits.
            Data(0) = (&HC0 Or _NodeAddress)
            Data(1) = &H0
            Data(2) = &H0
            ' Because CInt(True) is -1, multiplying by a negative constant turns True into that
            ' positive bit: -1 * -&H80 = &H80, while False gives 0. The final Or &H1 always sets
            ' bit 0. For example, with only _LEDsEn and _LED1On True the byte is &H20 Or &H2 Or
            ' &H1 = &H23.
            Data(3) = (CInt(_CalEn) * -&H80) Or (CInt(_PWMFrequency) * -&H40) Or (CInt(_LEDsEn) * -&H20) Or (CInt(_ControlEn) * -&H10) Or (CInt(_LED3On) * -&H8) Or (CInt(_LED2On) * -&H4) Or (CInt(_LED1On) * -&H2) Or &H1
            Checksum = CalculateChecksum(0, Data)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, Data, Checksum, 4, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set_LED_Control command", 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    ''' <summary>
    ''' Sends the nine calibration fields in two frames: &amp;H25 with the diagonal values _Cal11,
    ''' _Cal22 and _Cal33, then &amp;H76 with the six off-diagonal values and an &amp;HFF filler. It
    ''' requires _Connected and otherwise raises error 601.
    ''' </summary>
    Sub Set_Cal_Param()
        ' This function write calibration matrix tot he chip RAM
        ' this setting is lost once slave chip powered up
        Dim PID As Byte
        Dim Data() As Byte
        Dim Timestamp As DateTime
        Dim Checksum As Byte

        ' set this controler only if node is connected
        If _Connected Then
            PID = &H25
            ReDim Data(3)
            Data(0) = (&HC0 Or _NodeAddress)
            Data(1) = _Cal11
            Data(2) = _Cal22
            Data(3) = _Cal33
            Checksum = CalculateChecksum(0, Data)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, Data, Checksum, 4, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set_Cal_Param1 command", 1)

            PID = &H76
            ReDim Data(7)
            Data(0) = (&HC0 Or _NodeAddress)
            Data(1) = _Cal12
            Data(2) = _Cal13
            Data(3) = _Cal21
            Data(4) = _Cal23
            Data(5) = _Cal31
            Data(6) = _Cal32
            Data(7) = &HFF
            Checksum = CalculateChecksum(0, Data)
            MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set_Cal_Param2 command", 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    ''' <summary>
    ''' Sends four bytes on &amp;HE7 while connected: the addressed node byte, &amp;HFF, the OTP
    ''' address under a fixed &amp;HF0 nibble, and the data byte. Unlike program_OTP, the address is
    ''' not masked, so it must be 0 to 15 to keep the high nibble at F; address 3 gives &amp;HF3.
    ''' </summary>
    Sub Set_OTP_Param(ByVal address As Byte, ByVal data As Byte)
        ' this function is used to manually reprogram OTP
        Dim PID As Byte
        Dim byData() As Byte
        Dim Timestamp As DateTime
        Dim Checksum As Byte

        ' set this controler only if node is connected
        If _Connected Then
            PID = &HE7
            ReDim byData(3)
            byData(0) = (&HC0 Or _NodeAddress)
            byData(1) = &HFF
            byData(2) = (&HF0 Or address)
            byData(3) = data
            Checksum = CalculateChecksum(0, byData)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, byData, Checksum, 4, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, byData, Checksum, False, "Node " & _NodeAddress.ToString, "Set_OTP_Param command, OTP address: " & address.ToString("X2"), 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    ''' <summary>
    ''' Sends two bytes on &amp;H20, the addressed node byte and &amp;HFF, only while _Connected is
    ''' set; otherwise it raises error 601.
    ''' </summary>
    Sub Set_Signal_Response_Address()
        Dim PID As Byte
        Dim byData() As Byte
        Dim Timestamp As DateTime
        Dim Checksum As Byte

        If _Connected Then
            PID = &H20
            ReDim byData(1)
            byData(0) = (&HC0 Or _NodeAddress)
            byData(1) = &HFF
            Checksum = CalculateChecksum(0, byData)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, byData, Checksum, 2, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, byData, Checksum, False, "Node " & _NodeAddress.ToString, "Set_Signal_response_Address", 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    ''' <summary>
    ''' Sends a request on ID 60 with &amp;H81 in byte 1 and the addressed node byte in byte 2, then
    ''' decodes the 0x7D reply into the node's status fields. Get_Actual_Param1 and
    ''' Get_Actual_Param2 send the same request with &amp;H82 and &amp;H83, and Get_OTP_Param sends
    ''' it with &amp;H84 and then &amp;H85.
    ''' </summary>
    Sub Get_Full_Status()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H81
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_Full_Status request command", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_Full_Status response command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _Connected = True
        _DataErr = CBool(Data(2) And &H4)
        _HeaderErr = CBool(Data(2) And &H2)
        _BitErr = CBool(Data(2) And &H1)
        _VBBUV = CBool(Data(3) And &H20)
        _VBBReset = CBool(Data(3) And &H10)
        _Tsd = CBool(Data(3) And &H8)
        _Tw = CBool(Data(3) And &H4)
        _Tinfo = Data(3) And &H3
        ' The / operator yields a Double, but after masking with &HF0 the value is a multiple of
        ' 16, so the result is whole: &HA0 / &H10 = 10.
        _TStatus = (Data(4) And &HF0) / &H10
        _RetryState = CBool(Data(4) And &H8)
        _LED1Error = Data(4) And &H7
        ' The same holds for LED3Error, taken from bits 4 to 6 of Data(5): &H50 gives 5.
        _LED3Error = (Data(5) And &H70) / &H10
        _LED2Error = Data(5) And &H7
        _LED3On = CBool(Data(6) And &H80)
        _LED2On = CBool(Data(6) And &H40)
        _LED1On = CBool(Data(6) And &H20)
        _LEDsEn = CBool(Data(6) And &H10)
        ' Get_Actual_Param2 and Get_OTP_Param also write _GroupID, so whichever of these runs last
        ' decides its value.
        _GroupID = Data(6) And &HF
    End Sub

    ''' <summary>
    ''' Request &amp;H82 returns the three LED modulation bytes, the diagonal calibration values and
    ''' the fading settings. Unlike Get_Full_Status, a missing reply raises error 606 after
    ''' Set_Default_Values, and _Connected is left unchanged.
    ''' </summary>
    Sub Get_Actual_Param1()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H82
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_Actual_Param1 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_Actual_Param1 response command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _LED1Mod = Data(1)
        _LED2Mod = Data(2)
        _LED3Mod = Data(3)
        ' These three fields are the ones Set_Cal_Param sends in its first frame, so reading and
        ' then writing returns the same diagonal values to the node.
        _Cal11 = Data(4)
        _Cal22 = Data(5)
        _Cal33 = Data(6)
        _FadingEn = CBool(Data(7) And &H80)
        _FadingSlope = CBool(Data(7) And &H40)
        ' The fading time is the low six bits of Data(7), a value from 0 to 63, sharing the byte
        ' with the two fading flags in bits 7 and 6.
        _FadingTime = Data(7) And &H3F
    End Sub

    ''' <summary>
    ''' Request &amp;H83 returns the six off-diagonal calibration values and a control byte. In that
    ''' byte, bits 7, 6 and 4 carry _CalEn, _PWMFrequency and _ControlEn at the same positions as in
    ''' Get_LED_Control, and bits 0 to 3 carry the group ID.
    ''' </summary>
    Sub Get_Actual_Param2()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H83
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_Actual_Param2 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_Actual_Param2 response command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _Cal12 = Data(1)
        _Cal13 = Data(2)
        _Cal21 = Data(3)
        _Cal23 = Data(4)
        _Cal31 = Data(5)
        _Cal32 = Data(6)
        _CalEn = CBool(Data(7) And &H80)
        _PWMFrequency = CBool(Data(7) And &H40)
        _ControlEn = CBool(Data(7) And &H10)
        _GroupID = Data(7) And &HF
    End Sub

    ''' <summary>
    ''' Runs two request/reply exchanges on ID 60 and 0x7D, &amp;H84 and then &amp;H85, filling the
    ''' OTP flags and all nine calibration fields. Each reply is checked for presence and address
    ''' before its fields change, so an error on the second reply leaves the values from the first
    ''' in place.
    ''' </summary>
    Sub Get_OTP_Param()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim Checksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H84
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Checksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_OTP_Param1 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_OTP_Param1 response command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _LowBaud = CBool(Data(1) And &H2)
        _Ballast = CBool(Data(1) And &H1)
        _DefaultBit = CBool(Data(3) And &H80)
        _ErrOff = CBool(Data(3) And &H40)
        _TwProg = CBool(Data(3) And &H20)
        _LockBit1 = CBool(Data(4) And &H80)
        _CmdsOff = CBool(Data(4) And &H40)
        _Cal11 = Data(5)
        _Cal12 = Data(6)
        ' The first OTP reply holds row one (_Cal11, _Cal12, _Cal13) and the second holds the
        ' rest, unlike the split used by Get_Actual_Param1/2. These values overwrite the ones read
        ' there, so a following Set_Cal_Param sends the OTP values.
        _Cal13 = Data(7)

        ' send second command now
        PID = 60
        Data(0) = &H80
        Data(1) = &H85
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Checksum = CalculateChecksum(0, Data)
        MasterTimer.Write_Frame(PID, Data, Checksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_OTP_Param2 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_OTP_Param2 response command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _Cal21 = Data(1)
        _Cal22 = Data(2)
        _Cal23 = Data(3)
        _Cal31 = Data(4)
        _Cal32 = Data(5)
        _Cal33 = Data(6)

        _LockBit2 = CBool(Data(7) And &H80)
        _PWMFrequency = CBool(Data(7) And &H40)
        _ControlEn = CBool(Data(7) And &H10)
        _GroupID = Data(7) And &HF
    End Sub

    ''' <summary>
    ''' Reads two bytes on &amp;H11 without sending a request first. Byte 0 must carry this node's
    ''' address and byte 1 holds seven status flags. _Tsd, _Tw and _RetryState come from different
    ''' bit positions here than in Get_Full_Status.
    ''' </summary>
    Sub Get_Status()
        ' this function reads actual data from slave node
        Dim Timestamp As DateTime
        Dim Data(1) As Byte
        Dim Checksum As Byte

        Timestamp = Nothing
        Data = MasterTimer.Read_Frame(&H11, 2, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H11, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_Status command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _Tsd = CBool(Data(1) And &H80)
        _Tw = CBool(Data(1) And &H40)
        _RetryState = CBool(Data(1) And &H10)
        _LED3ErrorFlag = CBool(Data(1) And &H8)
        _LED2ErrorFlag = CBool(Data(1) And &H4)
        _LED1ErrorFlag = CBool(Data(1) And &H2)
        _LINErr = CBool(Data(1) And &H1)
    End Sub

    ''' <summary>
    ''' Reads two bytes on &amp;H50. Byte 1 uses the same bit positions as byte 3 of
    ''' Set_LED_Control, except bit 0, which is not decoded.
    ''' </summary>
    Sub Get_LED_Control()
        ' this function reads data from slave node
        Dim Timestamp As DateTime
        Dim Data(1) As Byte
        Dim Checksum As Byte

        Timestamp = Nothing
        Data = MasterTimer.Read_Frame(&H50, 2, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H50, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_LED_Control command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _CalEn = CBool(Data(1) And &H80)
        _PWMFrequency = CBool(Data(1) And &H40)
        _LEDsEn = CBool(Data(1) And &H20)
        _ControlEn = CBool(Data(1) And &H10)
        _LED3On = CBool(Data(1) And &H8)
        _LED2On = CBool(Data(1) And &H4)
        _LED1On = CBool(Data(1) And &H2)
    End Sub

    ''' <summary>
    ''' Reads eight bytes on &amp;H92 and splits them into three 11-bit LED modulation values, three
    ''' flags, an intensity nibble and the fading settings.
    ''' </summary>
    Sub Get_Color()
        ' this function reads data from slave node
        Dim Timestamp As DateTime
        Dim Data(7) As Byte
        Dim Checksum As Byte

        Timestamp = Nothing
        Data = MasterTimer.Read_Frame(&H92, 8, Timestamp)
        Checksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H92, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_Color command", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Err.Raise(606, NodeAddress.ToString, "No response from requested node")
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node color
        LED1ModData = ((Data(2) And &H7) * &H100) + Data(1)
        LED2ModData = ((Data(4) And &H7) * &H100) + Data(3)
        LED3ModData = ((Data(6) And &H7) * &H100) + Data(5)
        LED1of = CBool(Data(2) And &H8)
        LED2of = CBool(Data(4) And &H8)
        LED3of = CBool(Data(6) And &H8)
        ' Data(6) is shared: bits 0 to 2 belong to LED3ModData, bit 3 to LED3of and bits 4 to 7 to
        ' Intensity. So &HA5 gives an intensity of 10, a high part of 5 and LED3of False.
        Intensity = (Data(6) And &HF0) / &H10
        FadingEn = CBool(Data(7) And &H80)
        FadingSlope = CBool(Data(7) And &H40)
        FadingTime = Data(7) And &H3F
    End Sub

End Class
