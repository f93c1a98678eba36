' Sets up in-memory tables and fills gdtbMain from the detail form's output rows. The three setup
' methods define gdtbMain, gdtbKyaku and gdtbR_Kyaku, each keyed on TENPO and CHIKU, with a column
' group for each category 1 to 11 plus totals, all defaulting to zero or empty.
' subdtbData_To_dtbMain_Syori sends each row of gFrm集計明細.gudtOutTable_1 to subRowData_Syori, which
' loads the shared gItemData with the row's keys, a customer count and the quantity and amount
' totals. A new key goes through subMain_Insert, which builds a zeroed, named row and calls
' subMain_Update; an existing key goes straight to subMain_Update.
Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Item numbers of 得意先 and 担当者 in gudt項目Data.
    ''' </summary>
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11

    '-------------------------------------------------------------------------------
    '　機能：メインデータテーブル設定処理（顧客数・売上金額）
    '　引数：
    '　戻値：
    '-------------------------------------------------------------------------------
    '2004/08/03 UPD START for会社統合
    Private Sub subMainDataTable_Set()

        ' Holds the two key columns so they can be set together as a composite primary key; their
        ' order, TENPO then CHIKU, is the order in which key values must be given to Rows.Find.
        Dim wColumns(1) As DataColumn

        ' Clear removes rows only, not columns, so the Columns.Add calls below throw a
        ' DuplicateNameException if the table already has these columns; the method expects a
        ' table that has no columns yet.
        gdtbMain.Clear()

        '※キー項目:営業所
        wColumns(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        wColumns(1) = gdtbMain.Columns.Add("CHIKU", GetType(Integer))
        ' The key columns also default to 0, so a new row added without its keys set would take
        ' the pair 0 and 0.
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("CHIKU").DefaultValue = 0
        ' The composite key makes each TENPO and CHIKU pair unique, so adding a second row with
        ' the same pair raises a ConstraintException. It is also what lets subRowData_Syori find
        ' an existing row with Rows.Find.
        gdtbMain.PrimaryKey = wColumns

        '営業所名称
        gdtbMain.Columns.Add("NAME", GetType(String))
        ' An empty default keeps NAME from holding DBNull when a row is created without a name.
        gdtbMain.Columns("NAME").DefaultValue = ""

        'Ｍ売上(男性)
        gdtbMain.Columns.Add("M_T_MEM_1", GetType(Integer))
        ' Each category n from 1 to 11 gets a triple: M_T_MEM_n as an Integer count, and M_KOSU_n
        ' and M_URKEI_n as Decimal quantity and amount. All default to 0, so a row made by NewRow
        ' starts from zero rather than DBNull.
        gdtbMain.Columns("M_T_MEM_1").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_1", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_1").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_1", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_1").DefaultValue = 0
        'Ｍ売上(女性)
        gdtbMain.Columns.Add("M_T_MEM_2", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_2").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_2", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_2").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_2", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_2").DefaultValue = 0
        'Ｍ売上(クレヨン)
        gdtbMain.Columns.Add("M_T_MEM_3", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_3").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_3", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_3").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_3", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_3").DefaultValue = 0
        'Ｍ売上(Ｆ袋)
        gdtbMain.Columns.Add("M_T_MEM_4", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_4").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_4", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_4").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_4", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_4").DefaultValue = 0
        'Ｍ売上(Ｂ袋)
        gdtbMain.Columns.Add("M_T_MEM_5", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_5").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_5", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_5").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_5", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_5").DefaultValue = 0
        '2005.05.26　追加　START -------------------------------------------->
        'Ｍ売上(ｻﾌﾞ袋)
        gdtbMain.Columns.Add("M_T_MEM_6", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_6").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_6", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_6").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_6", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_6").DefaultValue = 0
        '2005.05.26　追加　 END  -------------------------------------------->
        '2007.11.07 他からコピー
        'Ｍ売上(ボン)
        gdtbMain.Columns.Add("M_T_MEM_7", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_7").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_7", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_7").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_7", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_7").DefaultValue = 0
        'Ｍ売上(シロツメクサ)
        gdtbMain.Columns.Add("M_T_MEM_8", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_8").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_8", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_8").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_8", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_8").DefaultValue = 0
        'Ｍ売上(ラベンダー)
        gdtbMain.Columns.Add("M_T_MEM_9", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_9").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_9", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_9").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_9", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_9").DefaultValue = 0
        'Ｍ売上(カーキ)
        gdtbMain.Columns.Add("M_T_MEM_10", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_10").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_10", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_10").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_10", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_10").DefaultValue = 0
        'Ｍ売上(サクラ)
        gdtbMain.Columns.Add("M_T_MEM_11", GetType(Integer))
        gdtbMain.Columns("M_T_MEM_11").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU_11", GetType(Decimal))
        gdtbMain.Columns("M_KOSU_11").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI_11", GetType(Decimal))
        gdtbMain.Columns("M_URKEI_11").DefaultValue = 0

        'Ｍ売上(計)
        gdtbMain.Columns.Add("M_T_MEM", GetType(Integer))
        ' The triple without a number holds the totals across categories and starts at 0 like the
        ' per-category columns.
        gdtbMain.Columns("M_T_MEM").DefaultValue = 0
        gdtbMain.Columns.Add("M_KOSU", GetType(Decimal))
        gdtbMain.Columns("M_KOSU").DefaultValue = 0
        gdtbMain.Columns.Add("M_URKEI", GetType(Decimal))
        gdtbMain.Columns("M_URKEI").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Defines gdtbKyaku with the same TENPO and CHIKU composite key as gdtbMain, plus one Decimal
    ''' column M_KYAKU_n per category 1 to 11 and the M_KYAKU total, all defaulting to 0. Because
    ''' Clear keeps existing columns, the table must have no columns yet.
    ''' </summary>
    Private Sub subKyakuDataTable_Set()

        Dim wColumns(1) As DataColumn

        gdtbKyaku.Clear()

        '※キー項目:営業所
        wColumns(0) = gdtbKyaku.Columns.Add("TENPO", GetType(Integer))
        wColumns(1) = gdtbKyaku.Columns.Add("CHIKU", GetType(Integer))
        gdtbKyaku.Columns("TENPO").DefaultValue = 0
        gdtbKyaku.Columns("CHIKU").DefaultValue = 0
        ' The key layout matches gdtbMain, so a key array built for one table finds the row for
        ' the same area in the other.
        gdtbKyaku.PrimaryKey = wColumns

        'Ｍ売上(男性)
        gdtbKyaku.Columns.Add("M_KYAKU_1", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_1").DefaultValue = 0
        'Ｍ売上(女性)
        gdtbKyaku.Columns.Add("M_KYAKU_2", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_2").DefaultValue = 0
        'Ｍ売上(クレヨン)
        gdtbKyaku.Columns.Add("M_KYAKU_3", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_3").DefaultValue = 0
        'Ｍ売上(Ｆ袋)
        gdtbKyaku.Columns.Add("M_KYAKU_4", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_4").DefaultValue = 0
        'Ｍ売上(Ｂ袋)
        gdtbKyaku.Columns.Add("M_KYAKU_5", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_5").DefaultValue = 0
        '2005.05.26　追加　START -------------------------------------------->
        'Ｍ売上(ｻﾌﾞ6)
        gdtbKyaku.Columns.Add("M_KYAKU_6", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_6").DefaultValue = 0
        '2005.05.26　追加　 END  -------------------------------------------->
        '2007.11.07 他からコピー
        'Ｍ売上(ボン)
        gdtbKyaku.Columns.Add("M_KYAKU_7", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_7").DefaultValue = 0
        'Ｍ売上(シロツメクサ)
        gdtbKyaku.Columns.Add("M_KYAKU_8", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_8").DefaultValue = 0
        'Ｍ売上(ラベンダー)
        gdtbKyaku.Columns.Add("M_KYAKU_9", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_9").DefaultValue = 0
        'Ｍ売上(カーキ)
        gdtbKyaku.Columns.Add("M_KYAKU_10", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_10").DefaultValue = 0
        'Ｍ売上(サクラ)
        gdtbKyaku.Columns.Add("M_KYAKU_11", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU_11").DefaultValue = 0

        'Ｍ売上(計)
        gdtbKyaku.Columns.Add("M_KYAKU", GetType(Decimal))
        gdtbKyaku.Columns("M_KYAKU").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Defines gdtbR_Kyaku on the same TENPO and CHIKU key, with one Integer column M_R_MEM_n per
    ''' category and the M_R_MEM total, unlike the Decimal columns of gdtbKyaku. All default to 0,
    ''' and the table must have no columns yet.
    ''' </summary>
    Private Sub subR_KyakuDataTable_Set()

        Dim wColumns(1) As DataColumn

        gdtbR_Kyaku.Clear()

        '※キー項目:営業所
        wColumns(0) = gdtbR_Kyaku.Columns.Add("TENPO", GetType(Integer))
        wColumns(1) = gdtbR_Kyaku.Columns.Add("CHIKU", GetType(Integer))
        gdtbR_Kyaku.Columns("TENPO").DefaultValue = 0
        gdtbR_Kyaku.Columns("CHIKU").DefaultValue = 0
        gdtbR_Kyaku.PrimaryKey = wColumns

        'Ｒ売上(男性)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_1", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_1").DefaultValue = 0
        'Ｒ売上(女性)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_2", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_2").DefaultValue = 0
        'Ｒ売上(クレヨン)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_3", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_3").DefaultValue = 0
        'Ｒ売上(Ｆ袋)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_4", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_4").DefaultValue = 0
        'Ｒ売上(Ｂ袋)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_5", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_5").DefaultValue = 0
        '2005.05.26　追加　START -------------------------------------------->
        'Ｒ売上(ｻﾌﾞ袋)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_6", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_6").DefaultValue = 0
        '2005.05.26　追加　 END  -------------------------------------------->
        '2007.11.07 他からコピー
        'Ｒ売上(ボン)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_7", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_7").DefaultValue = 0
        'Ｒ売上(シロツメクサ)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_8", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_8").DefaultValue = 0
        'Ｒ売上(ラベンダー)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_9", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_9").DefaultValue = 0
        'Ｒ売上(カーキ)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_10", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_10").DefaultValue = 0
        'Ｒ売上(サクラ)
        gdtbR_Kyaku.Columns.Add("M_R_MEM_11", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM_11").DefaultValue = 0

        'Ｒ売上(計)
        gdtbR_Kyaku.Columns.Add("M_R_MEM", GetType(Integer))
        gdtbR_Kyaku.Columns("M_R_MEM").DefaultValue = 0
    End Sub
    '-------------------------------------------------------------------------------
    '　機能：テンポラリデータテーブル→メインデータテーブル編集処理
    '　引数：Type As Integer → 集計単位
    '　　　　1:日次    2:月次     3:週次    4:年次    5:回数　99:累計
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub subdtbData_To_dtbMain_Syori(ByVal Type As Integer)

        ' Reads rows from the detail form's gudtOutTable_1. The For bound is evaluated once from
        ' Rows.Count - 1, so an empty table gives no iterations and no calls.
        With gFrm集計明細

            ' Each case passes its own value unchanged to subRowData_Syori. Only 1 through 11 and
            ' 13 are handled, so any other value, including 12 and the 99 listed in the header,
            ' leaves gdtbMain untouched. For example, Type = 7 processes every row with type 7,
            ' while Type = 12 skips the table entirely.
            Select Case Type
                Case 1
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(1, .gudtOutTable_1.Rows(i))
                    Next i
                Case 2
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(2, .gudtOutTable_1.Rows(i))
                    Next i
                Case 3
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(3, .gudtOutTable_1.Rows(i))
                    Next i
                Case 4
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(4, .gudtOutTable_1.Rows(i))
                    Next i
                Case 5
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(5, .gudtOutTable_1.Rows(i))
                    Next i
                    '2005.05.27 追加　START----------------------------------->
                Case 6
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(6, .gudtOutTable_1.Rows(i))
                    Next i
                    '2005.05.27 追加　 END  ----------------------------------->
                    '2007.11.07 他からコピー
                Case 7
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(7, .gudtOutTable_1.Rows(i))
                    Next i
                Case 8
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(8, .gudtOutTable_1.Rows(i))
                    Next i
                Case 9
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(9, .gudtOutTable_1.Rows(i))
                    Next i
                Case 10
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(10, .gudtOutTable_1.Rows(i))
                    Next i
                Case 11
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(11, .gudtOutTable_1.Rows(i))
                    Next i
                Case 13
                    For i As Integer = 0 To .gudtOutTable_1.Rows.Count - 1
                        Call subRowData_Syori(13, .gudtOutTable_1.Rows(i))
                    Next i
            End Select

        End With

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：行データ処理
    '　引数：Type As Integer → 抽出情報
    '　　　　1:日次    2:月次     3:週次    4:年次    5:回数　99:累計
    '　　　　dROW    As DataRow 　　→ 処理対象行
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub subRowData_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        ' Lookup key in the same order as gdtbMain.PrimaryKey: TENPO first, CHIKU second.
        Dim keys(1) As Object
        Dim finds As DataRow

        ' gItemData is shared state. It is filled here and then read by subMain_Insert for the key
        ' values and the name lookup, so it must be loaded before either merge call.
        With gItemData
            .intTENPO = dROW("GTENPO")
            .intChiku = dROW("GCHIKU")

            ' The customer object is cleared and given the configured company on every row before
            ' the count is taken.
            gobjKmf.sub顧客_Clear_All()
            gobjKmf.mintKaisya = gintIni会社
            ' Counts registered customers over the period from gPara基本(1).lngFrom to lngTo,
            ' passing the row's CHIKU as both ends of the area range so that only that one area is
            ' counted. The count runs for every row, even when several rows share the same key.
            .intT_Mem = gobjKmf.Fnc登録顧客数(gFrm集計明細.gPara基本(1).lngFrom, gFrm集計明細.gPara基本(1).lngTo, .intChiku, .intChiku)

            '2005.05.31 修正　START ---------------------------------------------->
            .decKosu = dROW("URIALL_KOSU")
            .decUrkei = dROW("URIALL_URKEI")
            '2005.05.31 修正　 END  ----------------------------------------------->
        End With

        'インクリメント時のキー
        If gblnItemTenpo = True Then
            keys(0) = gItemData.intTENPO
            keys(1) = gItemData.intChiku
            finds = gdtbMain.Rows.Find(keys)
            If finds Is Nothing Then
                ' Find returned Nothing, so this key is not yet in gdtbMain and the insert will
                ' not break the primary key.
                Call subMain_Insert(intTYpe)
            Else
                Call subMain_Update(intTYpe, finds)
            End If

        End If

    End Sub
    '-------------------------------------------------------------------------------
    '　機能：メインレコードインサート処理
    '　引数：intType As Integer  :集計単位
    '　　　　1:日次    2:月次     3:週次    4:年次    5:回数　99:累計
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub subMain_Insert(ByVal intType As Integer)

        ' The new row is built detached from gdtbMain, filled, and only then added to the table.
        Dim dRowAdd As DataRow

        ' Looks up the area name using main code 90 and the row's CHIKU as the sub code for the
        ' configured company. When the lookup returns False, the name is set to an empty string,
        ' so a failed lookup gives an empty NAME.
        With gobjSname
            .subその他名_Clear_All()
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 90
            .mudtSNAME(0).mlngSUB = gItemData.intChiku
            'データ取得処理
            If .fncその他名_get() = True Then
            Else
                .mudtSNAME(0).mstrNM = ""
            End If
        End With
        '各データテーブルに行の追加
        dRowAdd = gdtbMain.NewRow
        ' The key values come from gItemData, which subRowData_Syori set just before this call.
        dRowAdd("TENPO") = gItemData.intTENPO
        dRowAdd("CHIKU") = gItemData.intChiku
        dRowAdd("NAME") = gobjSname.mudtSNAME(0).mstrNM
        'Ｍ売上(男性)
        dRowAdd("M_T_MEM_1") = 0
        dRowAdd("M_KOSU_1") = 0
        dRowAdd("M_URKEI_1") = 0
        'Ｍ売上(女性)
        dRowAdd("M_T_MEM_2") = 0
        dRowAdd("M_KOSU_2") = 0
        dRowAdd("M_URKEI_2") = 0
        'Ｍ売上(クレヨン)
        dRowAdd("M_T_MEM_3") = 0
        dRowAdd("M_KOSU_3") = 0
        dRowAdd("M_URKEI_3") = 0
        'Ｍ売上(Ｆ袋)
        dRowAdd("M_T_MEM_4") = 0
        dRowAdd("M_KOSU_4") = 0
        dRowAdd("M_URKEI_4") = 0
        'Ｍ売上(Ｂ袋)
        dRowAdd("M_T_MEM_5") = 0
        dRowAdd("M_KOSU_5") = 0
        dRowAdd("M_URKEI_5") = 0
        '2005.05.26　追加　START -------------------------------------------->
        'Ｍ売上(ｻﾌﾞ袋)
        dRowAdd("M_T_MEM_6") = 0
        dRowAdd("M_KOSU_6") = 0
        dRowAdd("M_URKEI_6") = 0
        '2005.05.26　追加　 END  -------------------------------------------->
        '2007.11.07 他からコピー
        'Ｍ売上(ボン)
        dRowAdd("M_T_MEM_7") = 0
        dRowAdd("M_KOSU_7") = 0
        dRowAdd("M_URKEI_7") = 0
        'Ｍ売上(シロツメクサ)
        dRowAdd("M_T_MEM_8") = 0
        dRowAdd("M_KOSU_8") = 0
        dRowAdd("M_URKEI_8") = 0
        'Ｍ売上(ラベンダー)
        dRowAdd("M_T_MEM_9") = 0
        dRowAdd("M_KOSU_9") = 0
        dRowAdd("M_URKEI_9") = 0
        'Ｍ売上(カーキ)
        dRowAdd("M_T_MEM_10") = 0
        dRowAdd("M_KOSU_10") = 0
        dRowAdd("M_URKEI_10") = 0
        'Ｍ売上(サクラ)
        dRowAdd("M_T_MEM_11") = 0
        dRowAdd("M_KOSU_11") = 0
        dRowAdd("M_URKEI_11") = 0

        'Ｍ売上(計)
        dRowAdd("M_T_MEM") = 0
        dRowAdd("M_KOSU") = 0
        dRowAdd("M_URKEI") = 0

        ' subMain_Update runs on the detached row before it joins the table, so the row that is
        ' added already carries the values of the first source row for this key. Without this
        ' call, that row's values would be lost and only zeros would be stored.
        Call subMain_Update(intType, dRowAdd)

        ' Adding the row last means the primary-key check runs once, on the finished row. A
        ' duplicate TENPO and CHIKU would raise a ConstraintException here; subRowData_Syori
        ' avoids this by checking Find before calling.
        gdtbMain.Rows.Add(dRowAdd)

    End Sub


End Class
