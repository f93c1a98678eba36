Imports System.Text

''' <summary>
''' One test a job, run as the user runs it: the program starts, keys are pressed on its print-range
''' screen and its dialogs are answered. Base date 2026/03/15 (closing day 31): months 2025/04 … 2026/03.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' The tests rewrite this file through 定義 and always restore its bytes afterwards. The first
    ''' test deletes it to check that starting the program writes it again.
    ''' </summary>
    Friend Shared ReadOnly 画面定義 As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "MT1052_地区別売上報告書.xml")
    ''' <summary>
    ''' Each test that edits the settings file keeps the original bytes and writes them back in a
    ''' Finally, so later tests start from the same settings.
    ''' </summary>
    Friend Shared ReadOnly 設定 As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "INI", "Setting.xml")
    ''' <summary>
    ''' LogText reads the file that Newest picks from this folder. Assertions only look for the word
    ''' each operation logs (プレビュー, 即印字, ＰＤＦ).
    ''' </summary>
    Friend Const C_LOG As String = "/tmp/MT1052/LOG"
    ''' <summary>
    ''' The F8 tests delete this file before the run, so what they read can only come from that run.
    ''' </summary>
    Friend Const C_CSV As String = "/tmp/MT1052/CSV/地区別売上報告書_MT1052.csv"

    ''' <summary>Sets the base month and date on the print-range screen.</summary>
    Friend Shared Sub 基準(Optional ByVal strDate As String = "2026/03/15")
        ' Left(…, 7) keeps the "yyyy/MM" part of the date for the base-month field.
        gFrmプリント範囲.txt年月From.Text = Left(strDate, 7)
        ' From and to get the same day, so the date range covers exactly one day.
        gFrmプリント範囲.txt日付From.Text = strDate
        gFrmプリント範囲.txt日付To.Text = strDate
    End Sub

    ''' <summary>
    ''' Runs test with one element of the screen definition file (Shift_JIS, read at start) replaced,
    ''' then puts the file back.
    ''' </summary>
    Friend Shared Sub 定義(ByVal element As String, ByVal value As String, ByVal test As Action)
        ' When the definition is missing, a session that only presses F1 runs first. The first
        ' test shows that a start writes the missing file, so there is a file to edit.
        If Not File.Exists(画面定義) Then Session(Sub() Key(1))
        ' The raw bytes are kept, not the decoded text, so the Finally restores the file exactly,
        ' encoding and line endings included.
        Dim original As Byte() = File.ReadAllBytes(画面定義)
        Try
            Dim s As String = File.ReadAllText(画面定義, Shift_JIS)
            ' The pattern matches both the empty form <e/> and <e>…</e> and replaces every
            ' occurrence. The lazy .*? runs without Singleline, so only content lying on one line
            ' is matched.
            s = Text.RegularExpressions.Regex.Replace(s, "<" & element & "\s*/>|<" & element & ">.*?</" & element & ">", "<" & element & ">" & value & "</" & element & ">")
            File.WriteAllText(画面定義, s, Shift_JIS)
            ' The altered file is in place only while test runs; the Finally puts it back even
            ' when test throws.
            test()
        Finally
            File.WriteAllBytes(画面定義, original)
        End Try
    End Sub

    Private Shared Function LogText() As String
        ' The log is decoded as Shift_JIS, the same encoding the other files here are read with.
        Return File.ReadAllText(Newest(C_LOG), Shift_JIS)
    End Function

    ''' <summary>The preview: its pages' texts go to texts, then key (F1 closes, F9 prints) is pressed.</summary>
    Friend Shared Function PreviewAnswer(ByVal texts As List(Of String), Optional ByVal key As Keys = Keys.F1) As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))
        ' Like the pair built inline in the ShiftF5 test, the result is a predicate choosing the
        ' form and an action to run on it; here the form is the preview.
        Return Answer(Of mFrmRptPrint)(
            Sub(f)
                Dim t As Date = Now
                ' DoEvents keeps this thread's message loop running so the viewer can render.
                ' After 60 seconds without a page, a TimeoutException ends the wait instead of
                ' hanging.
                Do While f.Viewer1.Document Is Nothing OrElse f.Viewer1.Document.Pages.Count = 0
                    Application.DoEvents()
                    If (Now - t).TotalSeconds > 60 Then Throw New TimeoutException("no pages")
                Loop
                For Each p In f.Viewer1.Document.Pages
                    ' Each page's item texts are joined with spaces, so a Contains check sees the
                    ' whole page as one string.
                    texts.Add(String.Join(" ", p.Items.Select(Function(i) i.Text)))
                Next
                ' The key is delivered by calling the form's Viewer1_KeyDown handler directly with
                ' a KeyEventArgs; the default F1 closes the preview.
                Run(f, "Viewer1_KeyDown", f.Viewer1, New KeyEventArgs(key))
            End Sub)
    End Function

    <Fact>
    Public Sub Start_opens_the_print_range_screen_and_writes_a_missing_definition()
        ' Deleting the definition first means the File.Exists assertion can only pass if this
        ' start wrote the file.
        File.Delete(画面定義)
        Dim title As String = "", header As String = "", keys As New List(Of Boolean), month As String = ""
        Session(Sub()
                    title = gFrmプリント範囲.Text
                    header = gFrmプリント範囲.CntHP.mcntHP_NAME(0)
                    ' The flags of F5 to F8 are read before F1 ends the session; Assert.All then
                    ' requires each of them to be True.
                    For n As Integer = 5 To 8
                        keys.Add(gFrmプリント範囲.CntFP.mcntFPintF_FUNC(n))
                    Next
                    month = gFrmプリント範囲.txt年月From.Text
                    Key(1)
                End Sub)
        Assert.True(File.Exists(画面定義))
        Assert.Equal("MT1052地区別売上報告書", title)
        Assert.Equal("地区別売上報告書", header)
        Assert.All(keys, Sub(k) Assert.True(k))
        Assert.Equal(Format(Now, "yyyy/MM"), month)
    End Sub

    <Fact>
    Public Sub Start_command_line_picks_the_period_option_of_radio_group_two()
        Dim third As Boolean, sixth As Boolean
        定義("Xmlラジオ2", "　Dummy,1,期間指定    ,220,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,",
             Sub()
                 ' The command-line handler is invoked by name with the argument "3". The
                 ' assertions then expect option 3 of radio group index 2 to be checked and option
                 ' 6 not.
                 Loaded = Sub() Run(New mFrmMT1052, "subＣｏｍｍａｎｄ項目定義変換処理", New Object() {New String() {"3"}})
                 Session(Sub()
                             third = gFrmプリント範囲.gudtラジオボックス項目Data(2).mblnchkNm3_Chk
                             sixth = gFrmプリント範囲.gudtラジオボックス項目Data(2).mblnchkNm6_Chk
                             Key(1)
                         End Sub)
             End Sub)
        Assert.True(third)
        Assert.False(sixth)
    End Sub

    <Fact>
    Public Sub F5_shows_the_report_in_the_preview_where_F9_prints_and_F1_closes()
        Dim texts As New List(Of String)
        Session(Sub()
                    基準()
                    ' The report-number upper bound is set to a distinctive value, so finding it
                    ' on page one shows the range is printed in the header.
                    gFrmプリント範囲.txtレポートTo.Text = "98765"
                    Key(5)
                    Key(1)
                End Sub, PreviewAnswer(texts))
        Assert.NotEmpty(texts)
        Assert.Contains("98765", texts(0))
        Assert.Contains("地区別売上報告書", texts(0))
        ' The closing day is 31, so the twelve months end with the base month and start in April;
        ' 4月 is therefore the first month column.
        Assert.Contains("4月", texts(0))
        Assert.Contains("合計", texts(0))
        Assert.Contains(gFnc店舗名称(1), texts(0))
        Assert.Contains("プレビュー", LogText())
        ' Printed files are counted before this print, so AssertPrintedWhole can wait for a file
        ' beyond that count.
        Dim jobs As Integer = Printed()
        Session(Sub()
                    基準()
                    Key(5)
                    Key(1)
                End Sub, PreviewAnswer(New List(Of String), Keys.F9), DialogAnswer(Of PrintDialog)("OnClickOkButton"))
        AssertPrintedWhole(jobs)
        ' With the base month hidden, the header still prints the date and district ranges.
        texts.Clear()
        定義("Xml年月", "Dummy,基準年月*:     ,0000,000,0220,0176,0002,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,",
             Sub() Session(Sub()
                               基準()
                               gFrmプリント範囲.txtレポートTo.Text = "98765"
                               Key(5)
                               Key(1)
                           End Sub, PreviewAnswer(texts)))
        ' The base-month item is hidden, but 基準 still fills the date fields, so their value must
        ' appear in the header.
        Assert.Contains("2026/03/15", texts(0))
        Assert.Contains("98765", texts(0))
    End Sub

    Private Shared ReadOnly mPrinted As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    ''' <summary>The number of files the CUPS printer PDF has written (~/PDF).</summary>
    Private Shared Function Printed() As Integer
        ' A missing folder counts as 0, so the count taken before the first print still works.
        Return If(Directory.Exists(mPrinted), Directory.GetFiles(mPrinted).Length, 0)
    End Function

    ''' <summary>
    ''' Waits for the file of the print job after the ones counted in jobs; it must have two or more
    ''' pages, each unturned and whole (holding the last column, 合計).
    ''' </summary>
    Private Shared Sub AssertPrintedWhole(ByVal jobs As Integer)
        Dim t As Date = Now
        ' The wait ends only when a new file exists and lpstat -o PDF lists no pending job, so the
        ' file is complete. It polls every half second and gives up after 60 seconds.
        Do While Printed() = jobs OrElse Tool("lpstat", "-o PDF") <> ""
            If (Now - t).TotalSeconds > 60 Then Throw New TimeoutException("nothing printed")
            Threading.Thread.Sleep(500)
        Loop
        Dim pdf As String = Newest(mPrinted)
        ' With -f 1 -l 99, pdfinfo writes one line per page for up to 99 pages, including its
        ' rotation, which the count below relies on.
        Dim info As String = Tool("pdfinfo", "-f 1 -l 99 """ & pdf & """")
        ' If pdfinfo writes no Pages line, the group is empty and CInt throws, which fails the
        ' test.
        Dim pages As Integer = CInt(Text.RegularExpressions.Regex.Match(info, "Pages:\s+(\d+)").Groups(1).Value)
        Assert.InRange(pages, 2, 99)
        ' The number of rot 0 lines must equal the page count, so every page is unturned.
        Assert.Equal(pages, Text.RegularExpressions.Regex.Matches(info, "rot:\s+0\s").Count)
        For i As Integer = 1 To pages
            ' Each page is extracted on its own with -layout. 合計 is the last column, so finding it
            ' on every page shows that no page was cut off at the right.
            Assert.Contains("合計", Tool("pdftotext", "-f " & i & " -l " & i & " -layout """ & pdf & """ -"))
        Next
    End Sub

    <Fact>
    Public Sub F6_prints_directly_to_the_named_printer()
        Dim header As String = "", jobs As Integer = Printed()
        定義("Xmlプリンター", "PDF",
             Sub() Session(Sub()
                               基準()
                               Key(6)
                               ' The header is read after F6 and before F1, so it shows the
                               ' printer taken from the altered definition.
                               header = gFrmプリント範囲.CntHP.mcntHP_lbl(11).Text
                               Key(1)
                           End Sub))
        Assert.Equal("印字：PDF", header)
        Assert.Contains("即印字", LogText())
        AssertPrintedWhole(jobs)
    End Sub

    ''' <summary>Presses function key n with the base date set; returns the panel's message, then F1 ends.</summary>
    Private Shared Function PanelAfter(ByVal n As Integer, ByVal ParamArray answers() As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))) As String
        Dim msg As String = ""
        Session(Sub()
                    基準()
                    Key(n)
                    ' The message is read before F1 ends the session, so it is the one the pressed
                    ' key left, not F1's.
                    msg = gFrmプリント範囲.CntFP.mcntFPstrMsg
                    Key(1)
                End Sub, answers)
        Return msg
    End Function

    <Fact>
    Public Sub F7_writes_the_report_as_PDF()
        ' The old PDF is deleted so Pdftotext cannot read a file from an earlier run.
        File.Delete("/tmp/MT1052/PDF/地区別売上報告書_MT1052.PDF")
        Dim panel As String = PanelAfter(7, SaveAnswer())
        Dim pdf As String = "/tmp/MT1052/PDF/地区別売上報告書_MT1052.PDF"
        Dim text As String = Pdftotext(pdf)
        Assert.Equal(Message(29), panel)
        Assert.Contains("地区別売上報告書", text)
        ' "###,###,##0" adds thousands separators and keeps one zero, for example 1234567 gives
        ' "1,234,567" and 0 gives "0".
        Assert.Contains(Format(Sql("SELECT sum(urkei) FROM urtzm WHERE tenpo = 1 AND chiku = 1 AND uriymd BETWEEN 20260301 AND 20260331"), "###,###,##0"), text)
        Assert.Contains("ＰＤＦ", LogText())
    End Sub

    <Fact>
    Public Sub F8_writes_title_header_and_one_line_per_store_and_district()
        File.Delete(C_CSV)
        Dim panel As String = PanelAfter(8, SaveAnswer())
        Dim lines As String() = File.ReadAllLines(C_CSV, Shift_JIS)
        Assert.Equal(Message(27), panel)
        Assert.Equal("地区別売上報告書(MT1052)", lines(0))
        Assert.StartsWith("店舗,店舗名称,地区,地区名称,4月＿登録会員数,", lines(1))
        ' Lines.Length minus 2 leaves out the title and header lines. What remains must be one
        ' line per store and district pair with sales in the twelve months.
        Assert.Equal(Sql("SELECT count(DISTINCT (tenpo, chiku)) FROM urtzm WHERE uriymd BETWEEN 20250401 AND 20260331"), lines.Length - 2)
        ' Store 1, district 1, March 2026 (the fifth block of five from the end).
        Dim cells As String() = lines.First(Function(l) l.StartsWith("1,")).Split(","c)
        Const C_月 As String = " FROM urtzm WHERE tenpo = 1 AND chiku = 1 AND uriymd BETWEEN 20260301 AND 20260331"
        Assert.Equal("北地区", cells(3))
        ' Four name cells (0–3) are followed by twelve months of five cells each (4–63): members,
        ' customers, sales, quantity and slips. The base month is the twelfth month, so its block
        ' starts at 4 + 11 × 5 = 59. The yearly block starts at 64, which puts yearly sales at 66.
        Assert.Equal(Sql("SELECT count(*) FROM kmf WHERE kaisya = 1 AND chiku = 1 AND touroku BETWEEN 20260301 AND 20260331"), CDec(cells(59)))
        ' nullif(tokui, 0) leaves customer code 0 out of the distinct count.
        Assert.Equal(Sql("SELECT count(DISTINCT nullif(tokui, 0))" & C_月), CDec(cells(60)))
        Assert.Equal(Sql("SELECT sum(urkei)" & C_月), CDec(cells(61)))
        Assert.Equal(Sql("SELECT sum(kosu)" & C_月), CDec(cells(62)))
        Assert.Equal(Sql("SELECT count(DISTINCT denno)" & C_月), CDec(cells(63)))
        Assert.Equal(Sql("SELECT sum(urkei) FROM urtzm WHERE tenpo = 1 AND chiku = 1 AND uriymd BETWEEN 20250401 AND 20260331"), CDec(cells(66)))
    End Sub

    <Fact>
    Public Sub Output_dialog_cancelled_or_folder_missing_gives_message_21_or_22()
        ' The FileDialog is answered by calling OnClickCancelButton, which stands for the user
        ' cancelling.
        Dim cancelled As String = PanelAfter(8, DialogAnswer(Of FileDialog)("OnClickCancelButton")), missing As String = ""
        Dim original As Byte() = File.ReadAllBytes(設定)
        Try
            ' Replace changes the file only when the element holds exactly that folder; the new
            ' folder is expected not to exist.
            File.WriteAllText(設定, File.ReadAllText(設定, Shift_JIS).Replace("<XmlCSV_WRITE_PATH>/tmp/MT1052/CSV<", "<XmlCSV_WRITE_PATH>/tmp/MT1052/none<"), Shift_JIS)
            ' No answer is passed because a missing folder must give message 22 before any save
            ' dialog opens.
            missing = PanelAfter(8)
        Finally
            File.WriteAllBytes(設定, original)
        End Try
        Assert.Equal(Message(21), cancelled)
        Assert.Equal(Message(22), missing)
    End Sub

    <Fact>
    Public Sub F1_ends_and_writes_staff_level_and_last_CSV_path_back()
        Dim original As Byte() = File.ReadAllBytes(設定)
        File.Delete(C_CSV)
        Try
            Session(Sub()
                        基準()
                        Key(8)
                        ' The staff code is set just before F1, which must write it back padded to
                        ' five digits (42 becomes 00042).
                        gFrmプリント範囲.glngIni担当者 = 42
                        Key(1)
                    End Sub, SaveAnswer())
            Dim xml As String = File.ReadAllText(設定, Shift_JIS)
            Assert.Contains("<Xml担当者>00042</Xml担当者>", xml)
            Assert.Contains("<Xml担当Level>1</Xml担当Level>", xml)
            ' The last CSV path must be the folder the CSV was saved to in this session.
            Assert.Contains("<XmlCSV_WRITE_PATHLast>/tmp/MT1052/CSV</XmlCSV_WRITE_PATHLast>", xml)
        Finally
            File.WriteAllBytes(設定, original)
        End Try
    End Sub

    <Fact>
    Public Sub ShiftF5_opens_the_settings_screen_only_with_the_supervisor_password()
        ' "1234" must open the settings screen; "1" must be refused with a message.
        For Each pass As String In {"1234", "1"}
            Dim captions As String = "", shown As Boolean
            Session(Sub()
                        Key(17)
                        Key(1)
                    End Sub,
                    Answer(Of FrmPassWord.mFrmPassWord)(
                        Sub(f)
                            f.Controls.OfType(Of TextBox).First().Text = pass
                            f.AcceptButton.PerformClick()
                        End Sub),
                    New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(
                        Function(f) TypeOf f Is FrmMT1052_設定 AndAlso Not gobjPassWord.Visible,
                        Sub(f)
                            Dim p As FrmMT1052_設定 = CType(f, FrmMT1052_設定)
                            shown = True
                            captions = String.Join(" ", {1, 3, 12}.Select(Function(n) p.CntFP.mcntFPstrB_NAME(n)))
                            ' cntFkey_Down_Chk raises the key event only for a shown key, so this
                            ' F1 also checks that key 1 is enabled on that panel.
                            p.CntFP.cntFkey_Down_Chk(1)
                        End Sub))
            If pass = "1234" Then
                Assert.True(shown)
                Assert.Equal("終了 中止 実行", captions)
                ' A correct password must leave no message behind at all.
                Assert.Empty(Messages)
            Else
                Assert.Contains("パスワードが違います。処理を終了します。", Messages)
            End If
        Next
    End Sub

    <Fact>
    Public Sub Mistakes_give_message_17_or_15_and_no_output()
        Dim cases As New Dictionary(Of String, Action) From {
            {"empty", Sub() gFrmプリント範囲.txt店舗From.Text = ""},
            {"not a number", Sub() gFrmプリント範囲.txt店舗To.Text = "9x"},
            {"from > to", Sub()
                              gFrmプリント範囲.txtレポートFrom.Text = "4"
                              gFrmプリント範囲.txtレポートTo.Text = "3"
                          End Sub},
            {"not a date", Sub() gFrmプリント範囲.txt日付From.Text = "2026/02/30"},
            {"out of range", Sub() gFrmプリント範囲.txtレポートTo.Text = "100000"},
            {"no box checked", Sub()
                                   gFrmプリント範囲.chk1_1.Checked = False
                                   gFrmプリント範囲.chk1_2.Checked = False
                               End Sub}}
        For Each c In cases
            ' Rows starts at −1, so the row check fails if the session never reached the line that
            ' reads it.
            Dim panel As String = "", rows As Integer = -1
            Session(Sub()
                        基準()
                        ' Each case changes one field after 基準 has filled valid values, so only
                        ' that field can cause message 17.
                        c.Value.Invoke()
                        Key(5)
                        panel = gFrmプリント範囲.CntFP.mcntFPstrMsg
                        rows = gdtbMain.Rows.Count
                        Key(1)
                    End Sub)
            ' c.Key is passed as the assertion message, so a failure names the case that broke.
            Assert.True(Message(17) = panel, c.Key)
            Assert.True(rows = 0, c.Key)
        Next
        ' A base date long after the test data must give message 15, and the array comparison
        ' requires it to be the only message.
        Session(Sub()
                    基準("2030/03/15")
                    Key(5)
                    Key(1)
                End Sub)
        Assert.Equal({Message(15)}, Messages.ToArray())
    End Sub

    Friend Shared Function Message(ByVal no As Integer) As String
        ' Value takes the message number as parameter @p0, so message texts are compared as stored
        ' in the msg table.
        Return CStr(Value("SELECT msg FROM msg WHERE msg_no = @p0", no))
    End Function

    Friend Shared Function gFnc店舗名称(ByVal tenpo As Integer) As String
        Return CStr(Value("SELECT name FROM tenpo WHERE kaisya = 1 AND tenpo = @p0", tenpo))
    End Function

    Friend Shared Function Pdftotext(ByVal pdf As String) As String
        Return Tool("pdftotext", "-layout """ & pdf & """ -")
    End Function

    ''' <summary>What a command-line tool writes.</summary>
    Private Shared Function Tool(ByVal name As String, ByVal args As String) As String
        ' UseShellExecute must be False for standard output to be redirected. Only standard output
        ' is read, decoded as UTF-8.
        Dim p As Process = Process.Start(New ProcessStartInfo(name, args) With {.RedirectStandardOutput = True, .UseShellExecute = False, .StandardOutputEncoding = Encoding.UTF8})
        ' ReadToEnd comes before WaitForExit, so a tool that fills the pipe cannot block while
        ' this waits for it to exit.
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s
    End Function

End Class
