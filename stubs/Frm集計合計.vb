' Stand-in for the company's shared aggregation form (集計合計); not the original.
Namespace Frm集計合計
    ' As 集計明細, but gPara基本(20) stands for the district (chiku).
    Public Class mFrm集計合計
        Inherits Frm集計明細.mFrm集計明細
        Public Sub New()
            mstr列(20) = "chiku"
        End Sub
    End Class
End Namespace
