' Stand-in for the company's shared master look-up form FrmMs_Get; not the original.
Namespace FrmMs_Get
    Public Class mFrmMs_Get
        Inherits Form
        Public mcnnMate As Npgsql.NpgsqlConnection
    End Class
End Namespace
