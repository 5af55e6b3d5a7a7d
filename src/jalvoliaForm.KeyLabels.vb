Option Strict Off

Partial Public Class jalvoliaForm
    Inherits System.Windows.Forms.Form

    '//  BEGIN:  keyboard key labels
    '//  END:  keyboard key labels

End Class
