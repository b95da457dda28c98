' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. A Windows Forms viewer: a toolbar (page navigation plus the
' caller's buttons) over the current page's text.
Imports ToolbarNs = DataDynamics.ActiveReports.Toolbar
Imports Doc = DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal = 0
    End Enum

    ''' <summary>Page-view settings, kept for the designer code (one page is shown at a time).</summary>
    Public Class ReportViewer
        Public Property MultiplePageCols As Integer = 1
        Public Property MultiplePageRows As Integer = 1
        Public Property ViewType As ViewType = ViewType.Normal
    End Class

    ''' <summary>Shows a Document one page at a time as fixed-font text.</summary>
    Public Class Viewer
        Inherits System.Windows.Forms.UserControl

        Friend Const PreviousPageId As Integer = 1
        Friend Const PageLabelId As Integer = 2
        Friend Const NextPageId As Integer = 3

        Private WithEvents _toolbar As New ToolbarNs.Toolbar()
        Private ReadOnly _reportViewer As New ReportViewer()
        Private ReadOnly _toc As New Global.DataDynamics.ActiveReports.Toc.TableOfContents()
        Private ReadOnly _previous As New ToolbarNs.Button With {.Id = PreviousPageId, .Caption = "< Previous"}
        Private ReadOnly _pageLabel As New ToolbarNs.Button With {.Id = PageLabelId, .Caption = "Page 0 of 0"}
        Private ReadOnly _next As New ToolbarNs.Button With {.Id = NextPageId, .Caption = "Next >"}
        Private ReadOnly _bar As New System.Windows.Forms.FlowLayoutPanel()
        Private ReadOnly _text As New System.Windows.Forms.TextBox()
        Private ReadOnly _tips As New System.Windows.Forms.ToolTip()
        Private _document As Doc.Document
        Private _pageIndex As Integer

        ''' <summary>Raised for every toolbar button clicked (after page navigation is done).</summary>
        Public Event ToolClick(ByVal sender As Object, ByVal e As ToolbarNs.ToolClickEventArgs)

        Public Sub New()
            _text.Multiline = True
            _text.ReadOnly = True
            _text.WordWrap = False
            _text.ScrollBars = System.Windows.Forms.ScrollBars.Both
            _text.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9.0!)
            _text.BackColor = System.Drawing.Color.White
            _text.Dock = System.Windows.Forms.DockStyle.Fill
            _bar.Dock = System.Windows.Forms.DockStyle.Top
            _bar.AutoSize = True
            _bar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
            _bar.WrapContents = True
            ' The fill control goes in first so that the toolbar docks above it.
            Controls.Add(_text)
            Controls.Add(_bar)
            _toolbar.Tools.Add(_previous)
            _toolbar.Tools.Add(_pageLabel)
            _toolbar.Tools.Add(_next)
            _document = New Doc.Document("")
            ShowPage()
        End Sub

        Public Property Document As Doc.Document
            Get
                Return _document
            End Get
            Set(ByVal value As Doc.Document)
                _document = value
                _pageIndex = 0
                ShowPage()
            End Set
        End Property

        Public ReadOnly Property ReportViewer As ReportViewer
            Get
                Return _reportViewer
            End Get
        End Property

        Public ReadOnly Property TableOfContents As Global.DataDynamics.ActiveReports.Toc.TableOfContents
            Get
                Return _toc
            End Get
        End Property

        Public Property TabTitleLength As Integer

        Public ReadOnly Property Toolbar As ToolbarNs.Toolbar
            Get
                Return _toolbar
            End Get
        End Property

        Private Sub Toolbar_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _toolbar.Changed
            BuildButtons()
        End Sub

        ''' <summary>One Windows Forms button per tool, in the tools' order.</summary>
        Private Sub BuildButtons()
            _bar.SuspendLayout()
            For Each c As System.Windows.Forms.Control In _bar.Controls
                c.Dispose()
            Next
            _bar.Controls.Clear()
            For Each tool As ToolbarNs.Button In _toolbar.Tools
                Dim b As New System.Windows.Forms.Button()
                b.Text = tool.Caption
                b.AutoSize = True
                b.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
                b.Tag = tool
                If Not String.IsNullOrEmpty(tool.ToolTip) Then _tips.SetToolTip(b, tool.ToolTip)
                If _toolbar.Font IsNot Nothing Then b.Font = _toolbar.Font
                If tool.Id = PageLabelId Then
                    b.FlatStyle = System.Windows.Forms.FlatStyle.Flat
                    b.FlatAppearance.BorderSize = 0
                    b.TabStop = False
                End If
                AddHandler b.Click, AddressOf ToolButton_Click
                _bar.Controls.Add(b)
            Next
            _bar.ResumeLayout()
            UpdateNavigation()
        End Sub

        Private Sub ToolButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim tool As ToolbarNs.Button = CType(CType(sender, System.Windows.Forms.Control).Tag, ToolbarNs.Button)
            If tool Is _previous AndAlso _pageIndex > 0 Then
                _pageIndex -= 1
                ShowPage()
            ElseIf tool Is _next AndAlso _pageIndex < PageCount() - 1 Then
                _pageIndex += 1
                ShowPage()
            End If
            RaiseEvent ToolClick(Me, New ToolbarNs.ToolClickEventArgs(tool))
        End Sub

        Private Function PageCount() As Integer
            If _document Is Nothing Then Return 0
            Return _document.Pages.Count
        End Function

        Private Sub ShowPage()
            Dim count As Integer = PageCount()
            If _pageIndex >= count Then _pageIndex = Math.Max(0, count - 1)
            If count = 0 Then
                _text.Text = ""
            Else
                ' Lines keep roughly their vertical spacing (six lines to the inch).
                Dim sb As New System.Text.StringBuilder()
                Dim previousTop As Single = _document.Pages(_pageIndex).Height
                For Each row As List(Of Doc.PageText) In _document.Pages(_pageIndex).GetRows()
                    If sb.Length > 0 Then
                        Dim gap As Integer = CInt(Math.Round((row(0).Top - previousTop) * 6.0!)) - 1
                        For i As Integer = 1 To Math.Min(gap, 5)
                            sb.Append(vbCrLf)
                        Next
                        sb.Append(vbCrLf)
                    End If
                    sb.Append(Doc.Page.RowText(row))
                    previousTop = row(0).Top
                Next
                _text.Text = sb.ToString()
            End If
            _text.SelectionStart = 0
            _text.SelectionLength = 0
            _pageLabel.Caption = String.Format("Page {0} of {1}", If(count = 0, 0, _pageIndex + 1), count)
            UpdateNavigation()
        End Sub

        Private Sub UpdateNavigation()
            Dim count As Integer = PageCount()
            For Each c As System.Windows.Forms.Control In _bar.Controls
                Dim tool As ToolbarNs.Button = TryCast(c.Tag, ToolbarNs.Button)
                If tool Is _pageLabel Then
                    c.Text = _pageLabel.Caption
                ElseIf tool Is _previous Then
                    c.Enabled = _pageIndex > 0
                ElseIf tool Is _next Then
                    c.Enabled = _pageIndex < count - 1
                End If
            Next
        End Sub
    End Class

End Namespace
