' Exposes the form's motor settings as public read/write properties, each a direct pass-through to
' a matching my-prefixed field. No setter validates, scales or raises a change event. Byte
' properties hold only 0 to 255, and under Option Strict an Integer must be converted explicitly,
' where CByte throws OverflowException for values outside that range. GetDataTable returns a
' fresh, empty table on every call.
Option Strict On
Option Explicit On

Partial Class MotorDriver623_627_Form
    Inherits System.Windows.Forms.Form

#Region "Variables"


    ''' <summary>
    ''' Builds a new DataTable with no columns or rows on each call, so callers never share an
    ''' instance or see each other's changes.
    ''' </summary>
    Private Function GetDataTable() As DataTable
        Return New DataTable()
    End Function

#End Region

#Region "Properties"


    ''' <summary>
    ''' VMax, VMin and the byte settings below store the value exactly as given. No relation between
    ''' them is enforced here, so setting VMin above VMax is accepted.
    ''' </summary>
    Public Property VMax() As Byte
        Get
            Return Me.myVMax
        End Get
        Set(value As Byte)
            Me.myVMax = value
        End Set
    End Property


    Public Property VMin() As Byte
        Get
            Return Me.myVMin
        End Get
        Set(value As Byte)
            Me.myVMin = value
        End Set
    End Property


    Public Property VMax2() As Byte
        Get
            Return Me.myVMax2
        End Get
        Set(value As Byte)
            Me.myVMax2 = value
        End Set
    End Property


    Public Property VMin2() As Byte
        Get
            Return Me.myVMin2
        End Get
        Set(value As Byte)
            Me.myVMin2 = value
        End Set
    End Property


    Public Property Irun() As Byte
        Get
            Return Me.myIrun
        End Get
        Set(value As Byte)
            Me.myIrun = value
        End Set
    End Property

    Public Property Ihold() As Byte
        Get
            Return Me.myIhold
        End Get
        Set(value As Byte)
            Me.myIhold = value
        End Set
    End Property

    Public Property Acceleration() As Byte
        Get
            Return Me.myAcceleration
        End Get
        Set(value As Byte)
            Me.myAcceleration = value
        End Set
    End Property

    Public Property Stepmode() As Byte
        Get
            Return Me.myStepmode
        End Get
        Set(value As Byte)
            Me.myStepmode = value
        End Set
    End Property

    Public Property Tstab() As Byte
        Get
            Return Me.myTstab
        End Get
        Set(value As Byte)
            Me.myTstab = value
        End Set
    End Property

    Public Property MinSamples() As Byte
        Get
            Return Me.myMinSamples
        End Get
        Set(value As Byte)
            Me.myMinSamples = value
        End Set
    End Property

    Public Property FS2StallEn() As Byte
        Get
            Return Me.myFS2StallEn
        End Get
        Set(value As Byte)
            Me.myFS2StallEn = value
        End Set
    End Property

    Public Property AbsThr() As Byte
        Get
            Return Me.myAbsThr
        End Get
        Set(value As Byte)
            Me.myAbsThr = value
        End Set
    End Property

    Public Property UV3Thr() As Byte
        Get
            Return Me.myUV3Thr
        End Get
        Set(value As Byte)
            Me.myUV3Thr = value
        End Set
    End Property

    ''' <summary>
    ''' Pos1MSB and Pos1LSB are kept as two independent bytes that nothing here combines, so writing
    ''' one half leaves the other unchanged. The same holds for Pos2MSB and Pos2LSB.
    ''' </summary>
    Public Property Pos1MSB() As Byte
        Get
            Return Me.myPos1MSB
        End Get
        Set(value As Byte)
            Me.myPos1MSB = value
        End Set
    End Property

    Public Property Pos1LSB() As Byte
        Get
            Return Me.myPos1LSB
        End Get
        Set(value As Byte)
            Me.myPos1LSB = value
        End Set
    End Property

    Public Property Pos2MSB() As Byte
        Get
            Return Me.myPos2MSB
        End Get
        Set(value As Byte)
            Me.myPos2MSB = value
        End Set
    End Property

    Public Property Pos2LSB() As Byte
        Get
            Return Me.myPos2LSB
        End Get
        Set(value As Byte)
            Me.myPos2LSB = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the byte settings, Secureposition is an Integer, so it accepts its full signed range,
    ''' including negative values.
    ''' </summary>
    Public Property Secureposition() As Integer
        Get
            Return Me.mySecureposition
        End Get
        Set(value As Integer)
            Me.mySecureposition = value
        End Set
    End Property

    ''' <summary>
    ''' ShaftBit and PWMJitterEnableBit store a plain flag, and setting one does not change any
    ''' other property.
    ''' </summary>
    Public Property ShaftBit() As Boolean
        Get
            Return Me.myShaftBit
        End Get
        Set(value As Boolean)
            Me.myShaftBit = value
        End Set
    End Property

    Public Property PWMJitterEnableBit() As Boolean
        Get
            Return Me.myPWMJitterEnableBit
        End Get
        Set(value As Boolean)
            Me.myPWMJitterEnableBit = value
        End Set
    End Property
#End Region


End Class
