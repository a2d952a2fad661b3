Namespace pelnodexModCommon

    ''' <summary>
    ''' The desk's patient rules.
    ''' </summary>
    Public Class clsCalcModule

        ''' <summary>
        ''' Whether the patient's identity was checked that day: a QR scan counts, otherwise a check
        ''' recorded in pcl for that chart and day. The tag says who asked, in the log.
        ''' </summary>
        Public Shared Function pclExist(ByVal Jumin As String, ByVal Ymd As String, ByVal Chart As String, ByVal isQRScanned As Boolean, ByVal Tag As String) As Boolean
            Dim found As Boolean = isQRScanned OrElse
                SeekValue(Nothing, "SELECT COUNT(*) FROM pcl WHERE pcl_chart = @p0 AND pcl_ymd = @p1", Chart & "", Ymd & "") <> "0"
            ErrLog2(Tag & " pclExist chart=" & Chart & " ymd=" & Ymd & " qr=" & isQRScanned & " : " & found)
            Return found
        End Function

        ''' <summary>
        ''' True when the desk can't take the patient, who must go to the counter: no health
        ''' insurance or medical aid (yuhyung not 04 or 05), gone abroad (dprtYn Y), benefits
        ''' restricted (a qlfRestrictCd), in a medical-aid hospital (mdcareHsptHsptzYn Y), or a
        ''' medical-aid patient with a special charge type (sbrdnType), which the counter settles.
        ''' </summary>
        Public Shared Function carePatientCheck(ByVal Yuhyung As String, ByVal sbrdnType As String, ByVal dprtYn As String, ByVal qlfRestrictCd As String, ByVal mdcareHsptHsptzYn As String) As Boolean
            If Trim(Yuhyung) <> "04" And Trim(Yuhyung) <> "05" Then Return True
            If UCase(Trim(dprtYn)) = "Y" Or UCase(Trim(mdcareHsptHsptzYn)) = "Y" Then Return True
            If Trim(qlfRestrictCd) <> "" Then Return True
            Return Trim(Yuhyung) = "05" And Trim(sbrdnType) <> ""
        End Function
    End Class

    ''' <summary>
    ''' Doctors' setup.
    ''' </summary>
    Public Class DoctorData

        ''' <summary>
        ''' The doctor's business unit; "01" for a doctor who has none.
        ''' </summary>
        Public Shared Function GetSaup(ByVal DoctorCode As String, ByVal tCon As MySqlConnection) As String
            Dim saup As String = SeekValue(tCon, "SELECT doctor_saup FROM doctor WHERE doctor_code = @p0", DoctorCode & "")
            Return If(saup = "", "01", saup)
        End Function
    End Class

End Namespace

Namespace pelnodexModComSpread

    Public Module modComSpread

        ''' <summary>
        ''' Gives each spread on the form, however deep, the default cursor.
        ''' </summary>
        Public Sub SpreadSetCursor(ByVal frm As Control)
            For Each c As Control In frm.Controls
                If TypeOf c Is FarPoint.Win.Spread.FpSpread Then c.Cursor = Cursors.Default
                SpreadSetCursor(c)
            Next
        End Sub
    End Module

End Namespace
