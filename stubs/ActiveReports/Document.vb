' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. The printed document: pages holding the texts placed on them.

Namespace DataDynamics.ActiveReports.Document

    Public Enum PageOrientation
        Portrait = 1
        Landscape = 2
    End Enum

    ''' <summary>One printed text: the visible control's text at its place on the page (inches from
    ''' the paper's top-left corner, margins included).</summary>
    Public Class PageText
        Private ReadOnly _left, _top As Single
        Private ReadOnly _text As String

        Friend Sub New(ByVal left As Single, ByVal top As Single, ByVal text As String)
            _left = left
            _top = top
            _text = If(text, "")
        End Sub

        Public ReadOnly Property Left As Single
            Get
                Return _left
            End Get
        End Property

        Public ReadOnly Property Top As Single
            Get
                Return _top
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return _text
            End Get
        End Property
    End Class

    ''' <summary>One printed page.</summary>
    Public Class Page
        ''' <summary>Characters per inch of the fixed-font text lines (Courier 8pt is 15).</summary>
        Friend Const CharsPerInch As Single = 15.0!
        ''' <summary>Texts whose tops lie closer than this (inches) share one line.</summary>
        Friend Const RowTolerance As Single = 0.1!

        Private ReadOnly _items As New List(Of PageText)

        Private ReadOnly _width, _height As Single

        Friend Sub New(ByVal width As Single, ByVal height As Single)
            _width = width
            _height = height
        End Sub

        ''' <summary>Page width in inches (as printed, so Landscape pages are wider than high).</summary>
        Public ReadOnly Property Width As Single
            Get
                Return _width
            End Get
        End Property

        ''' <summary>Page height in inches.</summary>
        Public ReadOnly Property Height As Single
            Get
                Return _height
            End Get
        End Property

        Friend Sub AddText(ByVal text As PageText)
            _items.Add(text)
        End Sub

        ''' <summary>The page's printed lines, top to bottom; the texts of a line stand at their Left
        ''' positions in fixed-width columns (at least one space apart).</summary>
        Public ReadOnly Property Lines As String()
            Get
                Dim result As New List(Of String)
                For Each row As List(Of PageText) In GetRows()
                    result.Add(RowText(row))
                Next
                Return result.ToArray()
            End Get
        End Property

        ''' <summary>The texts grouped into lines (by Top), each line ordered by Left.</summary>
        Friend Function GetRows() As List(Of List(Of PageText))
            Dim sorted As New List(Of PageText)(_items)
            ' Stable ordering by top, then left.
            Dim indexed = sorted.Select(Function(t, i) New With {.T = t, .I = i}) _
                .OrderBy(Function(x) x.T.Top).ThenBy(Function(x) x.T.Left).ThenBy(Function(x) x.I) _
                .Select(Function(x) x.T).ToList()
            Dim rows As New List(Of List(Of PageText))
            Dim rowTop As Single = Single.MinValue
            For Each t As PageText In indexed
                If rows.Count = 0 OrElse t.Top - rowTop >= RowTolerance Then
                    rows.Add(New List(Of PageText))
                    rowTop = t.Top
                End If
                rows(rows.Count - 1).Add(t)
            Next
            For Each r As List(Of PageText) In rows
                Dim ordered = r.OrderBy(Function(x) x.Left).ToList()
                r.Clear()
                r.AddRange(ordered)
            Next
            Return rows
        End Function

        Friend Shared Function RowText(ByVal row As List(Of PageText)) As String
            Dim sb As New System.Text.StringBuilder()
            For Each t As PageText In row
                Dim col As Integer = CInt(Math.Round(t.Left * CharsPerInch))
                If sb.Length > 0 AndAlso col < sb.Length + 1 Then col = sb.Length + 1
                If col > sb.Length Then sb.Append(" "c, col - sb.Length)
                sb.Append(t.Text)
            Next
            Return sb.ToString().TrimEnd()
        End Function
    End Class

    Public Class PagesCollection
        Inherits System.Collections.ObjectModel.Collection(Of Page)
    End Class

    ''' <summary>The result of a report run.</summary>
    Public Class Document
        Private ReadOnly _pages As New PagesCollection()

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Property Name As String = ""

        Public ReadOnly Property Pages As PagesCollection
            Get
                Return _pages
            End Get
        End Property

        ''' <summary>The 0-based indexes of the pages named by a range such as "4-6" (1-based,
        ''' inclusive); parts may be joined by commas, a single number is one page, an empty range
        ''' is every page. Pages outside the document are left out.</summary>
        Friend Function PageIndexes(ByVal range As String) As List(Of Integer)
            Dim result As New List(Of Integer)
            If range Is Nothing OrElse range.Trim() = "" Then
                For i As Integer = 0 To _pages.Count - 1
                    result.Add(i)
                Next
                Return result
            End If
            For Each part As String In range.Split(","c)
                Dim p As String = part.Trim()
                If p = "" Then Continue For
                Dim a, b As Integer
                Dim dash As Integer = p.IndexOf("-"c, 1)
                If dash > 0 Then
                    If Not Integer.TryParse(p.Substring(0, dash).Trim(), a) Then Continue For
                    If Not Integer.TryParse(p.Substring(dash + 1).Trim(), b) Then Continue For
                Else
                    If Not Integer.TryParse(p, a) Then Continue For
                    b = a
                End If
                For n As Integer = a To b
                    If n >= 1 AndAlso n <= _pages.Count AndAlso Not result.Contains(n - 1) Then result.Add(n - 1)
                Next
            Next
            Return result
        End Function
    End Class

End Namespace
