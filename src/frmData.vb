''' <summary>
''' Declares the class frmData with an empty body that adds no members or logic.
''' </summary>
Public Class frmData

End Class
