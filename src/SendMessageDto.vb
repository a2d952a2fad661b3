''' <summary>
''' Bundles the inputs of one send request: a date, Saup, Jinchal and YoyangKiho values, the
''' patient's Jumin and Suname, Baby with MotherJumin and MotherName, PatCheck, a QRCode and an
''' idCfrExcepYn flag. It also carries a Msg2Record from modCareSupply and a desk-call flag, from
''' which IsOnlyCheckFromDesk is derived. Every other member just stores what callers assign.
''' </summary>
Public Class SendMessageDto
    Private _Ymd As String
    Private _Saup As String
    Private _Jinchal As String
    Private _YoyangKiho As String
    Private _Jumin As String
    Private _Suname As String
    Private _Baby As String
    Private _MotherJumin As String
    Private _MotherName As String
    Private _PatCheck As String
    Private _QRCode As String

    ''' <summary>
    ''' This field is kept apart from Msg2Data.idCfrExcepYn. Nothing in this class copies one into
    ''' the other, so callers must set each one they rely on.
    ''' </summary>
    Private _idCfrExcepYn As String
    Private _IsDeskCalled As Boolean
    Private _Msg2Data As callaTo.modCareSupply.Msg2Record

    Public Property Ymd As String
        Get
            Return _Ymd
        End Get
        Set
            _Ymd = Value
        End Set
    End Property

    Public Property Saup As String
        Get
            Return _Saup
        End Get
        Set
            _Saup = Value
        End Set
    End Property

    Public Property Jinchal As String
        Get
            Return _Jinchal
        End Get
        Set
            _Jinchal = Value
        End Set
    End Property

    Public Property YoyangKiho As String
        Get
            Return _YoyangKiho
        End Get
        Set
            _YoyangKiho = Value
        End Set
    End Property

    Public Property Jumin As String
        Get
            Return _Jumin
        End Get
        Set
            _Jumin = Value
        End Set
    End Property

    Public Property Suname As String
        Get
            Return _Suname
        End Get
        Set
            _Suname = Value
        End Set
    End Property

    Public Property Baby As String
        Get
            Return _Baby
        End Get
        Set
            _Baby = Value
        End Set
    End Property

    Public Property MotherJumin As String
        Get
            Return _MotherJumin
        End Get
        Set
            _MotherJumin = Value
        End Set
    End Property

    Public Property MotherName As String
        Get
            Return _MotherName
        End Get
        Set
            _MotherName = Value
        End Set
    End Property

    Public Property PatCheck As String
        Get
            Return _PatCheck
        End Get
        Set
            _PatCheck = Value
        End Set
    End Property

    Public Property QRCode As String
        Get
            Return _QRCode
        End Get
        Set
            _QRCode = Value
        End Set
    End Property

    Public Property idCfrExcepYn As String
        Get
            Return _idCfrExcepYn
        End Get
        Set
            _idCfrExcepYn = Value
        End Set
    End Property


    ''' <summary>
    ''' This is True only when the request came from the desk and Jinchal is blank. IsDeskCalled
    ''' True with Jinchal "" or Nothing gives True, while Jinchal "01" or IsDeskCalled False gives
    ''' False.
    ''' </summary>
    Public ReadOnly Property IsOnlyCheckFromDesk As Boolean
        Get
            Return IsDeskCalled AndAlso String.IsNullOrWhiteSpace(Jinchal)
        End Get
    End Property
    Public Property IsDeskCalled As Boolean
        Get
            Return _IsDeskCalled
        End Get
        Set
            _IsDeskCalled = Value
        End Set
    End Property

    ''' <summary>
    ''' Msg2Record is a structure, so this getter hands back a copy. To change one field, read it
    ''' into a variable, edit that variable, then assign it back here.
    ''' </summary>
    Public Property Msg2Data As callaTo.modCareSupply.Msg2Record
        Get
            Return _Msg2Data
        End Get
        Set
            _Msg2Data = Value
        End Set
    End Property

End Class
