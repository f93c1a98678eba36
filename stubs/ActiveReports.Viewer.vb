' Stand-in for the commercial report engine's viewer and toolbar (a renderer); not the original.
Imports System.Collections.ObjectModel

Namespace DataDynamics.ActiveReports.Toolbar

    ''' <summary>
    ''' Shows a Document's pages one at a time on a Sheet inside a scrolling panel, drawn at 96
    ''' pixels per inch times Zoom, beside a bookmark TreeView and under a ToolStrip. Setting Zoom
    ''' or CurrentPage calls ShowPage, which clamps the page into range and, if it had to move it,
    ''' sets CurrentPage again so that the clamped page is the one drawn; the End key sets
    ''' Integer.MaxValue and reaches the last page this way. ReportViewer.V must point at the viewer
    ''' before either property is set, and the Viewer constructor sets it first. Adding or removing
    ''' a tool rebuilds the strip, and a click raises ToolClick before the built-in action for Ids 1
    ''' to 8, while other Ids only raise the event. When the Document's pages change, each bookmark
    ''' is split at backslashes into nested nodes, and each node is tagged with the first page that
    ''' reached it.
    ''' </summary>
    Public Enum ButtonStyle
        Text
        TextAndIcon
        Icon
    End Enum

    Public Class Button
        Public Caption As String = "", ToolTip As String = "", ImageIndex As Integer = -1, Id As Integer
        Public ButtonStyle As ButtonStyle = ButtonStyle.TextAndIcon
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs
        Public ReadOnly Tool As Button
        Public Sub New(ByVal tool As Button)
            Me.Tool = tool
        End Sub
    End Class

    ''' <summary>The toolbar's tools; Insert past the end appends. Every change rebuilds the strip.</summary>
    Public Class ToolCollection
        Inherits Collection(Of Button)
        Public Event Changed As EventHandler
        Public Shadows Sub Insert(ByVal index As Integer, ByVal tool As Button)
            MyBase.Insert(Math.Max(0, Math.Min(index, Count)), tool)
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Button)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
        Multipage
    End Enum

    Public Class ViewerToolbar
        Public ReadOnly Tools As New Global.DataDynamics.ActiveReports.Toolbar.ToolCollection
        Friend ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Public Property Font As Font
            Get
                Return Strip.Font
            End Get
            Set(ByVal value As Font)
                Strip.Font = value
            End Set
        End Property
    End Class

    Public Class ViewerSettings
        Friend V As Viewer
        Private mZoom As Single = 1, mPage As Integer
        Public MultiplePageCols As Integer = 1, MultiplePageRows As Integer = 1, ViewType As ViewType
        ''' <summary>1 = 100 %.</summary>
        Public Property Zoom As Single
            Get
                Return mZoom
            End Get
            Set(ByVal value As Single)
                mZoom = Math.Max(0.1F, Math.Min(8, value))
                V.ShowPage()
            End Set
        End Property
        ''' <summary>Index of the page shown, from 0.</summary>
        Public Property CurrentPage As Integer
            Get
                Return mPage
            End Get
            Set(ByVal value As Integer)
                mPage = value
                V.ShowPage()
            End Set
        End Property
    End Class

    ''' <summary>The bookmarks as a tree; Text names the root node.</summary>
    Public Class TocPane
        Friend ReadOnly Tree As New TreeView With {.Dock = DockStyle.Left, .Width = 200, .Visible = False, .HideSelection = False}
        Public Text As String = "Table Of Contents"
        Public Property Width As Integer
            Get
                Return Tree.Width
            End Get
            Set(ByVal value As Integer)
                Tree.Width = value
            End Set
        End Property
    End Class

    ''' <summary>Shows a Document's pages one at a time, with a toolbar and a bookmark tree.</summary>
    Public Class Viewer
        Inherits UserControl
        Public ReadOnly ReportViewer As New ViewerSettings, TableOfContents As New TocPane, Toolbar As New ViewerToolbar
        Public Event ToolClick(ByVal sender As Object, ByVal e As Global.DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs)
        Private WithEvents mDoc As Document
        Private ReadOnly mPanel As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private ReadOnly mSheet As New Sheet, mInfo As New ToolStripLabel

        ''' <summary>The page surface: focusable so keys reach the viewer.</summary>
        Private Class Sheet
            Inherits Control
            Public Sub New()
                SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
                TabStop = True
                BackColor = Color.White
            End Sub
            Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
                Focus()
                MyBase.OnMouseDown(e)
            End Sub
        End Class

        Public Sub New()
            ReportViewer.V = Me
            mPanel.Controls.Add(mSheet)
            Controls.Add(mPanel)
            Controls.Add(TableOfContents.Tree)
            Controls.Add(Toolbar.Strip)
            AddHandler mSheet.Paint, AddressOf PaintSheet
            For Each c As Control In {mSheet, TableOfContents.Tree, Toolbar.Strip}
                AddHandler c.KeyDown, AddressOf ChildKeyDown
            Next
            AddHandler TableOfContents.Tree.NodeMouseClick, Sub(s, e) If e.Node.Tag IsNot Nothing Then ReportViewer.CurrentPage = CInt(e.Node.Tag)
            AddHandler Toolbar.Tools.Changed, AddressOf BuildTools
            Dim names = Split("目次,拡大,印刷,縮小,全体表示,先頭頁,前頁,次頁", ",")
            For i = 0 To names.Length - 1
                Toolbar.Tools.Add(New Global.DataDynamics.ActiveReports.Toolbar.Button With {.Caption = names(i), .ToolTip = names(i), .Id = i + 1})
            Next
        End Sub

        Public Property Document As Document
            Get
                Return mDoc
            End Get
            Set(ByVal value As Document)
                mDoc = value
                DocChanged(Nothing, Nothing)
            End Set
        End Property

        Private Sub DocChanged(ByVal sender As Object, ByVal e As EventArgs) Handles mDoc.PagesChanged
            If InvokeRequired Then
                BeginInvoke(New EventHandler(AddressOf DocChanged), sender, e)
                Return
            End If
            Dim tree = TableOfContents.Tree
            tree.Nodes.Clear()
            Dim root = tree.Nodes.Add(TableOfContents.Text)
            If mDoc IsNot Nothing Then
                For p = 0 To mDoc.Pages.Count - 1
                    For Each b In mDoc.Pages(p).Bookmarks
                        Dim n = root
                        For Each part In b.Split("\"c)
                            n = If(n.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(x) x.Text = part), n.Nodes.Add(part))
                            If n.Tag Is Nothing Then n.Tag = p
                        Next
                    Next
                Next
            End If
            root.Expand()
            tree.Visible = root.Nodes.Count > 0
            ShowPage()
            mSheet.Select()
        End Sub

        Friend Sub ShowPage()
            Dim n = If(mDoc Is Nothing, 0, mDoc.Pages.Count)
            Dim p = Math.Max(0, Math.Min(ReportViewer.CurrentPage, n - 1))
            If p <> ReportViewer.CurrentPage Then ReportViewer.CurrentPage = p : Return
            Dim k = 96 * ReportViewer.Zoom, sz = If(mDoc Is Nothing, New SizeF(11.69, 8.27), mDoc.PageSize)
            mPanel.AutoScrollPosition = Point.Empty
            mSheet.Bounds = New Rectangle(10, 10, CInt(sz.Width * k), CInt(sz.Height * k))
            mInfo.Text = String.Format("{0} / {1}   {2:0}%", If(n = 0, 0, p + 1), n, ReportViewer.Zoom * 100)
            mSheet.Invalidate()
        End Sub

        Private Sub PaintSheet(ByVal sender As Object, ByVal e As PaintEventArgs)
            e.Graphics.Clear(Color.White)
            If mDoc Is Nothing OrElse mDoc.Pages.Count = 0 Then Return
            e.Graphics.PageUnit = GraphicsUnit.Pixel
            mDoc.Pages(ReportViewer.CurrentPage).Draw(e.Graphics, 96 * ReportViewer.Zoom)
        End Sub

        Private Sub BuildTools(ByVal sender As Object, ByVal e As EventArgs)
            Toolbar.Strip.Items.Clear()
            For Each t In Toolbar.Tools
                Dim b As New ToolStripButton(t.Caption) With {.ToolTipText = t.ToolTip, .Tag = t}
                AddHandler b.Click, AddressOf ToolClicked
                Toolbar.Strip.Items.Add(b)
            Next
            Toolbar.Strip.Items.Add(mInfo)
        End Sub

        ''' <summary>Raises ToolClick for every tool, then does the built-in tool's own action.</summary>
        Private Sub ToolClicked(ByVal sender As Object, ByVal e As EventArgs)
            Dim t = CType(CType(sender, ToolStripItem).Tag, Global.DataDynamics.ActiveReports.Toolbar.Button)
            RaiseEvent ToolClick(Me, New Global.DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs(t))
            If IsDisposed Then Return
            With ReportViewer
                Select Case t.Id
                    Case 1 : TableOfContents.Tree.Visible = Not TableOfContents.Tree.Visible
                    Case 2 : .Zoom *= 1.25F
                    Case 3 : If mDoc IsNot Nothing Then mDoc.Print(True, True, False)
                    Case 4 : .Zoom /= 1.25F
                    Case 5 : If mDoc IsNot Nothing Then .Zoom = (mPanel.ClientSize.Width - 40) / (96 * mDoc.PageSize.Width)
                    Case 6 : .CurrentPage = 0
                    Case 7 : .CurrentPage -= 1
                    Case 8 : .CurrentPage += 1
                End Select
            End With
        End Sub

        ''' <summary>Keys pressed inside the viewer raise its KeyDown; page keys then turn pages.</summary>
        Private Sub ChildKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyDown(e)
            If e.Handled OrElse IsDisposed Then Return
            With ReportViewer
                Select Case e.KeyCode
                    Case Keys.PageDown : .CurrentPage += 1
                    Case Keys.PageUp : .CurrentPage -= 1
                    Case Keys.Home : .CurrentPage = 0
                    Case Keys.End : .CurrentPage = Integer.MaxValue
                End Select
            End With
        End Sub
    End Class

End Namespace
