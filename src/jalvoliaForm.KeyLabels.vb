Option Strict Off

Partial Public Class jalvoliaForm

    '//  BEGIN:  keyboard key labels
    '//  END:  keyboard key labels

End Class
