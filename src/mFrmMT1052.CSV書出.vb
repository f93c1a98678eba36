' Exports the form's data to a CSV file through the shared gobjCommDB object, and reports each
' outcome as a message on the CntFP control of gFrmプリント範囲. subＣＳＶ書出処理 sets gobjCommDB's title,
' path, default name, filter and extension fields, calls pfcCSV_Write_Main, then branches on
' mintCSV_Write_Status. Writing continues only on status 0: fncCSV_Write_Head writes a caption
' line and calls fncCSV_Write_Title for the column header row, and fncCSV_Write_Item runs only if
' both succeed. fnc月取得 builds the header row's month labels from the year-month in txt年月From.
Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

#Region "ＣＳＶ書出し処理 @Sub subＣＳＶ書出処理"

    '   機能  : 全データからCSV書出し処理

    Private Sub subＣＳＶ書出処理()

        Dim intChk As Integer

        ' FncGET_MSG loads the numbered message into mstrMsg_1, which is copied to CntFP only when
        ' the call returns True. cntsubFP_Disp(5) runs either way, so on a False return CntFP
        ' shows whatever message it already held. Each outcome below follows the same pattern.
        With gobjCommDB
            If (.FncGET_MSG(26, 26)) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With

        '(3)CntFP.cntsubFP_Disp(ByVal intPtn As Integer)
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        'CSV書き出し用ファイルＰＡＴＨ，名称，　タイトル　　
        'CSV書出しファイル名ファイルヘッダー設定
        gobjCommDB.mstrCSV_Write_Title = _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"


        'CSV書出しファイルパス設定
        If gintIniCSV_WRITE_Last = 1 Then
            ' An ini flag equal to 1 offers the last-used folder; any other value falls back to
            ' the configured default folder.
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If


        'CSV書出ファイル初期表示名設定
        gobjCommDB.mstrCSV_Write_Name = _
            Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"

        'CSV書出ファイルフィルター設定
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"

        'CSV書出ファイル拡張子チェック処理 指定時のみ
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        'ＣＳＶ書き出し処理 @Function pfcCSV_Write_Main() As Boolean
        gobjCommDB.pfcCSV_Write_Main()

        'CSV書出し完了時処理
        intChk = gobjCommDB.mintCSV_Write_Status

        ' The status is read back after pfcCSV_Write_Main returns. Only 0 goes on to writing; 1
        ' and 2 each show their own message. Any other value shows message 20, the same number the
        ' write functions use when they fail.
        If intChk = 0 Then
            ' Header and title are written before the data rows. The success message and the
            ' saving of the last-used path happen only when header, title and items all succeed,
            ' so a failed export leaves the next default folder unchanged. A failure inside the
            ' head or title functions has already been reported by MsgBox.
            If fncCSV_Write_Head() Then 'ｸﾞﾘｯﾄﾞタイトル出力
                If fncCSV_Write_Item() Then
                    With gobjCommDB
                        If (.FncGET_MSG(27, 27)) Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    '(3)CntFP.cntsubFP_Disp(ByVal intPtn As Integer)
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                    '最後にアクセスしたＣＳＶ書出しファイルパスの保存
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                End If
            End If
        ElseIf intChk = 1 Then
            With gobjCommDB
                If (.FncGET_MSG(21, 21)) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                'CntFP.cntsubFP_Disp(ByVal intPtn As Integer)
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        ElseIf intChk = 2 Then
            With gobjCommDB
                If (.FncGET_MSG(22, 22)) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                'CntFP.cntsubFP_Disp(ByVal intPtn As Integer)
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        Else
            With gobjCommDB
                If (.FncGET_MSG(20, 20)) Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                'CntFP.cntsubFP_Disp(ByVal intPtn As Integer)
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With
        End If

    End Sub
#End Region

#Region "CSV書出し処理 @Function fncCSV_Write_Head() As Boolean"

    '機能      : ヘッダー出力処理
    '返り値    : True  = 正常
    '           ,False = 異常

    Private Function fncCSV_Write_Head() As Boolean

        Dim strWKbuf As String
        strWKbuf = ""

        ' Removes both full-width and half-width spaces from gHeaderTitle, the same cleanup used
        ' for the file title and name, then appends the program ID in parentheses. This caption
        ' line ends with vbNewLine, while the title row does not.
        strWKbuf = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine

        ' gstrPGMID is the first argument to both writes, and False is the second here, whereas
        ' fncCSV_Write_Title passes True.
        If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, _
                                         False, _
                                         strWKbuf)) Then


            ' The title row is tried only after the caption line has been written. Its result
            ' becomes this function's result, so a failed title stops the caller before any data
            ' rows are written.
            If fncCSV_Write_Title() Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            ' Failures here appear in a MsgBox rather than on CntFP, using message 20, the same
            ' number as the caller's fallback branch.
            With gobjCommDB
                If (.FncGET_MSG(20, 20)) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Head = False
        End If

    End Function

#End Region

#Region "fnc月取得処理"

    '機能      : 指定月数を加算した日付の月を取得する
    '返り値    : 月
    Private Function fnc月取得(ByVal dtmDate As Date, ByVal intMonth As Integer) As Integer
        ' A negative intMonth steps back across year boundaries: an April date with -11 becomes
        ' May of the previous year and yields 5. AddMonths clamps the day to the target month's
        ' length, so a 31st never spills into the next month and the month number stays right.
        Dim dateTemp As Date = dtmDate.AddMonths(intMonth)

        ' The month is taken from the Date itself, whatever the machine's short date format.
        fnc月取得 = dateTemp.Month

    End Function

#End Region
#Region "CSVタイトル出力処理 @Function fncCSV_Write_Title() As Boolean"

    '機能      : タイトル出力処理
    '返り値    : True  = 正常
    '           ,False = 異常
    Private Function fncCSV_Write_Title() As Boolean

        Dim strWKbuf As String

        ' The row has 69 columns: these four store and district fields, five per month for twelve
        ' months (60), then five totals. Data rows need the same column order to line up under
        ' these labels.
        strWKbuf = "店舗,店舗名称,地区,地区名称,"

        '20190412 notes対応 START
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -11) & "月＿登録会員数,"
        ' The text box is parsed by CDate on every call, so it must hold a value CDate accepts
        ' under the current culture; if it does not, CDate throws and no title row is written.
        ' Only the month number is used, so labels carry no year, yet twelve consecutive offsets
        ' always give twelve distinct months.
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -11) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -11) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -11) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -11) & "月＿来店回数,"
        ' Offsets run from -11 up to 0, oldest month first, and each month repeats the same five
        ' labels in the same order. For example, with March entered, -10 gives 5 and the labels
        ' begin "5月＿".
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -10) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -10) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -10) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -10) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -10) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -9) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -9) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -9) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -9) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -9) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -8) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -8) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -8) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -8) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -8) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -7) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -7) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -7) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -7) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -7) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -6) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -6) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -6) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -6) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -6) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -5) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -5) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -5) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -5) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -5) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -4) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -4) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -4) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -4) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -4) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -3) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -3) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -3) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -3) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -3) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -2) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -2) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -2) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -2) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -2) & "月＿来店回数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -1) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -1) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -1) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -1) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), -1) & "月＿来店回数,"
        ' Offset 0 is the entered month itself, which makes it the last of the twelve blocks.
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), 0) & "月＿登録会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), 0) & "月＿来店会員数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), 0) & "月＿売上金額,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), 0) & "月＿売上点数,"
        strWKbuf = strWKbuf & fnc月取得(CDate(gFrmプリント範囲.txt年月From.Text), 0) & "月＿来店回数,"
        '20190412 notes対応 END

        strWKbuf = strWKbuf & "合計＿登録会員数,"
        ' The totals follow the monthly blocks in the same five-label order.
        strWKbuf = strWKbuf & "合計＿来店会員数,"
        strWKbuf = strWKbuf & "合計＿売上金額,"
        strWKbuf = strWKbuf & "合計＿売上点数,"
        ' The final label has no trailing comma, so the row does not end with an empty column.
        strWKbuf = strWKbuf & "合計＿来店回数"

        If (gobjCommDB.pfcCSV_Write_Item(gstrPGMID, _
                                         True, _
                                         strWKbuf)) Then


            fncCSV_Write_Title = True
        Else
            ' On failure, message 20 is shown by MsgBox, and False makes fncCSV_Write_Head return
            ' False as well.
            With gobjCommDB
                If (.FncGET_MSG(20, 20)) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            fncCSV_Write_Title = False
        End If

    End Function

#End Region

End Class
