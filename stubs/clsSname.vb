' Stand-in for the company's shared component clsSname (other-names master); not the original.
Imports Npgsql

Namespace clsSname
    Public Class mclsSname
        Public Structure SNAMEData
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM As String
        End Structure

        Public mudtSNAME(0) As SNAMEData
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Sub subその他名_Clear_All()
            mudtSNAME(0) = New SNAMEData With {.mstrNM = ""}
        End Sub

        ' Reads the name of row 0's company, main and sub code into row 0; True when found.
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim objRow() As Object = clsCommDB.mclsCommDB.fncSQL_Row(mcnnMate,
                    "select nm from sname where kaisya = @p0 and main = @p1 and sub = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If objRow Is Nothing Then Return False
                .mstrNM = CStr(objRow(0))
            End With
            Return True
        End Function
    End Class
End Namespace
