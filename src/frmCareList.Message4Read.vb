' Loads one row from the nmessage4 table and copies its columns into a CareRecord that the caller
' passes by reference. Each text argument goes through EscapeSqlText before it is placed inside a
' single-quoted literal in the WHERE clause. If no row matches, the method returns False and
' leaves the record as it was. Otherwise the key fields are taken from the arguments, the
' remaining fields are read from the first row, the jumin value is passed through DecryptValue,
' and the method returns True.
Imports System.Data.SqlTypes
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports System.Drawing.Drawing2D

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports pelnodexModComSpread.modComSpread
Imports pelnodexModCommon.modCommon

Partial Public Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Nothing becomes an empty string, so a missing argument produces the literal '' and the
    ''' concatenation does not fail. Any other value is escaped by MySqlHelper so that its quotes
    ''' and backslashes cannot end the literal early.
    ''' </summary>
    Private Function EscapeSqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return MySql.Data.MySqlClient.MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' The row must match msg4Auto and all eight text arguments. For example, passing Nothing for
    ''' Saup yields msg4_saup = '', which only matches rows whose msg4_saup is an empty string.
    ''' </summary>
    Private Function Message4Read(ByRef careR As CareRecord, ByVal msg4Auto As Double, ByVal msgGubun As String, ByVal Saup As String, ByVal Weibgu As String, ByVal Chart As String, ByVal Yuhyung As String, ByVal Jinchal As String, ByVal Ymd As String) As Boolean
        Dim SQL As String
        Dim dt As DataTable
        Dim dRow() As DataRow

        ' Besides every column, the query selects the Decryptsql expression, which is read back
        ' later under the column name msg4jumin.
        SQL = " SELECT *, " & Decryptsql("msg4_jumin", "msg4jumin") & "  FROM nmessage4 "
        ' msg4Auto is numeric, so it is compared without quotes and does not go through
        ' EscapeSqlText.
        SQL = SQL & " WHERE msg4_auto = " & msg4Auto & " "
        SQL = SQL & " AND msg4_saup = '" & EscapeSqlText(Saup) & "' "
        SQL = SQL & " AND msg4_weibgu = '" & EscapeSqlText(Weibgu) & "' "
        SQL = SQL & " AND msg4_chart = '" & EscapeSqlText(Chart) & "' "
        SQL = SQL & " AND msg4_yuhyung = '" & EscapeSqlText(Yuhyung) & "' "
        SQL = SQL & " AND msg4_jinchal = '" & EscapeSqlText(Jinchal) & "' "
        SQL = SQL & " AND msg4_ymd = '" & EscapeSqlText(Ymd) & "' "
        SQL = SQL & " AND msg4_gubun = '" & EscapeSqlText(msgGubun) & "' "

        ' The query runs through My_SELECT on the shared myCon connection with WSREC.DBDir.
        dt = My_SELECT(myCon, SQL, WSREC.DBDir)

        ' This early return happens before careR is assigned, so on no match the caller keeps
        ' whatever values the record already held.
        If dt.Rows.Count = 0 Then
            dt = Nothing
            Return False
        End If

        ' Select() with no filter returns every row, but only the first one is read, so any extra
        ' matching rows are ignored.
        dRow = dt.Select()

        careR.Auto = CDbl(dRow(0).Item("msg4_auto"))
        ' These key fields are copied from the arguments rather than from the row, because the
        ' WHERE clause already required them to be equal.
        careR.Saup = Saup
        careR.Weibgu = Weibgu
        careR.Chart = Chart
        careR.Yuhyung = Yuhyung
        careR.Jinchal = Jinchal
        careR.Ymd = Ymd
        ' Appending "" turns a DBNull into an empty string before Trim, so a null text column
        ' becomes "" instead of raising an error.
        careR.Kwamok = Trim(dRow(0).Item("msg4_kwamok") & "")
        careR.Gubun = Trim(dRow(0).Item("msg4_gubun") & "")
        ' The stored msg4_enctype value is passed along with the selected msg4jumin value so that
        ' DecryptValue can decode it.
        careR.Jumin = DecryptValue(Trim(dRow(0).Item("msg4jumin") & ""), Trim(dRow(0).Item("msg4_enctype") & ""))
        careR.Suname = Trim(dRow(0).Item("msg4_suname") & "")
        careR.Jongbl = Trim(dRow(0).Item("msg4_jongbl") & "")
        careR.m2Resymd = Trim(dRow(0).Item("msg4_m2resymd") & "")
        careR.m2Specialcode = Trim(dRow(0).Item("msg4_m2specialcode") & "")
        ' Numeric columns go straight to CDbl or CLng without the "" guard, so these columns need
        ' to hold a value in the row.
        careR.m2dmdRest = CDbl(dRow(0).Item("msg4_m2dmdrest"))
        careR.m2yKiho1 = Trim(dRow(0).Item("msg4_m2ykiho1") & "")
        careR.m2yKiho2 = Trim(dRow(0).Item("msg4_m2ykiho2") & "")
        careR.m2yKiho3 = Trim(dRow(0).Item("msg4_m2ykiho3") & "")
        careR.m2yKiho4 = Trim(dRow(0).Item("msg4_m2ykiho4") & "")
        careR.m2yMyung1 = Trim(dRow(0).Item("msg4_m2ymyung1") & "")
        careR.m2yMyung2 = Trim(dRow(0).Item("msg4_m2ymyung2") & "")
        careR.m2yMyung3 = Trim(dRow(0).Item("msg4_m2ymyung3") & "")
        careR.m2yMyung4 = Trim(dRow(0).Item("msg4_m2ymyung4") & "")
        careR.m2requestYn = Trim(dRow(0).Item("msg4_m2requestyn") & "")
        careR.bonGubun = Trim(dRow(0).Item("msg4_bongubun") & "")
        ' CLng rounds a fractional value to the nearest even integer, so a stored 2.5 becomes 2
        ' and 3.5 becomes 4.
        careR.Ilsu = CLng(dRow(0).Item("msg4_ilsu"))
        careR.ToyakIlsu = CLng(dRow(0).Item("msg4_toyakilsu"))
        careR.BonKumak = CDbl(dRow(0).Item("msg4_bonkumak"))
        careR.dmdKumak = CDbl(dRow(0).Item("msg4_dmdkumak"))
        careR.ChungKumak = CDbl(dRow(0).Item("msg4_chungkumak"))
        careR.dmdRest = CDbl(dRow(0).Item("msg4_dmdrest"))
        careR.skCode = Trim(dRow(0).Item("msg4_skcode") & "")
        careR.outKiho = Trim(dRow(0).Item("msg4_outykiho") & "")
        careR.Gyobu = Trim(dRow(0).Item("msg4_gyobu") & "")
        careR.disNumber = Trim(dRow(0).Item("msg4_disnumber") & "")
        careR.SpecialCode = Trim(dRow(0).Item("msg4_specialcode") & "")
        careR.requestYn = Trim(dRow(0).Item("msg4_requestyn") & "")
        careR.clientInfo = Trim(dRow(0).Item("msg4_clientinfo") & "")
        careR.clientJumin = Trim(dRow(0).Item("msg4_clientjumin") & "")
        careR.sendDate = Trim(dRow(0).Item("msg4_senddate") & "")
        careR.admType = Trim(dRow(0).Item("msg4_admtype") & "")
        careR.admNumber = Trim(dRow(0).Item("msg4_admnumber") & "")
        careR.admbonGubun = Trim(dRow(0).Item("msg4_admbongubun") & "")
        careR.admIlsu = CLng(dRow(0).Item("msg4_admilsu"))
        careR.admToyakIlsu = CLng(dRow(0).Item("msg4_admtoyakilsu"))
        careR.admbonKumak = CDbl(dRow(0).Item("msg4_admbonkumak"))
        careR.admdmdKumak = CDbl(dRow(0).Item("msg4_admdmdkumak"))
        careR.admchungKumak = CDbl(dRow(0).Item("msg4_admchungkumak"))
        careR.admdmdRest = CDbl(dRow(0).Item("msg4_admdmdrest"))
        careR.admskCode = Trim(dRow(0).Item("msg4_admskcode") & "")
        careR.admGyobu = Trim(dRow(0).Item("msg4_admgyobu") & "")
        careR.admdisNumber = Trim(dRow(0).Item("msg4_admdisnumber") & "")
        careR.admSpecialcode = Trim(dRow(0).Item("msg4_admspecialcode") & "")
        careR.admrequestYn = Trim(dRow(0).Item("msg4_admrequestyn") & "")
        careR.admDate = Trim(dRow(0).Item("msg4_admdate") & "")
        careR.canType = Trim(dRow(0).Item("msg4_cantype") & "")
        careR.candmdRest = CDbl(dRow(0).Item("msg4_candmdrest"))
        careR.canDate = Trim(dRow(0).Item("msg4_candate") & "")
        careR.canclientInfo = Trim(dRow(0).Item("msg4_canclientinfo") & "")
        careR.canclientJumin = Trim(dRow(0).Item("msg4_canclientjumin") & "")
        careR.Etc1 = Trim(dRow(0).Item("msg4_etc1") & "")
        careR.Etc2 = Trim(dRow(0).Item("msg4_etc2") & "")
        careR.Etc3 = Trim(dRow(0).Item("msg4_etc3") & "")
        careR.Etc4 = Trim(dRow(0).Item("msg4_etc4") & "")
        careR.Baby = Trim(dRow(0).Item("msg4_baby") & "")
        careR.motherJumin = Trim(dRow(0).Item("msg4_motherjumin") & "")
        careR.Etc6 = Trim(dRow(0).Item("msg4_etc6") & "")
        careR.Etc7 = Trim(dRow(0).Item("msg4_etc7") & "")
        careR.Etc8 = Trim(dRow(0).Item("msg4_etc8") & "")
        careR.Etc9 = Trim(dRow(0).Item("msg4_etc9") & "")
        careR.Etc10 = Trim(dRow(0).Item("msg4_etc10") & "")
        ' The table reference is dropped, and True tells the caller that careR has been fully
        ' refreshed from the row.
        dt = Nothing
        Return True
    End Function
End Class
