' Stand-in for the company's shared component Frmプリント範囲 (print-range screen); not the original.
Namespace Frmプリント範囲
    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag, mintKey, mintPosX, mintPosY, mintIndex, mintTabStop, mintHome, mintOrder, mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom, mlngInitTo As Long
        Public mintNnsMaxByte, mintCopyFlag As Integer
        Public mstrMemo1, mstrMemo2 As String
    End Structure

    ' Used for check box groups and radio button groups alike
    Public Structure udtチェックボックス項目Data
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean : Public mintchkNm1_X, mintchkNm1_Y As Integer : Public mstrchkNm1 As String : Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean : Public mintchkNm2_X, mintchkNm2_Y As Integer : Public mstrchkNm2 As String : Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean : Public mintchkNm3_X, mintchkNm3_Y As Integer : Public mstrchkNm3 As String : Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean : Public mintchkNm4_X, mintchkNm4_Y As Integer : Public mstrchkNm4 As String : Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean : Public mintchkNm5_X, mintchkNm5_Y As Integer : Public mstrchkNm5 As String : Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean : Public mintchkNm6_X, mintchkNm6_Y As Integer : Public mstrchkNm6 As String : Public mblnchkNm6_Chk As Boolean
    End Structure

    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5, mstrHeaderNm6, mstrHeaderNm7,
               mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10, mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14,
               mstrHeaderNm15, mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20, mstrHeaderNm21,
               mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25, mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28,
               mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    ' The print-range screen: items 1..15 (From/To boxes), check groups 1-2, radio groups 1-2, F keys
    Public Class mFrmプリント範囲
        Inherits Form

        Public WithEvents CntHP As New cntHaedPanel86.cntHeadPanel86
        Public WithEvents CntFP As New cntFkeyPanel86.cntFkeyPanel86
        Public Fkey(24) As Boolean
        Public mblnChk_Cancel, mblnERR_On As Boolean
        Public glngIni担当者 As Long
        Public mcnnMate As Npgsql.NpgsqlConnection
        Public gobjCommDB As clsCommDB.mclsCommDB
        Public mstr画面定義_File As String
        Public gudtCommandData(5) As udtCommandData
        Public gudt項目Data(15) As udt項目Data
        Public gudtチェックボックス項目Data(2), gudtラジオボックス項目Data(2) As udtチェックボックス項目Data
        Public txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To, txt大分類From, txt大分類To,
               txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom, txtメーカーTo,
               txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom, txtクラスTo,
               txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo As New NnsTextBox.NnsTextBox
        Public chk1_1, chk1_2 As CheckBox
        Public rbn1_1, rbn1_2 As RadioButton
        Public Event Frmプリント範囲_Out(ByVal e As Integer)
        Public Event Frmプリント範囲_ShownGo()

        Private mtxt(15, 1) As NnsTextBox.NnsTextBox   ' item, 0 From / 1 To
        Private mlbl(15, 1) As Label                   ' item, 0 caption / 1 "～"
        Private mgbx(1, 2) As GroupBox                 ' 0 check / 1 radio, group
        Private mbox(1, 2, 6) As Object                ' 0 check / 1 radio, group, box

        Public Sub New()
            ClientSize = New Size(800, 580)
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            KeyPreview = True
            CntFP.Location = New Point(2, 481)
            Controls.Add(CntHP)
            Controls.Add(CntFP)
            Dim t() As NnsTextBox.NnsTextBox = {Nothing, Nothing, txt店舗From, txt店舗To, txt年月From, txt年月To, txt日付From, txt日付To,
                txt大分類From, txt大分類To, txt分類From, txt分類To, txt部門From, txt部門To, txt仕入先From, txt仕入先To, txtメーカーFrom,
                txtメーカーTo, txt商品From, txt商品To, txt得意先From, txt得意先To, txt担当者From, txt担当者To, txtクラスFrom,
                txtクラスTo, txt委託From, txt委託To, txtレポートFrom, txtレポートTo, txtレジFrom, txtレジTo}
            For i As Integer = 1 To 15
                For j As Integer = 0 To 1
                    mtxt(i, j) = t(i * 2 + j)
                    mtxt(i, j).TabIndex = i * 2 + j
                    mlbl(i, j) = New Label With {.TextAlign = ContentAlignment.MiddleRight}
                    Controls.Add(mtxt(i, j))
                    Controls.Add(mlbl(i, j))
                Next
                mlbl(i, 1).Text = "～"
            Next
            For k As Integer = 0 To 1
                For g As Integer = 1 To 2
                    mgbx(k, g) = New GroupBox With {.Visible = False, .TabIndex = 40 + k * 2 + g}
                    Controls.Add(mgbx(k, g))
                    For n As Integer = 1 To 6
                        mbox(k, g, n) = If(k = 0, New CheckBox, CObj(New RadioButton))
                        mbox(k, g, n).AutoSize = True
                        mgbx(k, g).Controls.Add(mbox(k, g, n))
                    Next
                Next
            Next
            chk1_1 = mbox(0, 1, 1) : chk1_2 = mbox(0, 1, 2)
            rbn1_1 = mbox(1, 1, 1) : rbn1_2 = mbox(1, 1, 2)
            subVisible()
        End Sub

        Private Sub mFrmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
            Dim ja As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("ja-JP")
            If gobjCommDB IsNot Nothing Then glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
            For i As Integer = 1 To Math.Min(15, UBound(gudt項目Data))
                With gudt項目Data(i)
                    mlbl(i, 0).Text = Trim(.mstrName)
                    mlbl(i, 0).SetBounds(.mintPosX - 200, .mintPosY, 190, 20)
                    Dim x As Integer = .mintPosX
                    For j As Integer = 0 To 1
                        ' 年月 and 日付 hold the system year-month / date, the others their start values
                        mtxt(i, j).MaxByte = If(i = 2, 7, If(i = 3, 10, .mintNnsMaxByte))
                        mtxt(i, j).Text = If(i = 2, Now.ToString("yyyy/MM", ja), If(i = 3, Now.ToString("yyyy/MM/dd", ja),
                                          CStr(If(j = 0, .mlngInitFrom, .mlngInitTo))))
                        mtxt(i, j).SetBounds(x, .mintPosY, Math.Max(40, mtxt(i, j).MaxByte * 9 + 10), 20)
                        x = mtxt(i, j).Right + 24
                    Next
                    mlbl(i, 1).SetBounds(mtxt(i, 0).Right, .mintPosY, 24, 20)
                    mlbl(i, 1).TextAlign = ContentAlignment.MiddleCenter
                End With
            Next
            For k As Integer = 0 To 1
                Dim d() As udtチェックボックス項目Data = If(k = 0, gudtチェックボックス項目Data, gudtラジオボックス項目Data)
                For g As Integer = 1 To Math.Min(2, UBound(d))
                    Dim o As Object = d(g)
                    mgbx(k, g).Text = Trim(d(g).mstrGbxNm)
                    mgbx(k, g).SetBounds(d(g).mintLocationX, d(g).mintLocationY, d(g).mintSizeWidth, d(g).mintSizeHeight)
                    mgbx(k, g).Visible = (d(g).mintFlag = 1)
                    For n As Integer = 1 To 6
                        mbox(k, g, n).Text = Trim(fncField(o, "mstrchkNm" & n))
                        mbox(k, g, n).Location = New Point(fncField(o, "mintchkNm" & n & "_X"), fncField(o, "mintchkNm" & n & "_Y"))
                        mbox(k, g, n).Visible = fncField(o, "mblnchkNm" & n & "Flag")
                        mbox(k, g, n).Checked = fncField(o, "mblnchkNm" & n & "_Chk")
                    Next
                Next
            Next
            subVisible()
            For i As Integer = 1 To 15
                If mtxt(i, 0).Visible Then
                    ActiveControl = mtxt(i, 0)
                    Exit For
                End If
            Next
            RaiseEvent Frmプリント範囲_ShownGo()
            subVisible()
        End Sub

        Private Function fncField(ByVal o As Object, ByVal strName As String) As Object
            Return o.GetType().GetField(strName).GetValue(o)
        End Function

        ' Item i box j is in use: item flag 1, and for the To box also mintToTxtFlag 1
        Private Function fncOn(ByVal i As Integer, ByVal j As Integer) As Boolean
            Return i <= UBound(gudt項目Data) AndAlso gudt項目Data(i).mintFlag = 1 AndAlso (j = 0 OrElse gudt項目Data(i).mintToTxtFlag = 1)
        End Function

        Private Sub subVisible()
            For i As Integer = 1 To 15
                mlbl(i, 0).Visible = fncOn(i, 0)
                mtxt(i, 0).Visible = fncOn(i, 0)
                mlbl(i, 1).Visible = fncOn(i, 1)
                mtxt(i, 1).Visible = fncOn(i, 1)
            Next
        End Sub

        ' Value of a box (dates as day numbers); False when empty, not a number / date, or out of range
        Private Function fncVal(ByVal i As Integer, ByVal j As Integer, ByRef dbl As Double) As Boolean
            Dim s As String = mtxt(i, j).Text, lng As Long
            If i = 2 OrElse i = 3 Then
                If Not IsDate(s) OrElse InStr(s, "/") = 0 Then Return False
                dbl = CDate(s).ToOADate()
                Return True
            End If
            If Not Long.TryParse(s, Globalization.NumberStyles.None, Nothing, lng) Then Return False
            dbl = lng
            Return lng >= gudt項目Data(i).mlngInitFrom AndAlso lng <= gudt項目Data(i).mlngInitTo
        End Function

        ' F key / panel button n: check the boxes into mblnERR_On, then hand n to the program
        Private Sub subFkey_Go(ByVal n As Integer)
            If n < 1 OrElse n > 24 OrElse Not Fkey(n) Then Exit Sub
            Dim dblF, dblT As Double
            mblnERR_On = False
            For i As Integer = 1 To 15
                If fncOn(i, 0) AndAlso Not fncVal(i, 0, dblF) Then mblnERR_On = True
                If fncOn(i, 1) AndAlso (Not fncVal(i, 1, dblT) OrElse dblF > dblT) Then mblnERR_On = True
            Next
            RaiseEvent Frmプリント範囲_Out(n)
            ' Mono without a window manager does not give the keyboard back after a dialog the key opened
            If Not IsDisposed AndAlso Visible AndAlso ActiveControl IsNot Nothing Then ActiveControl.Focus()
        End Sub

        Public Sub subFkey_Function()
            For i As Integer = 1 To 24
                CntFP.cntsubFP_Enabled(i, Fkey(i))
            Next
        End Sub

        Private Sub mFrmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
            If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
                e.Handled = True
                subFkey_Go(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
            ElseIf e.KeyCode = Keys.Enter AndAlso TypeOf ActiveControl Is TextBox Then
                e.SuppressKeyPress = True
                SelectNextControl(ActiveControl, True, True, False, True)
            End If
        End Sub

        Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
            subFkey_Go(e)
        End Sub
    End Class
End Namespace
