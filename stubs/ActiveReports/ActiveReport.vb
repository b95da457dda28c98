' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. The report base class and its Run() (the engine itself).
Imports System.ComponentModel
Imports Doc = DataDynamics.ActiveReports.Document

Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' Base of the program's reports. Run() raises ReportStart (where the report sets its
    ''' PageSettings and DataSource), reads all rows, then prints: ReportHeader; per page
    ''' PageHeader; a GroupHeader whenever its DataField value changes; Detail once per row;
    ''' GroupFooters after a group's last row (inner first); PageFooter at each page end;
    ''' ReportFooter at the end. Each section raises Format before it is placed.
    ''' </summary>
    Public Class ActiveReport
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly _sections As New SectionCollection()
        Private ReadOnly _pageSettings As New PageSettings()
        Private ReadOnly _styleSheet As New DDCssLib.StyleSheet()
        Private _dataLayer As DataLayer
        Private _document As Doc.Document
        Private _pageNumber As Integer

        ' State of a run.
        Private _page As Doc.Page
        Private _y As Single
        Private _bodyBottom As Single
        Private _pageHeader As PageHeader
        Private _pageFooter As PageFooter
        Private _groupHeaders As List(Of GroupHeader)
        Private _groupFooters As GroupFooter()
        Private _bodyTop As Single
        ''' <summary>Raised first by Run(): the report sets PageSettings and DataSource here.</summary>
        Public Event ReportStart As EventHandler

        Public Sub New()
            _document = New Doc.Document(Me.GetType().Name)
        End Sub

        Public ReadOnly Property Sections As SectionCollection
            Get
                Return _sections
            End Get
        End Property

        Public ReadOnly Property PageSettings As PageSettings
            Get
                Return _pageSettings
            End Get
        End Property

        Public ReadOnly Property StyleSheet As DDCssLib.StyleSheet
            Get
                Return _styleSheet
            End Get
        End Property

        Public Property MasterReport As Boolean
        Public Property PrintWidth As Single

        ''' <summary>An open IDataReader (e.g. SQLiteDataReader) or a DataTable; read whole by Run().</summary>
        Public Property DataSource As Object

        ''' <summary>The current row's fields: DataLayer.Fields("X").Value or DataLayer()!X.Value.</summary>
        Public ReadOnly Property DataLayer As DataLayer
            Get
                Return _dataLayer
            End Get
        End Property

        ''' <summary>The page being printed, 1-based.</summary>
        Public ReadOnly Property PageNumber As Integer
            Get
                Return _pageNumber
            End Get
        End Property

        ''' <summary>The printed pages of the last Run().</summary>
        Public ReadOnly Property Document As Doc.Document
            Get
                Return _document
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Runs the report into Document.</summary>
        Public Sub Run()
            _dataLayer = New DataLayer()
            _document.Pages.Clear()
            _pageNumber = 0
            _page = Nothing

            RaiseEvent ReportStart(Me, EventArgs.Empty)

            _dataLayer.Load(DataSource)

            ' Sort the sections out; footers pair with headers by nesting (a footer closes the
            ' innermost header still open before it).
            Dim reportHeader As ReportHeader = Nothing
            Dim reportFooter As ReportFooter = Nothing
            Dim detail As Detail = Nothing
            _pageHeader = Nothing
            _pageFooter = Nothing
            _groupHeaders = New List(Of GroupHeader)
            Dim open As New Stack(Of Integer)
            Dim footers As New Dictionary(Of Integer, GroupFooter)
            For Each s As Section In _sections
                If TypeOf s Is ReportHeader Then
                    reportHeader = CType(s, ReportHeader)
                ElseIf TypeOf s Is ReportFooter Then
                    reportFooter = CType(s, ReportFooter)
                ElseIf TypeOf s Is PageHeader Then
                    _pageHeader = CType(s, PageHeader)
                ElseIf TypeOf s Is PageFooter Then
                    _pageFooter = CType(s, PageFooter)
                ElseIf TypeOf s Is Detail Then
                    detail = CType(s, Detail)
                ElseIf TypeOf s Is GroupHeader Then
                    _groupHeaders.Add(CType(s, GroupHeader))
                    open.Push(_groupHeaders.Count - 1)
                ElseIf TypeOf s Is GroupFooter Then
                    If open.Count > 0 Then footers(open.Pop()) = CType(s, GroupFooter)
                End If
            Next
            Dim levels As Integer = _groupHeaders.Count
            ReDim _groupFooters(levels - 1)
            For Each kv In footers
                _groupFooters(kv.Key) = kv.Value
            Next

            Dim printable As Single = _pageSettings.PageHeight - _pageSettings.Margins.Top - _pageSettings.Margins.Bottom
            _bodyBottom = printable
            If _pageFooter IsNot Nothing Then _bodyBottom = printable - _pageFooter.Height

            Dim rowCount As Integer = _dataLayer.RowCount
            _dataLayer.CurrentRow = If(rowCount > 0, 0, -1)

            ' First page: report header, then the page header.
            NewPageStart()
            If reportHeader IsNot Nothing Then
                PrintSection(reportHeader, 0)
            End If
            PrintPageHeader()

            Dim previousKeys As String() = Nothing
            For r As Integer = 0 To rowCount - 1
                _dataLayer.CurrentRow = r
                Dim keys(levels - 1) As String
                For k As Integer = 0 To levels - 1
                    keys(k) = GroupKey(_groupHeaders(k))
                Next

                ' The outermost level whose value changed; inner levels reopen with it.
                Dim breakLevel As Integer = -1
                If r = 0 Then
                    breakLevel = 0
                Else
                    For k As Integer = 0 To levels - 1
                        If _groupHeaders(k).DataField <> "" AndAlso keys(k) <> previousKeys(k) Then
                            breakLevel = k
                            Exit For
                        End If
                    Next
                End If

                If breakLevel >= 0 AndAlso r > 0 Then
                    ' Close the groups from the innermost out, with the previous (last) row current.
                    _dataLayer.CurrentRow = r - 1
                    For k As Integer = levels - 1 To breakLevel Step -1
                        PrintGroupFooter(k)
                    Next
                    _dataLayer.CurrentRow = r
                End If

                If breakLevel >= 0 Then
                    For k As Integer = breakLevel To levels - 1
                        Dim gh As GroupHeader = _groupHeaders(k)
                        BindAndFormat(gh)
                        If gh.NewPage = NewPage.Before AndAlso r > 0 Then
                            EndPage()
                            NewPageStart()
                            PrintPageHeader()
                            RepeatHeaders(k)
                        End If
                        Place(gh, k)
                    Next
                End If

                If detail IsNot Nothing Then PrintSection(detail, levels)
                previousKeys = keys
            Next

            If rowCount > 0 Then
                _dataLayer.CurrentRow = rowCount - 1
                For k As Integer = levels - 1 To 0 Step -1
                    PrintGroupFooter(k)
                Next
            End If

            If reportFooter IsNot Nothing Then PrintSection(reportFooter, 0)
            EndPage()
        End Sub

        Private Function GroupKey(ByVal gh As GroupHeader) As String
            If String.IsNullOrEmpty(gh.DataField) Then Return ""
            Return _dataLayer.GetText(gh.DataField)
        End Function

        Private Sub PrintGroupFooter(ByVal level As Integer)
            Dim gf As GroupFooter = _groupFooters(level)
            If gf IsNot Nothing Then PrintSection(gf, level + 1)
        End Sub

        ''' <summary>Binds, formats and places a section; openLevels = the group levels that stay open
        ''' (their headers repeat on a continuation page).</summary>
        Private Sub PrintSection(ByVal s As Section, ByVal openLevels As Integer)
            BindAndFormat(s)
            Place(s, openLevels)
        End Sub

        ''' <summary>Gives the section's bound TextBoxes the current row's values, then raises Format.</summary>
        Private Sub BindAndFormat(ByVal s As Section)
            For Each c As ARControl In s.Controls
                Dim tb As TextBox = TryCast(c, TextBox)
                If tb IsNot Nothing AndAlso Not String.IsNullOrEmpty(tb.DataField) Then
                    tb.Text = _dataLayer.GetText(tb.DataField)
                End If
            Next
            s.RaiseFormat()
        End Sub

        ''' <summary>Puts a formatted section on the page (starting a new page when it does not fit).</summary>
        Private Sub Place(ByVal s As Section, ByVal openLevels As Integer)
            If Not s.Visible Then Return
            If _y + s.Height > _bodyBottom + 0.0001! AndAlso _y > _bodyTop + 0.0001! Then
                EndPage()
                NewPageStart()
                PrintPageHeader()
                RepeatHeaders(openLevels)
            End If
            PutOnPage(s, _y)
            _y += s.Height
        End Sub


        ''' <summary>Prints again, on a continuation page, the open groups' headers that repeat.</summary>
        Private Sub RepeatHeaders(ByVal openLevels As Integer)
            For k As Integer = 0 To Math.Min(openLevels, _groupHeaders.Count) - 1
                Dim gh As GroupHeader = _groupHeaders(k)
                If gh.RepeatStyle = RepeatStyle.OnPage Then
                    BindAndFormat(gh)
                    If gh.Visible Then
                        PutOnPage(gh, _y)
                        _y += gh.Height
                    End If
                End If
            Next
            _bodyTop = _y
        End Sub

        Private Sub NewPageStart()
            _pageNumber += 1
            _page = New Doc.Page(_pageSettings.PageWidth, _pageSettings.PageHeight)
            _y = 0
            _bodyTop = 0
        End Sub

        Private Sub PrintPageHeader()
            If _pageHeader IsNot Nothing Then
                BindAndFormat(_pageHeader)
                If _pageHeader.Visible Then
                    PutOnPage(_pageHeader, _y)
                    _y += _pageHeader.Height
                End If
            End If
            _bodyTop = _y
        End Sub

        Private Sub EndPage()
            If _page Is Nothing Then Return
            If _pageFooter IsNot Nothing Then
                BindAndFormat(_pageFooter)
                If _pageFooter.Visible Then PutOnPage(_pageFooter, _bodyBottom)
            End If
            _document.Pages.Add(_page)
            _page = Nothing
        End Sub

        ''' <summary>Records the visible controls' texts of a section placed at top (inches within the
        ''' printable area).</summary>
        Private Sub PutOnPage(ByVal s As Section, ByVal top As Single)
            Const lineHeight As Single = 0.1667!
            For Each c As ARControl In s.Controls
                If Not c.Visible Then Continue For
                Dim text As String = c.PrintedText
                If String.IsNullOrEmpty(text) Then Continue For
                Dim parts As String() = text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                For i As Integer = 0 To parts.Length - 1
                    If parts(i) = "" Then Continue For
                    _page.AddText(New Doc.PageText(_pageSettings.Margins.Left + c.Left,
                        _pageSettings.Margins.Top + top + c.Top + i * lineHeight, parts(i)))
                Next
            Next
        End Sub
    End Class

End Namespace
