''' <summary>
''' Declares the frmUPDATA_mr class, which has no members here.
''' </summary>
Public Class frmUPDATA_mr

End Class
