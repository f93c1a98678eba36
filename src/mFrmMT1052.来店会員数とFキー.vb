' Accumulates per-store figures into in-memory DataTables, with one column per period 1 to 11 and
' a separate total column selected by code 13. It also handles the print-range screen that
' triggers these runs. Row handlers copy a source row's store, area and count into the shared
' gItemData record, and the insert and update routines then read that record, so the copy must
' come first. Source rows come from the gudtOutTable_1 of the aggregation forms, which are
' configured through their parameter arrays, cleared and shown modally before their rows are read.
' The print-range delegate validates the screen and runs the common processing. When records were
' found, it opens the report form as preview, print or PDF, or writes CSV.
Imports System.Data

Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

#Region " メイン処理部（更新、ファイルあり、条件なし）　・・・１ "

    '区分
    Private Const C_F設定 As Integer = 17
    ''' <summary>
    ''' C_レポート and C_レジ are indexes into gudt項目Data, used to test whether the report and register
    ''' range items are enabled when the WHERE parameters are built.
    ''' </summary>
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15

#Region "マスター更新"
    '************************************************************************************************
    '　処理概要　：　マスター更新処理
    '　引き数　　：　ByVal intType As Integer
    '                   1～11:期間、13：合計
    '　戻り値　　：　なし
    '               
    '************************************************************************************************
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        ' Adds the current gItemData registration count, quantity and sales amount to the three
        ' columns whose suffix matches intType. Code 13 targets the unsuffixed total columns, and
        ' any other value, such as 12, leaves the row unchanged. CDec reads the stored value, so
        ' each column must already hold a number. Example: M_KOSU_3 at 10 with decKosu 4 becomes
        ' 14 when intType is 3.
        Select Case intType
            Case 1 '期間ごとの更新
                rowFind("M_T_MEM_1") = CDec(rowFind("M_T_MEM_1")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_1") = CDec(rowFind("M_KOSU_1")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_1") = CDec(rowFind("M_URKEI_1")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 2 '期間ごとの更新
                rowFind("M_T_MEM_2") = CDec(rowFind("M_T_MEM_2")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_2") = CDec(rowFind("M_KOSU_2")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_2") = CDec(rowFind("M_URKEI_2")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 3 '期間ごとの更新
                rowFind("M_T_MEM_3") = CDec(rowFind("M_T_MEM_3")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_3") = CDec(rowFind("M_KOSU_3")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_3") = CDec(rowFind("M_URKEI_3")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 4 '期間ごとの更新
                rowFind("M_T_MEM_4") = CDec(rowFind("M_T_MEM_4")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_4") = CDec(rowFind("M_KOSU_4")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_4") = CDec(rowFind("M_URKEI_4")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 5 '期間ごとの更新
                rowFind("M_T_MEM_5") = CDec(rowFind("M_T_MEM_5")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_5") = CDec(rowFind("M_KOSU_5")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_5") = CDec(rowFind("M_URKEI_5")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 6 '期間ごとの更新
                rowFind("M_T_MEM_6") = CDec(rowFind("M_T_MEM_6")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_6") = CDec(rowFind("M_KOSU_6")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_6") = CDec(rowFind("M_URKEI_6")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 7 '期間ごとの更新
                rowFind("M_T_MEM_7") = CDec(rowFind("M_T_MEM_7")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_7") = CDec(rowFind("M_KOSU_7")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_7") = CDec(rowFind("M_URKEI_7")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 8 '期間ごとの更新
                rowFind("M_T_MEM_8") = CDec(rowFind("M_T_MEM_8")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_8") = CDec(rowFind("M_KOSU_8")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_8") = CDec(rowFind("M_URKEI_8")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 9 '期間ごとの更新
                rowFind("M_T_MEM_9") = CDec(rowFind("M_T_MEM_9")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_9") = CDec(rowFind("M_KOSU_9")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_9") = CDec(rowFind("M_URKEI_9")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 10 '期間ごとの更新
                rowFind("M_T_MEM_10") = CDec(rowFind("M_T_MEM_10")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_10") = CDec(rowFind("M_KOSU_10")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_10") = CDec(rowFind("M_URKEI_10")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 11 '期間ごとの更新
                rowFind("M_T_MEM_11") = CDec(rowFind("M_T_MEM_11")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU_11") = CDec(rowFind("M_KOSU_11")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI_11") = CDec(rowFind("M_URKEI_11")) + gItemData.decUrkei   'マスター売上金額（円）
            Case 13  '合計
                rowFind("M_T_MEM") = CDec(rowFind("M_T_MEM")) + gItemData.intT_Mem   'マスター登録件数（件）
                rowFind("M_KOSU") = CDec(rowFind("M_KOSU")) + gItemData.decKosu      'マスター更新個数（個）
                rowFind("M_URKEI") = CDec(rowFind("M_URKEI")) + gItemData.decUrkei   'マスター売上金額（円）
        End Select

    End Sub
#End Region

#Region "差引"
#Region "集計に使用するテーブルの項目変換"
    '************************************************************************************************
    '　処理概要　：　客数取得用のテーブルをレイアウト変換
    '　引き数　　：　Type
    '               1～11:期間、13：合計
    '　戻り値　　：　なし
    '************************************************************************************************
    Private Sub subdtbData_To_dtbR_Kyaku_Syori(ByVal Type As Integer)

        Dim lngCnt, lngRowCnt As Integer
        With gFrm集計合計

            ' Every accepted Type walks the same gudtOutTable_1 of gFrm集計合計 and only passes Type
            ' on, so the caller must fill that table for the period before calling. A Type outside
            ' 1 to 11 and 13 processes nothing.
            Select Case Type
                Case 1
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(1, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 2
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(2, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 3
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(3, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 4
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(4, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 5
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(5, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 6
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(6, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 7
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(7, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 8
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(8, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 9
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(9, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 10
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(10, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                Case 11
                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(11, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next
                ' Code 13 sends the same rows into the total column M_R_MEM instead of a period
                ' column.
                Case 13  'Total

                    lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
                    For lngCnt = 0 To lngRowCnt - 1
                        subRowData_R_Kyaku_Syori(13, .gudtOutTable_1.Rows.Item(lngCnt))
                    Next

            End Select
        End With
    End Sub

    '************************************************************************************************
    '　処理概要　：　１ＲＯＷＳ毎の処理
    '　引き数　　：　ByVal intTYpe As Integer
    '                   1～11:期間、13：合計
    '　　　　　　：　dROW : DataRow
    '               　date : ＤＡＴＡＲＯＷ
    ' 　戻り値　　：　なし
    '************************************************************************************************
    Private Sub subRowData_R_Kyaku_Syori(ByVal intTYpe As Integer, ByVal dROW As DataRow)

        ' Two-element key array, store then area, in the order of the composite primary key that
        ' Rows.Find searches on gdtbR_Kyaku.
        Dim aryArray(1) As Object

        ' These assignments fill the shared gItemData record that subR_Kyaku_Insert and
        ' subR_Kyaku_Update read. They run even when gblnItemTenpo is False, and in that case the
        ' row is not recorded anywhere.
        gItemData.intTENPO = dROW.Item("GTENPO")          '店舗
        gItemData.intChiku = dROW.Item("GCHIKU")          '地区
        gItemData.intR_Mem = dROW.Item("URI_KYAKU_KYAKU")       '客数


        '店舗で検索する値をセット
        If gblnItemTenpo Then
            aryArray.SetValue(gItemData.intTENPO, 0)   '店舗
            aryArray.SetValue(gItemData.intChiku, 1)   '地区

            Dim rowFind As DataRow
            ' Rows.Find works on the table's primary key, so gdtbR_Kyaku needs one made of the
            ' store and area columns. Each store and area pair therefore owns one row, and
            ' repeated source rows for the pair add into it.
            rowFind = gdtbR_Kyaku.Rows.Find(aryArray)
            If rowFind Is Nothing Then
                subR_Kyaku_Insert(intTYpe)      '追加
            Else
                subR_Kyaku_Update(intTYpe, rowFind)     '更新
            End If
        End If

    End Sub

    '************************************************************************************************
    '　処理概要　：　客数テーブル追加処理
    '　引き数　　：　ByVal intType As Integer
    '                   1～11:期間、13：合計
    '　戻り値　　：　なし
    '************************************************************************************************
    Private Sub subR_Kyaku_Insert(ByVal intType As Integer)
        'Kyakuテーブル追加
        Dim rowNew As DataRow         '追加行

        ' Builds a row for a store and area pair not yet in gdtbR_Kyaku. Every counter starts at
        ' zero so that the CDec read in subR_Kyaku_Update has a number to add to.
        rowNew = gdtbR_Kyaku.NewRow

        rowNew("TENPO") = gItemData.intTENPO           '店舗
        rowNew("CHIKU") = gItemData.intChiku           '地域
        rowNew("M_R_MEM_1") = 0                        'マスター売上客数１
        rowNew("M_R_MEM_2") = 0                        'マスター売上客数２
        rowNew("M_R_MEM_3") = 0                        'マスター売上客数３
        rowNew("M_R_MEM_4") = 0                        'マスター売上客数４
        rowNew("M_R_MEM_5") = 0                        'マスター売上客数５
        rowNew("M_R_MEM_6") = 0                        'マスター売上客数６
        rowNew("M_R_MEM_7") = 0                        'マスター売上客数７
        rowNew("M_R_MEM_8") = 0                        'マスター売上客数８
        rowNew("M_R_MEM_9") = 0                        'マスター売上客数９
        rowNew("M_R_MEM_10") = 0                       'マスター売上客数１０
        rowNew("M_R_MEM_11") = 0                       'マスター売上客数１１
        rowNew("M_R_MEM") = 0                          'マスター売上客数

        ' The count is added before the row joins the table, so the row never appears in
        ' gdtbR_Kyaku with all counters at zero. Example: a new pair with 25 customers in period 2
        ' is added with M_R_MEM_2 at 25 and the other eleven counters at 0.
        subR_Kyaku_Update(intType, rowNew)        '追加データの更新
        gdtbR_Kyaku.Rows.Add(rowNew)              '行追加

    End Sub

    '************************************************************************************************
    '　処理概要　：　客数テーブル更新処理
    '　引き数　　：　ByVal intType As Integer
    '                   1～11:期間、13：合計
    '                   : rowFind :更新の場合は当該テーブルのROWを
    '　戻り値　　：　なし
    '************************************************************************************************
    Private Sub subR_Kyaku_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        ' Adds gItemData.intR_Mem to the customer-count column picked by intType, using the same
        ' code mapping as subMain_Update; unmatched codes change nothing. Example: M_R_MEM_5
        ' holding 40, with a count of 25 and intType 5, becomes 65.
        Select Case intType
            Case 1 '期間ごとの更新
                rowFind("M_R_MEM_1") = CDec(rowFind("M_R_MEM_1")) + gItemData.intR_Mem   'マスター売上客数
            Case 2 '期間ごとの更新
                rowFind("M_R_MEM_2") = CDec(rowFind("M_R_MEM_2")) + gItemData.intR_Mem   'マスター売上客数
            Case 3 '期間ごとの更新
                rowFind("M_R_MEM_3") = CDec(rowFind("M_R_MEM_3")) + gItemData.intR_Mem   'マスター売上客数
            Case 4 '期間ごとの更新
                rowFind("M_R_MEM_4") = CDec(rowFind("M_R_MEM_4")) + gItemData.intR_Mem   'マスター売上客数
            Case 5 '期間ごとの更新
                rowFind("M_R_MEM_5") = CDec(rowFind("M_R_MEM_5")) + gItemData.intR_Mem   'マスター売上客数
            Case 6 '期間ごとの更新
                rowFind("M_R_MEM_6") = CDec(rowFind("M_R_MEM_6")) + gItemData.intR_Mem   'マスター売上客数
            Case 7 '期間ごとの更新
                rowFind("M_R_MEM_7") = CDec(rowFind("M_R_MEM_7")) + gItemData.intR_Mem   'マスター売上客数
            Case 8 '期間ごとの更新
                rowFind("M_R_MEM_8") = CDec(rowFind("M_R_MEM_8")) + gItemData.intR_Mem   'マスター売上客数
            Case 9 '期間ごとの更新
                rowFind("M_R_MEM_9") = CDec(rowFind("M_R_MEM_9")) + gItemData.intR_Mem   'マスター売上客数
            Case 10 '期間ごとの更新
                rowFind("M_R_MEM_10") = CDec(rowFind("M_R_MEM_10")) + gItemData.intR_Mem   'マスター売上客数
            Case 11 '期間ごとの更新
                rowFind("M_R_MEM_11") = CDec(rowFind("M_R_MEM_11")) + gItemData.intR_Mem   'マスター売上客数
            Case 13  '合計
                rowFind("M_R_MEM") = CDec(rowFind("M_R_MEM")) + gItemData.intR_Mem      'マスター売上客数
        End Select

    End Sub
#End Region


#End Region


#End Region

#Region "【ＡｃｔｉｖｅＲｅｐｏｒｔｓ】プリント範囲画面からのデリゲート"
    ''' <summary>
    ''' Receives the function-key code from the print-range screen as e and dispatches on it. The
    ''' report form is created once per call and shown with gintPrintType 1 for preview, 2 for
    ''' direct print and 3 for PDF. Each path sets that value just before ShowDialog.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        'レポート設定
        Dim frmRptPrint As New mFrmRptPrint
        Dim lngRtn As Integer

        'オブジェクト
        Dim frmB As FrmMT1052_設定

        With gFrmプリント範囲
            'ブランク
            .CntFP.mcntFPintPbar(1) = 0                 'ブランク
            .CntFP.cntsubFP_Disp(6)                     'プログレスバー

            .CntFP.mcntFPstrMsg = ""                    'ブランク
            .CntFP.cntsubFP_Disp(5)
            ' Stays 0 when neither radio button is checked; 1 or 2 marks rbn1_1 or rbn1_2.
            gintRbnFlag1 = 0
            'ラジオボタン
            If gFrmプリント範囲.rbn1_1.Checked Then
                gintRbnFlag1 = 1
            ElseIf gFrmプリント範囲.rbn1_2.Checked Then
                gintRbnFlag1 = 2
            End If


            Select Case e
                Case C_F設定
                    ' The settings dialog is modal, so the screen is redrawn with display code 1
                    ' only after it closes.
                    frmB = New FrmMT1052_設定
                    frmB.ShowDialog()
                    frmB = Nothing
                    .CntFP.cntsubFP_Disp(1)

                Case C_F終了
                    '終了
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()

                Case C_F印刷
                    ' Print, direct print, PDF and CSV share one gate. The condition check must
                    ' pass, and the common processing must leave mdecRec_Cnt above zero, before
                    ' any output is produced.
                    If fnc実行条件チェック() Then
                        subプリント実行処理()                           ' 共通処理
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 1     '帳票タイプ
                            frmRptPrint.ShowDialog()     ' レポート出力 プレビュー
                            frmRptPrint.Dispose()
                            frmRptPrint = Nothing

                        End If
                    End If
                Case C_F即印刷
                    If fnc実行条件チェック() Then
                        subプリント実行処理()                           ' 共通処理
                        If mdecRec_Cnt > 0 Then
                            gintPrintType = 2     '帳票タイプ
                            frmRptPrint.ShowDialog()     ' レポート出力 印刷
                            frmRptPrint.Dispose()
                            frmRptPrint = Nothing
                        End If
                    End If

                Case C_FＰＤＦ
                    If fnc実行条件チェック() Then
                        subプリント実行処理()                           ' 共通処理
                        If mdecRec_Cnt > 0 Then
                            With gobjCommDB
                                ' Message 28 is put on the message line and displayed before the
                                ' PDF file step starts.
                                If .FncGET_MSG(28, 28) Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' The PDF report is only shown when fncPDFFile_Out returns 0. Any
                            ' other value skips the output.
                            lngRtn = fncPDFFile_Out()
                            If lngRtn = 0 Then
                                gintPrintType = 3                      '帳票タイプ
                                frmRptPrint.ShowDialog()               ' レポート出力 PDF
                                frmRptPrint.Dispose()
                                frmRptPrint = Nothing
                            End If

                        Else
                            ' With no records, the message line is blanked and redrawn instead.
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                Case C_FＣＳＶ
                    '【呼び出し】
                    If fnc実行条件チェック() Then
                        subプリント実行処理()                           ' 共通処理
                        If mdecRec_Cnt > 0 Then
                            ' CSV output is written directly, without the report form.
                            subＣＳＶ書出処理()
                        Else
                            .CntFP.mcntFPstrMsg = ""
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
            End Select
        End With

        e = 0

    End Sub

    '************************************************************************************************
    '　処理概要　：　プリント範囲実行条件チェック
    '
    '　引き数　　：　なし
    '　戻り値　　：　True：実行
    '　　　　　　：　False：エラー
    '************************************************************************************************
    Private Function fnc実行条件チェック() As Boolean
        ' Starts as True and is set to False only by the two checks below. Each check stops at
        ' once after filling the message line, so the first failing check decides the result.
        fnc実行条件チェック = True
        With gFrmプリント範囲
            '*入力ﾁｪｯｸ（前半）
            '①エラー判定
            If .mblnERR_On Then
                ' An error flag already raised on the print-range screen blocks every output.
                With gobjCommDB
                    ' Both failures show the same message, number 17.
                    If .FncGET_MSG(17, 17) Then
                        ' The text is replaced only when FncGET_MSG returns True. Otherwise the
                        ' line keeps its previous content, which the delegate blanked at its
                        ' start.
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

            'チェックボックス

            If Not .chk1_1.Checked And Not .chk1_2.Checked Then
                ' At least one of chk1_1 and chk1_2 must be checked.
                With gobjCommDB
                    ' 選択してください
                    If .FncGET_MSG(17, 17) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                fnc実行条件チェック = False
                Exit Function
            End If

        End With

    End Function

#End Region

#Region " WHERE条件Ｆｕｎｃｔｉｏｒ　集計合計　 "

    '************************************************************************************************
    '　処理概要　：　WHERE条件用パラメータを作成（共通事項）
    '　引き数　　：　なし
    '
    '
    '　戻り値　　：　なし
    '
    '************************************************************************************************
    Private Sub sub集計合計_共通項目作成()

        ' Fills gFrm集計合計's parameter arrays from the print-range text boxes. subPara_new is called
        ' first, so only the slots set below carry values from this run.
        With gFrm集計合計
            .subPara_new()               'パラメータークリア
            .gintDataTableNo = 1         'データテーブル
            .gintBaraType = 0            'バラ区分
            .gblnFrmDisp = True          '画面表示

            .WindowState = FormWindowState.Minimized

            '基本項目 選択条件
            .gPara基本(3).intGroup = 0                     '店舗
            .gPara基本(20).intGroup = 1                    'レジ

            .gPara取得(17).blnGetFlag = True
            .gPara明細(22).blnGetFlag = True               '集計項目

            '項目名-1 （条件）
            If gudt項目Data(C_店舗).mintFlag = 1 Then
                '①　指定なし
                If gintIni処理店舗 = 99999 Then
                    '--指定なしの場合-----------------------------------------------------
                    If CType(gFrmプリント範囲.txt店舗From.Text, Long) = 0 And CType(gFrmプリント範囲.txt店舗To.Text, Long) >= 99999 Then
                        ' Reached when the store item is enabled and the initial store is 99999.
                        ' From 0 with To at 99999 or more means all stores and adds no condition;
                        ' anything else filters from From to To. Example: 100 to 200 gives a 100
                        ' to 200 store filter.
                        .gPara基本(3).blnWhereFlag = False        'WhereFlag（個別設定不要）

                    Else
                        '--From To指定時------------------------------------------------
                        .gPara基本(3).blnWhereFlag = True        'WhereFlag

                        .gPara基本(3).lngFrom = CType(gFrmプリント範囲.txt店舗From.Text, Long)    'From
                        .gPara基本(3).lngTo = CType(gFrmプリント範囲.txt店舗To.Text, Long)        'To
                    End If
                Else
                    '②　処理店舗指定要
                    '--初期表示の処理店舗を使用-------------------------------------------
                    .gPara基本(3).blnWhereFlag = True              'WhereFlag

                    ' Any other initial store fixes the range to that one store and ignores the
                    ' text boxes. An initial store of 5 gives From 5 and To 5.
                    .gPara基本(3).lngFrom = gintIni処理店舗        'From
                    .gPara基本(3).lngTo = gintIni処理店舗          'To

                End If
            End If

            '項目名-2 （条件）
            .gPara基本(1).blnWhereFlag = True        'WhereFlag

            '項目名-7 （条件）
            If gudt項目Data(C_仕入先).mintFlag = 1 Then
                ' The remaining ranges follow one rule. From 0 with To at or above that field's
                ' maximum leaves the slot without a WHERE flag; otherwise From and To are stored.
                ' CType to Long fails on text that is not numeric, so these boxes must hold
                ' numbers.
                If CType(gFrmプリント範囲.txt仕入先From.Text, Long) = 0 And CType(gFrmプリント範囲.txt仕入先To.Text, Long) >= 999999 Then
                    '--指定なしの場合（個別設定不要）-------------------------------------

                Else
                    '--From To指定時------------------------------------------------
                    .gPara基本(7).blnWhereFlag = True        'WhereFlag

                    .gPara基本(7).lngFrom = CType(gFrmプリント範囲.txt仕入先From.Text, Long)    'From
                    .gPara基本(7).lngTo = CType(gFrmプリント範囲.txt仕入先To.Text, Long)        'To
                End If
            End If

            '項目名-11（条件）
            If gudt項目Data(C_担当者).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txt担当者From.Text, Long) = 0 And CType(gFrmプリント範囲.txt担当者To.Text, Long) >= 9999999999999 Then
                    '--指定なしの場合（個別設定不要）-------------------------------------

                Else
                    '--From To指定時------------------------------------------------
                    .gPara基本(11).blnWhereFlag = True        'WhereFlag

                    .gPara基本(11).lngFrom = CType(gFrmプリント範囲.txt担当者From.Text, Long)    'From
                    .gPara基本(11).lngTo = CType(gFrmプリント範囲.txt担当者To.Text, Long)        'To
                End If
            End If

            '項目名-10（条件）
            If gudt項目Data(C_得意先).mintFlag = 1 Then
                ' The customer range is stored in slot 12 of gPara基本, not in slot 10.
                If CType(gFrmプリント範囲.txt得意先From.Text, Long) = 0 And CType(gFrmプリント範囲.txt得意先To.Text, Long) >= 9999999999999 Then
                    '--指定なしの場合（個別設定不要）-------------------------------------

                Else
                    '--From To指定時------------------------------------------------
                    .gPara基本(12).blnWhereFlag = True        'WhereFlag

                    .gPara基本(12).lngFrom = CType(gFrmプリント範囲.txt得意先From.Text, Long)    'From
                    .gPara基本(12).lngTo = CType(gFrmプリント範囲.txt得意先To.Text, Long)        'To
                End If
            End If

            ' The register range writes slot 20, the same slot that register grouping uses.
            If gudt項目Data(C_レジ).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txtレジFrom.Text, Long) = 0 And CType(gFrmプリント範囲.txtレジTo.Text, Long) >= 9999 Then
                    '--指定なしの場合（個別設定不要）-------------------------------------

                Else
                    '--From To指定時------------------------------------------------
                    .gPara基本(20).blnWhereFlag = True        'WhereFlag

                    .gPara基本(20).lngFrom = CType(gFrmプリント範囲.txtレジFrom.Text, Long)    'From
                    .gPara基本(20).lngTo = CType(gFrmプリント範囲.txtレジTo.Text, Long)        'To
                End If
            End If

            ' The report range also writes slot 20. Because it runs after the register block, its
            ' From and To are the ones kept when both ranges are given.
            If gudt項目Data(C_レポート).mintFlag = 1 Then
                If CType(gFrmプリント範囲.txtレポートFrom.Text, Long) = 0 And CType(gFrmプリント範囲.txtレポートTo.Text, Long) >= 99999 Then
                    '--指定なしの場合（個別設定不要）-------------------------------------

                Else
                    '--From To指定時------------------------------------------------
                    .gPara基本(20).blnWhereFlag = True        'WhereFlag

                    .gPara基本(20).lngFrom = CType(gFrmプリント範囲.txtレポートFrom.Text, Long)    'From
                    .gPara基本(20).lngTo = CType(gFrmプリント範囲.txtレポートTo.Text, Long)        'To
                End If
            End If
        End With

    End Sub

#End Region

#Region " 客数取得 "

    '************************************************************************************************
    '　処理概要　：　客数取得処理
    '　引き数　　：　int期間 : 期間
    '　戻り値　　：　なし
    '************************************************************************************************
    Private Sub sub客数取得_Main(ByVal int期間 As Integer)

        ' Loads customer counts for one period in two passes on gFrm集計明細. Each pass sends its rows
        ' to subdtbDataTable_To_dtbKyaku tagged 1 or 2, together with the period.
        Dim lngCnt, lngRowCnt As Integer
        With gFrm集計明細
            .sub取得_new()
            .sub明細_new()
            .gPara取得(39).blnGetFlag = True
            .gPara明細(6).blnGetFlag = True

            '客数１
            .sub基本Group_new()
            .subGroup_new()
            .gPara基本(3).intGroup = 0                     '店舗
            .gPara基本(22).intGroup = 1
            ' The output table is cleared before the modal ShowDialog, and its rows are read only
            ' after the dialog returns. Rows from an earlier pass are therefore not read again.
            .gudtOutTable_1.Clear()
            .ShowDialog()
            lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
            For lngCnt = 0 To lngRowCnt - 1
                subdtbDataTable_To_dtbKyaku(int期間, 1, .gudtOutTable_1.Rows.Item(lngCnt))
            Next

            '客数２
            .sub基本Group_new()
            .subGroup_new()
            ' The second pass groups by store alone.
            .gPara基本(3).intGroup = 0                     '店舗
            .gudtOutTable_1.Clear()
            .ShowDialog()
            lngRowCnt = .gudtOutTable_1.Rows.Count      '件数
            For lngCnt = 0 To lngRowCnt - 1
                subdtbDataTable_To_dtbKyaku(int期間, 2, .gudtOutTable_1.Rows.Item(lngCnt))
            Next
        End With

    End Sub

#End Region

End Class
