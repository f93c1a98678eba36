' Stand-in for the company's shared component clsSystm (system master); not the original.
Imports Npgsql

Namespace clsSystm
    Public Class mclsSystm
        Public Structure SYSTMData
            Public mintKAISYA As Integer
            Public mintHAJIME As Integer
            Public mintSIME As Integer
        End Structure

        Public mudtSYSTM(0) As SYSTMData
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTMData
        End Sub

        ' Reads row 0's company: fiscal start month and closing day; True when found.
        Public Function fncシステム_get() As Boolean
            Dim objRow() As Object = clsCommDB.mclsCommDB.fncSQL_Row(mcnnMate,
                "select hajime, sime from systm where kaisya = @p0", mudtSYSTM(0).mintKAISYA)
            If objRow Is Nothing Then Return False
            mudtSYSTM(0).mintHAJIME = CInt(objRow(0))
            mudtSYSTM(0).mintSIME = CInt(objRow(1))
            Return True
        End Function
    End Class
End Namespace
