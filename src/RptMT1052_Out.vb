''' <summary>
''' Prints one detail row for each row of the shared table gdtbMain. Each row has twelve monthly
''' values and a twelve-month sum for the T_MEM, R_MEM, URKEI, KOSU and KAI groups, and each store
''' gets a footer of visit counts. New loads the layout and binds sections by name and controls by
''' index. DataInitialize then sets the search conditions, the headings and the Fields once.
''' FetchData copies the row at the cursor mintI into Fields and looks up gdtbR_Kyaku and gdtbKyaku
''' by (TENPO, CHIKU). Detail_Format adds a bookmark and shading, and GrpFTENPO_Format reads the
''' store's CHIKU 99999 row and resets the shading counter.
''' </summary>
Public Class RptMT1052_Out

    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' mintI is the cursor into gdtbMain for FetchData. It starts at 0 only here, and
    ''' DataInitialize does not reset it, so one instance walks the table a single time.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' mintDetailRow counts detail rows for the alternating background. DataInitialize sets it to 0,
    ''' and so does every store group footer, so each store's first detail row is shaded.
    ''' </summary>
    Private mintDetailRow As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' mintDetailMax is read from gdtbMain when the report object is constructed, not when it runs.
    ''' gdtbMain must already hold every row before New is called. Rows added afterwards are never
    ''' fetched, because FetchData ends the data on this count and the progress total is taken from
    ''' it.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    ''' <summary>
    ''' Holds the gdtbMain row for the current fetch. It is set at the start of each FetchData call
    ''' and read only within that call in this class, so no handler depends on its value between
    ''' rows.
    ''' </summary>
    Private mRow_Main As System.Data.DataRow


    ''' <summary>
    ''' Construction first runs MyBase.New and then the field initializers, including the row count
    ''' taken from gdtbMain, and only then runs InitializeReport. The layout, the sections and the
    ''' control fields therefore all exist before the engine raises any event.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' InitializeReport has to finish before the report runs. DataInitialize, FetchData and
        ' both Format handlers use the section and control fields it assigns, and those fields
        ' stay Nothing until it has run.
        InitializeReport()
    End Sub

    'レポート レイアウトはデザイナで変更にしてください。
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader = Nothing
    ''' <summary>
    ''' PageHeader is the only section field declared Public; the others are Private. No handler in
    ''' this class is attached to it.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    ''' <summary>
    ''' The sections are WithEvents fields, so a Handles clause naming one of them takes effect when
    ''' InitializeReport assigns that section. GrpHead has no handler here. It serves as the
    ''' container whose Controls collection InitializeReport reads by index.
    ''' </summary>
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader = Nothing
    ''' <summary>
    ''' Detail_Format is attached through this field by Handles Detail.Format. The bookmark and
    ''' shading code therefore runs for detail rows only after InitializeReport has set Detail.
    ''' </summary>
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    ''' <summary>
    ''' GrpFTENPO_Format is attached through this field. DataInitialize sets the section Visible, so
    ''' the footer prints when each group ends.
    ''' </summary>
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter = Nothing
    ''' <summary>
    ''' The lblH fields are the column heading labels in GrpHead, and subヘッダー項目設定処理 writes lblH1 to
    ''' lblH30. Which box a field reaches depends on its index in InitializeReport, not on this
    ''' declaration order.
    ''' </summary>
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH26 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH18 As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' txtPGMID, txtVer and txtSEQ sit in GrpHead. DataInitialize sets the PGMID, VER and SEQ
    ''' fields once for the whole run.
    ''' </summary>
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' txtPage is hidden in DataInitialize only when gintIniTotalPage is 1. With any other value it
    ''' keeps the visibility it was loaded with.
    ''' </summary>
    Private txtPage As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' txtTotalPage gets SummaryRunning.All in DataInitialize only when gintIniTotalPage is 1.
    ''' Otherwise its running setting stays as loaded from the layout.
    ''' </summary>
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Label5 is hidden together with txtPage in the gintIniTotalPage = 1 branch.
    ''' </summary>
    Private Label5 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Label6 is moved to Left 9.66 in the same gintIniTotalPage = 1 branch, and in no other case.
    ''' </summary>
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lblH_TENPO_CD and lblH_TENPO_NM are GrpHead labels. Detail_Format reads lblH_TENPO_NM.Text
    ''' for each row's bookmark, so the bookmark carries whatever that label shows when the row is
    ''' formatted.
    ''' </summary>
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lblH27 As DataDynamics.ActiveReports.Label
    Private lblH28 As DataDynamics.ActiveReports.Label
    Private lblH29 As DataDynamics.ActiveReports.Label
    Private lblH30 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lbl1 to lbl10 show the names of flagged search items. sub検索条件設定処理 maps case 1 to lbl1 and
    ''' cases 3 to 11 to lbl2 to lbl10, so lbl5 belongs to case 6. When case 6 does not apply, lbl5
    ''' shows the fixed list of measures.
    ''' </summary>
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Each Kara, From and To label shares its number with one of lbl1 to lbl10. All four labels of
    ''' a set are driven together from one search item in sub検索条件設定処理.
    ''' </summary>
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' lbl11 shows the first radio group's name and its chosen option when that group's mintFlag is
    ''' 1.
    ''' </summary>
    Private lbl11 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' The Detail text boxes follow the field names that FetchData fills. Each of KOSU, URKEI,
    ''' T_MEM, R_MEM and KAI has boxes for suffixes 1 to 11, one with no suffix, and one with _SUM.
    ''' </summary>
    Private txtKOSU_SUM As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_11 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_11 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_SUM As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Detail_Format reads txtCHIKU_CD, txtCHIKU_NM and txtTENPO_KEY as Text to build the bookmark,
    ''' so they must show the current row's values when Detail is formatted.
    ''' </summary>
    Private txtCHIKU_CD As DataDynamics.ActiveReports.TextBox
    Private txtCHIKU_NM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_10 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_9 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_10 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_9 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_6 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_8 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_7 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_7 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_8 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_6 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_4 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_5 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_5 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_4 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_3 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_3 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_2 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_2 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_1 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_1 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU As DataDynamics.ActiveReports.TextBox
    Private txtURKEI As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_SUM As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_11 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_10 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_9 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_8 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_7 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_6 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_5 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_4 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_3 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_2 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM_1 As DataDynamics.ActiveReports.TextBox
    Private txtT_MEM As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' R_MEM_SUM and R_MEM have no txt prefix, unlike the rest of their group, so code that refers
    ''' to them must use exactly these names.
    ''' </summary>
    Private R_MEM_SUM As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_11 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_10 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_9 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_8 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_7 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_6 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_5 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_4 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_3 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_2 As DataDynamics.ActiveReports.TextBox
    Private txtR_MEM_1 As DataDynamics.ActiveReports.TextBox
    Private R_MEM As DataDynamics.ActiveReports.TextBox
    Private txtKAI_11 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_SUM As DataDynamics.ActiveReports.TextBox
    Private txtKAI_9 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_10 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_6 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_7 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_8 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_4 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_5 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_3 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_2 As DataDynamics.ActiveReports.TextBox
    Private txtKAI_1 As DataDynamics.ActiveReports.TextBox
    Private txtKAI As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' The txtTENPO_ boxes belong to GrpFTENPO. Of these, only the txtTENPO_KAI group is written by
    ''' code in this class, in GrpFTENPO_Format.
    ''' </summary>
    Private txtTENPO_T_MEM_SUM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_T_MEM_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_SUM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_SUM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_7 As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' txtTENPO_CD and txtTENPO_NM sit in the store footer. FetchData fills the TENPO_CD and
    ''' TENPO_NM fields for every row, with an empty code and 店舗合計 when TENPO is 99999.
    ''' </summary>
    Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private txtTENPO_R_MEM_SUM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_R_MEM_2 As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' These footer boxes take the twelve M_KYAKU values from the store's CHIKU 99999 row in
    ''' gdtbKyaku, and txtTENPO_KAI_SUM takes their total.
    ''' </summary>
    Private txtTENPO_KAI As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_SUM As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KAI_8 As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' The txtTOTAL_ boxes sit in ReportFooter. No code in this class writes them.
    ''' </summary>
    Private txtTOTAL_URIAGE_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_ARA As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_ARAKIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_P_TANKA As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_K_TANKA As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_NEBIK As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KYAKU_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KYAKU_KYAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KOSU_K_POINT As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KOSU_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KOSU_KOSU As DataDynamics.ActiveReports.TextBox
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' InitializeReport is Public and is called from New. It only loads the layout and binds fields
    ''' to sections and controls. It reads no data, so it does not depend on gdtbR_Kyaku, gdtbKyaku
    ''' or the print range form being filled yet.
    ''' </summary>
    Public Sub InitializeReport()
        ' The layout is loaded from the embedded resource named by this string. The namespace and
        ' the file name of the layout have to match it, or no sections exist and every lookup
        ' below fails.
        Me.LoadLayout(Me.GetType, "MT1052.RptMT1052_Out.rpx")
        ' The section names passed to Sections must be the names used in the layout. A renamed
        ' section gives Nothing here, and later code that touches it fails.
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ' GrpHead must be assigned before the lblH and lbl controls are taken from its Controls
        ' collection below. The same holds for Detail, GrpFTENPO and ReportFooter.
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        ' Assigning Detail here is what connects Detail_Format, because the field is WithEvents
        ' and the handler names it in a Handles clause.
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        ' In the same way, assigning GrpFTENPO connects GrpFTENPO_Format to this section's Format
        ' event.
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' Every control is taken by its position in the section's Controls collection, not by
        ' name. If controls in the layout are added, removed or reordered in the designer, these
        ' indexes shift. A CType then fails, or a field points at the wrong box.
        Me.lblH5 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        ' Heading labels are not stored in numeric order in the collection. lblH1 is at index 7
        ' while lblH5 is at index 0, so a field's number says nothing about its position.
        Me.lblH1 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.Label)
        ' txtHead at index 26 is the first TextBox among GrpHead's Labels. Because Label, TextBox
        ' and Line types are mixed, each index must hold a control of exactly the type it is cast
        ' to.
        Me.txtHead = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.TextBox)
        ' txtPage at index 34 and txtTotalPage at index 35 are the boxes that DataInitialize hides
        ' or reconfigures when gintIniTotalPage is 1.
        Me.txtPage = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        ' Index 38 must hold a Line control, because it is cast to Line and not to Label.
        Me.Line1 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        ' lblH_TENPO_NM at index 41 is the label whose Text every detail bookmark reads.
        Me.lblH_TENPO_NM = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        ' The Kara labels are not stored in number order: lbl4Kara comes at index 54 before
        ' lbl3Kara at 55. Each field still reaches its own box only while these indexes match the
        ' layout.
        Me.lbl1Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Label)
        ' LineHead at index 86 is the second Line control taken from GrpHead.
        Me.LineHead = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        ' lbl11 at index 88 is the highest GrpHead index used, so GrpHead must contain at least 89
        ' controls.
        Me.lbl11 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Label)
        ' The Detail controls are picked by position in the same way. The order here has to follow
        ' the Detail section of the layout exactly.
        Me.txtKOSU_SUM = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_11 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_11 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_SUM = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        ' txtCHIKU_CD at index 4 and txtCHIKU_NM at index 5 supply the district part of each
        ' bookmark.
        Me.txtCHIKU_CD = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtCHIKU_NM = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        ' txtTENPO_KEY at index 6 supplies the store code in each bookmark.
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_10 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_9 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_10 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_9 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_6 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_8 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_7 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_7 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_8 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_6 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_4 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_5 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_5 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_4 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_3 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_3 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_2 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_2 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_1 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_1 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_SUM = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_11 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_10 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_9 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_8 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_7 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_6 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_5 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_4 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_3 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_2 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM_1 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtT_MEM = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.TextBox)
        ' R_MEM_SUM at index 42 is the box for the R_MEM_SUM field, which FetchData computes from
        ' gdtbR_Kyaku lookups and not from a column.
        Me.R_MEM_SUM = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_11 = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_10 = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_9 = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_8 = CType(Me.Detail.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_7 = CType(Me.Detail.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_6 = CType(Me.Detail.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_5 = CType(Me.Detail.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_4 = CType(Me.Detail.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_3 = CType(Me.Detail.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_2 = CType(Me.Detail.Controls(52), DataDynamics.ActiveReports.TextBox)
        Me.txtR_MEM_1 = CType(Me.Detail.Controls(53), DataDynamics.ActiveReports.TextBox)
        Me.R_MEM = CType(Me.Detail.Controls(54), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_11 = CType(Me.Detail.Controls(55), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_SUM = CType(Me.Detail.Controls(56), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_9 = CType(Me.Detail.Controls(57), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_10 = CType(Me.Detail.Controls(58), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_6 = CType(Me.Detail.Controls(59), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_7 = CType(Me.Detail.Controls(60), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_8 = CType(Me.Detail.Controls(61), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_4 = CType(Me.Detail.Controls(62), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_5 = CType(Me.Detail.Controls(63), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_3 = CType(Me.Detail.Controls(64), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_2 = CType(Me.Detail.Controls(65), DataDynamics.ActiveReports.TextBox)
        Me.txtKAI_1 = CType(Me.Detail.Controls(66), DataDynamics.ActiveReports.TextBox)
        ' txtKAI at index 67 is the highest Detail index used, so the Detail section must contain
        ' at least 68 controls.
        Me.txtKAI = CType(Me.Detail.Controls(67), DataDynamics.ActiveReports.TextBox)
        ' The store footer controls are bound by index too. Indexes 0 to 68 have to match the
        ' GrpFTENPO section of the layout.
        Me.txtTENPO_T_MEM_SUM = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_7 = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_8 = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_9 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_10 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_11 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_6 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_5 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_4 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_3 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_1 = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_T_MEM_2 = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_2 = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_1 = CType(Me.GrpFTENPO.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_1 = CType(Me.GrpFTENPO.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_2 = CType(Me.GrpFTENPO.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_3 = CType(Me.GrpFTENPO.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_3 = CType(Me.GrpFTENPO.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_4 = CType(Me.GrpFTENPO.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_4 = CType(Me.GrpFTENPO.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_6 = CType(Me.GrpFTENPO.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_5 = CType(Me.GrpFTENPO.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_5 = CType(Me.GrpFTENPO.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_6 = CType(Me.GrpFTENPO.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_9 = CType(Me.GrpFTENPO.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_SUM = CType(Me.GrpFTENPO.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_11 = CType(Me.GrpFTENPO.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_11 = CType(Me.GrpFTENPO.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_SUM = CType(Me.GrpFTENPO.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_10 = CType(Me.GrpFTENPO.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_10 = CType(Me.GrpFTENPO.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_9 = CType(Me.GrpFTENPO.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_7 = CType(Me.GrpFTENPO.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_8 = CType(Me.GrpFTENPO.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_8 = CType(Me.GrpFTENPO.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_7 = CType(Me.GrpFTENPO.Controls(38), DataDynamics.ActiveReports.TextBox)
        ' txtTENPO_CD at index 39 and txtTENPO_NM at index 40 are the footer boxes for the store
        ' code and name.
        Me.txtTENPO_CD = CType(Me.GrpFTENPO.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_NM = CType(Me.GrpFTENPO.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GrpFTENPO.Controls(41), DataDynamics.ActiveReports.TextBox)
        ' Index 42 of GrpFTENPO must hold a Line control, because it is cast to Line.
        Me.Line2 = CType(Me.GrpFTENPO.Controls(42), DataDynamics.ActiveReports.Line)
        Me.txtTENPO_R_MEM_SUM = CType(Me.GrpFTENPO.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_7 = CType(Me.GrpFTENPO.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_8 = CType(Me.GrpFTENPO.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_9 = CType(Me.GrpFTENPO.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_10 = CType(Me.GrpFTENPO.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_11 = CType(Me.GrpFTENPO.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_6 = CType(Me.GrpFTENPO.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_5 = CType(Me.GrpFTENPO.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_4 = CType(Me.GrpFTENPO.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_3 = CType(Me.GrpFTENPO.Controls(52), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_1 = CType(Me.GrpFTENPO.Controls(53), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM = CType(Me.GrpFTENPO.Controls(54), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_R_MEM_2 = CType(Me.GrpFTENPO.Controls(55), DataDynamics.ActiveReports.TextBox)
        ' txtTENPO_KAI at index 56 through txtTENPO_KAI_8 at index 68 are the boxes
        ' GrpFTENPO_Format writes. They are not in month order: _6 is at 61 and _5 is at 62.
        Me.txtTENPO_KAI = CType(Me.GrpFTENPO.Controls(56), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_1 = CType(Me.GrpFTENPO.Controls(57), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_2 = CType(Me.GrpFTENPO.Controls(58), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_3 = CType(Me.GrpFTENPO.Controls(59), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_4 = CType(Me.GrpFTENPO.Controls(60), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_6 = CType(Me.GrpFTENPO.Controls(61), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_5 = CType(Me.GrpFTENPO.Controls(62), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_9 = CType(Me.GrpFTENPO.Controls(63), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_11 = CType(Me.GrpFTENPO.Controls(64), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_SUM = CType(Me.GrpFTENPO.Controls(65), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_10 = CType(Me.GrpFTENPO.Controls(66), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_7 = CType(Me.GrpFTENPO.Controls(67), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KAI_8 = CType(Me.GrpFTENPO.Controls(68), DataDynamics.ActiveReports.TextBox)
        ' The report footer controls are bound by index as well. DataInitialize hides this
        ' section, so these boxes never print.
        Me.txtTOTAL_URIAGE_YOSAN = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_YOSAN = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_ARA = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_ARAKIN = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_ZENNEN = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_P_TANKA = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_K_TANKA = CType(Me.ReportFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_NEBIK = CType(Me.ReportFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_ZENNEN = CType(Me.ReportFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_KINGAKU = CType(Me.ReportFooter.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KYAKU_ZENNEN = CType(Me.ReportFooter.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KYAKU_KYAKU = CType(Me.ReportFooter.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KOSU_K_POINT = CType(Me.ReportFooter.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KOSU_ZENNEN = CType(Me.ReportFooter.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KOSU_KOSU = CType(Me.ReportFooter.Controls(14), DataDynamics.ActiveReports.TextBox)
        ' Label7 at index 15 and Line4 at index 16 close the report footer list, and index 16 has
        ' to be a Line.
        Me.Label7 = CType(Me.ReportFooter.Controls(15), DataDynamics.ActiveReports.Label)
        Me.Line4 = CType(Me.ReportFooter.Controls(16), DataDynamics.ActiveReports.Line)
    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 帳票データのデータを設定します.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub RptMT1052_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        ' When gintIniTotalPage is 1, the page number box and Label5 are hidden and Label6 is
        ' moved. Only the total page box stays in the header.
        If gintIniTotalPage = 1 Then
            ' 9.66 is in the layout's measure units. It is applied only in this branch, so with
            ' any other gintIniTotalPage value Label6 stays where the layout puts it.
            Label6.Left = 9.66
            ' With SummaryRunning.All, txtTotalPage keeps accumulating over the whole report
            ' instead of restarting for each group.
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        '------------------------------------------
        ' 検索条件の設定
        '------------------------------------------
        Call sub検索条件設定処理()

        '------------------------------------------
        ' ヘッダー項目の設定
        '------------------------------------------
        Call subヘッダー項目設定処理()

        ' Store footers are always shown. The report footer is hidden, so totals over all stores
        ' print only through the TENPO 99999 row and its group.
        Me.GrpFTENPO.Visible = True
        Me.ReportFooter.Visible = False

        'フィールドの作成
        Me.Fields.Add("PGMID")
        ' Every field written in FetchData and in the header has to be added here, before the
        ' first FetchData. Setting a field by a name that was not added fails. The names must also
        ' match the fields that the layout's controls are bound to.
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        ' TITLE is declared here but filled from gHeaderTitle in every FetchData call, so the
        ' global is read again for each row.
        Me.Fields.Add("TITLE")

        ' H_TENPO_CD and H_TENPO_NM carry the store code and name for the header side, and
        ' TENPO_CD and TENPO_NM carry them for the footer side. FetchData gives both pairs the
        ' same values.
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")

        ' TENPO_KEY is the field that GrpFTENPO_Format converts back with CInt to find the store's
        ' 99999 row. It must therefore stay a plain number with no separators.
        Me.Fields.Add("TENPO_KEY")

        ' CHIKU_CD and CHIKU_NM hold the current row's CHIKU, formatted as a number, and its NAME
        ' column.
        Me.Fields.Add("CHIKU_CD")
        Me.Fields.Add("CHIKU_NM")

        ' Each measure has thirteen fields: suffixes 1 to 11, one with no suffix, and _SUM.
        ' FetchData fills all thirteen for every row.
        Me.Fields.Add("T_MEM_1")
        Me.Fields.Add("T_MEM_2")
        Me.Fields.Add("T_MEM_3")
        Me.Fields.Add("T_MEM_4")
        Me.Fields.Add("T_MEM_5")
        Me.Fields.Add("T_MEM_6")
        Me.Fields.Add("T_MEM_7")
        Me.Fields.Add("T_MEM_8")
        Me.Fields.Add("T_MEM_9")
        Me.Fields.Add("T_MEM_10")
        Me.Fields.Add("T_MEM_11")
        Me.Fields.Add("T_MEM")
        Me.Fields.Add("T_MEM_SUM")

        ' The R_MEM fields are filled from gdtbR_Kyaku, not from gdtbMain. They print 0 when that
        ' table has no row for the current TENPO and CHIKU.
        Me.Fields.Add("R_MEM_1")
        Me.Fields.Add("R_MEM_2")
        Me.Fields.Add("R_MEM_3")
        Me.Fields.Add("R_MEM_4")
        Me.Fields.Add("R_MEM_5")
        Me.Fields.Add("R_MEM_6")
        Me.Fields.Add("R_MEM_7")
        Me.Fields.Add("R_MEM_8")
        Me.Fields.Add("R_MEM_9")
        Me.Fields.Add("R_MEM_10")
        Me.Fields.Add("R_MEM_11")
        Me.Fields.Add("R_MEM")
        Me.Fields.Add("R_MEM_SUM")

        ' The KOSU fields come directly from the M_KOSU columns of the current gdtbMain row.
        Me.Fields.Add("KOSU_1")
        Me.Fields.Add("KOSU_2")
        Me.Fields.Add("KOSU_3")
        Me.Fields.Add("KOSU_4")
        Me.Fields.Add("KOSU_5")
        Me.Fields.Add("KOSU_6")
        Me.Fields.Add("KOSU_7")
        Me.Fields.Add("KOSU_8")
        Me.Fields.Add("KOSU_9")
        Me.Fields.Add("KOSU_10")
        Me.Fields.Add("KOSU_11")
        Me.Fields.Add("KOSU")
        Me.Fields.Add("KOSU_SUM")

        ' The URKEI fields come directly from the M_URKEI columns of the current gdtbMain row.
        Me.Fields.Add("URKEI_1")
        Me.Fields.Add("URKEI_2")
        Me.Fields.Add("URKEI_3")
        Me.Fields.Add("URKEI_4")
        Me.Fields.Add("URKEI_5")
        Me.Fields.Add("URKEI_6")
        Me.Fields.Add("URKEI_7")
        Me.Fields.Add("URKEI_8")
        Me.Fields.Add("URKEI_9")
        Me.Fields.Add("URKEI_10")
        Me.Fields.Add("URKEI_11")
        Me.Fields.Add("URKEI")
        Me.Fields.Add("URKEI_SUM")

        ' The KAI fields are filled from the M_KYAKU columns of gdtbKyaku. No column named KAI is
        ' read.
        Me.Fields.Add("KAI_1")
        Me.Fields.Add("KAI_2")
        Me.Fields.Add("KAI_3")
        Me.Fields.Add("KAI_4")
        Me.Fields.Add("KAI_5")
        Me.Fields.Add("KAI_6")
        Me.Fields.Add("KAI_7")
        Me.Fields.Add("KAI_8")
        Me.Fields.Add("KAI_9")
        Me.Fields.Add("KAI_10")
        Me.Fields.Add("KAI_11")
        Me.Fields.Add("KAI")
        Me.Fields.Add("KAI_SUM")

        ' TENPO_CD and TENPO_NM are the last fields added. FetchData writes them for every row,
        ' including the 99999 total row.
        Me.Fields.Add("TENPO_CD")
        Me.Fields.Add("TENPO_NM")
        '-----------------------
        'ローカル変数初期化
        '------------------------
        mintDetailRow = 0
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' PGMID, VER, SEQ and DATE are set once, here. Because the field values are not touched
        ' again in FetchData, every row and page shows the same values.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' The pattern "#######0" prints the sequence number without separators and always with at
        ' least one digit, so 0 prints as "0".
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The print date and time are taken once, when data starts. The literal text in the
        ' pattern is printed as it stands, around the formatted date and time.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        ' Element 0 of the progress array holds the total row count. FetchData updates element 1
        ' with the rows fetched so far.
        gcntFP.mcntFPintPbar(0) = mintDetailMax
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 帳票データのデータを取得します.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub RptMT1052_Out_FetchData(ByVal sender As System.Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        ' Both Decimal sums are locals. mdc会員数データ collects the R_MEM values and mdc来店回数データ the KAI
        ' values, and both restart at 0 for each fetched row, so no total carries over from the
        ' previous row.
        Dim mdc来店回数データ As Decimal = 0
        Dim mdc会員数データ As Decimal = 0
        ' keyValue and tenpoKey are each declared with upper bound 1, which gives two slots: 0 for
        ' TENPO and 1 for CHIKU. That is the order the two-column primary key lookups need.
        Dim keyValue(1) As Object
        Dim tenpoKey(1) As Object
        ' dr is reused for every lookup, so after each Find it holds only that lookup's row, or
        ' Nothing.
        Dim dr As DataRow

        ' 現在処理中のデータ(Detail)

        mdc来店回数データ = 0
        mdc会員数データ = 0

        ' The data ends after the last row counted at construction. An empty gdtbMain ends it on
        ' the first call, and then no detail rows print.
        If mintI > (mintDetailMax - 1) Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Rows are read by position in gdtbMain's current order. Nothing here sorts or filters
        ' them, so the order on paper is the order in which the table was filled.
        Me.mRow_Main = gdtbMain.Rows(mintI)

        ' gHeaderTitle is read again on every fetch, so all rows carry the same title unless the
        ' global changes during the run.
        Me.Fields("TITLE").Value = gHeaderTitle
        ' TENPO_KEY is filled for every row, including the 99999 total row, and it goes into the
        ' bookmark text. The "####0" pattern prints the plain number, with no separators.
        Me.Fields("TENPO_KEY").Value = Format(mRow_Main("TENPO"), "####0")
        ' TENPO 99999 marks the all-store total row. It prints "店舗合計" in place of a code and a
        ' name, and no store name lookup is made for it. CInt fails if TENPO is DBNull.
        If CInt(mRow_Main("TENPO")) = 99999 Then
            ' For the total row the header and footer code fields are empty strings, so no number
            ' prints in front of 店舗合計.
            Me.Fields("H_TENPO_CD").Value = ""
            Me.Fields("H_TENPO_NM").Value = "店舗合計"
            Me.Fields("TENPO_CD").Value = ""
            Me.Fields("TENPO_NM").Value = "店舗合計"
        Else
            ' The "####0" pattern prints a plain integer: TENPO 123 gives "123" and 12345 gives
            ' "12345", never "12,345".
            Me.Fields("H_TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")
            ' The store name is looked up twice, once for the header field and once for the footer
            ' field. Both get the same value.
            Me.Fields("H_TENPO_NM").Value = gFnc店舗名称取得(CType(mRow_Main("TENPO"), Integer))
            Me.Fields("TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")
            Me.Fields("TENPO_NM").Value = gFnc店舗名称取得(CType(mRow_Main("TENPO"), Integer))
        End If
        ' CHIKU is formatted the same way, so district 5 prints as "5". Detail_Format later reads
        ' this text for the bookmark.
        Me.Fields("CHIKU_CD").Value = Format(mRow_Main("CHIKU"), "####0")
        ' NAME is put in the field without formatting. A DBNull value is passed through as it is.
        Me.Fields("CHIKU_NM").Value = mRow_Main("NAME")

        ' Each month block fills its fields in the same order. First comes T_MEM from the main
        ' row, then R_MEM from gdtbR_Kyaku, then URKEI and KOSU from the main row, and last KAI
        ' from gdtbKyaku.
        Me.Fields("T_MEM_11").Value = Format(mRow_Main("M_T_MEM_11"), "###,###,##0")
        ' The key array is filled again before each lookup, but it always holds the current row's
        ' TENPO and CHIKU. All twelve lookups in one fetch find the same gdtbR_Kyaku row.
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        ' Rows.Find with a two-element key works only when gdtbR_Kyaku has a primary key of
        ' exactly two columns, TENPO then CHIKU, in that order. A table with no primary key
        ' throws. Because the key is unique, at most one row matches.
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        ' When a store and district has no visiting member row, the month prints as 0 and nothing
        ' is added to the running sum. A missing row is therefore never an error.
        If dr Is Nothing Then
            ' A missing gdtbR_Kyaku row prints "0", because the final 0 in the "###,###,##0"
            ' pattern always keeps one digit.
            Me.Fields("R_MEM_11").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            ' The "###,###,##0" pattern adds group separators, so 1234567 prints as "1,234,567"
            ' and 12 prints as "12".
            Me.Fields("R_MEM_11").Value = Format(dr("M_R_MEM_11"), "###,###,##0")
            ' CDec runs only in the found branch. A found row whose M_R_MEM_11 is DBNull therefore
            ' ends the fetch with an exception, while a missing row does not.
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_11"))
        End If
        ' URKEI_11 and KOSU_11 are formatted straight from the main row without CDec. Only the
        ' _SUM lines below convert these columns to Decimal.
        Me.Fields("URKEI_11").Value = Format(mRow_Main("M_URKEI_11"), "###,###,##0")
        Me.Fields("KOSU_11").Value = Format(mRow_Main("M_KOSU_11"), "###,###,##0")

        ' keyValue receives the same TENPO and CHIKU as tenpoKey, so gdtbR_Kyaku and gdtbKyaku are
        ' searched with identical keys.
        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        ' gdtbKyaku must have the same two-column primary key (TENPO, CHIKU) as gdtbR_Kyaku for
        ' this Find.
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_11").Value = Format(0, "###,###,##0")
            ' Adding 0 leaves mdc来店回数データ unchanged. A store and district missing from gdtbKyaku
            ' gets KAI_11 "0" and adds nothing to KAI_SUM.
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_11").Value = Format(dr("M_KYAKU_11"), "###,###,##0")
            ' The source column is M_KYAKU_11 while the field is KAI_11. Both the Format call and
            ' the CDec call name the column, so a renamed column has to be changed in both places.
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_11"))
        End If


        ' The month 10 block repeats the month 11 steps with the _10 columns. Each block must use
        ' the same suffix in the main row, in gdtbR_Kyaku and in gdtbKyaku, or one detail row
        ' mixes months.
        Me.Fields("T_MEM_10").Value = Format(mRow_Main("M_T_MEM_10"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        ' The key has not changed, so this finds the same gdtbR_Kyaku row as the month 11 lookup,
        ' or Nothing again.
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_10").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_10").Value = Format(dr("M_R_MEM_10"), "###,###,##0")
            ' After the month 11 and month 10 blocks, mdc会員数データ holds both found values. For
            ' example, 5 and 7 give 12.
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_10"))
        End If
        Me.Fields("URKEI_10").Value = Format(mRow_Main("M_URKEI_10"), "###,###,##0")
        Me.Fields("KOSU_10").Value = Format(mRow_Main("M_KOSU_10"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        ' gdtbKyaku is searched again with the unchanged key, so the month 10 KAI value comes from
        ' the same row as month 11.
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_10").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_10").Value = Format(dr("M_KYAKU_10"), "###,###,##0")
            ' mdc来店回数データ now holds M_KYAKU_11 plus M_KYAKU_10. For example, 40 and 35 give 75.
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_10"))
        End If

        ' In the month 9 block, T_MEM_9 comes from M_T_MEM_9, R_MEM_9 from M_R_MEM_9, URKEI_9 and
        ' KOSU_9 from the main row, and KAI_9 from M_KYAKU_9.
        Me.Fields("T_MEM_9").Value = Format(mRow_Main("M_T_MEM_9"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_9").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_9").Value = Format(dr("M_R_MEM_9"), "###,###,##0")
            ' The running sum grows by one found value per month. Continuing the example, a month
            ' 9 value of 8 brings it from 12 to 20.
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_9"))
        End If
        Me.Fields("URKEI_9").Value = Format(mRow_Main("M_URKEI_9"), "###,###,##0")
        Me.Fields("KOSU_9").Value = Format(mRow_Main("M_KOSU_9"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_9").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_9").Value = Format(dr("M_KYAKU_9"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_9"))
        End If

        ' In the month 8 block, every field name written here must have been added in
        ' DataInitialize under exactly this name, or the assignment fails.
        Me.Fields("T_MEM_8").Value = Format(mRow_Main("M_T_MEM_8"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        ' When gdtbR_Kyaku has no row for this key, every R_MEM month of this detail row prints 0,
        ' and R_MEM_SUM prints 0 as well.
        If dr Is Nothing Then
            Me.Fields("R_MEM_8").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_8").Value = Format(dr("M_R_MEM_8"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_8"))
        End If
        Me.Fields("URKEI_8").Value = Format(mRow_Main("M_URKEI_8"), "###,###,##0")
        Me.Fields("KOSU_8").Value = Format(mRow_Main("M_KOSU_8"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_8").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_8").Value = Format(dr("M_KYAKU_8"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_8"))
        End If

        ' The month 7 block follows the same order: T_MEM, then R_MEM, then URKEI and KOSU, then
        ' KAI.
        Me.Fields("T_MEM_7").Value = Format(mRow_Main("M_T_MEM_7"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_7").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_7").Value = Format(dr("M_R_MEM_7"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_7"))
        End If
        Me.Fields("URKEI_7").Value = Format(mRow_Main("M_URKEI_7"), "###,###,##0")
        Me.Fields("KOSU_7").Value = Format(mRow_Main("M_KOSU_7"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_7").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            ' Each KAI month is added to mdc来店回数データ right after it is formatted, so the printed
            ' month and its share of KAI_SUM come from the same value.
            Me.Fields("KAI_7").Value = Format(dr("M_KYAKU_7"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_7"))
        End If

        ' The month 6 block reads the _6 columns. Main-row columns that are missing from gdtbMain
        ' make the indexer throw before any lookup runs.
        Me.Fields("T_MEM_6").Value = Format(mRow_Main("M_T_MEM_6"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_6").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_6").Value = Format(dr("M_R_MEM_6"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_6"))
        End If
        ' Format receives the raw column object here, so the output follows the column's value
        ' type. An integer or decimal 1500 prints as "1,500".
        Me.Fields("URKEI_6").Value = Format(mRow_Main("M_URKEI_6"), "###,###,##0")
        Me.Fields("KOSU_6").Value = Format(mRow_Main("M_KOSU_6"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_6").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_6").Value = Format(dr("M_KYAKU_6"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_6"))
        End If

        ' The month 5 block uses the _5 columns of all three tables and writes the five _5 fields.
        Me.Fields("T_MEM_5").Value = Format(mRow_Main("M_T_MEM_5"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_5").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_5").Value = Format(dr("M_R_MEM_5"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_5"))
        End If
        Me.Fields("URKEI_5").Value = Format(mRow_Main("M_URKEI_5"), "###,###,##0")
        Me.Fields("KOSU_5").Value = Format(mRow_Main("M_KOSU_5"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_5").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_5").Value = Format(dr("M_KYAKU_5"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_5"))
        End If

        ' The month 4 block uses the _4 columns of all three tables and writes the five _4 fields.
        Me.Fields("T_MEM_4").Value = Format(mRow_Main("M_T_MEM_4"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_4").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_4").Value = Format(dr("M_R_MEM_4"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_4"))
        End If
        Me.Fields("URKEI_4").Value = Format(mRow_Main("M_URKEI_4"), "###,###,##0")
        Me.Fields("KOSU_4").Value = Format(mRow_Main("M_KOSU_4"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_4").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_4").Value = Format(dr("M_KYAKU_4"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_4"))
        End If

        ' The month 3 block uses the _3 columns of all three tables and writes the five _3 fields.
        Me.Fields("T_MEM_3").Value = Format(mRow_Main("M_T_MEM_3"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_3").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_3").Value = Format(dr("M_R_MEM_3"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_3"))
        End If
        Me.Fields("URKEI_3").Value = Format(mRow_Main("M_URKEI_3"), "###,###,##0")
        Me.Fields("KOSU_3").Value = Format(mRow_Main("M_KOSU_3"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_3").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_3").Value = Format(dr("M_KYAKU_3"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_3"))
        End If

        ' The month 2 block uses the _2 columns of all three tables and writes the five _2 fields.
        Me.Fields("T_MEM_2").Value = Format(mRow_Main("M_T_MEM_2"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_2").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_2").Value = Format(dr("M_R_MEM_2"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_2"))
        End If
        Me.Fields("URKEI_2").Value = Format(mRow_Main("M_URKEI_2"), "###,###,##0")
        Me.Fields("KOSU_2").Value = Format(mRow_Main("M_KOSU_2"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_2").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_2").Value = Format(dr("M_KYAKU_2"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_2"))
        End If

        ' The month 1 block is the last numbered one. Only the block with no suffix follows it.
        Me.Fields("T_MEM_1").Value = Format(mRow_Main("M_T_MEM_1"), "###,###,##0")
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM_1").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            Me.Fields("R_MEM_1").Value = Format(dr("M_R_MEM_1"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM_1"))
        End If
        Me.Fields("URKEI_1").Value = Format(mRow_Main("M_URKEI_1"), "###,###,##0")
        Me.Fields("KOSU_1").Value = Format(mRow_Main("M_KOSU_1"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI_1").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI_1").Value = Format(dr("M_KYAKU_1"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_1"))
        End If

        ' The column with no suffix is the twelfth month in every group. Together with the
        ' suffixes 1 to 11, it makes up the twelve values that each _SUM adds.
        Me.Fields("T_MEM").Value = Format(mRow_Main("M_T_MEM"), "###,###,##0")
        ' The block with no suffix reads M_T_MEM, M_R_MEM, M_URKEI, M_KOSU and M_KYAKU, the
        ' columns that carry no number.
        tenpoKey(0) = mRow_Main("TENPO")
        tenpoKey(1) = mRow_Main("CHIKU")
        dr = gdtbR_Kyaku.Rows.Find(tenpoKey)
        If dr Is Nothing Then
            Me.Fields("R_MEM").Value = Format(0, "###,###,##0")
            mdc会員数データ = mdc会員数データ + 0
        Else
            ' After this lookup, mdc会員数データ holds every found M_R_MEM value, and R_MEM_SUM below
            ' prints it.
            Me.Fields("R_MEM").Value = Format(dr("M_R_MEM"), "###,###,##0")
            mdc会員数データ = mdc会員数データ + CDec(dr("M_R_MEM"))
        End If
        Me.Fields("URKEI").Value = Format(mRow_Main("M_URKEI"), "###,###,##0")
        Me.Fields("KOSU").Value = Format(mRow_Main("M_KOSU"), "###,###,##0")

        keyValue(0) = mRow_Main("TENPO")
        keyValue(1) = mRow_Main("CHIKU")
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            Me.Fields("KAI").Value = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            Me.Fields("KAI").Value = Format(dr("M_KYAKU"), "###,###,##0")
            ' With this addition, mdc来店回数データ holds the twelve found M_KYAKU values, and KAI_SUM
            ' below prints it.
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU"))
        End If

        ' The twelve registered member columns are summed directly from the main row. CDec throws
        ' on DBNull, so every M_T_MEM column must hold a number. For example, twelve months of 100
        ' each print as "1,200".
        Me.Fields("T_MEM_SUM").Value = _
            Format(CDec(mRow_Main("M_T_MEM_11")) _
           + CDec(mRow_Main("M_T_MEM_10")) _
           + CDec(mRow_Main("M_T_MEM_9")) _
           + CDec(mRow_Main("M_T_MEM_8")) _
           + CDec(mRow_Main("M_T_MEM_7")) _
           + CDec(mRow_Main("M_T_MEM_6")) _
           + CDec(mRow_Main("M_T_MEM_5")) _
           + CDec(mRow_Main("M_T_MEM_4")) _
           + CDec(mRow_Main("M_T_MEM_3")) _
           + CDec(mRow_Main("M_T_MEM_2")) _
           + CDec(mRow_Main("M_T_MEM_1")) _
           + CDec(mRow_Main("M_T_MEM")), "###,###,##0")
        ' R_MEM_SUM is not read from a column. It is the running total mdc会員数データ built from the
        ' twelve gdtbR_Kyaku lookups above, with missing rows counted as 0. For example, months of
        ' 10, 20 and 30 with the other nine missing print as "60".
        Me.Fields("R_MEM_SUM").Value = _
            Format(mdc会員数データ, "###,###,##0")
        ' Like T_MEM_SUM, this sums the twelve M_URKEI columns of the main row, and each one must
        ' be non-null for CDec.
        Me.Fields("URKEI_SUM").Value = Format(CDec(mRow_Main("M_URKEI_11")) _
                   + CDec(mRow_Main("M_URKEI_10")) _
                   + CDec(mRow_Main("M_URKEI_9")) _
                   + CDec(mRow_Main("M_URKEI_8")) _
                   + CDec(mRow_Main("M_URKEI_7")) _
                   + CDec(mRow_Main("M_URKEI_6")) _
                   + CDec(mRow_Main("M_URKEI_5")) _
                   + CDec(mRow_Main("M_URKEI_4")) _
                   + CDec(mRow_Main("M_URKEI_3")) _
                   + CDec(mRow_Main("M_URKEI_2")) _
                   + CDec(mRow_Main("M_URKEI_1")) _
                   + CDec(mRow_Main("M_URKEI")), "###,###,##0")
        ' This sums the twelve M_KOSU columns of the main row, and each one has to be non-null.
        Me.Fields("KOSU_SUM").Value = Format(CDec(mRow_Main("M_KOSU_11")) _
                   + CDec(mRow_Main("M_KOSU_10")) _
                   + CDec(mRow_Main("M_KOSU_9")) _
                   + CDec(mRow_Main("M_KOSU_8")) _
                   + CDec(mRow_Main("M_KOSU_7")) _
                   + CDec(mRow_Main("M_KOSU_6")) _
                   + CDec(mRow_Main("M_KOSU_5")) _
                   + CDec(mRow_Main("M_KOSU_4")) _
                   + CDec(mRow_Main("M_KOSU_3")) _
                   + CDec(mRow_Main("M_KOSU_2")) _
                   + CDec(mRow_Main("M_KOSU_1")) _
                   + CDec(mRow_Main("M_KOSU")), "###,###,##0")
        ' KAI_SUM is the running total mdc来店回数データ of the twelve M_KYAKU values from
        ' gdtbKyaku. A missing gdtbKyaku row makes the sum 0.
        Me.Fields("KAI_SUM").Value = Format(mdc来店回数データ, "###,###,##0")

        ' The cursor moves forward only after every field is set. An exception anywhere above
        ' leaves mintI pointing at the same row.
        mintI = mintI + 1
        ' The progress count is the number of rows fetched so far, from 1 up to mintDetailMax.
        gcntFP.mcntFPintPbar(1) = mintI

        ' Progress is shown again after every fetched row.
        Call gcntFP.cntsubFP_Disp(6)
        ' EOF is set to False explicitly, so that the engine prints this row and calls FetchData
        ' again.
        eArgs.EOF = False
    End Sub

    ''' <summary>
    ''' Runs for each detail row. It reads the text that the boxes show, not Fields, and shares
    ''' mintDetailRow with DataInitialize and GrpFTENPO_Format, which both set it to 0. For
    ''' TENPO_KEY "12" and CHIKU_CD "3", the entry is "(店舗：12)" plus the store label text, with the
    ''' child "(地区：3)" plus the district name.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' In an ActiveReports bookmark a backslash starts a child level. Each row therefore
        ' appears under a store entry, with its district as the child entry. Detail_Format runs
        ' after FetchData for the row, so the text boxes already hold its values.
        Detail.AddBookmark("(店舗：" + Me.txtTENPO_KEY.Text + ")" + Me.lblH_TENPO_NM.Text + "\" + "(地区：" + Me.txtCHIKU_CD.Text + ")" + Me.txtCHIKU_NM.Text)
        '-----------------------------------------
        '   背景色の設定
        '-----------------------------------------
        Dim col As System.Drawing.Color

        ' An even mintDetailRow paints the row Gainsboro. Because mintDetailRow is 0 at the start of
        ' each store group, rows 1, 3, 5 and so on of the group are shaded.
        If mintDetailRow Mod 2 = 0 Then
            ' A store with four district rows gets counter values 0, 1, 2 and 3, so its rows are
            ' shaded, plain, shaded, plain. The footer then sets the counter back to 0 for the
            ' next store.
            Me.Detail.BackColor = System.Drawing.Color.Gainsboro
        Else
            ' col is never assigned, so it holds the default Color value, Color.Empty, and
            ' unshaded rows get no background color.
            Me.Detail.BackColor = col
        End If
        ' mintDetailRow counts across the whole group. Only DataInitialize and the store footer set it
        ' back to 0.
        mintDetailRow = mintDetailRow + 1

    End Sub


    ''' <summary>
    ''' fnc月取得 returns the month number of dtmDate shifted by intMonth months, as used for the
    ''' column headings. For example, a From month of March with an offset of -11 gives April of the
    ''' year before, which is returned as 4.
    ''' </summary>
    Private Function fnc月取得(ByVal dtmDate As Date, ByVal intMonth As Integer) As Integer

        ' The caller passes the text of txt年月From, which VB converts to Date on the call. For a
        ' From month of January, offsets -11 to 0 give 2, 3 and so on up to 12, and then 1.
        Dim dtm月 As Date

        ' AddMonths keeps the day where it can and clamps it to the last day of a shorter month.
        ' Only the month part is used afterwards.
        dtm月 = dtmDate.AddMonths(intMonth)
        ' The month is taken from the Date itself, whatever the machine's short date format.
        Return dtm月.Month
    End Function

    ''' <summary>
    ''' This fills the column headings from gudt帳票ヘッダー項目Data. Entry 1 is used, the 明細 side of the
    ''' 0/1 choice named in the comment below.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()

        '-------------------------------------------
        'ヘッダー項目の設定（０：全社 １：明細）
        '-------------------------------------------
        Dim mintMode As Integer = 1

        '-------------------------------------------
        '項目名称をセット
        '-------------------------------------------
        lblH1.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm1
        ' Entry 1 of gudt帳票ヘッダー項目Data supplies every heading set here. Entry 0 is not read in this
        ' method.
        lblH2.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm2
        ' lblH3 to lblH14 get the month numbers from 11 months before the From year-month up to
        ' the From month itself, each put in front of its fixed heading text. txt年月From.Text must
        ' convert to a Date, or the call fails.
        lblH3.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -11) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm3
        ' Each label's offset is one larger than the one before it, so the months run left to
        ' right in label order. A From month of 3 gives lblH3 "4", lblH4 "5", lblH12 "1", lblH13
        ' "2" and lblH14 "3", each followed by its heading text.
        lblH4.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -10) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm4
        lblH5.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -9) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm5
        lblH6.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -8) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm6
        lblH7.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -7) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm7
        lblH8.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -6) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm8
        lblH9.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -5) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm9
        ' The & operator turns the Integer month into text without padding. Month 4 gives "4"
        ' directly in front of the heading, and month 10 gives two digits.
        lblH10.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -4) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm10
        lblH11.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -3) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm11
        lblH12.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -2) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm12
        lblH13.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, -1) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm13
        ' The From text is converted once per label. If it is not a valid date, the call for lblH3
        ' fails first and no later heading is set.
        lblH14.Text = fnc月取得(gFrmプリント範囲.txt年月From.Text, 0) & gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm14
        ' From lblH15 on, the headings are plain text from the heading table with no month in
        ' front.
        lblH15.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm15
        ' These labels do not depend on the print range, so they show the same headings whichever
        ' months are chosen.
        lblH16.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm16
        lblH17.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm17
        lblH18.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm18
        lblH19.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm19
        lblH20.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm20
        lblH21.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm21
        lblH22.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm22
        lblH23.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm23
        lblH24.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm24
        lblH25.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm25
        lblH26.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm26
        lblH27.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm27
        lblH28.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm28
        lblH29.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm29
        lblH30.Text = gudt帳票ヘッダー項目Data(mintMode).mstrHeaderNm30
    End Sub

    ''' <summary>
    ''' This puts the selected search conditions into the header labels. The first loop copies the
    ''' From/To text of every flagged item into mudt検索項目Data in item order. The second loop shows
    ''' each flagged item's name and values on its own label set.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        ' mintIndex is the loop counter for both loops over gudt項目Data, and each pass addresses
        ' the item at that position.
        Dim mintIndex As Integer = 0
        ' mintIndexMax counts the flagged items in the first loop. After that loop it is the upper
        ' bound of mudt検索項目Data.
        Dim mintIndexMax As Integer = 0
        ' intI repeats that count in the second loop, so each flagged item can find the From/To
        ' slot the first loop gave it.
        Dim intI As Integer

        ' mudt検索項目Data is grown from index 1 up. Index 0 is never filled, and with no flagged item
        ' the array keeps only that empty entry.
        Dim mudt検索項目Data(0) As FromToData

        '----------------------------------
        '対象ヘッダーデータを取得
        '----------------------------------

        For mintIndex = 1 To 15
            ' The Case number is the item's position in gudt項目Data. It picks which pair of From/To
            ' boxes on gFrmプリント範囲 is copied, and the item's own mintIndex is not read in this
            ' loop.
            Select Case mintIndex
                Case 1
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        ' For example, if only items 1, 3 and 6 are flagged, this loop ends with
                        ' mintIndexMax 3. Slots 1, 2 and 3 then hold the txt店舗, txt日付 and txt部門
                        ' From/To texts.
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ' ReDim Preserve keeps the entries already copied. Each flagged item
                            ' is stored at the next free index, in order from 1 to 15.
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            ' The texts are copied as they stand in the form's boxes, with no
                            ' trimming or formatting, so the header prints them exactly as
                            ' entered.
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt店舗From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt店舗To.Text
                        End If
                    End With
                Case 2
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            ' When flagged, case 2 takes a slot for the txt年月From/To texts even
                            ' though no label set shows it. Later items are still counted past it,
                            ' so each finds its own slot.
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt年月From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt年月To.Text
                        End If
                    End With
                Case 3
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt日付From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt日付To.Text
                        End If
                    End With
                Case 4
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt大分類From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt大分類To.Text
                        End If
                    End With
                Case 5
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt分類From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt分類To.Text
                        End If
                    End With
                Case 6
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt部門From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt部門To.Text
                        End If
                    End With
                Case 7
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt仕入先From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt仕入先To.Text
                        End If
                    End With
                Case 8
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txtメーカーFrom.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txtメーカーTo.Text
                        End If
                    End With
                Case 9
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt商品From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt商品To.Text
                        End If
                    End With
                Case 10
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt得意先From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt得意先To.Text
                        End If
                    End With
                Case 11
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt担当者From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt担当者To.Text
                        End If
                    End With
                Case 12
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txtクラスFrom.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txtクラスTo.Text
                        End If
                    End With
                Case 13
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txt委託From.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txt委託To.Text
                        End If
                    End With
                Case 14
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txtレポートFrom.Text
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txtレポートTo.Text
                        End If
                    End With
                Case 15
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            mintIndexMax = mintIndexMax + 1
                            ReDim Preserve mudt検索項目Data(mintIndexMax)
                            mudt検索項目Data(mintIndexMax).strFrom = gFrmプリント範囲.txtレジFrom.Text
                            ' After the loop, mintIndexMax is the number of flagged items among
                            ' the fifteen, from 0 to 15.
                            mudt検索項目Data(mintIndexMax).strTo = gFrmプリント範囲.txtレジTo.Text
                        End If
                    End With
            End Select
        Next

        ' lbl5 gets this fixed list of measures first. If the item with mintIndex 6 is flagged,
        ' the loop below overwrites the text with that item's name.
        lbl5.Visible = True
        lbl5.Text = "登録会員数／来店会員数／売上金額／売上点数／来店回数"

        ' intI starts again at 0, so the first flagged item the second loop meets reads slot 1.
        intI = 0
        ' This loop walks the same fifteen positions in the same order and counts flags the same
        ' way as the first loop, which keeps intI equal to each flagged item's slot. In the
        ' example, intI is 1 at item 1, 2 at item 3 and 3 at item 6.
        For mintIndex = 1 To 15
            ' The label set is chosen by the item's own mintIndex and not by the loop counter. An
            ' item whose mintIndex is 2 or 12 to 15 gets no label here.
            ' intI counts the flagged items so far: the item's place in mudt検索項目Data.
            If gFrmプリント範囲.gudt項目Data(mintIndex).mintFlag = 1 Then intI = intI + 1
            Select Case gFrmプリント範囲.gudt項目Data(mintIndex).mintIndex
                Case 1
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        ' Nothing in this loop hides a label. For an item that is not flagged, the
                        ' labels keep the visibility and text they were loaded with.
                        If .mintFlag = 1 Then
                            ' The "から" label and the To value are shown only when the item has a
                            ' To box (mintToTxtFlag 1). Otherwise only the name and the From value
                            ' appear.
                            If .mintToTxtFlag = 1 Then
                                lbl1Kara.Visible = True
                                lbl1To.Visible = True
                                lbl1To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl1.Visible = True
                            lbl1From.Visible = True
                            ' Any "*" in the item name is removed before it is printed.
                            lbl1.Text = Replace(.mstrName, "*", "")
                            lbl1From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                ' Case 3 uses label set 2. From here on, each case n up to 11 uses set n − 1,
                ' because case 2 has no set.
                Case 3
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl2Kara.Visible = True
                                lbl2To.Visible = True
                                lbl2To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl2.Visible = True
                            lbl2From.Visible = True
                            lbl2.Text = Replace(.mstrName, "*", "")
                            lbl2From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 4
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl3Kara.Visible = True
                                lbl3To.Visible = True
                                lbl3To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl3.Visible = True
                            lbl3From.Visible = True
                            lbl3.Text = Replace(.mstrName, "*", "")
                            lbl3From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 5
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl4Kara.Visible = True
                                lbl4To.Visible = True
                                lbl4To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl4.Visible = True
                            lbl4From.Visible = True
                            lbl4.Text = Replace(.mstrName, "*", "")
                            lbl4From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                ' When case 6 applies, lbl5 loses the fixed measure list set before the loop and
                ' shows this item's name and range.
                Case 6
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl5Kara.Visible = True
                                lbl5To.Visible = True
                                lbl5To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl5.Visible = True
                            lbl5From.Visible = True
                            lbl5.Text = Replace(.mstrName, "*", "")
                            lbl5From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 7
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl6Kara.Visible = True
                                lbl6To.Visible = True
                                lbl6To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl6.Visible = True
                            lbl6From.Visible = True
                            lbl6.Text = Replace(.mstrName, "*", "")
                            lbl6From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 8
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl7Kara.Visible = True
                                lbl7To.Visible = True
                                lbl7To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl7.Visible = True
                            lbl7From.Visible = True
                            lbl7.Text = Replace(.mstrName, "*", "")
                            lbl7From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 9
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl8Kara.Visible = True
                                lbl8To.Visible = True
                                lbl8To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl8.Visible = True
                            lbl8From.Visible = True
                            lbl8.Text = Replace(.mstrName, "*", "")
                            lbl8From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 10
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl9Kara.Visible = True
                                lbl9To.Visible = True
                                lbl9To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl9.Visible = True
                            lbl9From.Visible = True
                            lbl9.Text = Replace(.mstrName, "*", "")
                            lbl9From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
                Case 11
                    With gFrmプリント範囲.gudt項目Data(mintIndex)
                        If .mintFlag = 1 Then
                            If .mintToTxtFlag = 1 Then
                                lbl10Kara.Visible = True
                                lbl10To.Visible = True
                                lbl10To.Text = mudt検索項目Data(intI).strTo
                            End If
                            lbl10.Visible = True
                            lbl10From.Visible = True
                            lbl10.Text = Replace(.mstrName, "*", "")
                            lbl10From.Text = mudt検索項目Data(intI).strFrom
                        End If
                    End With
            End Select

        Next

        'ラジオボタン --------------------------------------------------------------
        Dim mintIndexRbn As Integer
        ' Only the first radio group is printed, on lbl11.
        For mintIndexRbn = 1 To 2
            Select Case mintIndexRbn
                Case 1
                    ' Entry 1 of gudtラジオボックス項目Data supplies the group name and the four option
                    ' names, and gintRbnFlag1 picks one of those options.
                    With gudtラジオボックス項目Data(mintIndexRbn)
                        ' When this group's mintFlag is not 1, lbl11 is left untouched, whatever
                        ' value gintRbnFlag1 holds.
                        If .mintFlag = 1 Then
                            lbl11.Visible = True
                            ' gintRbnFlag1 values 1 to 4 choose the matching option name after the
                            ' group name, separated by two spaces. With any other value, lbl11 is
                            ' made visible but keeps the text it already has.
                            If gintRbnFlag1 = 1 Then
                                ' Space(2) puts exactly two spaces between the group name and the
                                ' option name.
                                lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                            Else
                                If gintRbnFlag1 = 2 Then
                                    lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                                Else
                                    If gintRbnFlag1 = 3 Then
                                        lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                                    Else
                                        If gintRbnFlag1 = 4 Then
                                            lbl11.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End With
                Case 2
                    With gudtラジオボックス項目Data(mintIndexRbn)
                    End With
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Store subtotal footer. The visit counts for the store's district 99999 row are printed for
    ''' each month, and their twelve-month sum is printed too. At the end mintDetailRow is set to 0 so
    ''' that the next store's first detail row is shaded.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        ' keyValue is local to this footer and separate from FetchData's arrays. Slot 0 holds
        ' TENPO and slot 1 holds CHIKU.
        Dim keyValue(1) As Object
        Dim dr As DataRow
        ' The footer sum starts at 0 for each footer, so one store's total is never added into the
        ' next store's.
        Dim mdc来店回数データ As Decimal = 0

        '-------------------------------店舗小計----------------------------------------------------------------------
        ' The engine has already fetched the next store's row when the store ends, so the store is
        ' taken from the footer's field values, which still hold the ending store.
        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        ' The store subtotal row in gdtbKyaku uses CHIKU 99999 as its district part of the key.
        ' Detail rows look up their real CHIKU, and this footer looks up only the 99999 row for
        ' the store.
        keyValue(1) = 99999
        ' TENPO_KEY was written with "####0", so CInt reads it back as the plain number. For the
        ' 店舗合計 group the key becomes (99999, 99999).
        dr = gdtbKyaku.Rows.Find(keyValue)
        ' When the store has no 99999 row in gdtbKyaku, the month prints as 0 and the sum is
        ' unchanged, so the whole footer can show zeros without an error.
        If dr Is Nothing Then
            ' The footer writes directly to the boxes' Text during Format instead of setting
            ' Fields. These values exist only in the printed footer section.
            txtTENPO_KAI_11.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            ' The footer reads the same M_KYAKU columns as FetchData. Only the CHIKU part of the
            ' key differs.
            txtTENPO_KAI_11.Text = Format(dr("M_KYAKU_11"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_11"))
        End If


        ' Every month converts TENPO_KEY again and runs Find with the same key, so the twelve
        ' lookups either all find the same row or all miss.
        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_10.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            ' For example, M_KYAKU_11 of 300 and M_KYAKU_10 of 250 leave the sum at 550 after this
            ' block.
            txtTENPO_KAI_10.Text = Format(dr("M_KYAKU_10"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_10"))
        End If


        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_9.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_9.Text = Format(dr("M_KYAKU_9"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_9"))
        End If


        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_8.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_8.Text = Format(dr("M_KYAKU_8"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_8"))
        End If

        ' The month 7 box is filled from M_KYAKU_7 of the same 99999 row, and its value is added
        ' to the footer sum.
        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_7.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_7.Text = Format(dr("M_KYAKU_7"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_7"))
        End If

        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_6.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_6.Text = Format(dr("M_KYAKU_6"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_6"))
        End If


        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_5.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_5.Text = Format(dr("M_KYAKU_5"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_5"))
        End If


        ' The month 4 box follows the same rule. A found row with DBNull in M_KYAKU_4 makes CDec
        ' throw, and this footer then stops.
        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_4.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_4.Text = Format(dr("M_KYAKU_4"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_4"))
        End If


        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_3.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_3.Text = Format(dr("M_KYAKU_3"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_3"))
        End If


        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_2.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_2.Text = Format(dr("M_KYAKU_2"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_2"))
        End If

        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI_1.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI_1.Text = Format(dr("M_KYAKU_1"), "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU_1"))
        End If

        ' The box with no suffix takes M_KYAKU, the twelfth value added to the footer sum.
        keyValue(0) = CInt(Me.Fields("TENPO_KEY").Value)
        keyValue(1) = 99999
        dr = gdtbKyaku.Rows.Find(keyValue)
        If dr Is Nothing Then
            txtTENPO_KAI.Text = Format(0, "###,###,##0")
            mdc来店回数データ = mdc来店回数データ + 0
        Else
            txtTENPO_KAI.Text = Format(dr("M_KYAKU"), "###,###,##0")
            ' After this last block the sum holds all twelve values. Continuing the example with
            ' the other ten months at 0, txtTENPO_KAI_SUM prints "550".
            mdc来店回数データ = mdc来店回数データ + CDec(dr("M_KYAKU"))
        End If

        ' The footer sum adds the same twelve M_KYAKU values printed above, so it always agrees
        ' with the month boxes. Missing rows count as 0.
        Me.txtTENPO_KAI_SUM.Text = Format(mdc来店回数データ, "###,###,##0")
        '--------------------------------------------------------------------------------------------------------------
        mintDetailRow = 0
    End Sub


End Class
