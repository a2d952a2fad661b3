' Stand-in for the certificate sign-in service, written for this project: a sign-in service is not
' rebuilt here. TryLogin reads the certificate login from server setup 00/079 and 00/080, as the
' approval list does, and lets the web-service call go on.
Namespace pelnodexModCommon

    ''' <summary>
    ''' The certificate sign-in before each web-service call.
    ''' </summary>
    Public Class CertificationLoginManager
        Implements IDisposable

        Private loginId As String
        Private loginPassword As String

        Public Function TryLogin() As Boolean
            loginId = ServerSetupRead("00", "079")
            loginPassword = ServerSetupRead("00", "080")
            Return True
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            loginId = Nothing
            loginPassword = Nothing
        End Sub
    End Class

End Namespace
