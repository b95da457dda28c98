' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. The viewer's toolbar: its tools and the click event data.

Namespace DataDynamics.ActiveReports.Toolbar

    Public Enum ButtonStyle
        Text = 0
        TextAndIcon = 1
    End Enum

    ''' <summary>A toolbar button; Id tells the buttons apart in the viewer's ToolClick.</summary>
    Public Class Button
        Public Property Id As Integer
        Public Property Caption As String = ""
        Public Property ToolTip As String = ""
        Public Property ImageIndex As Integer = -1
        Public Property ButtonStyle As ButtonStyle = ButtonStyle.Text
    End Class

    ''' <summary>The toolbar's buttons in order; Insert past the end appends.</summary>
    Public Class ToolsCollection
        Inherits System.Collections.ObjectModel.Collection(Of Button)

        Friend Event Changed As EventHandler

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Button)
            If index < 0 Then index = 0
            If index > Count Then index = Count
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class Toolbar
        Private WithEvents _tools As New ToolsCollection()
        Private _font As System.Drawing.Font

        ''' <summary>Raised when the tools or the font change, so the viewer redraws its buttons.</summary>
        Friend Event Changed As EventHandler

        Public ReadOnly Property Tools As ToolsCollection
            Get
                Return _tools
            End Get
        End Property

        Public Property Font As System.Drawing.Font
            Get
                Return _font
            End Get
            Set(ByVal value As System.Drawing.Font)
                _font = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub Tools_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles _tools.Changed
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Private ReadOnly _tool As Button

        Public Sub New(ByVal tool As Button)
            _tool = tool
        End Sub

        Public ReadOnly Property Tool As Button
            Get
                Return _tool
            End Get
        End Property
    End Class

End Namespace
