' Adds customer counts from query rows into the keyed table gdtbKyaku, with one column per period.
' It also loads the shared aggregation form gFrm集計明細 with range conditions taken from the
' print-range form, and writes a PDF through gobjCommDB. subdtbDataTable_To_dtbKyaku copies each
' source row into gItemData; when gblnItemTenpo is set, it finds or creates the row for that
' store/area key and adds the count to the column for the given period. The PDF routine sets the
' writer's title, path, name and filter before calling pfcCSV_Write_Main, then shows a message
' chosen by the returned status.
Option Strict Off
Option Explicit On

Imports clsCommDB.mclsCommDB

Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' intType 1 takes the area from GCHIKU; intType 2 puts 99999 as the area, so every row of one
    ''' store adds into a single per-store row. gItemData is filled even when gblnItemTenpo is
    ''' False, but then nothing is written. With any other intType, gItemData keeps the values from
    ''' the previous call.
    ''' </summary>
    Private Sub subdtbDataTable_To_dtbKyaku(ByVal int期間 As Integer, ByVal intType As Integer, ByVal dROW As DataRow)
        ' The key array is ordered TENPO then CHIKU. Rows.Find expects the values in the order of
        ' gdtbKyaku's primary key columns, and it throws if the table has no primary key.
        Dim intPrimaryKey(1) As Object
        With gItemData
            Select Case intType
                Case 1
                    .intTENPO = dROW.Item("GTENPO")
                    .intChiku = dROW.Item("GCHIKU")
                    .decKyaku = dROW.Item("KYAKU_KSUU")

                Case 2
                    .intTENPO = dROW.Item("GTENPO")
                    ' Example: rows for store 12 read with intType 2 all look up the key (12,
                    ' 99999).
                    .intChiku = 99999
                    .decKyaku = dROW.Item("KYAKU_KSUU")

            End Select

            If gblnItemTenpo Then
                intPrimaryKey(0) = .intTENPO
                intPrimaryKey(1) = .intChiku


                ' Find returns Nothing when no row has this key, so the first source row for a key
                ' inserts and later ones add onto it. Example: counts 5 and 7 for store 12, area
                ' 3, in period 2 give M_KYAKU_2 = 12.
                Dim rowFind As DataRow = gdtbKyaku.Rows.Find(intPrimaryKey)
                If rowFind Is Nothing Then
                    subKyaku_Insert(int期間)
                Else
                    subKyaku_Update(int期間, rowFind)
                End If

            End If

        End With
    End Sub
    ''' <summary>
    ''' Creates the row for a new key with all twelve count columns set to zero, using the key
    ''' values already held in gItemData.
    ''' </summary>
    Private Sub subKyaku_Insert(ByVal int期間 As Integer)
        Dim rowINS As DataRow = gdtbKyaku.NewRow
        rowINS.Item("TENPO") = gItemData.intTENPO
        rowINS.Item("CHIKU") = gItemData.intChiku
        rowINS.Item("M_KYAKU_1") = 0
        rowINS.Item("M_KYAKU_2") = 0
        rowINS.Item("M_KYAKU_3") = 0
        rowINS.Item("M_KYAKU_4") = 0
        rowINS.Item("M_KYAKU_5") = 0
        rowINS.Item("M_KYAKU_6") = 0
        rowINS.Item("M_KYAKU_7") = 0
        rowINS.Item("M_KYAKU_8") = 0
        rowINS.Item("M_KYAKU_9") = 0
        rowINS.Item("M_KYAKU_10") = 0
        rowINS.Item("M_KYAKU_11") = 0
        rowINS.Item("M_KYAKU") = 0

        ' The first count is added before Rows.Add, so the row enters the table already holding
        ' it. The zeros set above are needed because CDec of a DBNull column would throw.
        subKyaku_Update(int期間, rowINS)

        gdtbKyaku.Rows.Add(rowINS)
    End Sub

    ''' <summary>
    ''' int期間 1 to 11 adds gItemData.decKyaku to M_KYAKU_1 through M_KYAKU_11, and 13 adds it to
    ''' M_KYAKU; any other value, including 12, leaves the row unchanged. gItemData must be filled
    ''' before this is called.
    ''' </summary>
    Private Sub subKyaku_Update(ByVal int期間 As Integer, ByVal rowFind As DataRow)
        Select Case int期間
            Case 1
                rowFind.Item("M_KYAKU_1") = CDec(rowFind.Item("M_KYAKU_1")) + gItemData.decKyaku
            Case 2
                rowFind.Item("M_KYAKU_2") = CDec(rowFind.Item("M_KYAKU_2")) + gItemData.decKyaku
            Case 3
                rowFind.Item("M_KYAKU_3") = CDec(rowFind.Item("M_KYAKU_3")) + gItemData.decKyaku
            Case 4
                rowFind.Item("M_KYAKU_4") = CDec(rowFind.Item("M_KYAKU_4")) + gItemData.decKyaku
            Case 5
                rowFind.Item("M_KYAKU_5") = CDec(rowFind.Item("M_KYAKU_5")) + gItemData.decKyaku
            Case 6
                rowFind.Item("M_KYAKU_6") = CDec(rowFind.Item("M_KYAKU_6")) + gItemData.decKyaku
            Case 7
                rowFind.Item("M_KYAKU_7") = CDec(rowFind.Item("M_KYAKU_7")) + gItemData.decKyaku
            Case 8
                rowFind.Item("M_KYAKU_8") = CDec(rowFind.Item("M_KYAKU_8")) + gItemData.decKyaku
            Case 9
                rowFind.Item("M_KYAKU_9") = CDec(rowFind.Item("M_KYAKU_9")) + gItemData.decKyaku
            Case 10
                rowFind.Item("M_KYAKU_10") = CDec(rowFind.Item("M_KYAKU_10")) + gItemData.decKyaku
            Case 11
                rowFind.Item("M_KYAKU_11") = CDec(rowFind.Item("M_KYAKU_11")) + gItemData.decKyaku
            Case 13
                rowFind.Item("M_KYAKU") = CDec(rowFind.Item("M_KYAKU")) + gItemData.decKyaku
        End Select

    End Sub

    ''' <summary>
    ''' Resets gFrm集計明細 with subPara_new, then sets its data type, grouping, fetch flags, index hint
    ''' and where-ranges. Each range is switched on only when the item's flag in gudt項目Data is 1 and
    ''' the From/To text is not the full range, meaning From 0 and To at or above that item's
    ''' maximum. The texts go through CLng, so non-numeric text throws.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()

#If 1 Then
        '初期化
        With gFrm集計明細
            .subPara_new()

            'ﾃﾞｰﾀｾｯﾃｨｸﾞ(５)
            .gintDataTableNo = 1        '取得目的(0)(1:集計用,2:一覧表示用)
            .gintBaraType = 0       'データタイプ
            .gblnFrmDisp = True     'フォーム表示未表示フラグ
            .gintTanaDate = 0       '棚卸日

            ' The aggregation form is kept minimized while it is used for data retrieval.
            .WindowState = FormWindowState.Minimized

            '基本設定(２)
            .gPara基本(3).intGroup = 0  '店舗ｸﾞﾙｰﾌﾟ化
            .gPara基本(22).intGroup = 1 'レポートグループ化

            '取得項目(6)
            .gPara取得(51).blnGetFlag = True   '税込み金額    

            '明細取得

            .gPara明細(1).blnGetFlag = True '金額税込
            .gPara明細(4).blnGetFlag = True

            'ヒント句
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            '条件設定（１２）
            '店舗
            If gudt項目Data(C_店舗).mintFlag = 1 Then
                ' When the configured store is 99999, the range typed on the print form applies.
                ' Otherwise the condition is fixed to the single configured store, whatever the
                ' text boxes hold; for example gintIni処理店舗 = 15 gives From = To = 15.
                If gintIni処理店舗 = 99999 Then '全店が対象
                    ' From 0 with To of 99999 or more means every store, so no store condition is
                    ' set.
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            '価格変更追加(効率化の為Try Rとpara(1)をbooleanで入れ替え)
            .gPara基本(1).blnWhereFlag = True

            ''大分類
            If gudt項目Data(C_大分).mintFlag = 1 Then
                ' The empty Then branch leaves blnWhereFlag for this item as it was, so a full
                ' range adds no condition.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(4).blnWhereFlag = True
                    .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If
            ''分類
            If gudt項目Data(C_分類).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(5).blnWhereFlag = True
                    .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                End If
            End If

            ''部門
            If gudt項目Data(C_部門).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    .gPara基本(6).blnWhereFlag = True
                    .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                    .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                End If
            End If

            ''仕入先
            If gudt項目Data(C_仕入先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                Else
                    .gPara基本(7).blnWhereFlag = True
                    .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                    .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                End If
            End If

            ''メーカー
            If gudt項目Data(C_メーカー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                Else
                    .gPara基本(8).blnWhereFlag = True
                    .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                    .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                End If
            End If
            ''クラス
            If gudt項目Data(C_クラス).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                End If
            End If

            ''商品
            If gudt項目Data(C_商品).mintFlag = 1 Then
                ' The product limit of 9999999999999 (13 digits) still fits in a Long, so CLng
                ' does not overflow on it.
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                End If
            End If
            ''担当者
            If gudt項目Data(C_担当者).mintFlag = 1 Then
                ' The staff range uses the same 13-digit upper limit as products.
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(11).blnWhereFlag = True
                    .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If

            ''得意先
            If gudt項目Data(C_得意先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                End If
            End If

            ''委託
            If gudt項目Data(C_委託).mintFlag = 1 Then
                ' This check uses = rather than >=, so a To above 999999999 still sets the
                ' consignment condition.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                End If
            End If

            'レポート
            If gudt項目Data(C_レポート).mintFlag = 1 Then
                ' The report range goes into index 22, the same entry marked for grouping above.
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 99999 Then
                Else
                    .gPara基本(22).blnWhereFlag = True
                    .gPara基本(22).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(22).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                End If
            End If

            'レジ
            If gudt項目Data(C_レジ).mintFlag = 1 Then
                ' The register range is stored in index 20.
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If

        End With
#End If
    End Sub


    ''' <summary>
    ''' Returns gobjCommDB's write status. 0 means written, 1 means overwrite chosen, 2 means no
    ''' path, and anything else is an error. Each status fetches its own message number and shows it
    ''' with cntsubFP_Disp(5).
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(gHeaderTitle, "　", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        ' The default file name is the stripped title, an underscore and gstrPGMID, with a .PDF
        ' extension.
        gobjCommDB.mstrCSV_Write_Name = Replace(gHeaderTitle, "　", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        ' The properties above must be set before this call, because it reads them and leaves its
        ' result in mintCSV_Write_Status.
        gobjCommDB.pfcCSV_Write_Main()

        Dim intStatus As Integer = gobjCommDB.mintCSV_Write_Status

        Select Case intStatus

            Case 0  '   ファイル出力正常時
                With gobjCommDB
                    ' mcntFPstrMsg is replaced only when FncGET_MSG returns True; otherwise the
                    ' message already held is what gets displayed.
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                ' This display call sits outside the With block, unlike the other cases, but it
                ' calls the same method.
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1  '   ファイル上書指定時
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case 2  '   パス無し時
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

            Case Else   '   ★エラー
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With

        End Select

        ' The status is returned unchanged, so the caller can tell a written file from an
        ' overwrite, a missing path or an error.
        Return intStatus

    End Function

End Class
