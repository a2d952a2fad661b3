Imports System.IO
Imports System.Reflection
Imports System.Text
Imports pelnodexVarSetup.modVariable

Namespace pelnodexModCommon

    ''' <summary>
    ''' Database, setup, code and message helpers shared by the records program's plug-ins.
    ''' </summary>
    Public Module modCommon

        ''' <summary>
        ''' Runs the given SQL on tCon, opening it when closed, and returns its rows. A DBDir names
        ''' the database to run it in.
        ''' </summary>
        Public Function My_SELECT(ByVal tCon As MySqlConnection, ByVal SQL As String, Optional ByVal DBDir As String = "") As DataTable
            Dim dt As New DataTable
            Using cmd As MySqlCommand = OpenCommand(tCon, SQL, DBDir)
                Using da As New MySqlDataAdapter(cmd)
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>
        ''' Runs the given SQL on tCon, opening it when closed, and returns the rows it changed.
        ''' </summary>
        Public Function My_EXECUTE(ByVal tCon As MySqlConnection, ByVal SQL As String, Optional ByVal DBDir As String = "") As Integer
            Using cmd As MySqlCommand = OpenCommand(tCon, SQL, DBDir)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' A command on the open connection with the values bound as @p0, @p1, ...
        ''' </summary>
        Private Function OpenCommand(ByVal tCon As MySqlConnection, ByVal SQL As String, ByVal DBDir As String, ByVal ParamArray values() As Object) As MySqlCommand
            If tCon.State <> ConnectionState.Open Then tCon.Open()
            If Trim(DBDir) <> "" AndAlso tCon.Database <> Trim(DBDir) Then tCon.ChangeDatabase(Trim(DBDir))
            Dim cmd As New MySqlCommand(SQL, tCon)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' The first column of the first row that the parameterised SQL returns on myCon, "" when
        ''' there is none.
        ''' </summary>
        Friend Function SeekValue(ByVal tCon As MySqlConnection, ByVal SQL As String, ByVal ParamArray values() As Object) As String
            Using cmd As MySqlCommand = OpenCommand(If(tCon, myCon), SQL, WSREC.DBDir, values)
                Dim v As Object = cmd.ExecuteScalar()
                If v Is Nothing OrElse IsDBNull(v) Then Return ""
                Return Trim(CStr(v))
            End Using
        End Function

        ''' <summary>
        ''' A server-wide setting (group, code), "" when absent.
        ''' </summary>
        Public Function ServerSetupRead(ByVal Group As String, ByVal Code As String) As String
            Return SeekValue(Nothing, "SELECT svr_value FROM svrsetup WHERE svr_group = @p0 AND svr_code = @p1", Group, Code)
        End Function

        ''' <summary>
        ''' A setting of this computer (group, code), "" when absent.
        ''' </summary>
        Public Function clientSetupRead(ByVal Group As String, ByVal Code As String) As String
            Return SeekValue(Nothing, "SELECT cli_value FROM clisetup WHERE cli_computer = @p0 AND cli_group = @p1 AND cli_code = @p2", Environment.MachineName, Group, Code)
        End Function

        ''' <summary>
        ''' Resident numbers are stored encrypted when server setup 00/171 is "1" (the row's enctype),
        ''' with MariaDB's AES and the key in server setup 00/172, and plain otherwise. This gives the
        ''' SQL expression that is stored or compared for a number.
        ''' </summary>
        Public Function Encryptsql(ByVal Value As String) As String
            Dim quoted As String = "'" & MySqlHelper.EscapeString(Value & "") & "'"
            If ServerSetupRead("00", "171") <> "1" Then Return quoted
            Return "HEX(AES_ENCRYPT(" & quoted & ", '" & MySqlHelper.EscapeString(ServerSetupRead("00", "172")) & "'))"
        End Function

        ''' <summary>
        ''' The select expression that yields a stored number in plain text under Alias. Plain rows
        ''' don't decrypt (AES_DECRYPT gives NULL), so they come back as stored.
        ''' </summary>
        Public Function Decryptsql(ByVal Column As String, ByVal ColumnAlias As String) As String
            Dim key As String = MySqlHelper.EscapeString(ServerSetupRead("00", "172"))
            Return "IFNULL(CAST(AES_DECRYPT(UNHEX(" & Column & "), '" & key & "') AS CHAR), " & Column & ") AS " & ColumnAlias
        End Function

        ''' <summary>
        ''' The plain number from a Decryptsql value and the row's enctype: an encrypted row whose
        ''' value is still the stored hex (the key has changed since) has no readable number.
        ''' </summary>
        Public Function DecryptValue(ByVal Value As String, ByVal EncType As String) As String
            If Trim(EncType) = "1" AndAlso Len(Value) = 32 AndAlso Not IsNumeric(Value) Then Return ""
            Return Trim(Value)
        End Function

        ''' <summary>
        ''' The name of a code of a kind (종별, 협진, 퇴원구분, 유형). withCode puts the code before the
        ''' name; notFound is returned for an unknown code.
        ''' </summary>
        Public Function CodeMyungSeek(ByVal Kind As String, ByVal Code As String, Optional ByVal withCode As Boolean = False, Optional ByVal notFound As String = "", Optional ByVal showMsg As Boolean = False) As String
            Dim name As String = SeekValue(Nothing, "SELECT code_name FROM code WHERE code_kind = @p0 AND code_code = @p1", Kind, Trim(Code))
            If name = "" Then
                If showMsg Then Msg(Kind & " 코드 [" & Code & "]가 없습니다.!!", MessageBoxButtons.OK, 1, "")
                Return notFound
            End If
            Return If(withCode, Trim(Code) & " " & name, name)
        End Function

        ''' <summary>
        ''' A department's name.
        ''' </summary>
        Public Function KwamokNameSeek(ByVal tCon As MySqlConnection, ByVal Kwamok As String) As String
            Return SeekValue(tCon, "SELECT kwamok_name FROM kwamok WHERE kwamok_code = @p0", Trim(Kwamok))
        End Function

        ''' <summary>
        ''' Fills the business unit combo with "01 name" items and selects the first.
        ''' </summary>
        Public Sub ComboSaupSet(ByVal cmb As ComboBox)
            Dim dt As DataTable = My_SELECT(myCon, "SELECT saup_code, saup_name FROM saup ORDER BY saup_code", WSREC.DBDir)
            cmb.Items.Clear()
            For Each r As DataRow In dt.Rows
                cmb.Items.Add(Trim(r("saup_code") & "") & " " & Trim(r("saup_name") & ""))
            Next
            If cmb.Items.Count > 0 Then cmb.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' The files' message box. Icon 1 is information, 2 a warning, 3 an error, 4 a question.
        ''' </summary>
        Public Function Msg(ByVal Text As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Icon As Integer = 1, Optional ByVal Title As String = "") As DialogResult
            Dim icons() As MessageBoxIcon = {MessageBoxIcon.None, MessageBoxIcon.Information, MessageBoxIcon.Warning, MessageBoxIcon.Error, MessageBoxIcon.Question}
            If Icon < 0 Or Icon > 4 Then Icon = 0
            If Trim(Title) = "" Then Title = Application.ProductName
            Return MessageBox.Show(Text, Title, Buttons, icons(Icon))
        End Function

        ''' <summary>
        ''' Loads the assembly file from BasePath (else the program's folder) and returns a new
        ''' instance of its class of that name.
        ''' </summary>
        Public Function DllReflection(ByVal DllFile As String, ByVal ClassName As String) As Object
            Dim file As String = Path.Combine(If(Trim(BasePath) = "", Application.StartupPath, BasePath), DllFile)
            If Not IO.File.Exists(file) Then file = Path.Combine(Application.StartupPath, DllFile)
            For Each t As Type In Assembly.LoadFrom(file).GetTypes()
                If t.Name = ClassName Then Return Activator.CreateInstance(t)
            Next
            Throw New TypeLoadException(ClassName & " is not in " & file)
        End Function

        ''' <summary>
        ''' Appends a dated line to ErrLog2.log under BasePath, and shows it when asked.
        ''' </summary>
        Public Sub ErrLog2(ByVal Text As String, Optional ByVal showMsg As Boolean = False)
            Dim dir As String = If(Trim(BasePath) = "", Application.StartupPath, BasePath)
            IO.File.AppendAllText(Path.Combine(dir, "ErrLog2.log"), Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & Text & vbCrLf)
            If showMsg Then Msg(Text, MessageBoxButtons.OK, 3, "")
        End Sub

        ''' <summary>
        ''' Mid by byte positions in the Korean code page 949, as the fixed-width registration
        ''' fields count a Korean letter as two bytes. doTrim trims the result.
        ''' </summary>
        Public Function HMid(ByVal Text As String, ByVal Start As Integer, ByVal Length As Integer, Optional ByVal doTrim As Boolean = True) As String
            Dim enc As Encoding = Encoding.GetEncoding(949)
            Dim bytes() As Byte = enc.GetBytes(Text & "")
            If Start < 1 Or Start > bytes.Length Then Return ""
            Dim part As String = enc.GetString(bytes, Start - 1, Math.Min(Length, bytes.Length - Start + 1))
            Return If(doTrim, Trim(part), part)
        End Function

        ''' <summary>
        ''' A native buffer's text up to its first NUL, within Length characters.
        ''' </summary>
        Public Function GetStr(ByVal Buffer As String, ByVal Length As Integer) As String
            Dim s As String = Left(Buffer & "", Length)
            Dim nul As Integer = s.IndexOf(ChrW(0))
            Return If(nul >= 0, s.Substring(0, nul), s)
        End Function

    End Module

End Namespace
