' Declares XmlData, a set of string fields for title, store, dates, classifications, checks,
' radios, report headers and printer, and turns the entered From date into a search range held by
' gobj日付管理. 検索用日付取得 copies the week-start, fiscal-start and closing-day settings, derives both
' range ends from the same date text, stores them as yyyyMMdd numbers and then calls the two range
' functions.
Partial Public Class mFrmMT1052
    Inherits System.Windows.Forms.Form

    Public Structure XmlData
        Public Xml名称 As String
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        Public Xmlプリンター As String
    End Structure
    ''' <summary>
    ''' 基準日付初期処理
    ''' <param name="intStart">ループ開始日付数  年算出時 日付分*12*年数の数 月算出時 月数 </param>
    ''' <param name="intEnd">ループ終了日付数  年算出時 日付分*12*年数の数 月算出時 月数 </param>
    ''' </summary>
    Public Sub 検索用日付取得(ByVal intStart As Integer, ByVal intEnd As Integer)

        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        Dim datStart As Date
        Dim datEnd As Date
        '//OKシートの条件取得
        datStart = CType(gFrmプリント範囲.txt日付From.Text, Date)
        datStart = datStart.AddMonths(intStart)
        datEnd = CType(gFrmプリント範囲.txt日付From.Text, Date)
        datEnd = datEnd.AddMonths(intEnd)

        ' Eight-digit yyyyMMdd values, whatever the machine's short date format.
        gobj日付管理.mintStartDate = Format(datStart, "yyyyMMdd")
        gobj日付管理.mintEndDate = Format(datEnd, "yyyyMMdd")

        ' All five values are assigned before these two calls run.
        gobj日付管理.Fnc日付範囲取得()
        gobj日付管理.Fnc年月範囲取得()

    End Sub

End Class
