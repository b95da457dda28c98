''' <summary>
''' Setup interview page: setup complete text only, nothing to save.
''' </summary>
Public Class frmComplete

End Class
