''' <summary>
''' While a test drives the program, closes every message box (keeping its title and text; with
''' AnyModal every modal form) and lets a handler answer other dialogs, from a timer that runs
''' inside their message loops, so no test can hang on a modal window. Leaves alone the main
''' window, the Company page and the form to keep.
''' </summary>
Friend NotInheritable Class DialogDriver
    Implements IDisposable

    ''' <summary>Texts of the forms closed (a form without message text gives its title).</summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Titles As New List(Of String)   ' their titles, in the same order
    Public AnyModal As Boolean
    Private ReadOnly _timer As New Timer With {.Interval = 100}
    Private ReadOnly _keep As Form
    Private ReadOnly _answer As Func(Of Form, Boolean)

    Public Sub New(Optional keep As Form = Nothing)
        Me.New(Nothing, keep)
    End Sub

    Public Sub New(answer As Func(Of Form, Boolean), Optional keep As Form = Nothing)
        _answer = answer
        _keep = keep
        AddHandler _timer.Tick, AddressOf Tick
        _timer.Start()
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f Is _keep OrElse TypeOf f Is frmMain OrElse TypeOf f Is frmCompany Then Continue For
            If _answer IsNot Nothing AndAlso _answer(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" OrElse (AnyModal AndAlso f.Modal) Then
                Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Titles.Add(f.Text)
                Messages.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
