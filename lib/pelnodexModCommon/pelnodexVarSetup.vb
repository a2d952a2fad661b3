Namespace pelnodexVarSetup

    ''' <summary>
    ''' The setup records that the host fills once and every plug-in reads.
    ''' </summary>
    Public Class clsVarSetup
        ''' <summary>
        ''' The signed-in user. aSelect and aPrint are "1" when the right is granted.
        ''' </summary>
        Public Structure userRecord
            Public Name As String
            Public aSelect As String
            Public aPrint As String
        End Structure

        ''' <summary>
        ''' Server-wide setup: the database, the insurer's login (62, 63), the service address (158),
        ''' the client identity (159) and the resident number encryption type (237).
        ''' </summary>
        Public Structure SuRec
            Public DBDir As String
            Public Setup62 As String
            Public Setup63 As String
            Public Setup158 As String
            Public Setup159 As String
            Public Setup237 As String
        End Structure

        ''' <summary>
        ''' One business unit's setup: its institution number and its message kind (kSetup10).
        ''' </summary>
        Public Structure KwaSuRec
            Public Yoyangno As String
            Public kSetup10 As String
        End Structure
    End Class

    ''' <summary>
    ''' The shared state the host fills before it calls a plug-in. WKSREC is indexed by the business
    ''' unit's number, so "01" reads WKSREC(1).
    ''' </summary>
    Public Module modVariable
        Public WSREC As clsVarSetup.SuRec
        Public WKSREC() As clsVarSetup.KwaSuRec
        Public myCon As MySqlConnection
        Public BasePath As String
    End Module

End Namespace
