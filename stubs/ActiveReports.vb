' Stand-in for the commercial report engine (a renderer); not the original. Reads the XML layout, lays the sections out on pages and prints them.
Imports System.Collections.ObjectModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Xml

Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None
        Group
        All
    End Enum

    ''' <summary>Sum adds the DataField of every record; PageCount counts pages.</summary>
    Public Enum SummaryType
        None
        ''' <summary>
        ''' SummaryType here mixes the kind of total with the function: Sum is a member only in this
        ''' stub. In the library, SummaryType has None, GrandTotal, SubTotal, PageCount and
        ''' PageTotal, and the function applied (sum, average, count and others) is chosen
        ''' separately through SummaryFunc.
        ''' </summary>
        Sum
        PageCount
    End Enum

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class

    Public Class FieldCollection
        Inherits KeyedCollection(Of String, Field)
        Protected Overrides Function GetKeyForItem(ByVal f As Field) As String
            Return f.Name
        End Function
        Public Overloads Function Add(ByVal name As String) As Field
            Dim f As New Field With {.Name = name}
            MyBase.Add(f)
            Return f
        End Function
    End Class

    Public Class ARControl
        Public Name As String, Text As String = "", DataField As String = ""
        Public Left, Top, Width, Height As Single
        Public Visible As Boolean = True, Bold As Boolean
        Public FontSize As Single = 7
        Public Alignment As StringAlignment = StringAlignment.Near
        Public ForeColor As Color = Color.Black
    End Class

    Public Class Label
        Inherits ARControl
    End Class

    Public Class TextBox
        Inherits ARControl
        Public SummaryType As SummaryType, SummaryRunning As SummaryRunning
        Public SummaryGroup As String = "", OutputFormat As String = ""
        Friend Total As Decimal, Base As Integer = 1
    End Class

    ''' <summary>A line from (Left, Top) to (Left + Width, Top + Height).</summary>
    Public Class Line
        Inherits ARControl
        Public LineWeight As Single = 0.5
    End Class

    Public Class Section
        Public Name As String, Height As Single, Visible As Boolean = True, BackColor As Color
        Public ReadOnly Controls As New List(Of ARControl)
        Friend ReadOnly Marks As New List(Of String)
        ''' <summary>
        ''' Format is the only section event in this stub. The library's sections also raise
        ''' BeforePrint and AfterPrint, so handlers for those have nothing to attach to here.
        ''' </summary>
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>Adds a table-of-contents entry for the page the section lands on; "\" separates levels.</summary>
        Public Sub AddBookmark(ByVal text As String)
            Marks.Add(text)
        End Sub
        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
    End Class
    Public Class GroupFooter
        Inherits Section
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class
    ''' <summary>
    ''' NewPage and Repeat are plain Booleans in this stub. In the library, a section's NewPage is
    ''' an enum (None, Before, After, BeforeAfter), and header repetition is set through RepeatStyle
    ''' rather than a Boolean.
    ''' </summary>
    Public Class GroupHeader
        Inherits Section
        ''' <summary>NewPage: a new group starts on a new page. Repeat: printed again at the top of each page of the group.</summary>
        Public DataField As String = "", NewPage As Boolean, Repeat As Boolean
    End Class

    Public Class SectionCollection
        Inherits KeyedCollection(Of String, Section)
        Protected Overrides Function GetKeyForItem(ByVal s As Section) As String
            Return s.Name
        End Function
    End Class

    ''' <summary>One placed item, in inches from the paper's top left. Kind 0 text, 1 line, 2 filled rectangle.</summary>
    Public Class PageItem
        Public Kind As Integer, Text As String, R As RectangleF, Size As Single, Bold As Boolean
        Public Align As StringAlignment, Color As Color
    End Class

    Public Class Page
        Public ReadOnly Items As New List(Of PageItem), Bookmarks As New List(Of String)
        Friend Shared FontNames As String = "IPAGothic"
        Private Shared mFamily As String, mFonts As New Dictionary(Of String, Font)

        Friend Shared Function FamilyName() As String
            If mFamily Is Nothing Then
                Dim have = (New Drawing.Text.InstalledFontCollection).Families.Select(Function(f) f.Name).ToList
                mFamily = FontNames.Split(","c).Select(Function(s) s.Trim).FirstOrDefault(Function(s) have.Contains(s))
                If mFamily Is Nothing Then mFamily = FontFamily.GenericSansSerif.Name
            End If
            Return mFamily
        End Function

        ''' <summary>Draws the page with k page units per inch (fonts are sized in page units).</summary>
        Public Sub Draw(ByVal g As Graphics, ByVal k As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each it In Items
                Dim r As New RectangleF(it.R.X * k, it.R.Y * k, it.R.Width * k, it.R.Height * k)
                Select Case it.Kind
                    Case 0
                        Dim key = (it.Size * k).ToString & it.Bold
                        If Not mFonts.ContainsKey(key) Then mFonts(key) = New Font(FamilyName(), Math.Max(1, it.Size * k / 72), If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World)
                        Using sf As New StringFormat(StringFormatFlags.NoWrap) With {.Alignment = it.Align, .LineAlignment = StringAlignment.Center}, b As New SolidBrush(it.Color)
                            g.DrawString(it.Text, mFonts(key), b, r, sf)
                        End Using
                    Case 1
                        Using p As New Pen(it.Color, Math.Max(1, it.Size * k / 72))
                            g.DrawLine(p, r.X, r.Y, r.Right, r.Bottom)
                        End Using
                    Case Else
                        Using b As New SolidBrush(it.Color)
                            g.FillRectangle(b, r)
                        End Using
                End Select
            Next
        End Sub
    End Class

    Public Class Document
        Public ReadOnly Pages As New List(Of Page)
        Public ReadOnly Printer As New Printer
        ''' <summary>Paper size in inches (from the layout).</summary>
        Public PageSize As New SizeF(11.69, 8.27)
        Public Event PagesChanged As EventHandler

        Public Sub New()
            Printer.Doc = Me
        End Sub

        Friend Sub OnChanged()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Prints every page (or the page range chosen in the dialog) through Printer.</summary>
        Public Sub Print(ByVal showPrintDialog As Boolean, ByVal showPrintProgressDialog As Boolean, ByVal usePrintingThread As Boolean)
            If showPrintDialog Then
                Using d As New PrintDialog With {.Document = Printer, .AllowSomePages = Pages.Count > 1, .UseEXDialog = True}
                    If d.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            If Not showPrintProgressDialog Then Printer.PrintController = New StandardPrintController
            If usePrintingThread Then
                Call New Threading.Thread(AddressOf Printer.Print).Start()
            Else
                Printer.Print()
            End If
        End Sub
    End Class

    Public Class Printer
        Inherits PrintDocument
        Friend Doc As Document
        Private mIdx, mLast As Integer

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(ByVal value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            ' The paper as the page is, in hundredths of an inch; Landscape stays False, since Mono would
            ' hand CUPS the option landscape, which turns every page after the first to portrait
            DefaultPageSettings.Landscape = False
            DefaultPageSettings.PaperSize = New PaperSize("A4", CInt(Doc.PageSize.Width * 100), CInt(Doc.PageSize.Height * 100))
            mIdx = 0
            mLast = Doc.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mIdx = Math.Max(0, PrinterSettings.FromPage - 1)
                mLast = Math.Min(mLast, PrinterSettings.ToPage - 1)
            End If
            e.Cancel = mIdx > mLast
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            ' In points: libgdiplus places printed text in points whatever the page unit
            e.Graphics.PageUnit = GraphicsUnit.Point
            Doc.Pages(mIdx).Draw(e.Graphics, 72)
            mIdx += 1
            e.HasMorePages = mIdx <= mLast
        End Sub
    End Class

    Public Class ActiveReport
        Public ReadOnly Sections As New SectionCollection
        Public ReadOnly Fields As New FieldCollection
        Public ReadOnly Document As New Document
        ''' <summary>
        ''' Only DataInitialize and FetchData are raised by this stub. The library's report also
        ''' raises ReportStart, ReportEnd, PageStart, PageEnd and NoData.
        ''' </summary>
        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>True (the default) ends the data; the handler sets False for each record it supplies.</summary>
            Public EOF As Boolean = True
        End Class

        Private mMargin As Single = 0.3, mPage As Page, mY, mTop, mBottom As Single
        Private ReadOnly mOpen As New List(Of GroupHeader)

        ''' <summary>Reads the layout XML embedded in t's assembly under resourceName.</summary>
        Public Sub LoadLayout(ByVal t As Type, ByVal resourceName As String)
            ' Only this stub's own XML schema is understood. That means section elements with
            ' short attributes, and controls named after their class. The library's LoadLayout
            ' reads its RPX layout format instead, so an RPX resource would not load here.
            Dim x As New XmlDocument
            Using s = t.Assembly.GetManifestResourceStream(resourceName)
                If s Is Nothing Then Throw New IO.FileNotFoundException("Layout resource not found: " & resourceName)
                x.Load(s)
            End Using
            Dim r = x.DocumentElement, asm = GetType(Section).Assembly
            Document.PageSize = New SizeF(Num(r, "width", 11.69), Num(r, "height", 8.27))
            mMargin = Num(r, "margin", 0.3)
            If r.GetAttribute("font") <> "" Then Page.FontNames = r.GetAttribute("font")
            Sections.Clear()
            For Each se As XmlElement In r.SelectNodes("section")
                Dim sec = CType(Activator.CreateInstance(asm.GetType("DataDynamics.ActiveReports." & se.GetAttribute("type"), True)), Section)
                sec.Name = se.GetAttribute("name")
                sec.Height = Num(se, "h", 0)
                sec.Visible = se.GetAttribute("visible") <> "0"
                If TypeOf sec Is GroupHeader Then
                    With CType(sec, GroupHeader)
                        .DataField = se.GetAttribute("field")
                        .NewPage = se.GetAttribute("newpage") = "1"
                        .Repeat = se.GetAttribute("repeat") = "1"
                    End With
                End If
                For Each ce As XmlElement In se.ChildNodes.OfType(Of XmlElement)()
                    Dim c = CType(Activator.CreateInstance(asm.GetType("DataDynamics.ActiveReports." & ce.Name, True)), ARControl)
                    c.Name = ce.GetAttribute("name")
                    c.Left = Num(ce, "x", 0) : c.Top = Num(ce, "y", 0) : c.Width = Num(ce, "w", 0) : c.Height = Num(ce, "h", 0)
                    c.Text = ce.GetAttribute("text")
                    c.DataField = ce.GetAttribute("field")
                    c.FontSize = Num(ce, "size", 7)
                    c.Bold = ce.GetAttribute("bold") = "1"
                    c.Visible = ce.GetAttribute("visible") <> "0"
                    c.Alignment = CType(InStr("LCR", Strings.Left(ce.GetAttribute("align") & "L", 1)) - 1, StringAlignment)
                    If TypeOf c Is Line Then CType(c, Line).LineWeight = Num(ce, "weight", 0.5)
                    If TypeOf c Is TextBox Then
                        With CType(c, TextBox)
                            If ce.GetAttribute("sum") <> "" Then .SummaryType = CType([Enum].Parse(GetType(SummaryType), ce.GetAttribute("sum")), SummaryType)
                            If ce.GetAttribute("run") <> "" Then .SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), ce.GetAttribute("run")), SummaryRunning)
                            .SummaryGroup = ce.GetAttribute("group")
                            .OutputFormat = ce.GetAttribute("format")
                        End With
                    End If
                    sec.Controls.Add(c)
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function Num(ByVal e As XmlElement, ByVal n As String, ByVal d As Single) As Single
            Dim v = e.GetAttribute(n)
            Return If(v = "", d, Single.Parse(v, CultureInfo.InvariantCulture))
        End Function

        Public Sub Run()
            Run(False)
        End Sub

        ''' <summary>Builds Document.Pages: DataInitialize, then one record per FetchData until EOF.</summary>
        Public Sub Run(ByVal syncDocument As Boolean)
            Document.Pages.Clear()
            mPage = Nothing
            mOpen.Clear()
            For Each t In Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox)()
                t.Total = 0 : t.Base = 1
            Next
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim heads = Sections.OfType(Of GroupHeader).ToList
            Dim prev(heads.Count) As String, last As Dictionary(Of String, Object) = Nothing
            Place(Sections.OfType(Of ReportHeader).FirstOrDefault)
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                Dim cur = Fields.ToDictionary(Function(f) f.Name, Function(f) f.Value)
                Dim b = heads.Count
                For k = 0 To heads.Count - 1
                    If last Is Nothing OrElse FieldText(heads(k).DataField) <> prev(k) Then b = k : Exit For
                Next
                If last IsNot Nothing AndAlso b < heads.Count Then
                    ' The footers show the group that ends: the fields go back to its last record meanwhile.
                    Restore(last)
                    CloseGroups(b)
                    Restore(cur)
                End If
                For k = b To heads.Count - 1
                    prev(k) = FieldText(heads(k).DataField)
                    Place(heads(k), True)
                    mOpen.Add(heads(k))
                Next
                For Each t In Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox)().Where(Function(x) x.SummaryType = SummaryType.Sum)
                    t.Total += ToDec(FieldText(t.DataField))
                Next
                Place(Sections.OfType(Of Detail).FirstOrDefault)
                last = cur
            Loop
            If last IsNot Nothing Then CloseGroups(0)
            Place(Sections.OfType(Of ReportFooter).FirstOrDefault)
            If mPage IsNot Nothing Then EndPage()
            Document.OnChanged()
        End Sub

        Private Sub Restore(ByVal v As Dictionary(Of String, Object))
            For Each kv In v
                Fields(kv.Key).Value = kv.Value
            Next
        End Sub

        ''' <summary>Prints the footers of the open groups from the innermost down to level b.</summary>
        Private Sub CloseGroups(ByVal b As Integer)
            Dim feet = Sections.OfType(Of GroupFooter).ToList, n = Sections.OfType(Of GroupHeader).Count
            For k = mOpen.Count - 1 To b Step -1
                If n - 1 - k < feet.Count Then Place(feet(n - 1 - k))
                mOpen.RemoveAt(k)
            Next
        End Sub

        Private Function FieldText(ByVal name As String) As String
            If name = "" OrElse Not Fields.Contains(name) Then Return ""
            Dim v = Fields(name).Value
            Return If(v Is Nothing OrElse IsDBNull(v), "", v.ToString)
        End Function

        Private Shared Function ToDec(ByVal s As String) As Decimal
            Dim d As Decimal
            Decimal.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, d)
            Return d
        End Function

        Private Sub NewPage()
            mPage = New Page
            Document.Pages.Add(mPage)
            mY = mMargin
            Dim pf = Sections.OfType(Of PageFooter).FirstOrDefault
            mBottom = Document.PageSize.Height - mMargin - If(pf IsNot Nothing AndAlso pf.Visible, pf.Height, 0)
            mTop = Single.MaxValue
            Place(Sections.OfType(Of PageHeader).FirstOrDefault)
            For Each h In mOpen.Where(Function(x) x.Repeat).ToList
                Place(h)
            Next
            mTop = mY
        End Sub

        Private Sub EndPage()
            Dim pf = Sections.OfType(Of PageFooter).FirstOrDefault
            mY = mBottom
            mBottom = Document.PageSize.Height
            mTop = Single.MaxValue
            Place(pf)
            mPage = Nothing
        End Sub

        ''' <summary>Places a section at the current position: page break if needed, values bound, Format raised, items added.</summary>
        Private Sub Place(ByVal s As Section, Optional ByVal groupStart As Boolean = False)
            If s Is Nothing Then Return
            If groupStart AndAlso CType(s, GroupHeader).NewPage AndAlso mPage IsNot Nothing AndAlso mY > mTop Then EndPage()
            If mPage Is Nothing Then NewPage()
            If s.Visible AndAlso mY + s.Height > mBottom AndAlso mY > mTop Then
                EndPage()
                NewPage()
            End If
            If groupStart Then
                For Each t In Sections.SelectMany(Function(x) x.Controls).OfType(Of TextBox)().Where(Function(x) x.SummaryRunning = SummaryRunning.Group AndAlso x.SummaryGroup = s.Name)
                    t.Total = 0 : t.Base = Document.Pages.Count
                Next
            End If
            If Not s.Visible Then Return
            For Each c In s.Controls
                Dim t = TryCast(c, TextBox)
                If t IsNot Nothing AndAlso t.SummaryType = SummaryType.PageCount Then
                    t.Text = CStr(Document.Pages.Count - If(t.SummaryRunning = SummaryRunning.Group, t.Base - 1, 0))
                ElseIf t IsNot Nothing AndAlso t.SummaryType = SummaryType.Sum Then
                    t.Text = t.Total.ToString(If(t.OutputFormat = "", "0", t.OutputFormat))
                ElseIf c.DataField <> "" Then
                    c.Text = FieldText(c.DataField)
                    If t IsNot Nothing AndAlso t.OutputFormat <> "" AndAlso IsNumeric(c.Text) Then c.Text = ToDec(c.Text).ToString(t.OutputFormat)
                End If
            Next
            s.OnFormat()
            If s.BackColor.A > 0 Then mPage.Items.Add(New PageItem With {.Kind = 2, .Color = s.BackColor, .R = New RectangleF(mMargin, mY, Document.PageSize.Width - 2 * mMargin, s.Height)})
            For Each c In s.Controls.Where(Function(x) x.Visible AndAlso (TypeOf x Is Line OrElse x.Text <> ""))
                mPage.Items.Add(New PageItem With {.Kind = If(TypeOf c Is Line, 1, 0), .Text = c.Text, .Bold = c.Bold, .Align = c.Alignment, .Color = c.ForeColor,
                    .Size = If(TypeOf c Is Line, CType(c, Line).LineWeight, c.FontSize), .R = New RectangleF(mMargin + c.Left, mY + c.Top, c.Width, c.Height)})
            Next
            mPage.Bookmarks.AddRange(s.Marks)
            s.Marks.Clear()
            mY += s.Height
            For Each t In s.Controls.OfType(Of TextBox)().Where(Function(x) x.SummaryType = SummaryType.Sum AndAlso x.SummaryRunning = SummaryRunning.None)
                t.Total = 0
            Next
        End Sub
    End Class

End Namespace
