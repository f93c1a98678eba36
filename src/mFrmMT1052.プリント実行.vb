' Builds the print data for a customer-count report across twelve periods, the date offsets -1
' through -11 and then 0, and then re-sorts the result. Each period runs the same three steps, in
' the same order. First the summary dialog runs and its output goes to
' subdtbData_To_dtbR_Kyaku_Syori. Then sub客数取得_Main runs. Then the detail dialog runs and its
' output goes to subdtbData_To_dtbMain_Syori. Every step passes data through shared state: 検索用日付取得
' leaves the range in gobj日付管理, that range is copied into gPara基本(1) of the global dialog, and
' rows collect in gdtbMain while mdecRec_Cnt counts detail rows. The progress bar on gFrmプリント範囲
' climbs from 1 to 74, and when no detail rows were found at all the user gets a message and focus
' goes back to the range form.
Option Strict Off
Option Explicit On

Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------
    '　クラス内共通変数宣言
    '----------------------------------------------------

    '----------------------------------------------------------------------
    '   プリント実行処理
    '----------------------------------------------------------------------
    Private Sub subプリント実行処理()

        ' DataView.Sort syntax: a comma-separated column list, so rows are ordered by TENPO and
        ' then by CHIKU, each ascending because no ASC/DESC is given.
        Dim strSort As String = "TENPO , CHIKU "       'データテーブルソート時のキー
        ' Receives the rows of gdtbMain in sorted order at the end and then replaces gdtbMain.
        Dim dtbSort As DataTable                'データテーブルソート時のテーブル
        ' gdtbMain's DefaultView, so setting Sort on it orders the enumeration without changing
        ' the table itself.
        Dim dtbView As DataView                 'データテーブルソート時のテーブル
        ' Loop variable for walking the sorted view. Each item wraps one row of gdtbMain.
        Dim drvRec As DataRowView               'データテーブルソート時のテーブル

        '進捗度初期値設定
        With gFrmプリント範囲
            ' The maximum of 74 matches the count updates below: twelve periods of six updates
            ' each make 72, plus two final updates (73 and 74). Period k uses counts 6k-5 through
            ' 6k, so the -3 period uses 13 to 18. Adding or removing a step means changing this
            ' total too.
            .CntFP.mcntFPintPbar(0) = 74    'プログレスバーMAX
            .CntFP.mcntFPintPbar(1) = 1     'プログレスバーカウント
            ' Mode 6 is the call used after each bar value change, while mode 5 is used after the
            ' message text changes.
            .CntFP.cntsubFP_Disp(6)    '進捗状況表示
        End With
        With gobjCommDB
            ' Message 37 is assigned only when FncGET_MSG returns True. Otherwise mcntFPstrMsg
            ' keeps whatever text it already held.
            If .FncGET_MSG(37, 37) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1  '進捗ウインドウ用メッセージ代入
            End If
            ' Runs whether or not message 37 was found, so the window is refreshed with either the
            ' new or the previous text.
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)    '進捗状況表示
        End With

        ' Both checkbox states are copied into globals before any aggregation starts, so every
        ' step below sees the same choice even if the form changes later.
        gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked     '店舗項目印字指定
        gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked      '全店計印字指定

        ' All three tables are emptied at the start so that rows from an earlier print run are not
        ' carried into this one. The copy routines called per period are what refill them.
        Call gdtbMain.Clear()               'データテーブルクリア
        Call gdtbKyaku.Clear()              'データテーブルクリア
        Call gdtbR_Kyaku.Clear()            'データテーブルクリア

        ' Counts only the rows of the detail dialog's gudtOutTable_1, added once per period after
        ' the third step. Rows from the summary dialog and from sub客数取得_Main never add to it. The
        ' total decides the empty-result path at the end.
        mdecRec_Cnt = 0

        'レジ順客数
        'テーブル作成処理　実行
        '-------  「本日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        Call 検索用日付取得(-1, -1)

        '集計（明細：客数レジ順(集計合計用さいしょの１部分のみ)）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Every period repeats the same three steps, and the offset passed to 検索用日付取得 stays paired
        ' with the index passed to the copy routines: offset -1 goes with index 1, down to offset
        ' -11 with index 11, then offset 0 with index 13. First the summary dialog's data goes
        ' through subdtbData_To_dtbR_Kyaku_Syori, then sub客数取得_Main runs, then the detail dialog's
        ' data goes through subdtbData_To_dtbMain_Syori. Changing one number without its partner
        ' mixes periods.
        ' The range is read from gobj日付管理 after this period's date call, and it has to be set
        ' before ShowDialog so the dialog receives this period's dates.
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        ' ShowDialog blocks until the dialog closes. Its result is ready by the next call, which
        ' uses index 1 to match offset -1.
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(1)

        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' The date call is repeated before each step even though the offset is unchanged. All
        ' three calls inside one period must carry the same offset, or a step reads another
        ' period's range.
        Call 検索用日付取得(-1, -1)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示

        ' The detail dialog's range is filled here, but the dialog is not shown in this step.
        ' sub客数取得_Main runs next with the same period index.
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(1)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-1, -1)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        ' The detail dialog is shown only in the third step of each period. It is set to the same
        ' offset that sub客数取得_Main used just before.
        gFrm集計明細.ShowDialog()
        ' Read right after the dialog closes and before the copy routine runs. Example: 40 rows
        ' here and 0 in every other period still leave mdecRec_Cnt at 40, so the empty-result
        ' message is skipped.
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count

        ' Index 1 sends the first period's detail rows into the table that is sorted at the end.
        Call subdtbData_To_dtbMain_Syori(1)

        '-------  「本日のお客様」部分の先週の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 7   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Second period: offset -2 with index 2. The bar counts for this period run from 7 to 12.
        Call 検索用日付取得(-2, -2)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 8   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        ' This is the summary dialog for offset -2. The range set on the two lines above is
        ' replaced with a new range in every period, so the dialog always shows the latest
        ' period's dates.
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(2)

        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 9   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-2, -2)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 10   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示

        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(2)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 11   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-2, -2)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 12   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        ' The rows are added before subdtbData_To_dtbMain_Syori(2), the same order as in the first
        ' period.
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count

        Call subdtbData_To_dtbMain_Syori(2)

        '-------  「本日のお客様」部分の先々週の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 13   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Third period: offset -3 with index 3, bar counts 13 to 18. From here to offset -11 the
        ' blocks differ only in these numbers.
        Call 検索用日付取得(-3, -3)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 14   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(3)

        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 15   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-3, -3)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 16   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(3)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 17   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-3, -3)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 18   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(3)

        '-------  「本日のお客様」部分の３週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 19   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Fourth period: offset -4 with index 4, bar counts 19 to 24.
        Call 検索用日付取得(-4, -4)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 20   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(4)


        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 21   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-4, -4)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 22   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示

        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(4)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 23   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-4, -4)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 24   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count

        Call subdtbData_To_dtbMain_Syori(4)

        '-------  「本日のお客様」部分の4週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 25   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Fifth period: offset -5 with index 5, bar counts 25 to 30.
        Call 検索用日付取得(-5, -5)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 26   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(5)

        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 27   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-5, -5)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 28   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示

        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(5)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 29   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-5, -5)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 30   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(5)

        '-------  「本日のお客様」部分の５週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 31   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Sixth period: offset -6 with index 6, bar counts 31 to 36.
        Call 検索用日付取得(-6, -6)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 32   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(6)

        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 33   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-6, -6)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 34   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示

        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(6)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 35   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-6, -6)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 36   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(6)

        '-------  「本日のお客様」部分の６週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 37   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Seventh period: offset -7 with index 7, bar counts 37 to 42.
        Call 検索用日付取得(-7, -7)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 38   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(7)


        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 39   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-7, -7)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 40   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(7)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 41   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-7, -7)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 42   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(7)

        '-------  「本日のお客様」部分の７週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 43   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Eighth period: offset -8 with index 8, bar counts 43 to 48.
        Call 検索用日付取得(-8, -8)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 44   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(8)


        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 45   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-8, -8)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 46   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(8)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 47  'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-8, -8)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 48   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(8)

        '-------  「本日のお客様」部分の８週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 49   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Ninth period: offset -9 with index 9, bar counts 49 to 54.
        Call 検索用日付取得(-9, -9)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 50   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(9)


        'テーブル作成処理　実行
        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 51   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-9, -9)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 52   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(9)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 53   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-9, -9)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 54   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(9)

        '-------  「本日のお客様」部分の９週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 55   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Tenth period: offset -10 with index 10, bar counts 55 to 60.
        Call 検索用日付取得(-10, -10)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 56   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(10)

        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 57   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-10, -10)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 58   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(10)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 59   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-10, -10)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 60   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(10)

        '-------  「本日のお客様」部分の１０週間前の集計 -------
        '日付条件取得(先週分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 61   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Eleventh period: offset -11 with index 11, bar counts 61 to 66.
        Call 検索用日付取得(-11, -11)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 62   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(11)

        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 63   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-11, -11)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 64   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(11)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 65   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(-11, -11)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 66   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        Call subdtbData_To_dtbMain_Syori(11)

        '-------  本日部分の集計 -------
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 67   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' The last period runs after all eleven past periods, with bar counts 67 to 72. No call in
        ' this routine uses index 12.
        Call 検索用日付取得(0, 0)

        '集計（明細：客数レジ順）
        Call sub集計合計_共通項目作成()
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 68   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計合計.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計合計.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計合計.ShowDialog()

        '客数データを加工(「本日のお客様」のDataを、データテーブル(gdtbMain)に、移し変える処理）
        Call subdtbData_To_dtbR_Kyaku_Syori(13)

        '-------  「前年同曜日のお客様」部分の前年の集計  -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 69   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(0, 0)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 70   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        Call sub客数取得_Main(13)

        '-------  「先週のお客様」部分の集計 -------
        '日付条件取得(前年分：全体件数取得用)
        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 71   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        Call 検索用日付取得(0, 0)

        '集計（明細：客数レジ順)
        Call sub集計明細_共通項目作成()

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 72   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        gFrm集計明細.gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
        gFrm集計明細.gPara基本(1).lngTo = gobj日付管理.mintEnd月日付
        gFrm集計明細.ShowDialog()
        mdecRec_Cnt = mdecRec_Cnt + gFrm集計明細.gudtOutTable_1.Rows.Count
        ' This is the last detail copy. After it, gdtbMain holds the detail rows of all twelve
        ' periods, in the order the periods ran.
        Call subdtbData_To_dtbMain_Syori(13)

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 73   'プログレスバーカウント
        ' Count 73 is displayed and then replaced at once by 74. Only the sort below runs after
        ' the bar reaches its maximum.
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示

        '進捗度再設定
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 74   'プログレスバーカウント
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        ' Sorting through the view leaves the rows of gdtbMain in place. The sorted order exists
        ' only while enumerating dtbView.
        dtbView = gdtbMain.DefaultView
        ' Clone copies the columns and constraints of gdtbMain but no rows, so dtbSort starts
        ' empty with a matching schema.
        dtbSort = gdtbMain.Clone

        ' Example with TENPO/CHIKU values (2,1), (1,5) and (1,3). The view yields them as (1,3),
        ' (1,5), (2,1), so TENPO decides first and CHIKU breaks ties.
        dtbView.Sort = strSort
        For Each drvRec In dtbView
            ' ImportRow copies each row's values into dtbSort in the view's order. The row must
            ' come from a table with the same schema, which the Clone above ensures.
            dtbSort.ImportRow(drvRec.Row)
        Next
        ' The old table object is emptied before gdtbMain is pointed at the sorted copy. Any other
        ' reference still holding the old object sees it with no rows.
        gdtbMain.Clear()
        ' From here on, gdtbMain is the new sorted table object built from the clone.
        gdtbMain = dtbSort

        ' The progress message is blanked and redisplayed with mode 5 before the result check, so
        ' this happens whether or not rows were found.
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)    '進捗状況表示
        ' The message is shown only when no period's detail dialog returned a row. The summary
        ' results and the sub客数取得_Main results do not affect this check.
        If mdecRec_Cnt = 0 Then
            With gobjCommDB
                ' Message 15 is shown only if FncGET_MSG finds it. If the lookup fails, no message
                ' appears, but focus and the progress reset still happen.
                If .FncGET_MSG(15, 15) Then
                    Call MsgBox(.mstrMsg_1, MsgBoxStyle.OkOnly, Nothing)
                End If
            End With
            '日付(FROM)フォーカスセット
            If gFrmプリント範囲.txt店舗From.Enabled = True Then
                Call gFrmプリント範囲.txt店舗From.Focus()
            Else
                Call gFrmプリント範囲.txt日付From.Focus()
            End If
            '□□□□□進捗カウント 処理中画面OFF□□□□□
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)    '進捗状況表示
        End If

    End Sub
End Class
