' Fills a care record from one nmessage4in row, looks up chart numbers in the wj table, and sets
' the form's starting state. Message4InRead runs a filtered query and copies the first matching
' row into a CareRecord passed by reference. It returns True or False so the caller can tell
' whether the record was filled. Chart numbers reach WjSeek in two ways: typed into txtChart and
' confirmed with Enter, or picked in a search dialog. In both cases a match shows the name in
' lblSuname and moves focus to btnStart. The constructor sets default options and dates, reads
' server and client settings, and shows only the first sheet of sprCareList.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports MySql.Data.MySqlClient
Imports pelnodexModCommon.modCommon
Imports pelnodexModComSpread.modComSpread

Partial Public Class frmCareList
    Inherits DevComponents.DotNetBar.OfficeForm

    ''' <summary>
    ''' Flat value type holding one patient's message data; the trailing comments name the source
    ''' columns, msg3_ from one table and msg4_ from another. Because it is a Structure,
    ''' Message4InRead must take it ByRef for its assignments to reach the caller. Message4InRead
    ''' never writes the msg3_ fields, bonGubun, admbonGubun, Baby, motherJumin or Etc6 to Etc10, so
    ''' those keep whatever the caller already held.
    ''' </summary>
    Private Structure CareRecord
        Dim Auto As Double          'msg3_auto
        Dim Saup As String          'msg3_saup
        Dim Weibgu As String        'msg3_weibgu
        Dim Chart As String         'msg3_chart
        Dim Yuhyung As String       'msg3_yuhyung
        Dim Jinchal As String       'msg3_jinchal
        Dim Ymd As String           'msg3_ymd
        Dim Kwamok As String
        Dim Gubun As String         'msg3_gubun
        Dim Jumin As String         'msg3_jumin
        Dim Suname As String        'msg3_suname
        Dim Jongbl As String        'msg3_jongbl
        Dim m2Resymd As String      'msg3_m2resymd
        Dim m2Specialcode As String 'msg3_m2specialcode
        Dim m2dmdRest As Double     'msg3_m2dmdrest
        Dim m2yKiho1 As String      'msg3_m2ykiho1
        Dim m2yKiho2 As String      'msg3_m2ykiho2
        Dim m2yKiho3 As String      'msg3_m2ykiho3
        Dim m2yKiho4 As String      'msg3_m2ykiho4
        Dim m2yMyung1 As String     'msg3_m2ymyung1
        Dim m2yMyung2 As String     'msg3_m2ymyung2
        Dim m2yMyung3 As String     'msg3_m2ymyung3
        Dim m2yMyung4 As String     'msg3_m2ymyung4
        Dim m2requestYn As String   'msg3_m2requestyn
        Dim bonGubun As String  'msg4_bongubun
        Dim Ilsu As Long            'msg4_ilsu
        Dim ToyakIlsu As Long       'msg4_toyakilsu
        Dim BonKumak As Double      'msg4_bonkumak
        Dim dmdKumak As Double      'msg4_dmdkumak
        Dim ChungKumak As Double    'msg4_chungkumak
        Dim dmdRest As Double       'msg4_dmdrest
        Dim skCode As String        'msg4_skcode
        Dim outKiho As String       'msg4_outykiho
        Dim Gyobu As String         'msg4_gyobu
        Dim disNumber As String     'msg4_disnumber
        Dim SpecialCode As String   'msg4_specialcode
        Dim requestYn As String     'msg4_requestyn
        Dim clientInfo As String    'msg4_clientinfo
        Dim clientJumin As String   'msg4_clientjumin
        Dim sendDate As String      'msg4_senddate
        Dim admType As String       'msg4_admtype
        Dim admNumber As String     'msg4_admnumber
        Dim admbonGubun As String  'msg4_admbongubun
        Dim admIlsu As Long         'msg4_admilsu
        Dim admToyakIlsu As Long    'msg4_admtoyakilsu
        Dim admbonKumak As Double   'msg4_admbonkumak
        Dim admdmdKumak As Double   'msg4_admdmdkumak
        Dim admchungKumak As Double 'msg4_admchungkumak
        Dim admdmdRest As Double    'msg4_admdmdrest
        Dim admskCode As String     'msg4_admskcode
        Dim admGyobu As String      'msg4_admgyobu
        Dim admdisNumber As String  'msg4_admdisnumber
        Dim admSpecialcode As String    'msg4_admspecialcode
        Dim admrequestYn As String  'msg4_admrequestyn
        Dim admDate As String       'msg4_admdate
        Dim canType As String       'msg4_cantype
        Dim candmdRest As Double    'msg4_candmdrest
        Dim canDate As String       'msg4_candate
        Dim canclientInfo As String 'msg4_canclientinfo
        Dim canclientJumin As String 'msg4_canclientjumin
        Dim Etc1 As String          'msg4_etc1
        Dim Etc2 As String          'msg4_etc2
        Dim Etc3 As String          'msg4_etc3
        Dim Etc4 As String          'msg4_etc4
        Dim Etc5 As String          'msg4_etc5
        Dim Baby As String          'msg4_baby
        Dim motherJumin As String   'msg4_motherjumin
        Dim Etc6 As String          'msg4_etc6
        Dim Etc7 As String          'msg4_etc7
        Dim Etc8 As String          'msg4_etc8
        Dim Etc9 As String          'msg4_etc9
        Dim Etc10 As String         'msg4_etc10
        Dim Ibymd As String         '입원일자
        Dim Chymd As String         '청구일자 년월 msg4_chym
        Dim Teymd As String         '퇴원련월 msg4_teym
        Dim Jabo As String          '정상청구/상병후관리 msg4_jabo
        Dim m2pregYn As String      '외래 임신출산진료비 해당여부 msg3_2pregyn
        Dim m2pregRest As Double    '외래 임신출산진료비 잔액 msg3_m2pregrest
        Dim inGubun As String       'msg4_ingubun
        Dim GyobuYN As String       'msg4_gyobuyn
        Dim adminGubun As String    'msg4_admingubun
        Dim admGyobuYN As String    'msg4_admgyobuyn
        Dim admProgram As String    'msg4_admprogram
        Dim pregYn As String        'msg4_pregyn
        Dim pregKumak As Double     'msg4_pregkumak
        Dim pregBigup As Double     'msg4_pregbigup
        Dim pregRest As Double      'msg4_pregrest
        Dim admpregYn As String     'msg4_admpregyn
        Dim admpregKumak As Double  'msg4_admpregkumak
        Dim admpregBigup As Double  'msg4_admpregbigup
        Dim admpregRest As Double   'msg4_admpregrest
        Dim canpregRest As Double   'msg4_canpregrest
    End Structure

    ''' <summary>
    ''' Filters on msg4_auto, saup, chart, yuhyung and gubun. Weibgu is not part of the filter; it
    ''' is only copied into the record. Saup, Weibgu, Chart and Yuhyung come from the arguments
    ''' rather than the row, while Auto and Gubun are read back from the row. On zero rows it
    ''' returns False and leaves careR unchanged.
    ''' </summary>
    Private Function Message4InRead(ByRef careR As CareRecord, ByVal msg4Auto As Double, ByVal msgGubun As String, ByVal Saup As String, ByVal Weibgu As String,
                        ByVal Chart As String, ByVal Yuhyung As String) As Boolean
        ' Besides every column, the query selects an extra expression built by Decryptsql. Its
        ' value is read later under the name msg4jumin, with no underscore, which keeps it apart
        ' from the raw msg4_jumin column.
        Dim SQL As String = " SELECT *, " & Decryptsql("msg4_jumin", "msg4jumin") & " FROM nmessage4in "
        ' The numeric key is written as its text form inside quotes. Each string filter is
        ' appended with "" so that Nothing becomes an empty string, then passed through
        ' MySqlHelper.EscapeString.
        SQL = SQL & " WHERE msg4_auto = '" & msg4Auto & "' "
        SQL = SQL & " AND msg4_saup = '" & MySqlHelper.EscapeString(Saup & "") & "' "
        SQL = SQL & " AND msg4_chart = '" & MySqlHelper.EscapeString(Chart & "") & "' "
        SQL = SQL & " AND msg4_yuhyung = '" & MySqlHelper.EscapeString(Yuhyung & "") & "' "
        SQL = SQL & " AND msg4_gubun = '" & MySqlHelper.EscapeString(msgGubun & "") & "' "
        Dim dt As DataTable = My_SELECT(myCon, SQL, WSREC.DBDir)
        If dt.Rows.Count = 0 Then
            dt = Nothing
            Return False
        Else
            ' Select() with no filter returns every row, but only DR(0) is used, so any further
            ' matching rows are ignored.
            Dim DR As DataRow() = dt.Select()
            careR.Auto = DR(0)("msg4_auto")
            careR.Saup = Saup
            careR.Weibgu = Weibgu
            careR.Chart = Chart
            careR.Yuhyung = Yuhyung
            careR.Ibymd = Trim(DR(0)("msg4_ibymd") & "")
            careR.Chymd = Trim(DR(0)("msg4_chymd") & "")
            careR.Teymd = Trim(DR(0)("msg4_teymd") & "")
            careR.Jabo = Trim(DR(0)("msg4_jabo") & "")
            ' Ymd takes the same value as Ibymd, so code that reads Ymd sees msg4_ibymd.
            careR.Ymd = careR.Ibymd
            careR.Kwamok = Trim(DR(0)("msg4_kwamok") & "")
            careR.Gubun = Trim(DR(0)("msg4_gubun") & "")
            ' The value from the msg4jumin expression is paired with the row's msg4_enctype and
            ' handed to DecryptValue.
            careR.Jumin = DecryptValue(Trim(DR(0)("msg4jumin") & ""), Trim(DR(0)("msg4_enctype") & ""))
            careR.Suname = Trim(DR(0)("msg4_suname") & "")
            careR.Jongbl = Trim(DR(0)("msg4_jongbl") & "")
            ' Numeric columns are assigned without Trim or & "" and rely on Option Strict Off for
            ' implicit conversion to Long or Double. A DBNull in any of them makes that conversion
            ' throw, unlike the text columns, which become empty strings.
            careR.Ilsu = DR(0)("msg4_ilsu")
            careR.ToyakIlsu = DR(0)("msg4_toyakilsu")
            careR.BonKumak = DR(0)("msg4_bonkumak")
            careR.dmdKumak = DR(0)("msg4_dmdkumak")
            careR.ChungKumak = DR(0)("msg4_chungkumak")
            careR.dmdRest = DR(0)("msg4_dmdrest")
            careR.skCode = Trim(DR(0)("msg4_skcode") & "")
            careR.outKiho = Trim(DR(0)("msg4_outykiho") & "")
            careR.inGubun = Trim(DR(0)("msg4_ingubun") & "")
            careR.GyobuYN = Trim(DR(0)("msg4_gyobuyn") & "")
            careR.Gyobu = Trim(DR(0)("msg4_gyobu") & "")
            careR.disNumber = Trim(DR(0)("msg4_disnumber") & "")
            careR.SpecialCode = Trim(DR(0)("msg4_specialcode") & "")
            careR.requestYn = Trim(DR(0)("msg4_requestyn") & "")
            careR.clientInfo = Trim(DR(0)("msg4_clientinfo") & "")
            careR.clientJumin = Trim(DR(0)("msg4_clientjumin") & "")
            careR.sendDate = Trim(DR(0)("msg4_senddate") & "")
            careR.admType = Trim(DR(0)("msg4_admtype") & "")
            careR.admNumber = Trim(DR(0)("msg4_admnumber") & "")
            careR.admIlsu = DR(0)("msg4_admilsu")
            careR.admToyakIlsu = DR(0)("msg4_admtoyakilsu")
            careR.admbonKumak = DR(0)("msg4_admbonkumak")
            careR.admdmdKumak = DR(0)("msg4_admdmdkumak")
            careR.admchungKumak = DR(0)("msg4_admchungkumak")
            careR.admdmdRest = DR(0)("msg4_admdmdrest")
            careR.admskCode = Trim(DR(0)("msg4_admskcode") & "")
            careR.adminGubun = Trim(DR(0)("msg4_admingubun") & "")
            careR.admGyobuYN = Trim(DR(0)("msg4_admgyobuyn") & "")
            careR.admGyobu = Trim(DR(0)("msg4_admgyobu") & "")
            careR.admdisNumber = Trim(DR(0)("msg4_admdisnumber") & "")
            careR.admSpecialcode = Trim(DR(0)("msg4_admspecialcode") & "")
            careR.admDate = Trim(DR(0)("msg4_admdate") & "")
            careR.admProgram = Trim(DR(0)("msg4_admprogram") & "")
            careR.canType = Trim(DR(0)("msg4_cantype") & "")
            careR.candmdRest = DR(0)("msg4_candmdrest")
            careR.canDate = Trim(DR(0)("msg4_candate") & "")
            careR.canclientInfo = Trim(DR(0)("msg4_canclientinfo") & "")
            careR.canclientJumin = Trim(DR(0)("msg4_canclientjumin") & "")
            careR.Etc1 = Trim(DR(0)("msg4_etc1") & "")
            careR.Etc2 = Trim(DR(0)("msg4_etc2") & "")
            careR.Etc3 = Trim(DR(0)("msg4_etc3") & "")
            careR.Etc4 = Trim(DR(0)("msg4_etc4") & "")
            careR.Etc5 = Trim(DR(0)("msg4_etc5") & "")
            careR.pregYn = Trim(DR(0)("msg4_pregyn") & "")
            careR.pregKumak = DR(0)("msg4_pregkumak")
            careR.pregBigup = DR(0)("msg4_pregbigup")
            careR.pregRest = DR(0)("msg4_pregrest")
            careR.admpregYn = Trim(DR(0)("msg4_admpregyn") & "")
            careR.admpregKumak = DR(0)("msg4_admpregkumak")
            careR.admpregBigup = DR(0)("msg4_admpregbigup")
            careR.admpregRest = DR(0)("msg4_admpregrest")
            careR.canpregRest = DR(0)("msg4_canpregrest")
            dt = Nothing
            Return True

        End If
    End Function
    ''' <summary>
    ''' Returns True only when wj has a row for the chart. On a match it writes the trimmed chart
    ''' into txtChart and the first row's wj_suname into lblSuname. On no match neither control is
    ''' touched. The result is set by assigning to the function name.
    ''' </summary>
    Private Function WjSeek(ByVal Chart As String) As Boolean
        Dim SQL As String = " SELECT wj_suname FROM wj "
        SQL = SQL & " WHERE wj_chart = '" & MySqlHelper.EscapeString(Chart & "") & "' "
        Dim dt As DataTable = My_SELECT(myCon, SQL, WSREC.DBDir)
        If dt.Rows.Count = 0 Then
            WjSeek = False
        Else
            Dim DR As DataRow() = dt.Select()
            txtChart.Text = Trim(Chart)
            lblSuname.Text = Trim(DR(0)("wj_suname") & "")
            WjSeek = True
        End If
        dt = Nothing

    End Function
    Private Sub txtChart_ButtonCustomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChart.ButtonCustomClick
        Dim oSeek As Object
        ' The search dialog is loaded from pelnodexSeek.dll at run time. Its calls are late
        ' bound and depend on Option Strict Off.
        oSeek = DllReflection("pelnodexSeek.dll", "clsSeek")
        Dim seekResult As String
        seekResult = ""

        ' seekResult is filled by the dialog. It stays blank when nothing is chosen.
        oSeek.InjukSearch(WSREC, myCon, "수진자명", seekResult)

        ' The first eight characters of the dialog result are used as the chart number; a shorter
        ' result is passed whole. If WjSeek finds nothing, txtChart keeps its earlier text and
        ' focus does not move.
        If Trim(seekResult) <> "" Then
            If WjSeek(Strings.Left(seekResult, 8)) = True Then
                btnStart.Focus()
            End If

        End If
    End Sub
    Private Sub txtChart_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChart.Enter
        ' Selecting the first eight characters on entry lets typing replace a whole chart number,
        ' which is eight characters wide after the padding done on Enter.
        txtChart.SelectionStart = 0
        txtChart.SelectionLength = 8
    End Sub

    Private Sub txtChart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChart.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Dim sChart As String
                sChart = Trim(txtChart.Text)
                If Trim(sChart) <> "" Then
                    ' Numeric input is padded to eight digits, for example "123" gives Val 123 and
                    ' then "00000123". Text that is not numeric is looked up exactly as typed.
                    If IsNumeric(sChart) = True Then
                        sChart = Format(Val(sChart), "00000000")
                    End If
                    txtChart.Text = sChart
                    If WjSeek(sChart) = True Then
                        btnStart.Focus()
                    Else
                        ' A chart with no wj row clears the box, so a failed entry leaves no stale
                        ' number behind.
                        txtChart.Text = ""
                    End If
                End If
        End Select
    End Sub
    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Call SpreadSetCursor(Me)
        ' Default choices for the check box and option button before the user changes anything.
        chkAll.Checked = True
        optWe.Checked = True
        ComboSaupSet(cmbSaup)
        ' A formatted string is assigned to a Date property and converted implicitly under Option
        ' Strict Off. Both pickers start at today with no time part.
        dtpSymd.Value = Format(Today, "yyyy-MM-dd")
        dtpEymd.Value = Format(Today, "yyyy-MM-dd")
        '건강보험 수신 주소
        sURL = ServerSetupRead("00", "132")

        ' The ID and password come from ServerSetupRead, while nhicYn, clientInfo and clientJumin
        ' come from clientSetupRead. Each is read once, here, when the form is built.
        nhicID = ServerSetupRead("00", "079")
        nhicPassWD = ServerSetupRead("00", "080")
        nhicYn = clientSetupRead("0002", "77")
        clientInfo = clientSetupRead("0002", "102")
        clientJumin = clientSetupRead("0002", "103")
        ' Only the first sheet is visible at start, and the print choice defaults to the first
        ' item in cmbPrint.
        sprCareList.Sheets(0).Visible = True
        sprCareList.Sheets(1).Visible = False
        cmbPrint.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' All four auth tabs share this handler, and it ignores which tab was clicked; every click
    ''' runs ListLoad.
    ''' </summary>
    Private Sub AuthListTabClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stiAuth1.Click, stiAuth4.Click, stiAuth3.Click, stiAuth2.Click
        Call ListLoad()
    End Sub
    Private Sub mnuReAuth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReAuth.Click

    End Sub
End Class
