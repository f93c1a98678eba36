' Stand-in for the company's shared component NnsTextBox (byte-limited text box); not the original.
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox

        Private Shared ReadOnly mSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Private mintMaxByte As Integer

        ' Most Shift_JIS bytes the user may type (0 = no limit)
        Public Property MaxByte As Integer
            Get
                Return mintMaxByte
            End Get
            Set(ByVal value As Integer)
                mintMaxByte = value
                MaxLength = If(value > 0, value, 32767)
            End Set
        End Property

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If mintMaxByte > 0 AndAlso Not Char.IsControl(e.KeyChar) AndAlso
               mSJIS.GetByteCount(Text.Remove(SelectionStart, SelectionLength) & e.KeyChar) > mintMaxByte Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class
End Namespace
