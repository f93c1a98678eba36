''' <summary>
''' The rules the jobs rest on: the closing-month periods, the store and district ranges of the
''' aggregation, and the report's store groups with their subtotals.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' The cases expect the closing period one month before the one containing 2026/03/15. With
    ''' closing day 31, March 15 falls in Mar 1–31, so the expected period is Feb 1–28. With closing
    ''' day 20, it falls in Feb 21–Mar 20, so the expected period is Jan 21–Feb 20.
    ''' </summary>
    <Fact>
    Public Sub Periods_follow_the_closing_day()
        ' Fresh globals give the print-range screen a date box to fill, without starting a session
        ' or showing a screen.
        subNew()
        Dim frm As New mFrmMT1052
        gFrmプリント範囲.txt日付From.Text = "2026/03/15"
        For Each c In {New With {.締日 = 31, .From = 20260201, .To = 20260228},
                       New With {.締日 = 20, .From = 20260121, .To = 20260220}}
            gint締日 = c.締日
            frm.検索用日付取得(-1, -1)
            Assert.Equal(c.From, gobj日付管理.mintStart月日付)
            Assert.Equal(c.To, gobj日付管理.mintEnd月日付)
        Next
    End Sub

    <Fact>
    Public Sub Store_and_district_ranges_narrow_all_three_tables()
        Dim main As DataTable = Nothing, kyaku As DataTable = Nothing, rKyaku As DataTable = Nothing
        Session(Sub()
                    JobTests.基準()
                    gFrmプリント範囲.txt店舗From.Text = "2"
                    gFrmプリント範囲.txt店舗To.Text = "2"
                    gFrmプリント範囲.txtレポートFrom.Text = "3"
                    gFrmプリント範囲.txtレポートTo.Text = "3"
                    ' The tables are captured after F5 and before F1, because F1 closes the screen
                    ' and ends the session.
                    Key(5)
                    main = gdtbMain : kyaku = gdtbKyaku : rKyaku = gdtbR_Kyaku
                    Key(1)
                End Sub, Answer(Of mFrmRptPrint)(Sub(f) f.Close()))
        ' Single() fails unless exactly one row, for store 2 and district 3, survives the ranges.
        Dim row As DataRow = main.Rows.Cast(Of DataRow).Single()
        Assert.Equal({2, 3}, {CInt(row("TENPO")), CInt(row("CHIKU"))})
        Const C_月 As String = " FROM urtzm WHERE tenpo = 2 AND uriymd BETWEEN 20260301 AND 20260331"
        Assert.Equal(Sql("SELECT sum(urkei)" & C_月 & " AND chiku = 3"), CDec(row("M_URKEI")))
        ' nullif drops customer 0, so walk-in sales are not counted as a member.
        Assert.Equal(Sql("SELECT count(DISTINCT nullif(tokui, 0))" & C_月 & " AND chiku = 3"), CDec(rKyaku.Rows.Find({2, 3})("M_R_MEM")))
        ' Visits per district, and per store under district 99999, both within the district range.
        Assert.Equal(Sql("SELECT count(DISTINCT denno)" & C_月 & " AND chiku = 3"), CDec(kyaku.Rows.Find({2, 3})("M_KYAKU")))
        ' The row keyed 99999 holds the store's visits, and it counts only district 3.
        Assert.Equal(Sql("SELECT count(DISTINCT denno)" & C_月 & " AND chiku = 3"), CDec(kyaku.Rows.Find({2, 99999})("M_KYAKU")))
        ' Only these two rows exist, so no other store or district got in.
        Assert.Equal(2, kyaku.Rows.Count)
    End Sub

    <Fact>
    Public Sub Report_starts_a_page_per_store_and_sums_each_store_in_its_footer()
        Dim texts As New List(Of String), main As DataTable = Nothing, kyaku As DataTable = Nothing
        Session(Sub()
                    JobTests.基準()
                    Key(5)
                    main = gdtbMain : kyaku = gdtbKyaku
                    Key(1)
                End Sub, JobTests.PreviewAnswer(texts))
        ' Distinct keeps first-seen order, which pairs stores(i) with the i-th page text.
        Dim stores As Integer() = main.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("TENPO"))).Distinct().ToArray()
        Assert.Equal(stores.Length, texts.Count)
        For i As Integer = 0 To stores.Length - 1
            Dim tenpo As Integer = stores(i)
            Dim rows = main.Rows.Cast(Of DataRow).Where(Function(r) CInt(r("TENPO")) = tenpo)
            Dim urkei As Decimal = rows.Sum(Function(r) CDec(r("M_URKEI")))
            Dim kai As DataRow = kyaku.Rows.Find({tenpo, 99999})
            ' Skips the first two columns, the row's keys, and sums the visit counts after them.
            Dim visits As Decimal = kai.ItemArray.Skip(2).Sum(Function(v) CDec(v))
            Assert.Contains(JobTests.gFnc店舗名称(tenpo), texts(i))
            Assert.Contains(Format(urkei, "#,##0"), texts(i))
            ' Padding with spaces matches the figure as a whole, so 12 cannot match inside 112.
            Assert.Contains(" " & Format(visits, "###,###,##0") & " ", " " & texts(i) & " ")
        Next
    End Sub

End Class
