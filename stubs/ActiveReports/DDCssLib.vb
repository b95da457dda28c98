' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. Style sheet rules are kept, not applied (all text prints in one
' fixed font).

Namespace DDCssLib

    Public Class StyleSheetRule
        Public Property Style As String
        Public Property Name As String
        Public Property BaseName As String

        Public Sub New(ByVal style As String, ByVal name As String)
            Me.Style = style
            Me.Name = name
        End Sub

        Public Sub New(ByVal style As String, ByVal name As String, ByVal baseName As String)
            Me.New(style, name)
            Me.BaseName = baseName
        End Sub
    End Class

    Public Class StyleSheet
        Inherits System.Collections.ObjectModel.Collection(Of StyleSheetRule)
    End Class

End Namespace
