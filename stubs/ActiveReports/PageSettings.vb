' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. Paper size, margins and orientation, in inches.

Namespace DataDynamics.ActiveReports

    Public Class Margins
        Public Property Left As Single = 1.0!
        Public Property Right As Single = 1.0!
        Public Property Top As Single = 1.0!
        Public Property Bottom As Single = 1.0!
    End Class

    Public Class PageSettings
        Public Property PaperHeight As Single = 11.0!
        Public Property PaperWidth As Single = 8.5!
        Public Property Orientation As Global.DataDynamics.ActiveReports.Document.PageOrientation = Global.DataDynamics.ActiveReports.Document.PageOrientation.Portrait
        Public ReadOnly Property Margins As New Margins()

        ''' <summary>Paper width as printed (height for Landscape).</summary>
        Friend ReadOnly Property PageWidth As Single
            Get
                If Orientation = Global.DataDynamics.ActiveReports.Document.PageOrientation.Landscape Then Return PaperHeight
                Return PaperWidth
            End Get
        End Property

        ''' <summary>Paper height as printed (width for Landscape).</summary>
        Friend ReadOnly Property PageHeight As Single
            Get
                If Orientation = Global.DataDynamics.ActiveReports.Document.PageOrientation.Landscape Then Return PaperWidth
                Return PaperHeight
            End Get
        End Property
    End Class

End Namespace
