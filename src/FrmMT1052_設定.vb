''' <summary>
''' Sets up a settings screen's header and function-key panel, then asks for a password before the
''' screen can be used. On show, F1, F3 and F12 are enabled with captions and colours, the flags are
''' copied into Fkey and the panel is drawn, and the password check runs last. Key presses reach
''' CntFP as numbers, and CntFP reports the chosen key back through cntFkey_Down.
''' </summary>
Public Class FrmMT1052_設定
    ''ファンクション宣言
    Dim Fkey(24) As Boolean '最大24個
    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3
    Private Const F実行 As Integer = 12

    Private Sub FrmMT1052_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        With CntHP
            .mcntHP_Init()
        End With

        With CntFP
            .mcntFP_Init()

            CntHP.mcntHP_NAME(0) = "地区別売上報告書 設定"
            CntHP.mcntHP_Disp()

            '使用するFキーを指定
            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(F終了) = True
            .mcntFPstrL_NAME(F終了) = "F1"
            .mcntFPstrB_NAME(F終了) = "終了"
            .mcntFPcolBColor(F終了) = Color.LightCoral
            .mcntFPcolFColor(F終了) = Color.Black

            .mcntFPintF_FUNC(F中止) = True
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red

            .mcntFPintF_FUNC(F実行) = True
            .mcntFPstrL_NAME(F実行) = "F12"
            .mcntFPstrB_NAME(F実行) = "実行"
            .mcntFPcolBColor(F実行) = Color.WhiteSmoke
            .mcntFPcolFColor(F実行) = Color.DarkGreen

            Dim i As Integer
            ' Fkey(0) is never copied; slots 1 to 24 mirror the panel's flags, so keys not set
            ' above keep whatever mcntFP_Init left.
            For i = 1 To 24
                Fkey(i) = .mcntFPintF_FUNC(i)
            Next

            .cntsubFP_Disp(1)

        End With
        sub処理開始()
    End Sub

    Private Sub FrmMT1052_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If (Keys.F1 <= e.KeyCode And e.KeyCode <= Keys.F12) Then
            ' Keys F1 to F12 have consecutive codes, so F5 becomes 5, matching the numbers in F終了,
            ' F中止 and F実行.
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If

    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case F終了
                Me.Close()
            Case F中止
            Case F実行
        End Select
    End Sub

    Private Sub sub処理開始()

        'パスワード認証
        gobjPassWord.ShowDialog()

        ' On a mismatch the form closes right after it has been shown.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
        End If

    End Sub

End Class
