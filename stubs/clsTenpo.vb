' Stand-in for the company's shared component clsTenpo (store master); not the original.
Imports Npgsql

Namespace clsTenpo
    Public Class mclsTenpo
        Public Structure TENPOData
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mstrNAME As String
        End Structure

        Public mudtTENPO(0) As TENPOData
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Sub sub店舗_Clear_All()
            mudtTENPO(0) = New TENPOData With {.mstrNAME = ""}
        End Sub

        ' Reads the store of row 0's company and store code into row 0; True when found.
        Public Function fnc店舗_get() As Boolean
            Dim objRow() As Object = clsCommDB.mclsCommDB.fncSQL_Row(mcnnMate,
                "select name from tenpo where kaisya = @p0 and tenpo = @p1", mudtTENPO(0).mintKAISYA, mudtTENPO(0).mintTENPO)
            If objRow Is Nothing Then Return False
            mudtTENPO(0).mstrNAME = CStr(objRow(0))
            Return True
        End Function
    End Class
End Namespace
