Option Strict On
Option Explicit On 

Imports jalvolia.jalvolia
Imports System.Threading
#If Not PocketPC Then
Imports Microsoft.Win32
#End If

Partial Public Class jalvoliaForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' These fields are declared WithEvents so handlers elsewhere in the class can attach through
    ''' Handles clauses. Renaming or removing a field breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Assigning a new Timer to this field moves any Handles-bound handlers to the new instance and
    ''' detaches them from the old one.
    ''' </summary>
    Friend WithEvents WaitTimer As System.Windows.Forms.Timer
    Friend WithEvents StatusBarPanelWaitStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ImageListWaitingIcons As System.Windows.Forms.ImageList
    Friend WithEvents GroupBoxFlags As System.Windows.Forms.GroupBox
    Friend WithEvents imageListFlags As System.Windows.Forms.ImageList
    Friend WithEvents RadioButtonSystemFlags As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUserFlags As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBoxFlagsLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFlagsRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFlagsStopView As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFlagsView As System.Windows.Forms.MenuItem
    Friend WithEvents ComboBoxFlagsSelectView As System.Windows.Forms.ComboBox
    Friend WithEvents panelCalculator As System.Windows.Forms.Panel
    ''' <summary>
    ''' PictureBoxF and PictureBoxZ lack the Key prefix that the other key boxes use. Any Handles
    ''' clause must use these exact names, so renaming one to match the pattern means updating those
    ''' clauses too.
    ''' </summary>
    Friend WithEvents PictureBoxF As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyE As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyD As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyC As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyB As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyA As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyG As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyL As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyK As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyJ As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyI As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyH As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyArrowLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyArrowDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyArrowRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyArrowUp As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyM As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyDelete As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyP As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyO As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyN As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxZ As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyY As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyX As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyW As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyV As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyU As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyT As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyS As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyR As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyQ As System.Windows.Forms.PictureBox

#End Region

End Class
