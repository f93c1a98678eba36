' Stand-in for the company's master classes (clsDbnri, clsBunri, clsBumon, clsTanto, clsSiire, clsMaker,
' clsSyohn, clsClass, clsRegmf) that MT1052 only hands the connection; not the original.
Namespace clsMaster
    Public Class mclsMaster
        Public mcnnMate As Npgsql.NpgsqlConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class
End Namespace
