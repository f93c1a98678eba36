' Writes one CSV detail line for each row of gdtbMain. Each line joins the row's twelve period
' columns with two lookup tables, both searched by the row's TENPO and CHIKU values: gdtbR_Kyaku
' supplies the M_R_MEM figures and gdtbKyaku the M_KYAKU figures, and 0 is written when no
' matching row exists. Every finished line is passed to gobjCommDB.pfcCSV_Write_Item together with
' gstrPGMID, while a progress display on gFrmプリント範囲 is advanced once per row. The three tables
' must already hold their data before the call, and the first write that fails ends the export
' with a False result.
Partial Public Class mFrmMT1052
    Inherits Form

    ''' <summary>
    ''' Returns True once every row of gdtbMain has been written, or at once when gdtbMain is empty,
    ''' because the loop never runs. Returns False at the first failed write, after trying to show
    ''' message 20/20. Lines written in earlier passes are not undone by this method.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        ' Row counter for the progress display. It starts at 0 by Visual Basic default, so the
        ' progress value set before the loop is 0.
        Dim inti As Integer

        Dim wstr As String

        Dim r As DataRow

        ' Passed unchanged to cntsubFP_Disp on every row, and used nowhere else in this method.
        Const conPrm As Long = 6  'ＣＳＶ出力は、帳票綴り枚数と比較するには

        ' Per-row sums of the twelve looked-up values, prmSei from gdtbR_Kyaku and prmKcn from
        ' gdtbKyaku. Decimal keeps the sums exact, and both are reset at the top of each row.
        Dim prmSei As Decimal
        Dim prmKcn As Decimal

        ' Rows.Find matches these values against the table's primary-key columns in order. Each
        ' lookup table therefore needs a two-column primary key of TENPO then CHIKU, or Find
        ' fails.
        Dim key(1) As Object
        Dim keyKcn(1) As Object

        ' Hold the lookup results. Nothing means the TENPO/CHIKU pair has no row in that table.
        Dim drwSei As DataRow
        Dim drwKcn As DataRow

        prmSei = 0
        prmKcn = 0

        '追加
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count()
        ' Slot 0 holds the total to reach and slot 1 the current count, which is still 0 here.
        ' Each loop pass raises slot 1 and then redraws the display.
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = inti


        ' Set to success before the loop so that an empty gdtbMain returns True. Only a failed
        ' write changes it.
        fncCSV_Write_Item = True

        ' Lines follow the row order of gdtbMain, one line per row. The lookup tables never add or
        ' drop lines, and a row with no match still gets a full line with zeros in the looked-up
        ' fields.
        For Each r In gdtbMain.Rows
            inti = inti + 1

            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = inti
            gFrmプリント範囲.CntFP.cntsubFP_Disp(conPrm)

            ' Reset for each row so the two looked-up totals at the end of the line cover only
            ' this row's twelve values, not a running sum across rows.
            prmSei = 0
            prmKcn = 0

            ' Every field is appended with a comma after it, so a finished line has 69 fields and
            ' ends with a comma: 4 leading fields, 5 per period for 12 periods, then 5 totals.
            ' ToString writes a DBNull value as an empty field.
            wstr = ""

            ' TENPO 99999 gets special handling. Its store code field is left empty, and the name
            ' field holds the label 店舗合計 instead of a name from gFnc店舗名称取得. CInt throws if TENPO
            ' is DBNull or not numeric.
            If CInt(r("TENPO")) = 99999 Then
                wstr &= ","
                wstr &= "店舗合計,"
            Else
                wstr &= r("TENPO").ToString & ","
                wstr &= gFnc店舗名称取得(r("TENPO")) & ","
            End If
            ' CHIKU is written straight from the row and is also the second value of both lookup
            ' keys.
            wstr &= r("CHIKU").ToString & ","             '地区
            wstr &= r("NAME").ToString & ","               '地区名称
            ' Start of the period 11 block. Each of the twelve period blocks writes the same five
            ' fields in this order: M_T_MEM, the gdtbR_Kyaku M_R_MEM value, M_URKEI, M_KOSU, then
            ' the gdtbKyaku M_KYAKU value.
            wstr &= r("M_T_MEM_11").ToString & ","        '登録数１１
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            ' Every period block looks up the same TENPO/CHIKU pair again, so all twelve M_R_MEM
            ' values come from one gdtbR_Kyaku row. A missing row gives twelve zeros and a total
            ' of 0.
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                ' ToString runs before CDec on the next line. A DBNull here is first appended as
                ' an empty field, and then CDec throws, so the exception leaves the method without
                ' a return value.
                wstr &= drwSei("M_R_MEM_11").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_11"))

            End If

            wstr &= r("M_URKEI_11").ToString & ","       '売上計１１
            wstr &= r("M_KOSU_11").ToString & ","    '対象件数１１
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            ' The same lookup pattern against gdtbKyaku for the customer count. prmKcn collects
            ' the twelve M_KYAKU values of this row.
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_11").ToString & ","       '顧客数１１
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_11"))

            End If

            ' Period 10 block. It matches the period 11 block with every column suffix changed.
            ' The blocks run from suffix 11 down to 1 and finish with the unsuffixed columns.
            wstr &= r("M_T_MEM_10").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_10").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_10"))

            End If

            wstr &= r("M_URKEI_10").ToString & ","       '売上計１０
            wstr &= r("M_KOSU_10").ToString & ","    '対象件数１０
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_10").ToString & ","       '顧客数１０
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_10"))

            End If

            ' Period 9 block. Its fields keep the same five-field order, so CSV column positions
            ' depend on the order of these blocks.
            wstr &= r("M_T_MEM_9").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_9").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_9"))

            End If

            wstr &= r("M_URKEI_9").ToString & ","       '売上計９
            wstr &= r("M_KOSU_9").ToString & ","    '対象件数９
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_9").ToString & ","       '顧客数９
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_9"))

            End If

            wstr &= r("M_T_MEM_8").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_8").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_8"))

            End If

            wstr &= r("M_URKEI_8").ToString & ","       '売上計８
            wstr &= r("M_KOSU_8").ToString & ","    '対象件数８
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_8").ToString & ","       '顧客数８
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_8"))

            End If

            wstr &= r("M_T_MEM_7").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_7").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_7"))

            End If

            wstr &= r("M_URKEI_7").ToString & ","       '売上計７
            wstr &= r("M_KOSU_7").ToString & ","    '対象件数７
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_7").ToString & ","       '顧客数７
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_7"))

            End If

            ' Period 6 block. Its lookups use the same key values as every other block, so the
            ' same lookup rows apply.
            wstr &= r("M_T_MEM_6").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_6").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_6"))

            End If

            wstr &= r("M_URKEI_6").ToString & ","       '売上計６
            wstr &= r("M_KOSU_6").ToString & ","    '対象件数６
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_6").ToString & ","       '顧客数６
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_6"))

            End If

            wstr &= r("M_T_MEM_5").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_5").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_5"))

            End If

            wstr &= r("M_URKEI_5").ToString & ","       '売上計５
            wstr &= r("M_KOSU_5").ToString & ","    '対象件数５
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_5").ToString & ","       '顧客数５
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_5"))

            End If

            wstr &= r("M_T_MEM_4").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_4").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_4"))

            End If

            wstr &= r("M_URKEI_4").ToString & ","       '売上計４
            wstr &= r("M_KOSU_4").ToString & ","    '対象件数４
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_4").ToString & ","       '顧客数４
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_4"))

            End If

            wstr &= r("M_T_MEM_3").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_3").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_3"))

            End If

            wstr &= r("M_URKEI_3").ToString & ","       '売上計３
            wstr &= r("M_KOSU_3").ToString & ","    '対象件数３
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_3").ToString & ","       '顧客数３
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_3"))

            End If

            wstr &= r("M_T_MEM_2").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_2").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_2"))

            End If

            wstr &= r("M_URKEI_2").ToString & ","       '売上計２
            wstr &= r("M_KOSU_2").ToString & ","    '対象件数２
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_2").ToString & ","       '顧客数２
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_2"))

            End If

            ' Period 1 block, the last one with a numeric suffix.
            wstr &= r("M_T_MEM_1").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM_1").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM_1"))

            End If

            wstr &= r("M_URKEI_1").ToString & ","       '売上計１
            wstr &= r("M_KOSU_1").ToString & ","    '対象件数１
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU_1").ToString & ","       '顧客数１
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU_1"))

            End If

            ' The final period block uses the column names with no suffix. Each lookup table must
            ' also have the unsuffixed M_R_MEM or M_KYAKU column.
            wstr &= r("M_T_MEM").ToString & ","
            key(0) = r("TENPO")
            key(1) = r("CHIKU")
            drwSei = gdtbR_Kyaku.Rows.Find(key)                 '請求明細テーブルより該当する請求データ取得
            If drwSei Is Nothing Then
                wstr &= "0,"                                    '請求明細テーブルになければゼロで月毎の請求データ設定
                prmSei += 0
            Else
                wstr &= drwSei("M_R_MEM").ToString & ","       '利用枚数
                prmSei = prmSei + CDec(drwSei("M_R_MEM"))

            End If

            wstr &= r("M_URKEI").ToString & ","       '売上計
            wstr &= r("M_KOSU").ToString & ","    '対象件数
            keyKcn(0) = r("TENPO")
            keyKcn(1) = r("CHIKU")
            drwKcn = gdtbKyaku.Rows.Find(keyKcn)                 '顧客数テーブルより該当する顧客数データ取得
            If drwKcn Is Nothing Then
                wstr &= "0,"                                    '顧客数テーブルになければゼロで月毎の顧客数データ設定
                prmKcn += 0
            Else
                wstr &= drwKcn("M_KYAKU").ToString & ","       '顧客数
                prmKcn = prmKcn + CDec(drwKcn("M_KYAKU"))

            End If

            ' Grand-total fields begin here. The M_T_MEM, M_URKEI and M_KOSU totals are recomputed
            ' from gdtbMain's own twelve columns, not from the text already written. For example,
            ' M_T_MEM_11 = 5, M_T_MEM_10 = 3 and the rest 0 give 8. A DBNull in any of the twelve
            ' columns makes CDec throw.
            wstr &= (CDec(r("M_T_MEM_11")) + CDec(r("M_T_MEM_10")) + CDec(r("M_T_MEM_9")) + CDec(r("M_T_MEM_8")) + CDec(r("M_T_MEM_7")) + CDec(r("M_T_MEM_6")) + CDec(r("M_T_MEM_5")) + CDec(r("M_T_MEM_4")) + _
                                   CDec(r("M_T_MEM_3")) + CDec(r("M_T_MEM_2")) + CDec(r("M_T_MEM_1")) + CDec(r("M_T_MEM"))).ToString & ","    '登録数
            ' Sum of the twelve M_R_MEM values written above. If gdtbR_Kyaku holds 2 in period 11,
            ' 4 in period 3 and zeros elsewhere, this field is 6. If there is no matching row, it
            ' is 0.
            wstr &= prmSei.ToString & ","    '実績内訳数総合計
            ' Sales total across the twelve M_URKEI columns, summed in Decimal and written with
            ' ToString, so the text depends on the current culture's number format.
            wstr &= (CDec(r("M_URKEI_11")) + CDec(r("M_URKEI_10")) + CDec(r("M_URKEI_9")) + CDec(r("M_URKEI_8")) + CDec(r("M_URKEI_7")) + CDec(r("M_URKEI_6")) + CDec(r("M_URKEI_5")) + CDec(r("M_URKEI_4")) + _
                                         CDec(r("M_URKEI_3")) + CDec(r("M_URKEI_2")) + CDec(r("M_URKEI_1")) + CDec(r("M_URKEI"))).ToString & ","    '売上計総合計
            ' Total of the twelve M_KOSU columns, built the same way as the two sums above.
            wstr &= (CDec(r("M_KOSU_11")) + CDec(r("M_KOSU_10")) + CDec(r("M_KOSU_9")) + CDec(r("M_KOSU_8")) + CDec(r("M_KOSU_7")) + CDec(r("M_KOSU_6")) + CDec(r("M_KOSU_5")) + CDec(r("M_KOSU_4")) + _
                                         CDec(r("M_KOSU_3")) + CDec(r("M_KOSU_2")) + CDec(r("M_KOSU_1")) + CDec(r("M_KOSU"))).ToString & ","    '対象件数総合計


            ' Last field of the line. It is still followed by a comma, like every other field.
            wstr &= prmKcn.ToString & ","    '顧客数総合計

            ' The line is handed over together with gstrPGMID and True. A False return ends the
            ' export at this row, and rows after it are not written.
            If Not gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, wstr) Then

                With gobjCommDB
                    ' Message 20/20 is shown only if FncGET_MSG reports success. Otherwise the
                    ' failure is signalled only by the False result.
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                ' Sets the failure result before leaving the loop early. The progress display
                ' stays at the count of the row that failed.
                fncCSV_Write_Item = False

                Exit Function

            End If

        Next

    End Function

End Class
