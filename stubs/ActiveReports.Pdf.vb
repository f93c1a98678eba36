' Stand-in for the commercial report engine's PDF export (a renderer); not the original.
Imports System.Globalization
Imports System.Text

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>
    ''' Turns a Document into a one-font PDF 1.4 file. Export first builds every object in a list,
    ''' numbered by its position, and then writes them out, keeping each one's byte offset for the
    ''' xref table. Objects 1 to 6 are the catalog, the page tree, the font, the CID font, its
    ''' descriptor and the ToUnicode map. Each page then takes two objects, the page and its content
    ''' stream, so the page tree names objects 7, 9, 11 and so on. Sizes in inches are multiplied by
    ''' 72, and item kind 0 draws text, kind 1 a line and any other kind a filled rectangle.
    ''' </summary>
    <Flags()> Public Enum PdfPermissions
        None = 0
        AllowPrint = 4
        AllowModify = 8
        AllowCopy = 16
        AllowModifyAnnotations = 32
        AllowFillIn = 256
        AllowAccessibleReaders = 512
        AllowAssembly = 1024
    End Enum

    ''' <summary>Kept with the export; the file is written unencrypted, so readers allow everything.</summary>
    Public Class PdfSecurity
        Public Permissions As PdfPermissions = CType(4 + 8 + 16 + 32 + 256 + 512 + 1024, PdfPermissions)
    End Class

    ''' <summary>Writes the pages' text, lines and shading at their places. Text uses the non-embedded
    ''' Japanese CID font HeiseiKakuGo-W5 (UniJIS-UCS2-H) with a ToUnicode map for text extraction.</summary>
    Public Class PdfExport
        Inherits ComponentModel.Component
        Public ReadOnly Security As New PdfSecurity

        Public Sub Export(ByVal document As Document, ByVal filePath As String)
            Dim o As New List(Of String), n = document.Pages.Count
            Dim w = document.PageSize.Width * 72, h = document.PageSize.Height * 72
            o.Add("<< /Type /Catalog /Pages 2 0 R >>")
            o.Add("<< /Type /Pages /Count " & n & " /Kids [" & String.Join(" ", Enumerable.Range(0, n).Select(Function(i) (7 + 2 * i) & " 0 R")) & "] >>")
            o.Add("<< /Type /Font /Subtype /Type0 /BaseFont /HeiseiKakuGo-W5 /Encoding /UniJIS-UCS2-H /DescendantFonts [4 0 R] /ToUnicode 6 0 R >>")
            o.Add("<< /Type /Font /Subtype /CIDFontType0 /BaseFont /HeiseiKakuGo-W5 /CIDSystemInfo << /Registry (Adobe) /Ordering (Japan1) /Supplement 2 >> /FontDescriptor 5 0 R /DW 1000 /W [1 95 500 231 389 500] >>")
            o.Add("<< /Type /FontDescriptor /FontName /HeiseiKakuGo-W5 /Flags 4 /FontBBox [-92 -250 1010 922] /ItalicAngle 0 /Ascent 880 /Descent -120 /CapHeight 737 /StemV 114 >>")
            Dim m As New StringBuilder("/CIDInit /ProcSet findresource begin 12 dict begin begincmap /CIDSystemInfo << /Registry (Adobe) /Ordering (UCS) /Supplement 0 >> def /CMapName /Adobe-Identity-UCS def /CMapType 2 def" & vbLf & "1 begincodespacerange <0000> <FFFF> endcodespacerange" & vbLf)
            For b = 0 To 255 Step 100
                Dim c = Math.Min(100, 256 - b)
                m.Append(c & " beginbfrange" & vbLf)
                For i = b To b + c - 1
                    m.AppendFormat("<{0:X2}00> <{0:X2}FF> <{0:X2}00>" & vbLf, i)
                Next
                m.Append("endbfrange" & vbLf)
            Next
            o.Add(Stream(m.Append("endcmap CMapName currentdict /CMap defineresource pop end end").ToString))
            For Each p In document.Pages
                o.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & F(w) & " " & F(h) & "] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (o.Count + 2) & " 0 R >>")
                Dim s As New StringBuilder
                For Each it In p.Items
                    Dim x = it.R.X * 72, y = h - it.R.Y * 72, rw = it.R.Width * 72, rh = it.R.Height * 72
                    Dim col = F(it.Color.R / 255) & " " & F(it.Color.G / 255) & " " & F(it.Color.B / 255)
                    Select Case it.Kind
                        Case 0
                            Dim tw = it.Text.Sum(Function(ch) If(AscW(ch) < 127 OrElse (AscW(ch) >= &HFF61 AndAlso AscW(ch) <= &HFF9F), 0.5, 1)) * it.Size
                            Dim tx = x + CInt(it.Align) * (rw - tw) / 2
                            s.Append("BT /F1 " & F(it.Size) & " Tf " & col & " rg " & F(tx) & " " & F(y - (rh - it.Size) / 2 - it.Size * 0.86) & " Td <")
                            For Each ch In it.Text
                                s.Append(AscW(ch).ToString("X4"))
                            Next
                            s.Append("> Tj ET" & vbLf)
                        Case 1
                            s.Append(F(it.Size) & " w " & col & " RG " & F(x) & " " & F(y) & " m " & F(x + rw) & " " & F(y - rh) & " l S" & vbLf)
                        Case Else
                            s.Append(col & " rg " & F(x) & " " & F(y - rh) & " " & F(rw) & " " & F(rh) & " re f" & vbLf)
                    End Select
                Next
                o.Add(Stream(s.ToString))
            Next
            ' Everything written is ASCII, so string lengths are byte offsets.
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf), offs As New List(Of Integer)
            For i = 0 To o.Count - 1
                offs.Add(pdf.Length)
                pdf.Append((i + 1) & " 0 obj" & vbLf & o(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref = pdf.Length
            pdf.Append("xref" & vbLf & "0 " & (o.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each off In offs
                pdf.Append(off.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            pdf.Append("trailer" & vbLf & "<< /Size " & (o.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            IO.File.WriteAllText(filePath, pdf.ToString, Encoding.ASCII)
        End Sub

        Private Shared Function Stream(ByVal s As String) As String
            Return "<< /Length " & s.Length & " >>" & vbLf & "stream" & vbLf & s & vbLf & "endstream"
        End Function

        Private Shared Function F(ByVal v As Double) As String
            Return v.ToString("0.###", CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
