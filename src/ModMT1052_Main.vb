''' <summary>
''' 地区別売上報告書の共通変数・共通オブジェクト
''' </summary>
Module ModMT1052_Main

    'プログラム情報
    Public gstrPGMID As String = "MT1052"
    ''' <summary>
    ''' Built once from the running assembly's version when the module initializes, so it reads like
    ''' "Ver.1.0.0.0" and changes only when the assembly version changes.
    ''' </summary>
    Public gstrVER As String = "Ver." & GetType(ModMT1052_Main).Assembly.GetName().Version.ToString()
    Public gstrName As String = "地区別売上報告書"
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String

    '共通オブジェクト
    Public gobjCommDB As New clsCommDB.mclsCommDB
    ''' <summary>
    ''' Shared by every caller of gFnc店舗名称取得, and each call clears it, so results from any earlier
    ''' store lookup in this object are overwritten.
    ''' </summary>
    Public gobjTenpo As New clsTenpo.mclsTenpo
    Public gobjDbnri As New clsMaster.mclsMaster
    Public gobjBunri As New clsMaster.mclsMaster
    Public gobjBumon As New clsMaster.mclsMaster
    Public gobjTanto As New clsMaster.mclsMaster
    Public gobjSiire As New clsMaster.mclsMaster
    Public gobjMaker As New clsMaster.mclsMaster
    Public gobjSyohn As New clsMaster.mclsMaster
    Public gobjClass As New clsMaster.mclsMaster
    Public gobjRegmf As New clsMaster.mclsMaster
    Public gobjKmf As New clsKmf.mclsKmf
    Public gobjSname As New clsSname.mclsSname
    Public gobjSystm As New clsSystm.mclsSystm
    Public gobj日付管理 As New cls日付管理.mcls日付管理
    Public gobjPassWord As New FrmPassWord.mFrmPassWord
    Public gFrmMs_Get As New FrmMs_Get.mFrmMs_Get
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrm集計合計 As New Frm集計合計.mFrm集計合計
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲
    'レポートの進捗表示はプリント範囲画面のファンクションパネル
    Public gcntFP As cntFkeyPanel86.cntFkeyPanel86 = gFrmプリント範囲.CntFP

    Public mcnnMate As New Npgsql.NpgsqlConnection

    '初期設定ファイルの内容
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    '実行状態
    Public gintPrintType As Integer
    Public gintRbnFlag1 As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gstrPrinterNm As String
    Public gHandle As IntPtr

    'ファンクションボタンの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Wheat
    Public gcolFＣＳＶ As Color = Color.Black

    '集計データ
    Public gdtbMain As New DataTable
    ''' <summary>
    ''' The CSV writer finds rows here with a two-value key, so the table's primary key must be
    ''' TENPO then CHIKU, in that order. The same applies to gdtbR_Kyaku on the next line.
    ''' </summary>
    Public gdtbKyaku As New DataTable
    Public gdtbR_Kyaku As New DataTable

    Public Structure ItemData
        Public intTENPO As Integer
        Public intChiku As Integer
        Public intT_Mem As Integer
        Public decKosu As Decimal
        Public decUrkei As Decimal
        Public intR_Mem As Integer
        Public decKyaku As Decimal
    End Structure
    Public gItemData As ItemData

    Public Structure FromToData
        Public strFrom As String
        Public strTo As String
    End Structure

    '画面定義
    Public gudtCommandData(5) As Frmプリント範囲.udtCommandData
    Public gudt項目Data(15) As Frmプリント範囲.udt項目Data
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.udtチェックボックス項目Data
    Public gudtラジオボックス項目Data(2) As Frmプリント範囲.udtチェックボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As Frmプリント範囲.udt帳票ヘッダー項目Data

    ''' <summary>
    ''' 店舗マスタから店舗名称を取得する（無い時は空白）
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        With gobjTenpo
            ' Clearing first stops fields left over from a previous lookup from affecting the
            ' search or the returned name.
            .sub店舗_Clear_All()
            ' Only slot 0 is used. The company comes from the settings file, so gintIni会社 must be
            ' loaded before the first call.
            .mudtTENPO(0).mintKAISYA = gintIni会社
            .mudtTENPO(0).mintTENPO = intTenpo
            ' The store name is read from slot 0 only when fnc店舗_get returns True.
            If .fnc店舗_get() Then
                Return .mudtTENPO(0).mstrNAME
            End If
        End With
        ' A store that isn't found yields an empty string, so the CSV line gets an empty name
        ' field instead of stopping the export.
        Return ""
    End Function

End Module
