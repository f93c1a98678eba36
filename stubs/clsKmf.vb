' Stand-in for the company's shared component clsKmf (member master); not the original.
Imports Npgsql

Namespace clsKmf
    Public Class mclsKmf
        Public mintKaisya As Integer
        Public mcnnMate As NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public Sub sub顧客_Clear_All()
            mintKaisya = 0
        End Sub

        ' Members of company mintKaisya registered from lngDateFrom to lngDateTo (yyyymmdd)
        ' in the districts lngChikuFrom to lngChikuTo.
        Public Function Fnc登録顧客数(ByVal lngDateFrom As Long, ByVal lngDateTo As Long, ByVal lngChikuFrom As Long, ByVal lngChikuTo As Long) As Integer
            Return CInt(clsCommDB.mclsCommDB.fncSQL_Row(mcnnMate,
                "select count(*) from kmf where kaisya = @p0 and touroku between @p1 and @p2 and chiku between @p3 and @p4",
                mintKaisya, lngDateFrom, lngDateTo, lngChikuFrom, lngChikuTo)(0))
        End Function
    End Class
End Namespace
