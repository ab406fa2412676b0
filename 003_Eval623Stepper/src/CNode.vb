Option Explicit On


''' <summary>
''' Holds the cached state of one LIN node and builds, sends and logs its frames through the shared
''' MasterTimer. Most reads reset the cached state when no reply arrives.
''' </summary>
Public Class CNode

    Dim MasterTimer As Eval623Stepper.CTimer
    Dim _Connected As Boolean = False
    Dim _NodeAddress As Byte = 0
    Dim _GroupID As Byte = 0
    Dim _LED1Mod As Byte = 0
    Dim _LED2Mod As Byte = 0
    Dim _LED3Mod As Byte = 0
    Dim _Intensity As Byte = 0
    Dim _PWMFrequency As Boolean = True
    Dim _UpdateMode As Byte = 0
    Dim _LED1ModData As Integer = 0
    Dim _LED2ModData As Integer = 0
    Dim _LED3ModData As Integer = 0
    Dim _LED1of As Boolean = False
    Dim _LED2of As Boolean = False
    Dim _LED3of As Boolean = False
    Dim _Cal11 As Byte = 0
    Dim _Cal12 As Byte = 0
    Dim _Cal13 As Byte = 0
    Dim _Cal21 As Byte = 0
    Dim _Cal22 As Byte = 0
    Dim _Cal23 As Byte = 0
    Dim _Cal31 As Byte = 0
    Dim _Cal32 As Byte = 0
    Dim _Cal33 As Byte = 0
    Dim _CalEn As Boolean = False
    Dim _XYZ(2, 2) As Double
    Dim _UseForCalc As Boolean = False
    Dim _DefaultValues As Boolean = True
    Dim _Tw As Boolean = False
    Dim _Tsd As Boolean = False
    Dim _Tinfo As Byte = 0
    Dim _ControlEn As Boolean = True
    Dim _TStatus As Byte = 0
    Dim _FadingEn As Boolean = False
    Dim _FadingSlope As Boolean = False
    Dim _FadingTime As Byte = 0
    Dim _LEDsEn As Boolean = False
    Dim _LED1On As Boolean = False
    Dim _LED2On As Boolean = False
    Dim _LED3On As Boolean = False
    Dim _LED1Error As Byte = 0
    Dim _LED2Error As Byte = 0
    Dim _LED3Error As Byte = 0
    Dim _LED1ErrorFlag As Boolean = False
    Dim _LED2ErrorFlag As Boolean = False
    Dim _LED3ErrorFlag As Boolean = False
    Dim _LINErr As Boolean = False
    Dim _DataErr As Boolean = False
    Dim _HeaderErr As Boolean = False
    Dim _BitErr As Boolean = False
    Dim _DefaultBit As Boolean = False
    Dim _ErrOff As Boolean = False
    Dim _TwProg As Boolean = False
    Dim _TwProg2 As Boolean = False
    Dim _CmdsOff As Boolean = False
    Dim _RetryState As Boolean = False
    Dim _VBBReset As Boolean = True
    Dim _LowBaud As Boolean = True
    Dim _Ballast As Boolean = False
    Dim _VBBUV As Boolean = False
    Dim _LockBit0 As Boolean = False
    Dim _LockBit1 As Boolean = False
    Dim _LockBit2 As Boolean = False
    Dim _OSC As Byte = 0
    Dim _ZAP As Byte = 0
    Dim _TSDd As Byte = 0
    Dim _BG As Byte = 0
    Dim _PPOL As Byte = 0

    ''' <summary>
    ''' The timer is shared, not owned: every node built with it sends its frames through the same
    ''' object.
    ''' </summary>
    Sub New(ByVal NodeAddress As Byte, ByRef MTimer As Eval623Stepper.CTimer)
        _NodeAddress = NodeAddress
        _Connected = False
        _GroupID = 0
        MasterTimer = MTimer
    End Sub

    ReadOnly Property Connected As Boolean
        Get
            Return _Connected
        End Get
    End Property

    ReadOnly Property NodeAddress As Byte
        Get
            Return _NodeAddress
        End Get
    End Property

    Property GroupID As Byte
        Get
            Return _GroupID
        End Get
        Set(ByVal value As Byte)
            ' Values are clamped, not wrapped: 20 becomes 15. The decoders also mask GroupID with
            ' &HF.
            If value > &HF Then value = &HF
            _GroupID = value
        End Set
    End Property

    Property LED1Mod As Byte
        Get
            Return _LED1Mod
        End Get
        Set(ByVal value As Byte)
            _LED1Mod = value
        End Set
    End Property

    Property LED2Mod As Byte
        Get
            Return _LED2Mod
        End Get
        Set(ByVal value As Byte)
            _LED2Mod = value
        End Set
    End Property

    Property LED3Mod As Byte
        Get
            Return _LED3Mod
        End Get
        Set(ByVal value As Byte)
            _LED3Mod = value
        End Set
    End Property

    Property Intensity As Byte
        Get
            Return _Intensity
        End Get
        Set(ByVal value As Byte)
            ' Clamped to 15, so 20 becomes 15.
            If value > &HF Then value = &HF
            _Intensity = value
        End Set
    End Property

    Property PWMFrequency As Boolean
        Get
            Return _PWMFrequency
        End Get
        Set(ByVal value As Boolean)
            _PWMFrequency = value
        End Set
    End Property

    Property UpdateMode As Byte
        Get
            Return _UpdateMode
        End Get
        Set(ByVal value As Byte)
            ' Clamped to 3.
            If value > &H3 Then value = &H3
            _UpdateMode = value
        End Set
    End Property

    ''' <summary>
    ''' The property is untyped. CInt rounds fractional values to the nearest even number (2.5
    ''' becomes 2) and throws on text that is not numeric.
    ''' </summary>
    Property LED1ModData()
        Get
            Return _LED1ModData
        End Get
        Set(ByVal value)
            _LED1ModData = CInt(value)
        End Set
    End Property

    Property LED2ModData()
        Get
            Return _LED2ModData
        End Get
        Set(ByVal value)
            _LED2ModData = CInt(value)
        End Set
    End Property

    Property LED3ModData()
        Get
            Return _LED3ModData
        End Get
        Set(ByVal value)
            _LED3ModData = CInt(value)
        End Set
    End Property

    Property LED1of As Boolean
        Get
            Return _LED1of
        End Get
        Set(ByVal value As Boolean)
            _LED1of = value
        End Set
    End Property

    Property LED2of As Boolean
        Get
            Return _LED2of
        End Get
        Set(ByVal value As Boolean)
            _LED2of = value
        End Set
    End Property

    Property LED3of As Boolean
        Get
            Return _LED3of
        End Get
        Set(ByVal value As Boolean)
            _LED3of = value
        End Set
    End Property

    Property Cal11 As Byte
        Get
            Return _Cal11
        End Get
        Set(ByVal value As Byte)
            _Cal11 = value
        End Set
    End Property

    Property Cal12 As Byte
        Get
            Return _Cal12
        End Get
        Set(ByVal value As Byte)
            _Cal12 = value
        End Set
    End Property

    Property Cal13 As Byte
        Get
            Return _Cal13
        End Get
        Set(ByVal value As Byte)
            _Cal13 = value
        End Set
    End Property

    Property Cal21 As Byte
        Get
            Return _Cal21
        End Get
        Set(ByVal value As Byte)
            _Cal21 = value
        End Set
    End Property

    Property Cal22 As Byte
        Get
            Return _Cal22
        End Get
        Set(ByVal value As Byte)
            _Cal22 = value
        End Set
    End Property

    Property Cal23 As Byte
        Get
            Return _Cal23
        End Get
        Set(ByVal value As Byte)
            _Cal23 = value
        End Set
    End Property

    Property Cal31 As Byte
        Get
            Return _Cal31
        End Get
        Set(ByVal value As Byte)
            _Cal31 = value
        End Set
    End Property

    Property Cal32 As Byte
        Get
            Return _Cal32
        End Get
        Set(ByVal value As Byte)
            _Cal32 = value
        End Set
    End Property

    Property Cal33 As Byte
        Get
            Return _Cal33
        End Get
        Set(ByVal value As Byte)
            _Cal33 = value
        End Set
    End Property

    Property CalEn As Boolean
        Get
            Return _CalEn
        End Get
        Set(ByVal value As Boolean)
            _CalEn = value
        End Set
    End Property

    ''' <summary>
    ''' Indices outside 0 to 2 read as 0, and writes to them are ignored without error.
    ''' </summary>
    Default Property XYZij(ByVal i As Integer, ByVal j As Integer) As Double
        Get
            If (0 <= i) And (0 <= j) And (3 > i) And (3 > j) Then Return _XYZ(i, j)
            Return 0
        End Get
        Set(ByVal value As Double)
            If ((0 <= i) And (0 <= j) And (3 > i) And (3 > j)) Then _XYZ(i, j) = value
        End Set
    End Property

    ''' <summary>
    ''' This returns the array itself, not a copy, so callers can change entries without the range
    ''' check in XYZij.
    ''' </summary>
    ReadOnly Property XYZ As Double(,)
        Get
            Return _XYZ
        End Get
    End Property

    Property UseForCalc As Boolean
        Get
            Return _UseForCalc
        End Get
        Set(ByVal value As Boolean)
            _UseForCalc = value
        End Set
    End Property

    Property DefaultValues As Boolean
        Get
            Return _DefaultValues
        End Get
        Set(ByVal value As Boolean)
            _DefaultValues = value
        End Set
    End Property

    ReadOnly Property Tw As Boolean
        Get
            Return _Tw
        End Get
    End Property

    ReadOnly Property Tsd As Boolean
        Get
            Return _Tsd
        End Get
    End Property

    ReadOnly Property Tinfo As Byte
        Get
            Return _Tinfo
        End Get
    End Property

    Property ControlEn As Boolean
        Get
            Return _ControlEn
        End Get
        Set(ByVal value As Boolean)
            _ControlEn = value
        End Set
    End Property

    ReadOnly Property TStatus As Byte
        Get
            Return _TStatus
        End Get
    End Property

    Property FadingEn As Boolean
        Get
            Return _FadingEn
        End Get
        Set(ByVal value As Boolean)
            _FadingEn = value
        End Set
    End Property

    Property FadingSlope As Boolean
        Get
            Return _FadingSlope
        End Get
        Set(ByVal value As Boolean)
            _FadingSlope = value
        End Set
    End Property

    Property FadingTime As Byte
        Get
            Return _FadingTime
        End Get
        Set(ByVal value As Byte)
            ' Clamped to &H3F, which is 63.
            If value > &H3F Then value = &H3F
            _FadingTime = value
        End Set
    End Property

    Property LEDsEn As Boolean
        Get
            Return _LEDsEn
        End Get
        Set(ByVal value As Boolean)
            _LEDsEn = value
        End Set
    End Property

    Property LED1On As Boolean
        Get
            Return _LED1On
        End Get
        Set(ByVal value As Boolean)
            _LED1On = value
        End Set
    End Property

    Property LED2On As Boolean
        Get
            Return _LED2On
        End Get
        Set(ByVal value As Boolean)
            _LED2On = value
        End Set
    End Property

    Property LED3On As Boolean
        Get
            Return _LED3On
        End Get
        Set(ByVal value As Boolean)
            _LED3On = value
        End Set
    End Property

    ReadOnly Property LED1Error As Byte
        Get
            Return _LED1Error
        End Get
    End Property

    ReadOnly Property LED2Error As Byte
        Get
            Return _LED2Error
        End Get
    End Property

    ReadOnly Property LED3Error As Byte
        Get
            Return _LED3Error
        End Get
    End Property

    ReadOnly Property LED1ErrorFlag As Boolean
        Get
            Return _LED1ErrorFlag
        End Get
    End Property

    ReadOnly Property LED2ErrorFlag As Boolean
        Get
            Return _LED2ErrorFlag
        End Get
    End Property

    ReadOnly Property LED3ErrorFlag As Boolean
        Get
            Return _LED3ErrorFlag
        End Get
    End Property

    ReadOnly Property LINErr As Boolean
        Get
            Return _LINErr
        End Get
    End Property

    ReadOnly Property DataErr As Boolean
        Get
            Return _DataErr
        End Get
    End Property

    ReadOnly Property HeaderErr As Boolean
        Get
            Return _HeaderErr
        End Get
    End Property

    ReadOnly Property BitErr As Boolean
        Get
            Return _BitErr
        End Get
    End Property

    Property DefaultBit As Boolean
        Get
            Return _DefaultBit
        End Get
        Set(ByVal value As Boolean)
            _DefaultBit = value
        End Set
    End Property

    Property ErrOff As Boolean
        Get
            Return _ErrOff
        End Get
        Set(ByVal value As Boolean)
            _ErrOff = value
        End Set
    End Property

    Property TwProg As Boolean
        Get
            Return _TwProg
        End Get
        Set(ByVal value As Boolean)
            _TwProg = value
        End Set
    End Property

    Property TwProg2 As Boolean
        Get
            Return _TwProg2
        End Get
        Set(ByVal value As Boolean)
            _TwProg2 = value
        End Set
    End Property

    Property CmdsOff As Boolean
        Get
            Return _CmdsOff
        End Get
        Set(ByVal value As Boolean)
            _CmdsOff = value
        End Set
    End Property

    ReadOnly Property RetryState As Boolean
        Get
            Return _RetryState
        End Get
    End Property

    ReadOnly Property VBBReset As Boolean
        Get
            Return _VBBReset
        End Get
    End Property

    Property LowBaud As Boolean
        Get
            Return _LowBaud
        End Get
        Set(ByVal value As Boolean)
            _LowBaud = value
        End Set
    End Property

    Property Ballast As Boolean
        Get
            Return _Ballast
        End Get
        Set(ByVal value As Boolean)
            _Ballast = value
        End Set
    End Property

    ReadOnly Property VBBUV As Boolean
        Get
            Return _VBBUV
        End Get
    End Property

    ReadOnly Property LockBit0 As Boolean
        Get
            Return _LockBit0
        End Get
    End Property

    Property LockBit1 As Boolean
        Get
            Return _LockBit1
        End Get
        Set(ByVal value As Boolean)
            _LockBit1 = value
        End Set
    End Property

    Property LockBit2 As Boolean
        Get
            Return _LockBit2
        End Get
        Set(ByVal value As Boolean)
            _LockBit2 = value
        End Set
    End Property

    ReadOnly Property OSC As Byte
        Get
            Return _OSC
        End Get
    End Property

    ReadOnly Property ZAP As Byte
        Get
            Return _ZAP
        End Get
    End Property

    ReadOnly Property TSDd As Byte
        Get
            Return _TSDd
        End Get
    End Property

    ReadOnly Property BG As Byte
        Get
            Return _BG
        End Get
    End Property

    ReadOnly Property PPOL As Byte
        Get
            Return _PPOL
        End Get
    End Property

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
        ' The checksum and log entry are written before the Nothing check, so a missing response
        ' is logged with checksum 0.
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_FullStatus resp1", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If

        ' wait for another 80 ms as described in LIN spec if not response then reset node states
        Data = Nothing
        ' A second response on the same PID is read straight after the first. A missing reply on
        ' either one resets node state. Neither response is decoded here.
        Data = MasterTimer.Read_Frame(PID, 8, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_FullStatus resp2", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If

    End Sub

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
        ' The address is masked to its low nibble and placed under &HF0. For example, address &H15
        ' gives &HF5.
        Data(2) = (&HF0) Or (&HF And address)
        ' value is untyped, so a value above 255 throws OverflowException on the conversion to
        ' Byte.
        Data(3) = value
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        ' Data(7) stays 0, so including it in the checksum gives the same sum as the seven bytes
        ' passed with length 7.
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "SetOtpParam ", 2)
    End Sub

    Function read_OTP(ByVal address As Byte) As String
        ' This function is reads OTP in slave mode
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data(8) As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID8
        Timestamp = Nothing
        Data = Nothing
        ' The whole frame is read on every call, and address only selects which byte is returned.
        Data = MasterTimer.Read_Frame(PID, 8, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "GetOtpParam", 1)
        If Data IsNot Nothing Then
            ' Bit 7 of Data(1) selects which layout the reply uses. When it is set, addresses 5
            ' and 6 have no value, and 8 and 9 are read from Data(5) and Data(6). When it is
            ' clear, 8 and 9 have no value.
            If (Data(1) And &H80) = &H80 Then
                If (address = &H5) Or (address = &H6) Then
                    Return "NaN Addr_" & address.ToString
                End If
                If (address = &H8) Or (address = &H9) Then
                    Return Data(address - 3).ToString("X2") & " Addr_" & address.ToString
                End If
                ' Only addresses 0 to 7 index directly into the eight bytes requested.
                Return Data(address).ToString("X2") & " Addr_" & address.ToString
            Else
                If (address = &H8) Or (address = &H9) Then
                    Return "NaN Addr_" & address.ToString
                End If
                Return Data(address).ToString("X2") & " Addr_" & address.ToString
            End If
        Else
            ' "ERROR" means no response arrived. Unlike the other reads, node state is not reset
            ' here.
            Return "ERROR"
        End If
    End Function

    Sub Set_2MotorPositions()
        ' This function sets position to 2 motors at once
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H8B
        Data(2) = &H80
        ' Positions go MSB first in this frame. PID0_SetDualPos, PID3_SetPosition and
        ' PID4_SetPosition send them LSB first.
        Data(3) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1MSB
        Data(4) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos1LSB
        Data(5) = &H81
        Data(6) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos2MSB
        Data(7) = &HFF And Eval623Stepper.MotorDriver623_627_Form.Pos2LSB
        ' The frame ID is 60, the diagnostic frame, so the classic checksum is used rather than
        ' the enhanced one.
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set_Posotion (2 motors)", 1)
    End Sub

    ''' <summary>
    ''' The three calls cover frame-ID slots 0 to 3, 4 to 7 and 8 to 11, in that order. PIDDummy
    ''' fills the last slot of the third range. A missing reply in one call resets node state but
    ''' does not stop the later calls.
    ''' </summary>
    Sub AssignID()
        ' This function will reassign Slave node ID with newly created frame ID
        ' It sends assign frame ID message for each of 3 ranges and reads response from the node 
        AssignID1(Eval623Stepper.MotorDriver623_627_Form.NAD, Eval623Stepper.MotorDriver623_627_Form.PID0, Eval623Stepper.MotorDriver623_627_Form.PID1, Eval623Stepper.MotorDriver623_627_Form.PID2, Eval623Stepper.MotorDriver623_627_Form.PID3)
        AssignID2(Eval623Stepper.MotorDriver623_627_Form.NAD, Eval623Stepper.MotorDriver623_627_Form.PID4, Eval623Stepper.MotorDriver623_627_Form.PID5, Eval623Stepper.MotorDriver623_627_Form.PID6, Eval623Stepper.MotorDriver623_627_Form.PID7)
        AssignID3(Eval623Stepper.MotorDriver623_627_Form.NAD, Eval623Stepper.MotorDriver623_627_Form.PID8, Eval623Stepper.MotorDriver623_627_Form.PID9, Eval623Stepper.MotorDriver623_627_Form.PID10, Eval623Stepper.MotorDriver623_627_Form.PIDDummy)
    End Sub

    Sub AssignID1(ByVal NAD As Byte, ByVal PID1 As Byte, ByVal PID2 As Byte, ByVal PID3 As Byte, ByVal PID4 As Byte)
        ' This function will reassign Slave node ID with newly created frame ID
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        ' 60 is &H3C, the LIN master request frame. Byte 1 (&H6) is a single-frame PCI with six
        ' data bytes, and &HB7 is the assign-frame-identifier-range service. Byte 3 is the start
        ' index: 0 here, 4 in AssignID2 and 8 in AssignID3.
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
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "AssignID1", 1)
        Data = Nothing
        ' &H7D is the protected identifier of the LIN slave response frame &H3D. The response is
        ' logged before the Nothing check, so a missing reply still appears in the log, with
        ' checksum 0.
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "AssignID1 resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    Sub AssignID2(ByVal NAD As Byte, ByVal PID1 As Byte, ByVal PID2 As Byte, ByVal PID3 As Byte, ByVal PID4 As Byte)
        ' This function will reassign Slave node ID with newly created frame ID
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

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
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "AssignID2", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "AssignID2 resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    Sub AssignID3(ByVal NAD As Byte, ByVal PID1 As Byte, ByVal PID2 As Byte, ByVal PID3 As Byte, ByVal PID4 As Byte)
        ' This function will reassign Slave node ID with newly created frame ID
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = NAD
        Data(1) = &H6
        Data(2) = &HB7
        Data(3) = &H8
        Data(4) = PID1
        Data(5) = PID2
        Data(6) = PID3
        Data(7) = PID4
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "AssignID3", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "AssignID3 resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    Sub PID0_SetDualPos()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        ReDim Data(6)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H8
        ' VMax fills the high nibble and VMin the low one. For example, VMax 3 with VMin 2 gives
        ' &H32.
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

    Sub PID0_SetMotorParam()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID0
        ReDim Data(6)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H9
        Data(2) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.Irun << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Ihold)
        Data(3) = (&HF0 And (Eval623Stepper.MotorDriver623_627_Form.VMax2 << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.VMin2)
        ' CInt(True) is -1, so shifting it sets every bit from the shift upward. Each mask keeps
        ' only its own bit. For example, AccShapeBit True with Acceleration 5 and the other flags
        ' False gives &H80 + 5 = &H85.
        Data(4) = (&H80 And (CInt(Eval623Stepper.MotorDriver623_627_Form.AccShapeBit) << 7)) + (&H40 And (CInt(Eval623Stepper.MotorDriver623_627_Form.ShaftBit) << 6)) + (&H20 And (CInt(Eval623Stepper.MotorDriver623_627_Form.IboostEnBit) << 5)) + (&H10 And (CInt(Eval623Stepper.MotorDriver623_627_Form.PWMBit) << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.Acceleration)
        Data(5) = (&HFF And Eval623Stepper.MotorDriver623_627_Form.Secureposition)
        ' Shift binds tighter than And, so the last term is bits 8 to 10 of Secureposition. For
        ' example, Secureposition &H5A3 puts &HA3 in Data(5) and 5 in the low three bits of
        ' Data(6). Tstab takes bits 5 to 7 and Stepmode bits 3 and 4.
        Data(6) = (&HE0 And (Eval623Stepper.MotorDriver623_627_Form.Tstab << 5)) + (&H18 And (Eval623Stepper.MotorDriver623_627_Form.Stepmode << 3)) + (&H7 And Eval623Stepper.MotorDriver623_627_Form.Secureposition >> 8)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Motor Param", 1)
    End Sub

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
        ' The masks &HE0, &H10 and &HF do not overlap, so + acts as Or. Keep the fields disjoint
        ' if one is widened.
        Data(5) = (&HE0 And (Eval623Stepper.MotorDriver623_627_Form.FS2StallEn << 5)) + (&H10 And (CInt(Eval623Stepper.MotorDriver623_627_Form.DC100StEnBit) << 4)) + (&HF And Eval623Stepper.MotorDriver623_627_Form.MinSamples)
        ' Bit 7 holds AccShape, bit 6 Shaft, bit 5 PWMJitter, bits 3 and 4 Stepmode and bits 0 to
        ' 2 UV3Thr.
        Data(6) = (&H80 And (CInt(Eval623Stepper.MotorDriver623_627_Form.AccShapeBit) << 7)) + (&H40 And (CInt(Eval623Stepper.MotorDriver623_627_Form.ShaftBit) << 6)) + (&H20 And (CInt(Eval623Stepper.MotorDriver623_627_Form.PWMJitterEnableBit) << 5)) + (&H18 And (Eval623Stepper.MotorDriver623_627_Form.Stepmode << 3)) + (&H7 And Eval623Stepper.MotorDriver623_627_Form.UV3Thr)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 7, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set Stall Param", 1)
    End Sub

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
    ''' A two-byte frame holding NAD and Command, with the enhanced checksum over PID1.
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
    ''' This frame has no NAD byte, only the position, LSB first.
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

    Sub PID6_GetActualPos()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = Eval623Stepper.MotorDriver623_627_Form.PID6
        ReDim Data(3)
        Timestamp = Nothing
        Data = Nothing
        ' Four bytes are requested. No reply resets node state, and a reply is only logged, not
        ' decoded.
        Data = MasterTimer.Read_Frame(PID, 4, Timestamp)
        EnhancedChecksum = CalculateEnhancedChecksum(0, PID, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_ActPos resp", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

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
    ''' A one-byte frame: only Command is placed in the data.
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
    Sub ReadByID()
        ' This function reads data from slave
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = Eval623Stepper.MotorDriver623_627_Form.NAD
        Data(1) = &H6
        ' &HB2 is the LIN read-by-identifier service, and byte 3 selects identifier 0.
        Data(2) = &HB2
        Data(3) = &H0
        Data(4) = &H24
        Data(5) = &H0
        Data(6) = &H28
        Data(7) = &H10
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        ' wait for 80 ms as described in LIN spec if not response then reset node states
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "ReadByID", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "ReadByID resp1", 1)
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
    End Sub

    Sub GoToSleep()
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = 60
        ReDim Data(7)
        ' A master request whose first byte is 0 is the LIN go-to-sleep command. The remaining
        ' bytes are &HFF.
        Data(0) = 0
        Data(1) = &HFF
        Data(2) = &HFF
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Go to Sleep", 1)
    End Sub

    ''' <summary>
    ''' Requires a node marked connected, otherwise error 601 is raised and nothing is sent.
    ''' </summary>
    Sub Set_LED_Control()
        ' This function sets LED intensity for calibrating LED the proper way
        Dim PID As Byte
        Dim Data() As Byte
        Dim Timestamp As DateTime
        Dim EnhancedChecksum As Byte

        ' set this controler only if node is connected
        If _Connected Then
            PID = &HA3
            ReDim Data(3)
            Data(0) = (&HC0 Or _NodeAddress)
            Data(1) = &H0
            Data(2) = &H0
            ' CInt(True) is -1, so multiplying by a negative mask gives the positive bit, and
            ' False gives 0. Bit 0 is always set. For example, with only CalEn and ControlEn True
            ' the byte is &H80 Or &H10 Or &H1 = &H91.
            Data(3) = (CInt(_CalEn) * -&H80) Or (CInt(_PWMFrequency) * -&H40) Or (CInt(_LEDsEn) * -&H20) Or (CInt(_ControlEn) * -&H10) Or (CInt(_LED3On) * -&H8) Or (CInt(_LED2On) * -&H4) Or (CInt(_LED1On) * -&H2) Or &H1
            EnhancedChecksum = CalculateChecksum(0, Data)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 4, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set_LED_Control command", 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    ''' <summary>
    ''' The diagonal values go in the first, four-byte frame and the six off-diagonal values in the
    ''' second, eight-byte frame, padded with &amp;HFF.
    ''' </summary>
    Sub Set_Cal_Param()
        ' This function write calibration matrix tot he chip RAM
        ' this setting is lost once slave chip powered up
        Dim PID As Byte
        Dim Data() As Byte
        Dim Timestamp As DateTime
        Dim EnhancedChecksum As Byte

        ' set this controler only if node is connected
        If _Connected Then
            PID = &H25
            ReDim Data(3)
            Data(0) = (&HC0 Or _NodeAddress)
            Data(1) = _Cal11
            Data(2) = _Cal22
            Data(3) = _Cal33
            EnhancedChecksum = CalculateChecksum(0, Data)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 4, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set_Cal_Param1 command", 1)

            ' The same Timestamp variable is passed again and is not cleared between the two
            ' frames.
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
            EnhancedChecksum = CalculateChecksum(0, Data)
            MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set_Cal_Param2 command", 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    Sub Set_OTP_Param(ByVal address As Byte, ByVal data As Byte)
        ' this function is used to manually reprogram OTP
        Dim PID As Byte
        Dim byData() As Byte
        Dim Timestamp As DateTime
        Dim EnhancedChecksum As Byte

        ' set this controler only if node is connected
        If _Connected Then
            PID = &HE7
            ReDim byData(3)
            byData(0) = (&HC0 Or _NodeAddress)
            byData(1) = &HFF
            ' address is Or'ed under &HF0, so only 0 to &HF keep the high nibble intact. For
            ' example, address 5 gives &HF5.
            byData(2) = (&HF0 Or address)
            byData(3) = data
            EnhancedChecksum = CalculateChecksum(0, byData)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, byData, EnhancedChecksum, 4, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, byData, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set_OTP_Param command, OTP address: " & address.ToString("X2"), 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    Sub Set_Signal_Response_Address()
        Dim PID As Byte
        Dim byData() As Byte
        Dim Timestamp As DateTime
        Dim EnhancedChecksum As Byte

        If _Connected Then
            PID = &H20
            ReDim byData(1)
            byData(0) = (&HC0 Or _NodeAddress)
            byData(1) = &HFF
            EnhancedChecksum = CalculateChecksum(0, byData)
            Timestamp = Nothing
            MasterTimer.Write_Frame(PID, byData, EnhancedChecksum, 2, Timestamp)
            Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, byData, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Set_Signal_response_Address", 1)
        Else
            Err.Raise(601, , "Accesed node is not connected, please scan network")
        End If
    End Sub

    Sub Get_Full_Status()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

        PID = 60
        ReDim Data(7)
        Data(0) = &H80
        Data(1) = &H81
        ' &HC0 Or address only stays correct for addresses 0 to &H3F. The reply check below
        ' compares just the low six bits, so a larger address can never match.
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Get_Full_Status request command", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Full_Status response command", 1)
        ' No response clears every status field and _Connected without raising. The caller only
        ' sees Connected turn False.
        If Data Is Nothing Then
            ' node is not connected
            Set_Default_Values()
            Exit Sub
        End If
        ' check if this is response for right node
        If (Data(0) And &H3F) <> _NodeAddress Then
            ' Err.Raise throws, so on a mismatch no status field is updated and _Connected keeps
            ' its previous value.
            Err.Raise(606, NodeAddress.ToString, "Node address mismatch")
            Exit Sub
        End If
        ' decode node status
        _Connected = True
        ' Only a reply from the addressed node gets here and sets _Connected True. Connect is the
        ' only other place that sets it.
        _DataErr = CBool(Data(2) And &H4)
        _HeaderErr = CBool(Data(2) And &H2)
        _BitErr = CBool(Data(2) And &H1)
        _VBBUV = CBool(Data(3) And &H20)
        _VBBReset = CBool(Data(3) And &H10)
        _Tsd = CBool(Data(3) And &H8)
        _Tw = CBool(Data(3) And &H4)
        _Tinfo = Data(3) And &H3
        ' The masked high nibble divides exactly. For example, Data(4) = &HA9 gives TStatus 10,
        ' RetryState True and LED1Error 1.
        _TStatus = (Data(4) And &HF0) / &H10
        _RetryState = CBool(Data(4) And &H8)
        _LED1Error = Data(4) And &H7
        ' LED3Error uses bits 4 to 6 and LED2Error bits 0 to 2 of the same byte.
        _LED3Error = (Data(5) And &H70) / &H10
        _LED2Error = Data(5) And &H7
        _LED3On = CBool(Data(6) And &H80)
        _LED2On = CBool(Data(6) And &H40)
        _LED1On = CBool(Data(6) And &H20)
        _LEDsEn = CBool(Data(6) And &H10)
        _GroupID = Data(6) And &HF
    End Sub

    Sub Get_Actual_Param1()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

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
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Get_Actual_Param1 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Actual_Param1 response command", 1)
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
        ' The diagonal Cal values come from this response. Get_OTP_Param writes into the same
        ' fields, so whichever of the two runs last decides the values.
        _Cal11 = Data(4)
        _Cal22 = Data(5)
        _Cal33 = Data(6)
        _FadingEn = CBool(Data(7) And &H80)
        _FadingSlope = CBool(Data(7) And &H40)
        _FadingTime = Data(7) And &H3F
    End Sub

    Sub Get_Actual_Param2()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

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
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Get_Actual_Param2 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Actual_Param2 response command", 1)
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
        ' Get_OTP_Param also sets PWMFrequency, ControlEn and GroupID from its second reply. The
        ' last call wins.
        _CalEn = CBool(Data(7) And &H80)
        _PWMFrequency = CBool(Data(7) And &H40)
        _ControlEn = CBool(Data(7) And &H10)
        _GroupID = Data(7) And &HF
    End Sub

    Sub Get_OTP_Param()
        ' this function reads actual data from slave node
        Dim PID As Byte
        Dim Timestamp As DateTime
        Dim Data() As Byte
        Dim EnhancedChecksum As Byte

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
        EnhancedChecksum = CalculateChecksum(0, Data)
        Timestamp = Nothing
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Get_OTP_Param1 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_OTP_Param1 response command", 1)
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
        ' Only these bits of Data(1) and Data(3) are decoded. Data(2) is not read.
        _Ballast = CBool(Data(1) And &H1)
        _DefaultBit = CBool(Data(3) And &H80)
        _ErrOff = CBool(Data(3) And &H40)
        _TwProg = CBool(Data(3) And &H20)
        _LockBit1 = CBool(Data(4) And &H80)
        _CmdsOff = CBool(Data(4) And &H40)
        ' Cal11 to Cal13 are overwritten with the OTP contents here, replacing any values read by
        ' Get_Actual_Param1/2.
        _Cal11 = Data(5)
        _Cal12 = Data(6)
        _Cal13 = Data(7)

        ' send second command now
        PID = 60
        ' The response array is reused as the request buffer. All eight bytes are rewritten before
        ' the second request is sent. If the first reply fails, the second request is never sent.
        Data(0) = &H80
        Data(1) = &H85
        Data(2) = (&HC0 Or _NodeAddress)
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        EnhancedChecksum = CalculateChecksum(0, Data)
        MasterTimer.Write_Frame(PID, Data, EnhancedChecksum, 8, Timestamp)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, PID, Data, EnhancedChecksum, False, "Node " & _NodeAddress.ToString, "Get_OTP_Param2 request command", 1)
        Data = MasterTimer.Read_Frame(&H7D, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H7D, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_OTP_Param2 response command", 1)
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

        ' LockBit2 shares Data(7) with the PWM, control and group fields, just as in
        ' Get_Actual_Param2.
        _LockBit2 = CBool(Data(7) And &H80)
        _PWMFrequency = CBool(Data(7) And &H40)
        _ControlEn = CBool(Data(7) And &H10)
        _GroupID = Data(7) And &HF
    End Sub

    Sub Get_Status()
        ' this function reads actual data from slave node
        Dim Timestamp As DateTime
        Dim Data(1) As Byte
        Dim EnhancedChecksum As Byte

        Timestamp = Nothing
        ' This is a two-byte read: byte 0 is checked against the node address and byte 1 carries
        ' the flags.
        Data = MasterTimer.Read_Frame(&H11, 2, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H11, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Status command", 1)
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
        ' Bit 5 of Data(1) is not decoded.
        _Tw = CBool(Data(1) And &H40)
        _RetryState = CBool(Data(1) And &H10)
        _LED3ErrorFlag = CBool(Data(1) And &H8)
        _LED2ErrorFlag = CBool(Data(1) And &H4)
        _LED1ErrorFlag = CBool(Data(1) And &H2)
        _LINErr = CBool(Data(1) And &H1)
    End Sub

    Sub Get_LED_Control()
        ' this function reads data from slave node
        Dim Timestamp As DateTime
        Dim Data(1) As Byte
        Dim EnhancedChecksum As Byte

        Timestamp = Nothing
        Data = MasterTimer.Read_Frame(&H50, 2, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H50, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_LED_Control command", 1)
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

    Sub Get_Color()
        ' this function reads data from slave node
        Dim Timestamp As DateTime
        Dim Data(7) As Byte
        Dim EnhancedChecksum As Byte

        Timestamp = Nothing
        Data = MasterTimer.Read_Frame(&H92, 8, Timestamp)
        EnhancedChecksum = CalculateChecksum(0, Data)
        Eval623Stepper.MotorDriver623_627_Form.write_message(Timestamp, &H92, Data, EnhancedChecksum, True, "Node " & _NodeAddress.ToString, "Get_Color command", 1)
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
        ' Each ModData value is 11 bits, from 0 to 2047: the low byte plus bits 0 to 2 of the next
        ' byte shifted up by 8. For example, &H3C with &H05 gives 5 * 256 + 60 = 1340. Bit 3 of
        ' that byte is the "of" flag.
        LED2ModData = ((Data(4) And &H7) * &H100) + Data(3)
        LED3ModData = ((Data(6) And &H7) * &H100) + Data(5)
        LED1of = CBool(Data(2) And &H8)
        LED2of = CBool(Data(4) And &H8)
        LED3of = CBool(Data(6) And &H8)
        ' Intensity comes from the high nibble of Data(6), the same byte that holds LED3's high
        ' bits. These assignments go through the property setters, so Intensity is clamped to 15
        ' and FadingTime to &H3F, ranges the masks already ensure.
        Intensity = (Data(6) And &HF0) / &H10
        FadingEn = CBool(Data(7) And &H80)
        FadingSlope = CBool(Data(7) And &H40)
        FadingTime = Data(7) And &H3F
    End Sub

    ''' <summary>
    ''' These values match the field initializers. Fields not listed here, such as the lock bits,
    ''' LowBaud, XYZ, the ModData values, the "of" flags and the LED error flags, keep their last
    ''' decoded values.
    ''' </summary>
    Private Sub Set_Default_Values()
        _BitErr = False
        _Cal11 = 0
        _Cal12 = 0
        _Cal13 = 0
        _Cal21 = 0
        _Cal22 = 0
        _Cal23 = 0
        _Cal31 = 0
        _Cal32 = 0
        _Cal33 = 0
        _CalEn = False
        _CmdsOff = False
        _Connected = False
        _ControlEn = True
        _DataErr = False
        _DefaultBit = False
        _Ballast = False
        _ErrOff = False
        _FadingEn = False
        _FadingSlope = False
        _FadingTime = 0
        _GroupID = 0
        _HeaderErr = False
        _Intensity = 0
        _LED1Error = 0
        _LED1Mod = 0
        _LED1On = False
        _LED2Error = 0
        _LED2Mod = 0
        _LED2On = False
        _LED3Error = 0
        _LED3Mod = 0
        _LED3On = False
        _LEDsEn = False
        _PWMFrequency = True
        _RetryState = False
        _Tinfo = 0
        _Tsd = False
        _TStatus = 0
        _Tw = False
        _TwProg = False
        _TwProg2 = False
        _UpdateMode = 0
        _VBBReset = True
    End Sub

    ''' <summary>
    ''' Classic LIN checksum over the data bytes only. The frames sent with ID 60 and read from
    ''' &amp;H7D use it, because LIN diagnostic frames always carry the classic checksum. The
    ''' fixed-ID frames below use it as well.
    ''' </summary>
    Function CalculateChecksum(ByVal Id As Byte, ByRef FData() As Byte) As Byte
        ' to calculate checksum array must be initialized
        If FData Is Nothing Then Exit Function
        ' start calculating LIN checksum
        Dim Checksum As UInteger
        Dim i As Integer
        Checksum = Id
        For i = 0 To FData.Length - 1
            ' Subtracting 255 whenever the sum passes 255 drops the carry and adds it back in at
            ' bit 0. For example, &HF0 + &H20 = 272, which becomes 17 (&H11), and the result is
            ' &H11 Xor &HFF = &HEE.
            Checksum = CUInt(Checksum + FData(i))
            ' Carry bit handling
            If Checksum > 255 Then Checksum = Checksum - 255
        Next i
        ' With Id = 0, as every caller here passes, the running sum stays within 0 to 255 after
        ' each step, so the Xor result fits in a Byte.
        Return Checksum Xor &HFF
    End Function

    ''' <summary>
    ''' Enhanced LIN checksum: the identifier byte is added into the sum before the data, unlike
    ''' CalculateChecksum. For example, identifier &amp;HC1 with data &amp;H01, &amp;H02 sums to
    ''' &amp;HC4, and &amp;HC4 Xor &amp;HFF gives &amp;H3B.
    ''' </summary>
    Function CalculateEnhancedChecksum(ByVal Id As Byte, ByVal Identifier As Byte, ByRef FData() As Byte) As Byte
        ' to calculate checksum array must be initialized
        If FData Is Nothing Then Exit Function
        ' start calculating LIN checksum
        Dim Checksum As UInteger
        Dim i As Integer
        Checksum = Id
        Checksum = Checksum + Identifier
        For i = 0 To FData.Length - 1
            Checksum = CUInt(Checksum + FData(i))
            ' Carry bit handling
            If Checksum > 255 Then Checksum = Checksum - 255
        Next i
        Return Checksum Xor &HFF
    End Function

    ''' <summary>
    ''' Sets the connection state directly. Otherwise it is only set True by a matching
    ''' Get_Full_Status reply and cleared by Set_Default_Values.
    ''' </summary>
    Sub Connect(ByVal con As Boolean)
        _Connected = con
    End Sub
End Class
