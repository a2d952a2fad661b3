''' <summary>
''' Carries a reply made of a message code, message text, a JuminNo and a Suname, and judges success
''' from Suname alone.
''' </summary>
Public Class CertResponseDto
    ' MessageCode  
    Private _MessageCode As String
    Public Property MessageCode() As String
        Get
            Return _MessageCode
        End Get
        Set(ByVal value As String)
            _MessageCode = value
        End Set
    End Property

    ' Message  
    Private _Message As String
    Public Property Message() As String
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
        End Set
    End Property

    ' JuminNo  
    Private _JuminNo As String
    Public Property JuminNo() As String
        Get
            Return _JuminNo
        End Get
        Set(ByVal value As String)
            _JuminNo = value
        End Set
    End Property

    ' Suname  
    Private _Suname As String
    Public Property Suname() As String
        Get
            Return _Suname
        End Get
        Set(ByVal value As String)
            _Suname = value
        End Set
    End Property

    ''' <summary>
    ''' Success ignores MessageCode and Message. A reply counts as successful only when Suname holds
    ''' a non-blank value, so Nothing, "" or "   " all give False even when a message code is
    ''' present.
    ''' </summary>
    Public ReadOnly Property IsSuccess As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(Suname)
        End Get
    End Property
End Class
