' Sets up this report's entry screen and report headings from comma-separated definition strings
' held in an XML-serialized XmlData object, and copies them into shared arrays that other code
' reads. subXML_NoFile fills every XmlData string with built-in defaults and writes the object to
' the definition file as Shift_JIS XML. subXml_to_項目Data expects mXml画面定義 to be filled already; it
' splits each string on commas and hands the pieces to the converter for that kind of entry: input
' items, check boxes, radio groups, report headers or command-line values. The converters ignore
' field 0 ("Dummy") and map fields 1 upward to structure members by position, so a string's field
' order must match its converter.
Imports MT1052.ModMT1052_Main
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Drawing

Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

#Region "テスト用"
    ''' <summary>
    ''' Location, beginning at an INI folder, of the XML definition file for this report.
    ''' </summary>
    Dim mstr画面定義_File As String = "\INI\MT1052_地区別売上報告書.xml"

#End Region

#Region "モジュール変数宣言部"

    '--- コマンドライン定数の定義をする
    Dim Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Public holder of the definition strings: subXML_NoFile fills and saves it, and
    ''' subXml_to_項目Data reads it.
    ''' </summary>
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' Built for the XmlData type, so its element names match any file it writes; reading the file
    ''' back needs a serializer for the same type.
    ''' </summary>
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))



    '件数カウント用モジュール変数の定義
    Dim mdecRec_Cnt As Decimal = 0
    Dim mdecRec_Cnt_M As Decimal = 0
    Dim mdecRec_Cnt_T As Decimal = 0

    'コマンドライン

#End Region

#Region " ＸＭＬ画面定義　ファイルが無い場合の初期設定処理(subXML_NoFile)"
    ''' <summary>
    ''' Writes a complete default definition and overwrites the definition file. Every item string
    ''' follows the column layout named in Xml名称 (Name, Flag, Key, PosX, PosY, Inde, Tabs, Home,
    ''' Order, Note, NoteContents, ToTxtFlag, InitFrom, InitTo, NnsMaxByte, CopyFlag, Memo1, Meno2).
    ''' Each string starts with "Dummy", so column n lines up with strData(n) in the converters.
    ''' </summary>
    Private Sub subXML_NoFile()

        '項目設定(外商では使用せず))
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' In the title row only Home ("0999") and Memo1, the report title, carry content; the
        ' other columns are zero or blank.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,地　区　別　売　上　報　告　書                             ,                  ,"


        ' Worked example: the store item is in use (Flag 0001), has Key 3, and sits at X 220, Y
        ' 124. It accepts 0 to 99999 ("0000000099999"), and NnsMaxByte 5 matches the five digits
        ' of that upper bound.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0220,0176,0002,0001,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0220,0202,0003,0001,0900,00000,0002,日付                  ,000000001,0000000000000,0000099999999,0000000008,00000000,日付を設定してください。                                   ,                  ,"

        ' Items from here through 委託 have Flag 0000, unlike the store, year-month, date and 地区
        ' rows, which have 0001.
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0286,0000,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:         ,0000,006,0220,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0442,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        ' 商品 and 得意先 have InitTo 999,999,999,999 with a 13-byte maximum, the widest range in the
        ' table.
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"


        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託   :     　,0000,019,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"


        mXml画面定義.Xmlレポート = "Dummy,地区 :     ,0001,015,0220,0234,0004,0001,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000099999,0000000005,00000001,地区を設定してください。　０－９９９９９        　　       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0480,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"


        ' Check-box layout: field 1 is the group flag, 2 the group caption, 3 and 4 its X and Y, 5
        ' and 6 its width and height. Six blocks of (flag, X, Y, label) follow. Here the group is
        ' 590 by 62 at (220, 410), with boxes 個別店舗 at (152, 24) and 店舗合計 at (388, 24) switched on.
        mXml画面定義.Xmlチェック1 = "Dummy,0,プリント店舗,220,410,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"

        ' Field 0 here begins with a full-width space, which has no effect because every converter
        ' skips field 0.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,プリント明細,220,480,590,062,1,152,024,部門別  ,1,388,024,分類別  ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ' Six period options are stacked at X 60 with Y running 40, 80, 120, 160, 200 and 240, a
        ' 40-pixel step inside a 220 by 300 group.
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,220,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"


        ' Header strings need at least 31 comma-separated fields because the header converter
        ' reads strData(1) through strData(30); this one has 地区, 地区名称, twelve 月 columns, then 合計
        ' in field 15.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,地区,地区名称,月,月,月,月,月,月,月,月,月,月,月,月,合計,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,部門,   ,数量　,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門名称,金額　,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,        ,達成率,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        mXml画面定義.Xmlプリンター = ""

        ' Passing False overwrites any existing file rather than appending. The Shift_JIS writer
        ' keeps the Japanese labels in that encoding, and the serializer's XML declaration states
        ' the writer's encoding.
        Dim sw As IO.StreamWriter = New IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)
        serializer.Serialize(sw, mXml画面定義)
        ' Closing flushes the buffered XML to disk; until then the file may be incomplete.
        sw.Close()

    End Sub
#End Region

#Region "Xml画面定義ファイル読込処理"
    ''' <summary>
    ''' Each string goes to its item's slot of gudt項目Data: 0 for the title, then the item numbers
    ''' C_店舗 (1) to C_レジ (15).
    ''' </summary>
    Private Sub subXml_to_項目Data()
        Dim strData() As String

        '項目設定(に項目が１つの場合）


        gudt項目Data(0).mintHome = 14

        'タイトル項目設定
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        sub各項目定義変換処理(strData, 0)


        '項目設定(店舗)
        strData = Split(mXml画面定義.Xml店舗, ",")
        ' Each item writes only its own slot of gudt項目Data, so one definition string affects only
        ' the item whose constant it is paired with here.
        sub各項目定義変換処理(strData, C_店舗)

        '項目設定(基準年月)
        strData = Split(mXml画面定義.Xml年月, ",")
        sub各項目定義変換処理(strData, C_年月)

        '項目設定(基準日付)
        strData = Split(mXml画面定義.Xml日付, ",")
        sub各項目定義変換処理(strData, C_日付)

        '項目設定(大分類)
        strData = Split(mXml画面定義.Xml大分類, ",")
        sub各項目定義変換処理(strData, C_大分)

        '項目設定(分類)
        strData = Split(mXml画面定義.Xml分類, ",")
        sub各項目定義変換処理(strData, C_分類)

        '項目設定(部門)
        strData = Split(mXml画面定義.Xml部門, ",")
        sub各項目定義変換処理(strData, C_部門)

        '項目設定(仕入先)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        sub各項目定義変換処理(strData, C_仕入先)


        '項目設定(メーカー)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        sub各項目定義変換処理(strData, C_メーカー)


        '項目設定(商品)
        strData = Split(mXml画面定義.Xml商品, ",")
        sub各項目定義変換処理(strData, C_商品)


        '項目設定(得意先)
        strData = Split(mXml画面定義.Xml得意先, ",")
        sub各項目定義変換処理(strData, C_得意先)

        '項目設定(担当者)
        strData = Split(mXml画面定義.Xml担当者, ",")
        sub各項目定義変換処理(strData, C_担当者)


        '項目設定(クラス)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        sub各項目定義変換処理(strData, C_クラス)

        '項目設定(委託)
        strData = Split(mXml画面定義.Xml委託, ",")
        sub各項目定義変換処理(strData, C_委託)


        'XML読込（レポート）設定
        strData = Split(mXml画面定義.Xmlレポート, ",")
        sub各項目定義変換処理(strData, C_レポート)


        'XML読込（レジ番号）設定
        strData = Split(mXml画面定義.Xmlレジ, ",")
        sub各項目定義変換処理(strData, C_レジ)


        'チェックボックス設定
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check boxes and radio groups use their own arrays, indexed by C_チェック1/2 and C_ラジオ1/2,
        ' separate from gudt項目Data.
        subチェックボックス定義変換処理(strData, C_チェック1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        subチェックボックス定義変換処理(strData, C_チェック2)


        'ラジオボタン設定
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ1)

        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        subラジオボックス定義変換処理(strData, C_ラジオ2)


        '帳票ヘッダー１
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The four header strings fill four rows of gudt帳票ヘッダー項目Data, one per line of the report
        ' heading.
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        '帳票ヘッダー２
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)
        '帳票ヘッダー３
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        '帳票ヘッダー４
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        'プリンター名称
        gstrPrinterNm = mXml画面定義.Xmlプリンター


        'コマンドライン
        strData = Split(mstrCommand, ",")
        ' The command-line text is split the same way as the definitions, but it has no Dummy
        ' field: its first piece is used.
        subＣｏｍｍａｎｄ項目定義変換処理(strData)


    End Sub


#End Region

#Region " 各項目定義変換(subＣｏｍｍａｎｄ項目定義変換処理)"
    ''' <summary>
    ''' Copies the first five pieces of the split command line into gudtCommandData slots 1 to 5, so
    ''' piece n lands in slot n+1. Further pieces fall to Case Else and are dropped. A shorter array
    ''' leaves the higher slots as they were. For example, "A,B" has upper bound 1 and sets only
    ''' slots 1 and 2.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
                Case Else
            End Select


        Next

    End Sub
#End Region

#Region "帳票ヘッダー項目設定(sub帳票ヘッダー項目定義変換処理)"
    ''' <summary>
    ''' Copies fields 1 to 30 verbatim into mstrHeaderNm1 to mstrHeaderNm30, padding included. An
    ''' array with fewer than 31 elements throws IndexOutOfRangeException partway through, leaving
    ''' the earlier headers already set.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)

            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)

            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)

            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)

            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)

            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub


#End Region

#Region " チェックボックス設定(subチェックボックス定義変換処理)"
    ''' <summary>
    ''' Reads the 31-field check-box layout into the slot intI. The members are assigned straight
    ''' from strings, so Visual Basic converts each field at run time to the member's type: "062"
    ''' becomes 62 in a numeric member. A field that cannot convert throws InvalidCastException, and
    ''' members already assigned keep their new values.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtチェックボックス項目Data(intI)

            .mintFlag = strData(1)                    '使用有無（0:無、1:有）
            .mstrGbxNm = strData(2)                   'チェック項目名
            .mintLocationX = strData(3)               '位置
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)                'サイズ
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)              '使用有無
            .mintchkNm1_X = strData(8)                '位置
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10)               '項目名
            .mblnchkNm2Flag = strData(11)          '使用有無
            .mintchkNm2_X = strData(12)              '位置
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14)               '項目名
            .mblnchkNm3Flag = strData(15)         '使用有無
            .mintchkNm3_X = strData(16)               '位置
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18)                   '項目名
            .mblnchkNm4Flag = strData(19)            '使用有無
            .mintchkNm4_X = strData(20)              '位置
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22)                  '項目名
            .mblnchkNm5Flag = strData(23)            '使用有無
            .mintchkNm5_X = strData(24)              '位置
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26)                   '項目名
            .mblnchkNm6Flag = strData(27)            '使用有無
            .mintchkNm6_X = strData(28)              '位置
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30)                   '項目名
        End With

    End Sub
#End Region

#Region " ラジオボックス設定(subラジオボックス定義変換処理)"
    ''' <summary>
    ''' Same positional layout and run-time conversion as the check-box converter, but it fills
    ''' gudtラジオボックス項目Data, so one layout string format serves both kinds of group.
    ''' </summary>
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudtラジオボックス項目Data(intI)
            .mintFlag = strData(1)                    '使用有無（0:無、1:有）
            .mstrGbxNm = strData(2)                   'ラジオ項目名
            .mintLocationX = strData(3)               '位置
            .mintLocationY = strData(4)
            .mintSizeWidth = strData(5)                'サイズ
            .mintSizeHeight = strData(6)
            .mblnchkNm1Flag = strData(7)              '使用有無
            .mintchkNm1_X = strData(8)                '位置
            .mintchkNm1_Y = strData(9)
            .mstrchkNm1 = strData(10)               '項目名
            .mblnchkNm2Flag = strData(11)          '使用有無
            .mintchkNm2_X = strData(12)              '位置
            .mintchkNm2_Y = strData(13)
            .mstrchkNm2 = strData(14)               '項目名
            .mblnchkNm3Flag = strData(15)         '使用有無
            .mintchkNm3_X = strData(16)               '位置
            .mintchkNm3_Y = strData(17)
            .mstrchkNm3 = strData(18)                   '項目名
            .mblnchkNm4Flag = strData(19)            '使用有無
            .mintchkNm4_X = strData(20)              '位置
            .mintchkNm4_Y = strData(21)
            .mstrchkNm4 = strData(22)                  '項目名
            .mblnchkNm5Flag = strData(23)            '使用有無
            .mintchkNm5_X = strData(24)              '位置
            .mintchkNm5_Y = strData(25)
            .mstrchkNm5 = strData(26)                   '項目名
            .mblnchkNm6Flag = strData(27)            '使用有無
            .mintchkNm6_X = strData(28)              '位置
            .mintchkNm6_Y = strData(29)
            .mstrchkNm6 = strData(30)                   '項目名
        End With

    End Sub
#End Region

#Region "各項目定義変換処理(parm:1,項目配列）"
    ''' <summary>
    ''' Maps columns 1 to 18 of an item string onto one gudt項目Data entry, following the Xml名称 header
    ''' row. Anything past field 18, including the empty piece after the trailing comma, is ignored.
    ''' Worked example: the 日付 default gives Key 1, position (220, 202), Index 3, Home 900, NoteFlag
    ''' 2, InitTo 99999999 and an 8-byte maximum.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = strData(2)
            .mintKey = strData(3)
            .mintPosX = strData(4)
            .mintPosY = strData(5)
            .mintIndex = strData(6)

            .mintTabStop = strData(7)
            .mintHome = strData(8)
            .mintOrder = strData(9)
            .mintNoteFlag = strData(10)
            .mstrNoteContents = strData(11)

            .mintToTxtFlag = strData(12)
            ' The largest default range, 商品's "0999999999999" (999,999,999,999), fits only if
            ' these members hold 64-bit values; a 32-bit target would overflow during conversion.
            .mlngInitFrom = strData(13)
            .mlngInitTo = strData(14)
            .mintNnsMaxByte = strData(15)
            .mintCopyFlag = strData(16)

            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub
#End Region

End Class
