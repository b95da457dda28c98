''' <summary>
''' Setup interview page: directions text only, nothing to save.
''' </summary>
Public Class frmDirections

End Class
