' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. Report controls (the pieces a section prints).
Imports System.ComponentModel

Namespace DataDynamics.ActiveReports

    ''' <summary>Line style of a control's border (the stand-in draws no borders).</summary>
    Public Enum BorderLineStyle
        None = 0
    End Enum

    ''' <summary>A control's border settings, kept only for the designer code.</summary>
    Public Class Border
        Public Property TopStyle As BorderLineStyle
        Public Property TopColor As System.Drawing.Color
        Public Property RightStyle As BorderLineStyle
        Public Property RightColor As System.Drawing.Color
        Public Property LeftStyle As BorderLineStyle
        Public Property LeftColor As System.Drawing.Color
        Public Property BottomStyle As BorderLineStyle
        Public Property BottomColor As System.Drawing.Color
    End Class

    ''' <summary>Base of every report control: position and size in inches within its section.</summary>
    Public MustInherit Class ARControl
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public ReadOnly Property Border As New Border()

        ''' <summary>The text this control prints, or Nothing when it prints no text.</summary>
        Friend Overridable ReadOnly Property PrintedText As String
            Get
                Return Nothing
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Fixed text.</summary>
    Public Class Label
        Inherits ARControl

        Public Property Text As String = ""
        Public Property Style As String = ""
        Public Property HyperLink As String

        Friend Overrides ReadOnly Property PrintedText As String
            Get
                Return Text
            End Get
        End Property
    End Class

    ''' <summary>Text that the engine fills from the current row when DataField is set.</summary>
    Public Class TextBox
        Inherits ARControl

        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property Style As String = ""
        Public Property CanGrow As Boolean = True

        Friend Overrides ReadOnly Property PrintedText As String
            Get
                Return Text
            End Get
        End Property
    End Class

    ''' <summary>An image; the stand-in keeps it but prints no text for it.</summary>
    Public Class Picture
        Inherits ARControl

        Public Property Image As System.Drawing.Image
        Public Property ImageData As System.IO.Stream
        Public Property HyperLink As String
        Public Property LineWeight As Single
    End Class

    ''' <summary>The controls of one section.</summary>
    Public Class ControlCollection
        Inherits System.Collections.ObjectModel.Collection(Of ARControl)

        Public Sub AddRange(ByVal controls As ARControl())
            For Each c As ARControl In controls
                Add(c)
            Next
        End Sub
    End Class

End Namespace
