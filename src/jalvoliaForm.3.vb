Partial Public Class jalvoliaForm
    Inherits System.Windows.Forms.Form

End Class
