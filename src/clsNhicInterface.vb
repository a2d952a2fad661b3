''' <summary>
''' Loads the shared CurrentMessage with an auth key, service code, table flag and ten column
''' values, builds a message string from it with nhicMessageMaking, and sends that through
''' nhicInterface. A blank or whitespace-only message returns False without sending.
''' </summary>
Public Class clsNhicInterface
    Public Function nhicInterfaceCall(ByVal testYn As String, ByVal service_Code As String, Optional ByVal colValue1 As String = "", Optional ByVal colValue2 As String = "",
                                      Optional ByVal colValue3 As String = "", Optional ByVal colValue4 As String = "", Optional ByVal colValue5 As String = "",
                                      Optional ByVal colValue6 As String = "", Optional ByVal colValue7 As String = "", Optional ByVal colValue8 As String = "",
                                      Optional ByVal colValue9 As String = "", Optional ByVal colValue10 As String = "", Optional ByVal tabFlag As String = "") As Boolean

        '2020.04.06 국시원 인터페이스
        CurrentMessage.Initialize()
        With CurrentMessage

            ' Any case of Y picks the test key; anything else, empty included, picks the live key.
            .auth_Key = IIf(UCase(testYn) = "Y", "<TEST_AUTH_KEY>", "<LIVE_AUTH_KEY>") '테스트인증키, 운영키

            .service_Code = service_Code
            .tabFlag = tabFlag      '인터페이스 테이블명 뒤에 붙는 Flag값


            ' Omitted arguments arrive as empty strings in their slots.
            .colValue(1) = colValue1
            .colValue(2) = colValue2
            .colValue(3) = colValue3
            .colValue(4) = colValue4
            .colValue(5) = colValue5
            .colValue(6) = colValue6
            .colValue(7) = colValue7
            .colValue(8) = colValue8
            .colValue(9) = colValue9
            .colValue(10) = colValue10

            Dim msg As String = nhicMessageMaking()

            If Trim(msg) = "" Then
                nhicInterfaceCall = False
            Else
                nhicInterfaceCall = nhicInterface(msg)
            End If

        End With
    End Function

End Class
