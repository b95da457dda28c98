' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. The viewer's table-of-contents pane settings (the stand-in shows
' no table of contents).

Namespace DataDynamics.ActiveReports.Toc

    Public Class TableOfContents
        Public Property Text As String = ""
        Public Property Width As Integer = 200
    End Class

End Namespace
