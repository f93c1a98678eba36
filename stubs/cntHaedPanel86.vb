' Stand-in for the company's shared component cntHaedPanel86 (screen header panel); not the original.
Namespace cntHaedPanel86
    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Public mcntHP_lbl(11) As Label

        Public Sub New()
            Size = New Size(800, 80)
            BackColor = Color.LightSteelBlue
            ' x, y, width of slots 0..11: 0 title, 1 name, 2 version, 3-8 store/terminal/staff, 11 printer
            Dim p() As Integer = {170, 8, 460, 4, 6, 160, 4, 28, 160, 630, 6, 80, 712, 6, 84, 630, 28, 80, 712, 28, 84,
                                  630, 50, 80, 712, 50, 84, 4, 50, 160, 170, 42, 460, 170, 58, 460}
            For i As Integer = 0 To 11
                mcntHP_lbl(i) = New Label With {.Bounds = New Rectangle(p(i * 3), p(i * 3 + 1), p(i * 3 + 2), 20)}
                Controls.Add(mcntHP_lbl(i))
            Next
            mcntHP_lbl(0).Height = 32
            mcntHP_lbl(0).Font = New Font(Font.FontFamily, 16, FontStyle.Bold)
            mcntHP_lbl(0).ForeColor = Color.Navy
            mcntHP_lbl(0).TextAlign = ContentAlignment.MiddleCenter
            mcntHP_lbl(11).TextAlign = ContentAlignment.MiddleCenter
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
            mcntHP_Disp()
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mcntHP_lbl(i).Text = mcntHP_NAME(i)
                mcntHP_lbl(i).Update()
            Next
        End Sub
    End Class
End Namespace
