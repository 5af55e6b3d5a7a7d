<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class jalvoliaForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents PictBoxChangeKeyboardColor As System.Windows.Forms.PictureBox
    Friend WithEvents PictBoxHelp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxWWW As System.Windows.Forms.PictureBox
    Friend WithEvents PictBoxUCalLogo As System.Windows.Forms.PictureBox
    Friend WithEvents imgDebugStates As System.Windows.Forms.ImageList
End Class
