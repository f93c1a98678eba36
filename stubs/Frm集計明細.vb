' Stand-in for the company's shared aggregation form (集計明細); not the original.
Namespace Frm集計明細
    Public Structure Para基本
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
        Public intGroup As Integer
    End Structure
    Public Structure Para取得
        Public blnGetFlag As Boolean
    End Structure
    Public Structure Paraヒント
        Public strHinto As String
    End Structure

    ' ShowDialog runs one aggregation over urtzm into gudtOutTable_1.
    Public Class mFrm集計明細
        Inherits Form
        Public gcnnMate As Npgsql.NpgsqlConnection
        Public gudtOutTable_1 As New DataTable
        Public gPara基本() As Para基本
        Public gPara明細(), gPara取得() As Para取得
        Public gParaヒント() As Paraヒント
        Public gintDataTableNo, gintBaraType, gintTanaDate As Integer
        Public gblnFrmDisp As Boolean
        ' gPara基本 number -> urtzm column
        Protected mstr列() As String = Split(",uriymd,,tenpo,dbnri,bunri,bumon,siire,maker,class,syohn,tanto,tokui,,,,,,,itaku,regno,,chiku", ",")

        Public Sub New()
            Text = "集計"
            subPara_new()
        End Sub

        Public Sub subPara_new()
            ReDim gPara基本(30), gParaヒント(10)
            gintDataTableNo = 0 : gintBaraType = 0 : gintTanaDate = 0 : gblnFrmDisp = False
            sub取得_new() : sub明細_new() : sub基本Group_new() : subGroup_new()
        End Sub
        Public Sub sub取得_new()
            ReDim gPara取得(60)
        End Sub
        Public Sub sub明細_new()
            ReDim gPara明細(30)
        End Sub
        Public Sub sub基本Group_new()
            For n As Integer = 0 To 30
                gPara基本(n).intGroup = -1
            Next
        End Sub
        ' The result's columns follow the grouping: a new grouping empties the output table.
        Public Sub subGroup_new()
            gudtOutTable_1.Reset()
        End Sub

        ' The aggregation runs in the caller's thread and the form returns at once, without a window
        ' (a nested modal window does not close reliably under Mono).
        Public Shadows Function ShowDialog() As DialogResult
            ' Unlike Form.ShowDialog, which shows the form modally and returns the result it is
            ' closed with, this always returns OK once the query has loaded, and an exception from
            ' the query reaches the caller instead of any window appearing.
            sub集計()
            Return DialogResult.OK
        End Function

        Private Sub sub集計()
            Dim cmd As New Npgsql.NpgsqlCommand("", gcnnMate)
            Dim sel As New List(Of String), grp As New List(Of String), whr As New List(Of String)
            For g As Integer = 0 To 30
                For n As Integer = 0 To 30
                    If gPara基本(n).intGroup = g Then
                        grp.Add(mstr列(n))
                        sel.Add(mstr列(n) & " AS ""G" & mstr列(n).ToUpper() & """")
                    End If
                Next
            Next
            For n As Integer = 0 To 30
                If gPara基本(n).blnWhereFlag Then
                    whr.Add(mstr列(n) & " BETWEEN @f" & n & " AND @t" & n)
                    cmd.Parameters.AddWithValue("f" & n, gPara基本(n).lngFrom)
                    cmd.Parameters.AddWithValue("t" & n, gPara基本(n).lngTo)
                End If
            Next
            If gPara明細(1).blnGetFlag Then sel.Add("coalesce(sum(urkei),0) AS ""URIALL_URKEI""")
            If gPara明細(4).blnGetFlag Then sel.Add("coalesce(sum(kosu),0) AS ""URIALL_KOSU""")
            If gPara明細(6).blnGetFlag Then sel.Add("count(DISTINCT denno) AS ""KYAKU_KSUU""")
            If gPara明細(22).blnGetFlag Then sel.Add("count(DISTINCT nullif(tokui,0)) AS ""URI_KYAKU_KYAKU""")
            Dim sql As String = "SELECT "
            For Each h As Paraヒント In gParaヒント
                sql &= h.strHinto
            Next
            sql &= String.Join(", ", sel) & " FROM urtzm"
            If whr.Count > 0 Then sql &= " WHERE " & String.Join(" AND ", whr)
            If grp.Count > 0 Then sql &= " GROUP BY " & String.Join(", ", grp) & " ORDER BY " & String.Join(", ", grp)
            cmd.CommandText = sql
            gudtOutTable_1.Reset()
            Using rd As Npgsql.NpgsqlDataReader = cmd.ExecuteReader()
                gudtOutTable_1.Load(rd)
            End Using
        End Sub
    End Class
End Namespace
