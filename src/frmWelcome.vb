''' <summary>
''' Setup interview page: welcome text only, nothing to save.
''' </summary>
Public Class frmWelcome

End Class
