Partial Public Class CNode
    Private MasterTimer As CTimer
    Private _Connected As Boolean = False 'Flag used to check if CNode matches a node in the Serial Bus
    Private _NodeAddress As Byte = 0 '(MSB used for parity bit and LSB used to store address: 0-15): Holds information about the Node annexed to the CNode. DO NOT MODIFY OUTSIDE THE CONSTRUCTOR
    Private _GroupID As Byte = 0 '(0-15): Holds GroupID the node is configured on OTP
    'Control command variables
    '   LED1Mod (0-2)
    Private _LED1Mod As Byte = 0
    '   LED2Mod (0-2)
    Private _LED2Mod As Byte = 0
    '   LED3Mod (0-2)
    Private _LED3Mod As Byte = 0
    '   Intensity (0-15)
    Private _Intensity As Byte = 0
    '   PWMFrequency (1=132 Hz, 0=264 Hz)
    Private _PWMFrequency As Boolean = True 'Default value is 1
    '   UpdateMode (0=Direct update, 1=Synchronous update through PWMNode Command, 2=PWMNode update at next frame start of the RGB# of the node, 3=Fading update)
    Private _UpdateMode As Byte = 0
    '   LED1ModData (0-16383)
    Private _LED1ModData As Integer = 0
    '   LED2ModData (0-16383)
    Private _LED2ModData As Integer = 0
    '   LED3ModData (0-16383)
    Private _LED3ModData As Integer = 0
    '   LED1of
    Private _LED1of As Boolean = False
    '   LED2of
    Private _LED2of As Boolean = False
    '   LED3of
    Private _LED3of As Boolean = False
    '   Cal11
    Private _Cal11 As Byte = 0
    '   Cal12
    Private _Cal12 As Byte = 0
    '   Cal13
    Private _Cal13 As Byte = 0
    '   Cal21
    Private _Cal21 As Byte = 0
    '   Cal22
    Private _Cal22 As Byte = 0
    '   Cal23
    Private _Cal23 As Byte = 0
    '   Cal31
    Private _Cal31 As Byte = 0
    '   Cal32
    Private _Cal32 As Byte = 0
    '   Cal33
    Private _Cal33 As Byte = 0
    '   CalEn
    Private _CalEn As Boolean = False
    '   XYZ (Data from calibration command)
    Private _XYZ(2, 2) As Double
    Private _UseForCalc As Boolean = False
    Private _DefaultValues As Boolean = True

    'Status variables
    '   Tw
    Private _Tw As Boolean = False
    '   Tsd
    Private _Tsd As Boolean = False
    '   Tinfo
    Private _Tinfo As Byte = 0
    '   ControlEn
    Private _ControlEn As Boolean = True 'Changing the default state to true. Can't trust the False state i receive.
    '   TStatus
    Private _TStatus As Byte = 0
    '   FadingEn
    Private _FadingEn As Boolean = False
    '   FadingSlope
    Private _FadingSlope As Boolean = False
    '   FadingTime
    Private _FadingTime As Byte = 0
    '   LEDsEn
    Private _LEDsEn As Boolean = False
    '   LED1On
    Private _LED1On As Boolean = False
    '   LED2On
    Private _LED2On As Boolean = False
    '   LED3On
    Private _LED3On As Boolean = False
    '   LED1Error
    Private _LED1Error As Byte = 0
    '   LED2Error
    Private _LED2Error As Byte = 0
    '   LED3Error
    Private _LED3Error As Byte = 0
    '   LED1ErrorFlag
    Private _LED1ErrorFlag As Boolean = False
    '   LED2ErrorFlag
    Private _LED2ErrorFlag As Boolean = False
    '   LED3ErrorFlag
    Private _LED3ErrorFlag As Boolean = False
    '   LINErr
    Private _LINErr As Boolean = False
    '   DataErr
    Private _DataErr As Boolean = False
    '   HeaderErr
    Private _HeaderErr As Boolean = False
    '   BitErr
    Private _BitErr As Boolean = False
    '   DefaultBit
    Private _DefaultBit As Boolean = False
    '   ErrOff
    Private _ErrOff As Boolean = False
    '   TwProg
    Private _TwProg As Boolean = False
    '   TwProg2
    Private _TwProg2 As Boolean = False
    '   CmdsOff
    Private _CmdsOff As Boolean = False
    '   RetryState
    Private _RetryState As Boolean = False
    '   VBBReset
    Private _VBBReset As Boolean = True 'Changing the default state to true. Can't trust the False state i receive.
    '   LowBaud
    Private _LowBaud As Boolean = True
    '   Ballast
    Private _Ballast As Boolean = False
    '   VBBUV
    Private _VBBUV As Boolean = False
    '   LockBit0
    Private _LockBit0 As Boolean = False
    '   LockBit1
    Private _LockBit1 As Boolean = False
    '   LockBit2
    Private _LockBit2 As Boolean = False
    '   OSC
    Private _OSC As Byte = 0
    '   ZAP
    Private _ZAP As Byte = 0
    '   TSDd
    Private _TSDd As Byte = 0
    '   BG
    Private _BG As Byte = 0
    '   PPOL
    Private _PPOL As Byte = 0

    ''' <summary>
    ''' Node Architecture constructor.  
    ''' The timer is shared, not owned: every node built with it sends its frames through the same
    ''' object.
    ''' </summary>
    ''' <param name="NodeAddress">Holds the pure (LSB & parity bit) value of a node address</param>
    ''' <remarks>CNode should be initialized only with the pure value of a node address. CNode will not verify the validity of the address.</remarks>
    Public Sub New(ByVal NodeAddress As Byte, ByRef MTimer As CTimer)
        ' NodeAddress has no setter, so this is the only place the address is assigned.
        _NodeAddress = NodeAddress 'CNode will not verify the validity of the address
        _Connected = False 'Flag which shows if the Node is connected to the LIN network
        _GroupID = 0 'If no Group ID exists, then value is 0
        MasterTimer = MTimer 'Copy the timer object to perform all master functions
    End Sub

    ''' <summary>Flag which shows if the Node is connected to the LIN network</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Connected() As Boolean
        Get
            Return _Connected
        End Get
    End Property

    ''' <summary>Value of the Node Address + parity bit</summary>
    ''' <returns>ID value</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NodeAddress() As Byte
        Get
            Return _NodeAddress
        End Get
    End Property

    ''' <summary>GroupID variable between 0-15</summary>
    ''' <remarks></remarks>
    Public Property GroupID() As Byte
        Get
            Return _GroupID
        End Get
        Set(ByVal value As Byte)
            ' Values above 15 are clamped, not masked, so 20 becomes 15 and not 4.
            If value > 15 Then value = 15
            _GroupID = value
        End Set
    End Property

    ''' <summary>LED1 Mode</summary>
    ''' <remarks></remarks>
    Public Property LED1Mod() As Byte
        Get
            Return _LED1Mod
        End Get
        Set(ByVal value As Byte)
            _LED1Mod = value
        End Set
    End Property

    ''' <summary>LED2 Mode</summary>
    ''' <remarks></remarks>
    Public Property LED2Mod() As Byte
        Get
            Return _LED2Mod
        End Get
        Set(ByVal value As Byte)
            _LED2Mod = value
        End Set
    End Property

    ''' <summary>LED3 Mode</summary>
    ''' <remarks></remarks>
    Public Property LED3Mod() As Byte
        Get
            Return _LED3Mod
        End Get
        Set(ByVal value As Byte)
            _LED3Mod = value
        End Set
    End Property

    ''' <summary>Byte value holding LEDs Intensity</summary>
    ''' <remarks></remarks>
    Public Property Intensity() As Byte
        Get
            Return _Intensity
        End Get
        Set(ByVal value As Byte)
            ' Clamped the same way as GroupID: anything over 15 is stored as 15.
            If value > 15 Then value = 15
            _Intensity = value
        End Set
    End Property

    ''' <summary>Indicates the value of the PWM frequency. True states a PWM frequency of 132Hz. False states a PWM frequency of 264Hz</summary>
    ''' <remarks></remarks>
    Public Property PWMFrequency() As Boolean
        Get
            Return _PWMFrequency
        End Get
        Set(ByVal value As Boolean)
            _PWMFrequency = value
        End Set
    End Property

    ''' <summary>Byte value holding Mode Update bits</summary>
    ''' <remarks></remarks>
    Public Property UpdateMode() As Byte
        Get
            Return _UpdateMode
        End Get
        Set(ByVal value As Byte)
            ' Clamped to 3, so every value from 4 to 255 selects mode 3.
            If value > 3 Then value = 3
            _UpdateMode = value
        End Set
    End Property

    ''' <summary>Word type value</summary>
    ''' <remarks>CInt rounds fractional values to the nearest even number (2.5 becomes 2).</remarks>
    Public Property LED1ModData() As Object
        Get
            Return _LED1ModData
        End Get
        Set(ByVal value As Object)
            ' The Object is converted to Integer when stored, and a value that cannot convert
            ' throws. No range limit is applied here. Reads return a boxed Integer.
            _LED1ModData = value
        End Set
    End Property

    ''' <summary>Word type value</summary>
    ''' <remarks></remarks>
    Public Property LED2ModData() As Object
        Get
            Return _LED2ModData
        End Get
        Set(ByVal value As Object)
            _LED2ModData = value
        End Set
    End Property

    ''' <summary>This is also a WordType</summary>
    ''' <remarks></remarks>
    Public Property LED3ModData() As Object
        Get
            Return _LED3ModData
        End Get
        Set(ByVal value As Object)
            _LED3ModData = value
        End Set
    End Property

    Public Property LED1of() As Boolean
        Get
            Return _LED1of
        End Get
        Set(ByVal value As Boolean)
            _LED1of = value
        End Set
    End Property

    Public Property LED2of() As Boolean
        Get
            Return _LED2of
        End Get
        Set(ByVal value As Boolean)
            _LED2of = value
        End Set
    End Property

    Public Property LED3of() As Boolean
        Get
            Return _LED3of
        End Get
        Set(ByVal value As Boolean)
            _LED3of = value
        End Set
    End Property


    ''' <summary>LED Calibration Matrix C11 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal11() As Byte
        Get
            Return _Cal11
        End Get
        Set(ByVal value As Byte)
            _Cal11 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C12 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal12() As Byte
        Get
            Return _Cal12
        End Get
        Set(ByVal value As Byte)
            _Cal12 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C13 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal13() As Byte
        Get
            Return _Cal13
        End Get
        Set(ByVal value As Byte)
            _Cal13 = value
        End Set
    End Property

    ''' <summary>
    ''' LED Calibration Matrix C21 parameter
    ''' </summary>
    ''' <value>
    ''' </value>
    ''' <remarks>
    ''' </remarks>
    Public Property Cal21() As Byte
        Get
            Return _Cal21
        End Get
        Set(ByVal value As Byte)
            _Cal21 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C22 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal22() As Byte
        Get
            Return _Cal22
        End Get
        Set(ByVal value As Byte)
            _Cal22 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C23 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal23() As Byte
        Get
            Return _Cal23
        End Get
        Set(ByVal value As Byte)
            _Cal23 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C31 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal31() As Byte
        Get
            Return _Cal31
        End Get
        Set(ByVal value As Byte)
            _Cal31 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C32 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal32() As Byte
        Get
            Return _Cal32
        End Get
        Set(ByVal value As Byte)
            _Cal32 = value
        End Set
    End Property

    ''' <summary>LED Calibration Matrix C33 parameter</summary>
    ''' <remarks></remarks>
    Public Property Cal33() As Byte
        Get
            Return _Cal33
        End Get
        Set(ByVal value As Byte)
            _Cal33 = value
        End Set
    End Property

    ''' <summary>CalEN parameter</summary>
    ''' <remarks></remarks>
    ''' <value>
    ''' </value>
    Public Property CalEn() As Boolean
        Get
            Return _CalEn
        End Get
        Set(ByVal value As Boolean)
            _CalEn = value
        End Set
    End Property

    ''' <summary>
    ''' Parameter holding the XYZ Colors
    ''' </summary>
    ''' <param name="i">Row index</param>
    ''' <param name="j">Column index</param>
    ''' <value>
    ''' </value>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Default Public Property XYZij(ByVal i As Integer, ByVal j As Integer) As Double
        Get
            ' Out-of-range indices read as 0.0 instead of throwing.
            If (0 <= i And i < 3) And (0 <= j And j < 3) Then
                Return _XYZ(i, j)
            End If
            Return 0.0
        End Get
        Set(ByVal value As Double)
            ' Writes with out-of-range indices are dropped without any error.
            If (0 <= i And i < 3) And (0 <= j And j < 3) Then
                _XYZ(i, j) = value
            End If

        End Set
    End Property

    ''' <summary>XYZ</summary>
    ''' <remarks>Callers can change entries without the range check in XYZij.</remarks>
    Public ReadOnly Property XYZ() As Double(,)
        Get
            ' This returns the node's own array, not a copy, so any change made through it changes
            ' this node's matrix.
            Return _XYZ
        End Get
    End Property

    ''' <summary>Indicates if this CNode should be used to calculate the color.</summary>
    ''' <remarks></remarks>
    Public Property UseForCalc() As Boolean
        Get
            Return _UseForCalc
        End Get
        Set(ByVal value As Boolean)
            _UseForCalc = value
        End Set
    End Property

    ''' <summary>
    ''' Variable which shows whether the node RGB values are assigned or not.
    ''' 
    ''' </summary>
    ''' <value>
    ''' If false, then the node data is not assigned.
    ''' </value>
    ''' <returns>
    ''' Returns true if values are read. Else, returns false.
    ''' </returns>
    ''' <remarks></remarks>
    Public Property DefaultValues() As Boolean
        Get
            Return _DefaultValues
        End Get
        Set(ByVal value As Boolean)
            _DefaultValues = value
        End Set
    End Property

    '============================================================

    ''' <summary>TW status variable</summary>
    ''' <remarks>Indicates a state of over-temperature warning</remarks>
    Public ReadOnly Property Tw() As Boolean
        Get
            Return _Tw
        End Get
    End Property

    ''' <summary>Tsd status variable</summary>
    ''' <remarks>Thermal shutdown. Shows if the device is in protection</remarks>
    Public ReadOnly Property Tsd() As Boolean
        Get
            Return _Tsd
        End Get
    End Property

    ''' <summary>"1 byte to show the Inforamtion on the status of the Thermal conditions</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Tinfo() As Byte
        Get
            Return _Tinfo
        End Get
    End Property

    '=========================================================

    ''' <summary>Control 1 byte to enable/disable Control command</summary>
    ''' <remarks></remarks>
    Public Property ControlEn() As Boolean
        Get
            Return _ControlEn
        End Get
        Set(ByVal value As Boolean)
            _ControlEn = value
        End Set
    End Property

    ''' <summary>TStatus, 1 byte to show the Thermal Status on the LED driver</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property TStatus() As Byte
        Get
            Return _TStatus
        End Get
    End Property

    ''' <summary>FadingEn, indicates if the Fading Command is used or not</summary>
    ''' <remarks></remarks>
    Public Property FadingEn() As Boolean
        Get
            Return _FadingEn
        End Get
        Set(ByVal value As Boolean)
            _FadingEn = value
        End Set
    End Property

    ''' <summary>FadingSlope, indicates if the LED(s) current should be increasing or decreasing is Fading Mode is enabled</summary>
    ''' <remarks></remarks>
    Public Property FadingSlope() As Boolean
        Get
            Return _FadingSlope
        End Get
        Set(ByVal value As Boolean)
            _FadingSlope = value
        End Set
    End Property

    ''' <summary>FadingTime, amount of time the Fading Mode is used, between 0-63</summary>
    ''' <remarks></remarks>
    Public Property FadingTime() As Byte
        Get
            Return _FadingTime
        End Get
        Set(ByVal value As Byte)
            ' Clamped rather than wrapped, so 100 is stored as 63.
            If value > 63 Then value = 63
            _FadingTime = value
        End Set
    End Property

    ''' <summary>LEDsEn, indicates if the PWM Generators are enabled to drive the LEDs connected to Out1, Out2 or Out3</summary>
    ''' <remarks></remarks>
    Public Property LEDsEn() As Boolean
        Get
            Return _LEDsEn
        End Get
        Set(ByVal value As Boolean)
            _LEDsEn = value
        End Set
    End Property

    ''' <summary>
    ''' LED1On parameter.
    ''' </summary>
    ''' <value>True for on. False for off.</value>
    ''' <returns>Returns True if the LED is enabled. Else, False.</returns>
    ''' <remarks></remarks>
    Public Property LED1On() As Boolean
        Get
            Return _LED1On
        End Get
        Set(ByVal value As Boolean)
            _LED1On = value
        End Set
    End Property

    ''' <summary>Same as LED1On, only for LED2</summary>
    ''' <remarks></remarks>
    Public Property LED2On() As Boolean
        Get
            Return _LED2On
        End Get
        Set(ByVal value As Boolean)
            _LED2On = value
        End Set
    End Property

    ''' <summary>Same as LED1On, only for LED3</summary>
    ''' <remarks></remarks>
    Public Property LED3On() As Boolean
        Get
            Return _LED3On
        End Get
        Set(ByVal value As Boolean)
            _LED3On = value
        End Set
    End Property

    ''' <summary>LED1Error, shows the status of error in LED current in Out1</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LED1Error() As Byte
        Get
            Return _LED1Error
        End Get
    End Property

    ''' <summary>LED2Error, shows the status of error in LED current in Out2</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LED2Error() As Byte
        Get
            Return _LED2Error
        End Get
    End Property

    ''' <summary>
    ''' LED3 error parameter.
    ''' </summary>
    ''' <value>
    ''' The driver monitors an error in the LED current of Out3
    ''' </value>
    ''' <returns>LED3Error</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LED3Error() As Byte
        Get
            Return _LED3Error
        End Get
    End Property

    ''' <summary>LED1ErrorFlag, shows the status of error in LED current in Out1</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LED1ErrorFlag() As Boolean
        Get
            Return _LED1ErrorFlag
        End Get
    End Property

    ''' <summary>LED2ErrorFlag, shows the status of error in LED current in Out2</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LED2ErrorFlag() As Boolean
        Get
            Return _LED2ErrorFlag
        End Get
    End Property

    ''' <summary>LED3ErrorFlag, shows the status of error in LED current in Out3</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LED3ErrorFlag() As Boolean
        Get
            Return _LED3ErrorFlag
        End Get
    End Property

    ''' <summary>LINErr. Shows the status of a LIN Error indication (1 = Escape Sequence or hot-plug wake-up, 0 = no event)</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LINErr() As Boolean
        Get
            Return _LINErr
        End Get
    End Property

    ''' <summary>DataErr, shows the status of Data Error. The node was expecting more data (1 = two missing frames, 0 = correct condition)</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property DataErr() As Boolean
        Get
            Return _DataErr
        End Get
    End Property

    ''' <summary>HeaderErr, shows the status of Header error. Only 4 bytes were used in a communication</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property HeaderErr() As Boolean
        Get
            Return _HeaderErr
        End Get
    End Property

    ''' <summary>BitErr, shows the status of a bit error or received checksum error (1 = Bit or Checksum error detection, 0 = correct communication)</summary>
    ''' <remarks></remarks>
    Public ReadOnly Property BitErr() As Boolean
        Get
            Return _BitErr
        End Get
    End Property

    ''' <summary>DefaultBit is used to indicate whether the OTP memory contains pre-programmed values.</summary>
    ''' <remarks>Once the OTP memory has been burned with a TW value, this bit status will no longer be used.</remarks>
    Public Property DefaultBit() As Boolean
        Get
            Return _DefaultBit
        End Get
        Set(ByVal value As Boolean)
            _DefaultBit = value
        End Set
    End Property

    ''' <summary>The ErrOff bit determines if the device will respond to bad data, CRC errors and other corrupt information. Check datasheet for more details</summary>
    ''' <remarks></remarks>
    Public Property ErrOff() As Boolean
        Get
            Return _ErrOff
        End Get
        Set(ByVal value As Boolean)
            _ErrOff = value
        End Set
    End Property

    ''' <summary>
    ''' TwProg.
    ''' </summary>
    ''' <value>1 = dire Tw has been programmed to the device</value>
    ''' <returns>Shows if Tw has already been programmed to the device</returns>
    ''' <remarks>Once TwProg, it is suggested never to set it to false</remarks>
    Public Property TwProg() As Boolean
        Get
            Return _TwProg
        End Get
        Set(ByVal value As Boolean)
            _TwProg = value
        End Set
    End Property

    ''' <summary>
    ''' TwProg2.
    ''' </summary>
    ''' <value> 1 = delay shorting enabled, suggested value once True</value>
    ''' <remarks>ReProgramming issues, tprog2 steps get shortened and should be used once tprog is true</remarks>
    Public Property TwProg2() As Boolean
        Get
            Return _TwProg2
        End Get
        Set(ByVal value As Boolean)
            _TwProg2 = value
        End Set
    End Property

    ''' <summary>
    ''' CmdsOff.
    ''' </summary>
    ''' <remarks>Enables the driver to verify that the LIN messages are complying with the LIN spec. If this Bit is ‘1’, then the device will treat all frames as if it were corrupt</remarks>
    Public Property CmdsOff() As Boolean
        Get
            Return _CmdsOff
        End Get
        Set(ByVal value As Boolean)
            _CmdsOff = value
        End Set
    End Property

    ''' <summary>
    ''' RetryState.
    ''' </summary>
    ''' <remarks> RetryState is set to one whenever there is a scenario that relates to programming the OTP memory through LIN. After the initial value, the OTP memory will not have default values.</remarks>
    Public ReadOnly Property RetryState() As Boolean
        Get
            Return _RetryState
        End Get
    End Property

    ''' <summary>
    ''' VBBReset.
    ''' </summary>
    ''' <value></value>
    ''' <returns> A VBB Reset is performed by disabling the VBB output pin under certain conditions relating to the LIN supply voltage</returns>
    ''' <remarks>VBBReset is Described in "The internal power* rails"</remarks>
    Public ReadOnly Property VBBReset() As Boolean
        Get
            Return _VBBReset
        End Get
    End Property

    ''' <summary>
    ''' LowBaud.
    ''' </summary>
    ''' <remarks>Configures the bit rate between high and low, used for ADC measure</remarks>
    Public Property LowBaud() As Boolean
        Get
            Return _LowBaud
        End Get
        Set(ByVal value As Boolean)
            _LowBaud = value
        End Set
    End Property

    ''' <summary>
    ''' Ballast.
    ''' </summary>
    ''' <remarks>Currently Derated, set always false</remarks>
    Public Property Ballast() As Boolean
        Get
            Return _Ballast
        End Get
        Set(ByVal value As Boolean)
            _Ballast = value
        End Set
    End Property

    ''' <summary>
    ''' VBBUV.
    ''' </summary>
    ''' <remarks>VBB under voltage (1 = Under voltage, 0 = correct condition). VBB Under Voltage is described in "The internal power* rails"</remarks>
    Public ReadOnly Property VBBUV() As Boolean
        Get
            Return _VBBUV
        End Get
    End Property

    'LockBitsStatus
    ''' <summary>
    ''' LockBit0. 
    ''' </summary>
    ''' <remarks> Software control bits. A way to write protect the INITIAL_NAD, PID_ID or SPECIFIC_ID values stored in the EEPROM (1 = locked, 0 = programmable).</remarks>
    Public ReadOnly Property LockBit0() As Boolean
        Get
            Return _LockBit0
        End Get
    End Property

    ''' <summary>
    ''' LockBit1.
    ''' </summary>
    ''' <remarks>Software control bits. set True(1) to Disable Save Configuration</remarks>
    Public Property LockBit1() As Boolean
        Get
            Return _LockBit1
        End Get
        Set(ByVal value As Boolean)
            _LockBit1 = value
        End Set
    End Property

    ''' <summary>
    ''' LockBit2.
    ''' </summary>
    ''' <remarks>Software control bits. set True(1) to Write Protect Calibration Bits</remarks>
    Public Property LockBit2() As Boolean
        Get
            Return _LockBit2
        End Get
        Set(ByVal value As Boolean)
            _LockBit2 = value
        End Set
    End Property

    ''' <summary>
    ''' OSC.
    ''' </summary>
    ''' <remarks>Indicates the device Internal RC oscillator period. Not used yet.</remarks>
    Public ReadOnly Property OSC() As Byte
        Get
            Return _OSC
        End Get
    End Property

    'SynchronizationStatus

    ''' <summary>
    ''' ZAP.
    ''' </summary>
    ''' <remarks>ZAP must be set to 77H in order to enable the programming of the OTP memory to the P-channel the N-channel device.</remarks>
    Public ReadOnly Property ZAP() As Byte
        Get
            Return _ZAP
        End Get
    End Property

    ''' <summary>
    ''' TSDd.
    ''' </summary>
    ''' <remarks> Over temperature recovery. The typical thermal shutdown temperature is 100ºC. The typical recovery temperature is around 76ºC. The TSDd 3 bit code relates to a recover below 18ºC within the Thermal shutdown recovery temperature.</remarks>
    Public ReadOnly Property TSDd() As Byte
        Get
            Return _TSDd
        End Get
    End Property

    ''' <summary>
    ''' BG.
    ''' </summary>
    ''' <remarks>Current Reference Band Gap, indicates the amount maximum current that the linear voltage regulator can source. The band gap current of 2B code or higher is necessary to fully supply the 11mA IREG current.</remarks>
    Public ReadOnly Property BG() As Byte
        Get
            Return _BG
        End Get
    End Property

    ''' <summary>
    ''' PPOL.
    ''' </summary>
    ''' <remarks>The device can be configured with different LED drive characteristics. Typically “Fixed P” LEDs are driven by a P-channel MOSFET. The device can drive both “Fixed P” and “Fixed N” LEDs. Fixed P = 0,  Fixed N = 1.</remarks>
    Public ReadOnly Property PPOL() As Byte
        Get
            Return _PPOL
        End Get
    End Property

    '"""""""""""""""""""""FUNCTIONS & SUBROUTINES"""""""""""""""""""""

    '================================================================
    'SUBROUTINE: Get_FullStatus
    ''' <summary>
    ''' Subroutine for Get_Full_Status (code 0x81) and Response (code 0x7D).
    ''' </summary>
    ''' <param name="NAD">Node Address</param>
    ''' <remarks>Asks for Full Status Information from the node NAD. Resets the node values if no response is received.</remarks>
    Public Sub Get_FullStatus(ByVal NAD As Byte)
        'The functions involved are:
        '   CalculateChecksum
        '   Write_Frame
        '   Read_Frame

        Dim Identifier As Byte = &H1A
        Dim Data(1) As Byte
        Data(0) = &H81
        ' Bit 7 is set by adding 0x80, which needs NAD below 0x80. A larger NAD pushes the sum
        ' past 255, and the conversion to Byte throws. The same rule holds wherever NAD + 0x80 is
        ' stored in this class.
        Data(1) = NAD + &H80
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 2, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_FullStatus", 1)
        Data = Nothing
        ' The full status comes back as two 8-byte frames on 0x7D, read one after the other. If
        ' the first is missing, the second is never read.
        Data = MasterTimer.Read_Frame(&H7D, 8, Da)
        ' The checksum is computed before the Nothing test. CalculateChecksum returns 0 for
        ' Nothing, so the log call receives 0 instead of failing here.
        Checksum = CalculateChecksum(0, Data)
        MotorDriver623_627_Form.write_message(Da, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_FullStatus resp", 1)
        ' A missing reply resets the status fields and marks the node disconnected.
        If Data Is Nothing Then Set_Default_Values() : Exit Sub
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Da)
        Checksum = CalculateChecksum(0, Data)
        MotorDriver623_627_Form.write_message(Da, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_FullStatus resp", 1)
        If Data Is Nothing Then Set_Default_Values() : Exit Sub
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: ProgramOTP
    ''' <summary>
    ''' Subroutine for Program OTP Functions
    ''' </summary>
    ''' <param name="address">OTP register address.</param>
    ''' <param name="value">Value to write at the OTP.</param>
    ''' <param name="NAD">Node Address</param>
    ''' <remarks>
    ''' Set the OTP Register Data with the Value.
    ''' Make sure you enable the programming of your OTP's with the respective function (Not Included).
    ''' </remarks>
    Public Sub program_OTP(ByVal address As Byte, ByVal value As Byte, ByVal NAD As Byte)
        Dim dat(0 To 7) As Byte
        Dim Identifier As Byte = &H3C
        Dim Checksum As Byte
        Dim Da As DateTime

        ' The 8-byte frame on 0x3C holds 0x80 and the command byte, the node byte with bit 7 set,
        ' the register, the value, and 0xFF in each unused byte.
        dat(0) = &H80
        dat(1) = &H90
        dat(2) = NAD + &H80
        ' The register number is sent with bit 3 flipped: 0 to 7 become 8 to 15, and 8 to 15
        ' become 0 to 7. Example: address 3 is sent as 11 and address 9 as 1. Values of 16 or more
        ' only have 8 subtracted and are then cut to the low nibble below.
        If address >= 8 Then address -= 8 Else address += 8
        ' And binds tighter than Or, so this is 0xF0 Or (address And 0x0F), and the high nibble is
        ' always 0xF. Example: address 3 is first mapped to 11 and ends up as 0xFB.
        dat(3) = &HF0 Or &HF And address
        dat(4) = value
        dat(5) = &HFF
        dat(6) = &HFF
        dat(7) = &HFF

        ' Id 0 means the checksum covers only the 8 data bytes and not the identifier.
        Checksum = CalculateChecksum(0, dat)
        ' No reply frame is read after this write, so the method cannot report whether the node
        ' took the value.
        MasterTimer.Write_Frame(Identifier, dat, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, dat, Checksum, False, "Node " & _NodeAddress.ToString, "SetOtpParam ", 2)
        Exit Sub	' leave the subroutine

    End Sub
    '================================================================

    '================================================================
    'FUNCTION: Read_OTP
    ''' <summary>
    ''' Function for Get Otp Parameters Function 
    ''' </summary>
    ''' <param name="address">Get the value of the address in the OTPs</param>
    ''' <param name="NAD">Node Address</param>
    ''' <remarks>Asks for data in the respective addresses (Not included).</remarks>
    Public Function read_OTP(ByVal address As Byte, ByVal NAD As Byte) As String
        ' The address argument is never sent. The node answers with one 8-byte frame, and address
        ' only selects which byte of it is returned.
        Dim Identifier As Byte = &H1A
        Dim Data(1) As Byte
        Dim Checksum As Byte
        Dim Da As DateTime

        Data(0) = &H82
        Data(1) = NAD + &H80
        Checksum = CalculateChecksum(0, Data)
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 2, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "GetOtpParam", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Da)
        Checksum = CalculateChecksum(0, Data)
        MotorDriver623_627_Form.write_message(Da, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "GetOtpParam resp", 1)
        ' A missing reply returns the string "ERROR" instead of throwing, so callers always get a
        ' string.
        If Data IsNot Nothing Then
            If (Data(1) And &H80) = &H80 Then 'The node has accepted a valid NAD
                ' When bit 7 of reply byte 1 is set, addresses 5 and 6 return "NaN" with the node
                ' number, 8 and 9 are read from bytes 5 and 6, and the rest index the reply
                ' directly. An address of 10 or more indexes past the 8 bytes requested.
                If address = 5 Or address = 6 Then
                    Return "NaN Addr_" & NAD.ToString
                ElseIf address = 8 Or address = 9 Then
                    ' Example: address 8 returns Data(5) as two hex digits, such as "3A Addr_8".
                    Return (Data(address - 3).ToString("X2") & " Addr_" & address.ToString)
                Else
                    Return (Data(address).ToString("X2") & " Addr_" & address.ToString)
                End If
            Else
                ' When bit 7 is clear, bytes 5 and 6 come back as addresses 5 and 6, and 8 and 9
                ' have no value.
                If address = 8 Or address = 9 Then
                    Return ("NaN Addr_" & address.ToString)
                Else
                    Return (Data(address).ToString("X2") & " Addr_" & address.ToString)
                End If
            End If
        Else : Return ("ERROR")
        End If
    End Function
    '================================================================

    'SUBROUTINE: Set_2MotorPositions
    ''' <summary>
    ''' Subroutine for Set_2_Motor_Positions
    ''' </summary>
    ''' <param name="NAD">Node Address</param>
    ''' <remarks>Sets the possitions of the motors to the one selected in the interface.</remarks>
    Public Sub Set_2MotorPositions(ByVal NAD As Byte)
        ' Both motors share one 4-byte frame with two bytes each. The first byte holds the top
        ' position bits, a fixed 0x10 bit and the node nibble. The second holds the rest of the
        ' packed position bits.
        Dim Identifier As Byte = &HE9
        Dim NAD1 As Byte = NAD
        ' The second motor is addressed as the next node. Only the low nibble goes on the bus, so
        ' NAD 15 makes NAD2 16 and the second slot carries node 0. NAD 255 cannot be incremented
        ' into a Byte and throws.
        Dim NAD2 As Byte = NAD + 1
        Dim Data(3) As Byte
        ' The three masked parts use disjoint bits (0xE0, 0x10, 0x0F), so the additions act as a
        ' bitwise Or and never carry. Example: Pos1MSB 0xFF with NAD 3 gives 0xF3.
        Data(0) = (&HE0 And MotorDriver623_627_Form.Pos1MSB) + &H10 + (&HF And NAD1)
        ' The 0xF8 mask keeps bits 3 to 7, taken from Pos1MSB bits 0 to 4. Bits 0 to 2 come from
        ' Pos1LSB bits 5 to 7. Example: Pos1MSB 0xFF with Pos1LSB 0xFF gives 0xFF.
        Data(1) = ((&H7 And (MotorDriver623_627_Form.Pos1LSB >> 5)) + (&HF8 And (MotorDriver623_627_Form.Pos1MSB << 3)))
        ' This uses the same layout as Data(0) for the second motor, with NAD2 in the low nibble.
        Data(2) = (&HE0 And MotorDriver623_627_Form.Pos2MSB) + &H10 + (&HF And NAD2)
        Data(3) = ((&H7 And (MotorDriver623_627_Form.Pos2LSB >> 5)) + (&HF8 And (MotorDriver623_627_Form.Pos2MSB << 3)))
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 4, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set_Position (2 motors)", 1)

        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: AssignID
    ''' <summary>
    ''' SUBROUTINES for Assigning the ID_Bytes of one Node
    ''' </summary>
    ''' <remarks>
    ''' Each Id byte has a respective subroutine.
    ''' </remarks>
    Public Sub AssignID(ByVal NAD As Byte)
        ' Both frames are always sent, ID1 before ID2, each with its own fixed payload.
        AssignID1(NAD)
        AssignID2(NAD)
    End Sub

    'SUBROUTINE: Assign_ID1
    ''' <summary>
    ''' Subroutine for Assign_ID1
    ''' </summary>
    ''' <param name="NAD">Node Address</param>
    ''' <remarks></remarks>
    Public Sub AssignID1(ByVal NAD As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H91
        Data(2) = NAD + &H80
        Data(3) = &H12
        Data(4) = &H4E
        Data(5) = &H40
        Data(6) = &H82
        Data(7) = &HA5
        Dim Checksum As Byte = CalculateChecksum(0, Data)

        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "AssignID1", 1)
    End Sub
    'SUBROUTINE: Assign_ID2
    Public Sub AssignID2(ByVal NAD As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H91
        Data(2) = NAD + &H80
        Data(3) = &H29
        Data(4) = &H2
        Data(5) = &H16
        Data(6) = &H28
        Data(7) = &H6A
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "AssignID2", 1)
        Exit Sub
    End Sub
    'SUBROUTINE: Assign_ID3
    ''' <summary>
    ''' Subroutine for Assign_ID3
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <param name="PID1">ID byte</param>
    ''' <param name="PID2">ID byte</param>
    ''' <param name="PID3">ID byte</param>
    ''' <param name="PID4">ID byte</param>
    ''' <remarks></remarks>
    Public Sub AssignID3(ByVal NAD As Byte, ByVal PID1 As Byte, ByVal PID2 As Byte, ByVal PID3 As Byte, ByVal PID4 As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        ' NAD is sent exactly as given, without the 0x80 bit the other commands add, so the caller
        ' supplies the whole first byte.
        Data(0) = NAD
        Data(1) = &H6
        Data(2) = &HB7
        Data(3) = &H8
        Data(4) = PID1
        Data(5) = PID2
        Data(6) = PID3
        Data(7) = PID4
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "AssignID3", 1)
        'Ask for Response of ID's
        Data = Nothing
        ' The reply on 0x7D is read after the write. If no reply arrives, the status fields are
        ' reset as in Get_FullStatus.
        Data = MasterTimer.Read_Frame(&H7D, 8, Da)
        Checksum = CalculateChecksum(0, Data)
        MotorDriver623_627_Form.write_message(Da, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "AssignID3 resp", 1)
        If Data Is Nothing Then Set_Default_Values() : Exit Sub
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: SetDualPos
    ''' <summary>
    ''' Subroutine for Set_Dual_Position.
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks>
    ''' Sets the Power Supplies of the dual-step motor, and the max, min positions are set for both motors. (checked and compare) One address can hold the information for both motors.
    ''' </remarks>
    Public Sub SetDualPos(ByVal NAD As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H88
        Data(2) = NAD + &H80
        ' The shift binds before And, so VMax sits in the high nibble and VMin in the low one.
        ' After the shift, the 0xFF mask keeps only VMax bits 0 to 3. Example: VMax 5 with VMin 3
        ' gives 0x53.
        Data(3) = ((&HFF And MotorDriver623_627_Form.VMax << 4) + (&HF And MotorDriver623_627_Form.VMin))
        ' The positions go out as whole bytes here, unlike the packed layout in
        ' Set_2MotorPositions.
        Data(4) = MotorDriver623_627_Form.Pos1MSB And &HFF
        Data(5) = MotorDriver623_627_Form.Pos1LSB And &HFF
        Data(6) = MotorDriver623_627_Form.Pos2MSB And &HFF
        Data(7) = MotorDriver623_627_Form.Pos2LSB And &HFF
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set Dual Position", 1)
        Exit Sub
    End Sub

    'SUBROUTINE: SetMotorParam
    ''' <summary>
    ''' Subroutine for SetMotorParam.
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks>
    ''' Set the Motor Parameters.
    ''' </remarks>
    Public Sub SetMotorParam(ByVal NAD As Byte)
        ' Every parameter is read from the main form, not from this node's fields. The header
        ' matches SetDualPos: 0x80, the command byte, and the node byte with bit 7 set.
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H89
        Data(2) = NAD + &H80
        ' << binds tighter than And, so Irun lands in the high nibble and Ihold in the low one,
        ' each cut to four bits. Example: Irun 10 with Ihold 2 gives 0xA2.
        Data(3) = ((&HF0 And MotorDriver623_627_Form.Irun << 4) + (&HF And MotorDriver623_627_Form.Ihold))
        Data(4) = ((&HF0 And MotorDriver623_627_Form.VMax2 << 4) + (&HF And MotorDriver623_627_Form.VMin2))
        ' Secureposition is split across two bytes: its bits 8 to 10 go to bits 5 to 7 here, and
        ' its low byte goes in Data(6). Example: 0x5A3 contributes 0xA0 here and 0xA3 below,
        ' before ShaftBit and Acceleration are added.
        Data(5) = ((&HE0 And (MotorDriver623_627_Form.Secureposition >> 3)) + (&H10 And (MotorDriver623_627_Form.ShaftBit << 4)) + (&HF And MotorDriver623_627_Form.Acceleration))
        Data(6) = (&HFF And (MotorDriver623_627_Form.Secureposition))
        ' The two Tstab bits are not adjacent. Bit 1 goes to bit 7 and bit 0 to bit 5, with PWMBit
        ' in bit 6 between them. Stepmode takes bits 2 and 3. Example: Tstab 3 alone gives 0xA0.
        Data(7) = ((&H80 And (MotorDriver623_627_Form.Tstab << 6)) + (&H20 And (MotorDriver623_627_Form.Tstab << 5)) +
                   (&H40 And (MotorDriver623_627_Form.PWMBit << 6)) + (&H10 And (MotorDriver623_627_Form.AccShapeBit << 4)) +
                   (&HC And (MotorDriver623_627_Form.Stepmode << 2)) + (&H2 And (MotorDriver623_627_Form.IboostEnBit << 1)) + (&H1 And MotorDriver623_627_Form.PWMJitterEnableBit))
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set Motor Param", 1)
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: SetStallParam
    ''' <summary>
    ''' Subroutine for SetStallParam.
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks></remarks>
    Public Sub SetStallParam(ByVal NAD As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H96
        Data(2) = NAD + &H80
        Data(3) = ((&HF0 And MotorDriver623_627_Form.Irun << 4) + (&HF And MotorDriver623_627_Form.Ihold))
        Data(4) = ((&HF0 And MotorDriver623_627_Form.VMax2 << 4) + (&HF And MotorDriver623_627_Form.VMin2))
        ' MinSamples keeps its low three bits, placed in bits 5 to 7 where SetMotorParam puts the
        ' Secureposition high bits.
        Data(5) = ((&HE0 And (MotorDriver623_627_Form.MinSamples << 5)) + (&H10 And (MotorDriver623_627_Form.ShaftBit << 4)) + (&HF And MotorDriver623_627_Form.Acceleration))
        ' AbsThr takes the high nibble and UV3Thr keeps three bits, so bit 3 of this byte is
        ' always 0.
        Data(6) = ((&HF0 And (MotorDriver623_627_Form.AbsThr << 4)) + (&H7 And MotorDriver623_627_Form.UV3Thr))
        ' FS2StallEn fills bits 5 to 7, so this byte has no PWMBit, and bit 1 holds DC100StEnBit
        ' instead of IboostEnBit. Example: FS2StallEn 5 alone gives 0xA0.
        Data(7) = ((&HE0 And (MotorDriver623_627_Form.FS2StallEn << 5)) + (&H10 And (MotorDriver623_627_Form.AccShapeBit << 4)) +
                   (&HC And (MotorDriver623_627_Form.Stepmode << 2)) + (&H2 And (MotorDriver623_627_Form.DC100StEnBit << 1)) + (&H1 And MotorDriver623_627_Form.PWMJitterEnableBit))
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set Stall Param", 1)
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: SetPosParam
    ''' <summary>
    ''' Subroutine for SetPosParam.
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks></remarks>
    Public Sub SetPosParam(ByVal NAD As Byte)
        ' This is a four-byte frame on 0xE2 with no node byte: two position bytes, the speed
        ' nibbles, then AbsThr and Acceleration nibbles.
        Dim Identifier As Byte = &HE2
        Dim Data(3) As Byte
        Data(0) = &HFF And MotorDriver623_627_Form.Pos1MSB
        Data(1) = &HFF And MotorDriver623_627_Form.Pos1LSB
        Data(2) = ((&HF0 And MotorDriver623_627_Form.VMax2 << 4) + (&HF And MotorDriver623_627_Form.VMin2))
        Data(3) = ((&HF0 And MotorDriver623_627_Form.AbsThr << 4) + (&HF And MotorDriver623_627_Form.Acceleration))
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 4, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set Pos Param", 1)
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: Go2Bootloader (GP2B)
    ''' <summary>
    ''' Subroutine for Go2Bootloader.
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <param name="Command">Command byte</param>
    ''' <param name="CommandText">Text describing action</param>
    ''' <remarks>Invoke this method to Go2BootLoader</remarks>
    Public Sub GP2B(ByVal NAD As Byte, ByVal Command As Byte, ByVal CommandText As String)
        Dim Identifier As Byte = &HD8
        Dim Data(1) As Byte
        ' Command must also be below 0x80, since bit 7 is set by addition on both bytes.
        Data(0) = Command + &H80
        Data(1) = NAD + &H80
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 2, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, CommandText, 1)
        Exit Sub
    End Sub

    'SUBROUTINE: Set Position T1
    ''' <summary>
    ''' Subroutine for Set Position T1
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks></remarks>
    Public Sub SetPositionT1(ByVal NAD As Byte)
        Dim Identifier As Byte = &H42
        Dim Data(1) As Byte
        Data(0) = &HFF And MotorDriver623_627_Form.Pos1MSB
        Data(1) = &HFF And MotorDriver623_627_Form.Pos1LSB
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 2, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set Position T1", 1)
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: Set Position T4
    ''' <summary>
    ''' Subroutine for Set Position T4
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks></remarks>
    Public Sub SetPositionT4(ByVal NAD As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H8B 'Set Position Command
        Data(2) = NAD + &H80 'Includes address
        Data(3) = &HFF And MotorDriver623_627_Form.Pos1MSB
        Data(4) = &HFF And MotorDriver623_627_Form.Pos1LSB
        Data(5) = &H91 'Set Position T5 Command
        Data(6) = &HFF And MotorDriver623_627_Form.Pos1MSB 'Requested Pos
        Data(7) = &HFF And MotorDriver623_627_Form.Pos1LSB 'Requested Pos
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Set Position T4", 1)
        Exit Sub
    End Sub

    'SUBROUTINE: Get Actual Position T5
    ''' <summary>
    ''' Subroutine for Get Actual Position T5
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetActualPosT5()
        Dim Identifier As Byte = &H61
        Dim Data(3) As Byte
        Dim Checksum As Byte
        Dim Da As DateTime
        Data = Nothing
        ' No request is written first; this method only reads 4 bytes on 0x61. The array allocated
        ' above is replaced by the result.
        Data = MasterTimer.Read_Frame(Identifier, 4, Da)
        ' The checksum includes the identifier, unlike the replies on 0x7D.
        Checksum = CalculateEnhancedChecksum(0, Identifier, Data)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, True, "Node " & _NodeAddress.ToString, "GetActualPositionT5 resp", 1)
        If Data Is Nothing Then Set_Default_Values() : Exit Sub
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: GetStatus
    ''' <summary>
    ''' Subroutine for Get Status Command
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GetStatus()
        'Monitoring errors
        '(Read LIN ERR0-ERRx)

        Dim Identifier As Byte = &HC1
        Dim Data(0) As Byte
        Dim Checksum As Byte
        Dim Da As DateTime

        Data = Nothing
        ' This only reads 2 bytes on 0xC1, without writing a request. As in GetActualPosT5, the
        ' checksum includes the identifier.
        Data = MasterTimer.Read_Frame(Identifier, 2, Da)
        Checksum = CalculateEnhancedChecksum(0, Identifier, Data)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_Status resp", 1)
        If Data Is Nothing Then Set_Default_Values() : Exit Sub

        Exit Sub

    End Sub

    'SUBROUTINE: Get_ActualPosition_T8
    ''' <summary>
    ''' Subroutine for Get Actual Position T8
    ''' </summary>
    ''' <param name="NAD">Node ID</param>
    ''' <remarks></remarks>
    Public Sub Get_ActualPositionT8(ByVal NAD As Byte)
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        Data(0) = &H80
        Data(1) = &H80 'Get Actual Position T8 Command
        Data(2) = &H80 + NAD 'Includes address
        ' The unused bytes of the 8-byte request are filled with 0xFF.
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Get_ActualPositionT8", 1)
        Data = Nothing
        Data = MasterTimer.Read_Frame(&H7D, 8, Da)
        Checksum = CalculateChecksum(0, Data)
        MotorDriver623_627_Form.write_message(Da, &H7D, Data, Checksum, True, "Node " & _NodeAddress.ToString, "Get_ActualPositionT8 resp", 1)
        If Data Is Nothing Then Set_Default_Values() : Exit Sub
        Exit Sub
    End Sub
    '================================================================

    'SUBROUTINE: Go_To_Sleep
    ''' <summary>
    ''' Subroutine for Go to Sleep.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub GoToSleep()
        Dim Identifier As Byte = &H3C
        Dim Data(0 To 7) As Byte
        ' A first byte of 0 followed by seven 0xFF bytes is the LIN go-to-sleep frame. It carries
        ' no node address, so every node on the bus receives it, even though it is logged under
        ' this node.
        Data(0) = &H0
        Data(1) = &HFF
        Data(2) = &HFF
        Data(3) = &HFF
        Data(4) = &HFF
        Data(5) = &HFF
        Data(6) = &HFF
        Data(7) = &HFF
        Dim Checksum As Byte = CalculateChecksum(0, Data)
        Dim Da As DateTime
        MasterTimer.Write_Frame(Identifier, Data, Checksum, 8, Da)
        MotorDriver623_627_Form.write_message(Da, Identifier, Data, Checksum, False, "Node " & _NodeAddress.ToString, "Go to Sleep", 1)
        Exit Sub
    End Sub

    '================================================================

    'SUBROUTINE: Set_Default_Values for destructed CNodes
    ''' <summary>
    ''' Subroutine for Set Default Values to assure the existence of data values before accessing them.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Set_Default_Values()
        ' This runs after a missing reply. _ControlEn, _PWMFrequency and _VBBReset go back to
        ' True, matching their initializers. Fields not assigned here keep their last values: the
        ' LED mode data and "of" flags, the XYZ matrix, UseForCalc, DefaultValues, the LED error
        ' flags, LINErr, VBBUV, LowBaud, the lock bits, OSC, ZAP, TSDd, BG and PPOL.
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
        ' Only this method, Connect and Get_Full_Status ever change _Connected.
        _Connected = False
        _ControlEn = True
        _DataErr = False
        _DefaultBit = False
        _Ballast = False
        _ErrOff = False
        _FadingEn = False
        _FadingSlope = False
        _FadingTime = 0
        ' GroupID also returns to 0 here, so a group set through the property is lost after any
        ' missing reply.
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

    '=======================================================================================

    '''<summary>Function which calculates the checksum</summary>
    ''' <param name="Id">Frame's Identifier (Not PID)</param>
    ''' <param name="FData">Data value of the Frame's Checksum</param>
    ''' <returns>Checksum as a byte</returns>
    ''' <remarks>
    ''' Classic LIN checksum over the data bytes only. The frames sent with ID 60 and read from
    ''' &amp;H7D use it, because LIN diagnostic frames always carry the classic checksum. The
    ''' fixed-ID frames use it as well.
    ''' </remarks>
    Public Function CalculateChecksum(ByVal Id As Byte, ByRef FData As Byte()) As Byte
        'Description of Checksum method
        'The data in the frame is to be summed (including the carry bit)
        'Done byte by byte. Any overflow is wrapped back
        'Note that the LIN idetifer is not part of the checksum
        'Finally, we take the complement of the result
        If FData Is Nothing Then Return 0
        ' Total is a UInteger, so the sum of two bytes (up to 510) fits before the wrap.
        ' Subtracting 255 rather than 256 adds the carry back into the low bits, which keeps Total
        ' at 255 or less after every step. Example: 0x81 + 0x85 = 262, wrapped to 7, returned as 7
        ' Xor 255 = 0xF8.
        Dim Total As UInteger
        Total = Id
        For i As Integer = 0 To FData.Length - 1
            Total = Total + FData(i)
            If Total > 255 Then Total -= 255
        Next
        ' Xor 255 inverts all eight bits, so a wrapped sum of 255 gives a checksum of 0. A Nothing
        ' array also returns 0, so in the log a missing reply and that sum look the same.
        Return Total Xor 255
    End Function

    ''' <summary>
    ''' This is the same carry-wrapped, inverted sum as CalculateChecksum, except that the
    ''' Identifier byte is added in too. Of the earlier protocol's frames, it is used only for those
    ''' read on 0x61 and 0xC1; the frames on 0x3C, 0x7D and the others use CalculateChecksum with Id 0.
    ''' For example, identifier &amp;HC1 with data &amp;H01, &amp;H02 sums to &amp;HC4, and
    ''' &amp;HC4 Xor &amp;HFF gives &amp;H3B.
    ''' </summary>
    Public Function CalculateEnhancedChecksum(ByVal Id As Byte, ByVal Identifier As Byte, ByRef FData As Byte()) As Byte
        If FData Is Nothing Then Return 0
        Dim Total As UInteger
        Total = Id
        ' Both callers pass Id 0, so Total is at most 255 here and the wrap in the loop keeps it
        ' within a byte. Example: identifier 0x61 with data 0x10, 0x20 sums to 0x91 and returns
        ' 0x6E.
        Total = Total + Identifier
        For i As Integer = 0 To FData.Length - 1
            Total = Total + FData(i)
            If Total > 255 Then Total -= 255
        Next
        Return Total Xor 255
    End Function
    ''' <summary>
    ''' Sets the connection state directly. Otherwise it is only set True by a matching
    ''' Get_Full_Status reply and cleared by Set_Default_Values.
    ''' </summary>
    Public Sub Connect(ByVal con As Boolean)
        _Connected = con
    End Sub
End Class
