' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. Report sections (bands) and their settings.

Namespace DataDynamics.ActiveReports

    ''' <summary>When a group header forces a page break.</summary>
    Public Enum NewPage
        None = 0
        Before = 1
    End Enum

    ''' <summary>Whether a group header prints again on the group's continuation pages.</summary>
    Public Enum RepeatStyle
        None = 0
        OnPage = 1
    End Enum

    ''' <summary>A band of the report: it takes its Height (inches) on the page when printed.</summary>
    Public MustInherit Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property CanShrink As Boolean
        Public ReadOnly Property Controls As New ControlCollection()

        ''' <summary>Raised each time the section is about to be printed; handlers may change
        ''' control texts and Visible.</summary>
        Public Event Format As EventHandler

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ReportHeader
        Inherits Section
    End Class

    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section

        Public Property CanGrow As Boolean = True
        Public Property ColumnSpacing As Single
    End Class

    ''' <summary>Opens a group: printed when the value of DataField changes (an empty DataField never
    ''' breaks, so it prints once).</summary>
    Public Class GroupHeader
        Inherits Section

        Public Property DataField As String = ""
        Public Property NewPage As NewPage = NewPage.None
        Public Property RepeatStyle As RepeatStyle = RepeatStyle.None
    End Class

    ''' <summary>Closes the group whose header it is nested against in the Sections order.</summary>
    Public Class GroupFooter
        Inherits Section
    End Class

    ''' <summary>The report's sections in design order.</summary>
    Public Class SectionCollection
        Inherits System.Collections.ObjectModel.Collection(Of Section)
    End Class

End Namespace
