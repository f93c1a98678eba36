' Stand-in for the company's shared component cntFkeyPanel86 (function-key panel); not the original.
Namespace cntFkeyPanel86
    Public Class cntFkeyPanel86
        Inherits UserControl

        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer
        Public Event cntFkey_Down(ByVal e As Integer)

        Private mlbl(24) As Label
        Private mbtn(24) As Button
        Private mlblMsg As New Label
        Private mpbr As New ProgressBar

        Public Sub New()
            Size = New Size(796, 99)
            mlblMsg.SetBounds(4, 2, 560, 18)
            mlblMsg.ForeColor = Color.Red
            mpbr.SetBounds(570, 3, 222, 16)
            Controls.Add(mlblMsg)
            Controls.Add(mpbr)
            For i As Integer = 1 To 24
                ' 1-12 top row, 13-24 (Shift+F1..F12) bottom row, a small gap after every fourth key
                Dim x As Integer = 4 + ((i - 1) Mod 12) * 64 + (((i - 1) Mod 12) \ 4) * 8
                Dim y As Integer = 22 + ((i - 1) \ 12) * 39
                mlbl(i) = New Label With {.Bounds = New Rectangle(x, y, 62, 12), .Font = New Font(Font.FontFamily, 7)}
                mbtn(i) = New Button With {.Bounds = New Rectangle(x, y + 12, 62, 25), .Tag = i, .TabStop = False}
                AddHandler mbtn(i).Click, AddressOf subBtn_Click
                Controls.Add(mlbl(i))
                Controls.Add(mbtn(i))
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
                mcntFPintF_FUNC(i) = False
                If i > 0 Then mbtn(i).Enabled = True
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
            cntsubFP_Disp(1)
            cntsubFP_Disp(5)
            cntsubFP_Disp(6)
        End Sub

        ' 1: buttons, 5: message line, 6: progress bar
        Public Sub cntsubFP_Disp(ByVal intPtn As Integer)
            Select Case intPtn
                Case 1
                    For i As Integer = 1 To 24
                        mlbl(i).Text = mcntFPstrL_NAME(i)
                        mbtn(i).Text = mcntFPstrB_NAME(i)
                        mbtn(i).BackColor = mcntFPcolBColor(i)
                        mbtn(i).ForeColor = mcntFPcolFColor(i)
                        mlbl(i).Visible = fncShown(i)
                        mbtn(i).Visible = fncShown(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpbr.Maximum = Math.Max(1, mcntFPintPbar(0))
                    mpbr.Value = Math.Min(Math.Max(0, mcntFPintPbar(1)), mpbr.Maximum)
            End Select
            ' long work runs on the UI thread: paint now (Mono paints child windows only on their own Update)
            Invalidate(True)
            Update()
            For Each c As Control In Controls
                c.Update()
            Next
        End Sub

        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso fncShown(intKey) Then RaiseEvent cntFkey_Down(intKey)
        End Sub

        ' Enables or disables the button of one slot
        Public Sub cntsubFP_Enabled(ByVal intKey As Integer, ByVal blnOn As Boolean)
            mbtn(intKey).Enabled = blnOn
        End Sub

        Private Function fncShown(ByVal i As Integer) As Boolean
            Return mcntFPintF_FUNC(0) AndAlso mcntFPintF_FUNC(i)
        End Function

        Private Sub subBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent cntFkey_Down(CInt(CType(sender, Button).Tag))
        End Sub
    End Class
End Namespace
