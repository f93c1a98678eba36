' Hosts the start-up of a print-range screen: this small, disabled, captionless form opens the
' shared database, loads settings and the XML screen definition, and hands everything to
' gFrmプリント範囲, whose modal dialog is the real user interface. Load must run first: it starts the
' common layer, opens or borrows the connection and passes it to every master and sub-form object.
' Shown then copies the definition arrays into the dialog, builds its header and function keys,
' applies command data and blocks on ShowDialog. When the dialog returns, this form closes, and
' FormClosed writes settings back, ends the common layer and releases the globals.
Option Strict Off
Option Explicit On

Imports NnsTextBox.NnsTextBox
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで生成されたコード "
    Private components As System.ComponentModel.IContainer
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないで下さい。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call (disposing True) releases the designer container; the base
        ' form is disposed either way.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmMT1052
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmMT1052"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub
#End Region

    ''' <summary>
    ''' Set in Load only when this form opened the connection itself, so FormClosed closes it only
    ''' in that case and leaves a connection it borrowed open.
    ''' </summary>
    Private mblnDBOpen As Boolean  'DBをOPENしたならTrue 
    '-------------------------------
    'XML処理用
    Private mstrXml画面定義_File As String

    '------------------------------- 

    '2012/11/14 Add ～
    '2012/11/14 Add ～

    Private mTxtBox As NnsTextBox.NnsTextBox
    ''' <summary>
    ''' Holds the full path built in subXml_画面定義_Read from the startup path plus mstr画面定義_File.
    ''' </summary>
    Private mintTag As Integer
    Private mstrCommand As String       'アプリケーションのコマンドライン引数     ADD 2010/10/04

    ''' <summary>
    ''' Indexes into the function-key arrays of the dialog's CntFP control and its Fkey array.
    ''' </summary>
    Private Const C_F終了 = 1
    Private Const C_F中止 = 3
    Private Const C_F印刷 = 5
    Private Const C_F即印刷 = 6
    Private Const C_FＰＤＦ = 7
    Private Const C_FＣＳＶ = 8
    Private Const C_F実行 = 12
    Private Const C_F担当 = 13

    ''' <summary>
    ''' Indexes into gudt項目Data, the per-item settings of the dialog; C_店舗 is used in
    ''' gFrmプリント範囲_ShownGo.
    ''' </summary>
    Private Const C_店舗 = 1
    Private Const C_年月 = 2
    Private Const C_日付 = 3            'ADD 2005/09/12
    Private Const C_大分 = 4
    Private Const C_分類 = 5
    Private Const C_部門 = 6
    Private Const C_仕入先 = 7
    Private Const C_メーカー = 8
    Private Const C_商品 = 9
    Private Const C_担当者変更 = 91     'ADD 2005.11.04
    Private Const C_クラス = 12
    Private Const C_委託 = 13
    ''' <summary>
    ''' Indexes into the check-box and radio-box item arrays; C_ラジオ2 is the group that subCommand_処理
    ''' sets.
    ''' </summary>
    Private Const C_チェック1 = 1
    Private Const C_チェック2 = 2
    Private Const C_ラジオ1 = 1, C_ラジオ2 = 2

    Private Const C_ヘッダー1 = 1
    Private Const C_ヘッダー2 = 2
    Private Const C_ヘッダー3 = 3
    Private Const C_ヘッダー4 = 4

    '処理を行う項目の位置を宣言
    Private Const C_基本 = 0
    Private Const C_バラ = 1   'NEXT ADD 1999.03.04

    '起動の終了は「mFrmMT1052_Load」プロシージャ内で行っている

    <STAThread()>
    Public Shared Sub Main()
        ' Runs the message loop on this form; the whole program ends when it closes after the
        ' dialog returns.
        System.Windows.Forms.Application.Run(New mFrmMT1052)
    End Sub

    Private Sub mFrmMT1052_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Values are saved back before psb共通終了 so the common layer can persist them; 担当者 is padded
        ' to five digits, so 42 becomes "00042", and the level is written as a single-digit
        ' format.
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")               'ADD 2015.05.11 Format(,"00000") 追加
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        gobjCommDB.psb共通終了()

        'データベースの終了
        If mblnDBOpen = True Then
            ' A connection borrowed in Load (mblnDBOpen False) stays open here.
            gobjCommDB.mcnnMate.Close()
        End If

        'オブジェクトの破棄
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing
        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrm集計合計 = Nothing
        gFrmプリント範囲 = Nothing

    End Sub

    Private Sub mFrmMT1052_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The common object needs the path before pfc共通開始, which reads its settings relative to
        ' it.
        gstrAPL_PATH = Application.StartupPath
        gobjCommDB.mstrPATH = gstrAPL_PATH

        'コモンダイアログを開始する
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            ' End stops the process at once without running FormClosed, so nothing set up so far
            ' is cleaned up.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'データベースの初期設定
        If mcnnMate.State = ConnectionState.Closed Then
            ' An already open mcnnMate is reused and pushed into the common object; only a closed
            ' one is opened here.
            If gobjCommDB.pfcDBOpen() = False Then    'データベースをオープンする
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True

        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every master object and sub-form gets the same connection so all queries share one
        ' session; this must follow the open step above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate
        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrm集計合計.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'ローカル日付時刻をサーバーと合わせる(clsCommDB.pfcGetSysDate) ************
        gobjCommDB.pfcGetSysDate()
        '*****************************************************************************
        'システム日付を得る
        gintSTART_Date = gobjCommDB.mintSYSDATE
        ' The start date and time come from the server-synchronised values fetched by
        ' pfcGetSysDate just above.
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' CInt, CLng and CBool raise an exception if a setting text is not convertible, which
        ' would abort Load.
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル


        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH                      'CSV_READ PATH ADD 2010/03/23
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast              'CSV_READ PATHLast ADD 2011/01/24
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)                'CSV_READ_Last ADD 2011/01/31
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH                    'CSV_WRITE PATH ADD 2010/03/23
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast            'CSV_WRITE PATHLast ADD 2010/06/24
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)              'CSV_WRITE_Last ADD 2011/01/31

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH                            'EXCEL_PATH ADD 2010/03/23
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH                                'PDF_PATH ADD 2010/03/23

        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH                                'LOG_PATH ADD 2010/06/24
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG                                          'LOG ADD 2010/06/29

        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)

        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)

        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)                          'ADD 2013/01/17 
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター                            'ADD 2013/01/17 

        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)                      'ADD 2019/05/96
        gintIniTotalPage = CInt(gobjCommDB.Xml初期設定.XmlTotalPage)                        'ADD 2019/06/07

        'ADD 2010/10/04 ～
        'アプリケーションが起動された時のコマンドラインを取得する
        mstrCommand = Command()
        'ADD 2010/10/04 ～

        '---------------------------------
        'XML取り込み
        subXml_画面定義_Read()
        '---------------------------------

        gobjSystm.subシステム_Clear_All()
        ' The system record is looked up by company, so the key must be set after clearing and
        ' before fncシステム_get.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        gobjSystm.fncシステム_get()

        ' Only row 0 of the fetched system data is read for the period start and the closing day.
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME

        '---------------------------------
        'サブプログラム初期化
        '---------------------------------
        subMainDataTable_Set()
        ' These table setups run last because they may depend on the definition and system values
        ' loaded above.
        subKyakuDataTable_Set()
        subR_KyakuDataTable_Set()

    End Sub

    ''' <summary>
    ''' Raised by the dialog when it is shown; for any processing store other than 99999 it clears
    ''' the store item's ToTxt flag and puts the selection on the year-month From box.
    ''' </summary>
    Private Sub gFrmプリント範囲_ShownGo()
        If gintIni処理店舗 <> 99999 Then
            gFrmプリント範囲.gudt項目Data(C_店舗).mintToTxtFlag = 0
            gFrmプリント範囲.txt年月From.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Runs after Load, so the definition arrays and settings it copies are already filled.
    ''' </summary>
    Private Sub FrmMT1052_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim i As Integer

        With gFrmプリント範囲
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo

            ' Array assignment hands the dialog a reference to this form's arrays, so both forms
            ' then work on the same item data.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(gudtCommandData.Length)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            'タイトル設定
            gHeaderTitle = Replace(gudt項目Data(0).mstrMemo1.TrimEnd(), "　", "")

            ' The header title has full-width spaces removed; the window caption also drops
            ' half-width spaces and is prefixed with the program ID.
            .Text = gstrPGMID & Replace(gHeaderTitle, " ", "")

            'ヘッダ初期設定
            With .CntHP
                'ヘッダーボタン初期化
                .mcntHP_Init()
                'ヘッダー名称設定
                .mcntHP_NAME(0) = gHeaderTitle
                ' Slots 1 to 8 show the program name, version and the store, terminal and staff
                ' labels and numbers; "####0" prints 7 as "7".
                .mcntHP_NAME(1) = gstrName
                .mcntHP_NAME(2) = gstrVER
                .mcntHP_NAME(3) = "店舗番号:"
                .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
                .mcntHP_NAME(5) = "端末番号:"
                .mcntHP_NAME(6) = Format(gintIni端末, "####0")
                .mcntHP_NAME(7) = "担当者:"
                .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
                ' If the screen definition names a printer, it goes in header slot 11. Slots 0 to 8
                ' are filled above.
                If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then
                    .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
                    gHandle = .mcntHP_lbl(11).Handle
                End If
                'ヘッダー名称、キャプション表示

                .mcntHP_Disp()

            End With

            'ファンクションキーカプション設定
            With .CntFP
                '初期化
                .mcntFP_Init()
                ' Each key index sets an enable flag, a label, a button caption and colours; F3,
                ' the staff key and the setting key start disabled in these flags.
                .mcntFPintF_FUNC(0) = True
                .mcntFPintF_FUNC(C_F終了) = True
                .mcntFPstrL_NAME(C_F終了) = "F1"        'ラベル
                .mcntFPstrB_NAME(C_F終了) = "終了"        'ボタン
                .mcntFPcolBColor(C_F終了) = Color.LightCoral
                .mcntFPcolFColor(C_F終了) = Color.Black

                .mcntFPintF_FUNC(C_F中止) = False
                .mcntFPstrL_NAME(C_F中止) = "F3"        'ラベル
                .mcntFPstrB_NAME(C_F中止) = "中止"        'ボタン
                .mcntFPcolBColor(C_F中止) = Color.LightPink
                .mcntFPcolFColor(C_F中止) = Color.Red

                .mcntFPintF_FUNC(C_F印刷) = True
                .mcntFPstrL_NAME(C_F印刷) = "F5"        'ラベル
                .mcntFPstrB_NAME(C_F印刷) = "表示"         'ボタン
                .mcntFPcolBColor(C_F印刷) = gcolB表示
                .mcntFPcolFColor(C_F印刷) = gcolF表示

                .mcntFPintF_FUNC(C_F即印刷) = True
                .mcntFPstrL_NAME(C_F即印刷) = "F6"        'ラベル
                .mcntFPstrB_NAME(C_F即印刷) = "即印字"        'ボタン
                .mcntFPcolBColor(C_F即印刷) = gcolB即印字
                .mcntFPcolFColor(C_F即印刷) = gcolF即印字

                .mcntFPintF_FUNC(C_FＰＤＦ) = True
                .mcntFPstrL_NAME(C_FＰＤＦ) = "F7"        'ラベル
                .mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"        'ボタン
                .mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
                .mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

                .mcntFPintF_FUNC(C_FＣＳＶ) = True
                .mcntFPstrL_NAME(C_FＣＳＶ) = "F8"        'ラベル
                .mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"        'ボタン
                .mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
                .mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ

                .mcntFPintF_FUNC(C_F担当) = False
                .mcntFPstrL_NAME(C_F担当) = "F1 "        'ラベル
                .mcntFPstrB_NAME(C_F担当) = "担当者"        'ボタン
                .mcntFPcolBColor(C_F担当) = Color.LightGray
                .mcntFPcolFColor(C_F担当) = Color.Black

                .mcntFPintF_FUNC(C_F設定) = False
                .mcntFPstrL_NAME(C_F設定) = "F5 "        'ラベル
                .mcntFPstrB_NAME(C_F設定) = "設定"        'ボタン
                .mcntFPcolBColor(C_F設定) = Color.LightGray
                .mcntFPcolFColor(C_F設定) = Color.Black 'F17

            End With

            ' Copies the 24 enable flags into the dialog's Fkey array before the keys are drawn.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            ' The staff number is reformatted with leading zeros after the first display, so 42
            ' first shows as "42" and then as "00042".
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")

            .CntHP.mcntHP_Disp()

            ' These Fkey values are set after drawing, so the keys whose display flags were False
            ' still end up True in Fkey before subFkey_Function runs.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True
            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True

            .subFkey_Function()
            '-----------------------------------
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
            .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True

            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True
            '-----------------------------------

            subCommand_処理()                              'ADD 2010/10/04

            ' ShowDialog blocks until the dialog closes; only then does this form close and run
            ' its FormClosed cleanup.
            .ShowDialog()
            ' A disabled form ignores Close under Mono, so the form is enabled before it closes.
            Me.Enabled = True
            Me.Close()
        End With

    End Sub

    '2009.06.12 Update (コマンド機能追加（Mt1052自動印字機能の追加)） -----Start
    ''' <summary>
    ''' コマンド機能追加処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' 2009.06.12  VSバージョンアップ
    ''' </history>
    Private Sub subCommand_処理()

        Dim index As Integer

        With gFrmプリント範囲
            ' Only radio group 2 is driven by the command data, and only when its flag is 1.
            index = C_ラジオ2

            If .gudtラジオボックス項目Data(index).mintFlag = 1 Then

                ' In VB an empty string also compares equal to Nothing, so a missing or empty
                ' command value selects option 6.
                If gudtCommandData(1).mstrConnand = Nothing Then
                    .gudtラジオボックス項目Data(index).mblnchkNm6_Chk = True
                Else
                    ' Non-numeric text and zero both fall back to option 6; numeric text such as
                    ' "1.6" passes IsNumeric and CInt rounds it to 2.
                    If Not IsNumeric(gudtCommandData(1).mstrConnand) Then
                        .gudtラジオボックス項目Data(index).mblnchkNm6_Chk = True
                    ElseIf (CInt(gudtCommandData(1).mstrConnand) = 0) Then
                        .gudtラジオボックス項目Data(index).mblnchkNm6_Chk = True
                    Else
                        ' Values 1 to 6 select the matching option; 7 or a negative number reaches
                        ' Case Else and also selects option 6.
                        Select Case CInt(gudtCommandData(1).mstrConnand)
                            Case 1
                                .gudtラジオボックス項目Data(index).mblnchkNm1_Chk = True

                            Case 2
                                .gudtラジオボックス項目Data(index).mblnchkNm2_Chk = True

                            Case 3
                                .gudtラジオボックス項目Data(index).mblnchkNm3_Chk = True

                            Case 4
                                .gudtラジオボックス項目Data(index).mblnchkNm4_Chk = True 'ADD 2010/03/16

                            Case 5
                                .gudtラジオボックス項目Data(index).mblnchkNm5_Chk = True 'ADD 2012/11/26

                            Case 6
                                .gudtラジオボックス項目Data(index).mblnchkNm6_Chk = True 'ADD 2016/08/01

                            Case Else
                                .gudtラジオボックス項目Data(index).mblnchkNm6_Chk = True
                        End Select
                    End If
                End If
            End If
        End With
    End Sub
    '2009.06.12 Update (コマンド機能追加（Mt1052自動印字機能の追加)） -----End

    '----------------------------
    'XML
    '----------------------------
    Private Sub subXml_画面定義_Read()
        Dim sr As System.IO.StreamReader
        Dim ex As System.Exception

        ' The file name is appended directly to the startup path with no separator added.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File

        ' A missing file goes to subXML_NoFile instead; both paths end in subXml_to_項目Data so the
        ' item arrays are filled.
        If System.IO.File.Exists(mstrXml画面定義_File) Then

            ' Open the file to read from.
            sr = New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Deserialize raises on malformed XML, which skips the close and mapping here and
                ' lands in the handler below.
                mXml画面定義 = CType(serializer.Deserialize(sr), XmlData)
                sr.Close()
                subXml_to_項目Data()
            Catch ex
                With gobjCommDB
                    ' Message 90/90 is shown only when FncGET_MSG finds it; the reader is then
                    ' closed and the form asked to close.
                    If .FncGET_MSG(90, 90) = False Then
                    Else
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                sr.Close()
                Me.Close()
            End Try
        Else

            Call subXML_NoFile()
            subXml_to_項目Data()

        End If

    End Sub

End Class
