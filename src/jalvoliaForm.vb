Partial Public Class jalvoliaForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Holds the components created by the designer that are not controls, such as the timers and
    ''' image lists; it stays Nothing until something is added to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one moves every
    ''' Handles-bound event handler to the new instance and detaches it from the old one. Replace
    ''' the control by assigning the field, not by adding a second control to the form.
    ''' </summary>
    Friend WithEvents panelVarDisplay As System.Windows.Forms.Panel
    ''' <summary>
    ''' A TabControl reports SelectedIndex as -1 when it holds no TabPages, and SelectedIndexChanged
    ''' also fires when code sets the index, so handlers that index TabPages by the selection must
    ''' expect both cases.
    ''' </summary>
    Friend WithEvents tabVarDisplay As System.Windows.Forms.TabControl
    ''' <summary>
    ''' OpenFileDialog is a component, not a control, so it never appears in the form's Controls
    ''' collection. Its FileName is meaningful only after ShowDialog returns DialogResult.OK; a
    ''' cancelled dialog leaves the earlier FileName in place.
    ''' </summary>
    Friend WithEvents OpenFileDialogJalvoLia As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' A StatusBar draws its StatusBarPanel objects only when ShowPanels is True. With ShowPanels
    ''' False it shows its own Text, and the panel fields declared below still exist but are not
    ''' shown.
    ''' </summary>
    Friend WithEvents StatusBarJalvoLia As System.Windows.Forms.StatusBar
    Friend WithEvents panelProject As System.Windows.Forms.Panel
    ''' <summary>
    ''' TreeView.SelectedNode is Nothing until a node is selected and again after the selected node
    ''' is removed, so code that reads it must check for Nothing before using it.
    ''' </summary>
    Friend WithEvents treeViewHomeDirectory As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Assigning a new Image to a PictureBox does not dispose the image it held before, so code
    ''' that swaps images often keeps the old ones alive until they are disposed or collected.
    ''' </summary>
    Friend WithEvents pictBoxGrobDisplay As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' A MainMenu appears only once it is assigned to the form's Menu property. Its MenuItem fields
    ''' form a tree through each item's MenuItems collection; parent items raise Popup before
    ''' opening and leaf items raise Click.
    ''' </summary>
    Friend WithEvents MainMenuJalvoLia As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItemExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDebug As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemHelpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAbout As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemWWW As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAddProject As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemTool As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemProjectManager As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRemoveProject As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Controls that use an ImageList choose images by ImageIndex, an offset into Images, so
    ''' inserting or removing an image shifts every later index that other controls rely on.
    ''' </summary>
    Friend WithEvents imgHPDirListView As System.Windows.Forms.ImageList
    ''' <summary>
    ''' If a MenuItem's Text is a single hyphen, it is drawn as a separator line rather than a
    ''' selectable item.
    ''' </summary>
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemReloadProject As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ListView shows column headers and per-column SubItems only when its View is Details; in
    ''' the other views the ColumnHeader fields have no visible effect.
    ''' </summary>
    Friend WithEvents ListViewStack As System.Windows.Forms.ListView
    ''' <summary>
    ''' A ColumnHeader Width of -1 sizes the column to its widest item and -2 to its header text; a
    ''' fixed width clips longer text.
    ''' </summary>
    Friend WithEvents ColumnHeaderStack As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' StatusBarPanel text does not wrap; with AutoSize set to None the panel keeps its Width and
    ''' cuts off longer text, such as a long directory path.
    ''' </summary>
    Friend WithEvents StatusBarPanelCurrentHPDirectory As System.Windows.Forms.StatusBarPanel
    Friend WithEvents PictureBoxEval As System.Windows.Forms.PictureBox
    Friend WithEvents ColumnHeaderLevelNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusBarPanelCurrentVar As System.Windows.Forms.StatusBarPanel
    ''' <summary>
    ''' Every image in an ImageList shares the list's ImageSize and ColorDepth, and images added at
    ''' other sizes are scaled to fit, so state icons should be drawn at that size.
    ''' </summary>
    Friend WithEvents imgEVALStates As System.Windows.Forms.ImageList
    ''' <summary>
    ''' A GroupBox is a container: hiding or disabling it hides or disables each child as well. A
    ''' child's Enabled or Visible then reads False even though its own setting is kept and returns
    ''' when the group is shown or enabled again.
    ''' </summary>
    Friend WithEvents GroupBoxDebug As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A PictureBox cannot take keyboard focus, so these image buttons respond only to the mouse;
    ''' Tab skips them, and Enter or Space never raises their Click.
    ''' </summary>
    Friend WithEvents PictureBoxDBug As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxSSTNoDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxSSTDown As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxCont As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKill As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxHalt As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' A MenuItem's Shortcut key raises its Click even while the menu is closed, but only when the
    ''' item is Enabled, so disabling an item also blocks its shortcut.
    ''' </summary>
    Friend WithEvents MenuItemEvalProgram As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemStartDebugging As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemStepInto As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemStepOver As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemContinue As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemStopDebugging As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Checked on a MenuItem does not flip by itself when the item is clicked; any check mark shown
    ''' for a toggled state has to be set by a handler.
    ''' </summary>
    Friend WithEvents MenuItemInsertHALT As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRemoveHALT As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemRemoveAllHALTs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' FontDialog.Font and ColorDialog.Color hold the user's choice only after ShowDialog returns
    ''' OK; on Cancel they keep whatever value was assigned before the dialog opened.
    ''' </summary>
    Friend WithEvents FontDialogJalvoLia As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialogJalvoLia As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' These fields are declared WithEvents so handlers elsewhere in the class can attach through
    ''' Handles clauses. Renaming or removing a field breaks every Handles clause that names it.
    ''' </summary>
    Friend WithEvents MenuItemPreference As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can update the
    ''' status bar panels directly without Invoke. Tick does not fire while that thread is busy.
    ''' </summary>
    ''' <summary>
    ''' Assigning a new Timer to this field moves any Handles-bound handlers to the new instance and
    ''' detaches them from the old one.
    ''' </summary>
    Friend WithEvents WaitTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' A StatusBarPanel shows an Icon object, not an Image, so a picture taken from
    ''' ImageListWaitingIcons must be converted to an Icon before it can be placed on this panel.
    ''' </summary>
    Friend WithEvents StatusBarPanelWaitStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ImageListWaitingIcons As System.Windows.Forms.ImageList
    ''' <summary>
    ''' RadioButtons in the same container are mutually exclusive automatically. Checking one
    ''' unchecks the other, and CheckedChanged fires on both, so a handler shared by
    ''' RadioButtonSystemFlags and RadioButtonUserFlags should act only when Checked is True.
    ''' </summary>
    Friend WithEvents GroupBoxFlags As System.Windows.Forms.GroupBox
    Friend WithEvents imageListFlags As System.Windows.Forms.ImageList
    Friend WithEvents RadioButtonSystemFlags As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonUserFlags As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBoxFlagsLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFlagsRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxFlagsStopView As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemView As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemFlagsView As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 when nothing is chosen. SelectedIndexChanged fires when
    ''' code assigns the index as well as when the user picks an entry, so setting it during setup
    ''' runs the handler.
    ''' </summary>
    Friend WithEvents ComboBoxFlagsSelectView As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Moving or hiding a Panel moves or hides every control placed in it, because child locations
    ''' are relative to the panel.
    ''' </summary>
    Friend WithEvents panelCalculator As System.Windows.Forms.Panel
    ''' <summary>
    ''' PictureBoxF and PictureBoxZ lack the Key prefix that the other key boxes use. Any Handles
    ''' clause must use these exact names, so renaming one to match the pattern means updating those
    ''' clauses too.
    ''' </summary>
    Friend WithEvents PictureBoxF As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each key is its own field, so there is no array to loop over. One handler can serve many
    ''' keys by listing them in a single Handles clause and telling them apart through the sender
    ''' argument cast to PictureBox.
    ''' </summary>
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
    Friend WithEvents PictureBoxKeyAlpha As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyEnter As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeySpace As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyPeriod As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The digit keys are declared out of numeric order. Field order in a class has no effect on
    ''' layout or tab order, which come from Location and TabIndex.
    ''' </summary>
    Friend WithEvents PictureBoxKey0 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyON As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' PictureBoxKeyADD pairs in name with keyLabel_PLUS, and PictureBoxKeyDelete with
    ''' keyLabel_Del, so searching for one word does not find both a key box and its label.
    ''' </summary>
    Friend WithEvents PictureBoxKeyADD As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' PictureBoxKeyRight and PictureBoxKeyLeft are separate from the four PictureBoxKeyArrow
    ''' boxes; a handler bound to one set never fires for the other.
    ''' </summary>
    Friend WithEvents PictureBoxKeyRight As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyMINUS As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyLeft As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyMULT As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKey7 As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Among sibling controls, the one at the front of the z-order is drawn on top and receives the
    ''' mouse, so overlapping panels hide one another by z-order, not by field order.
    ''' </summary>
    Friend WithEvents panelCalc As System.Windows.Forms.Panel
    Friend WithEvents panelCalc1 As System.Windows.Forms.Panel

    ''' <summary>
    ''' PictureBoxKeyRight_50g and PictureBoxKeyLeft_50g are further fields beside
    ''' PictureBoxKeyRight and PictureBoxKeyLeft, and each pair needs its own Handles entries.
    ''' </summary>
    Friend WithEvents PictureBoxKeyRight_50g As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxKeyLeft_50g As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' MenuItemReloadCurrentProject and MenuItemReloadProject are distinct items with distinct
    ''' Click events; nothing in these declarations ties them to a shared handler.
    ''' </summary>
    Friend WithEvents MenuItemReloadCurrentProject As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBarPanelKeyCount As System.Windows.Forms.StatusBarPanel
    ''' <summary>
    ''' Clicking one of these tool picture boxes does not raise the Click of a menu item with a
    ''' similar name, such as MenuItemRemoveCurrentProject, so shared behaviour must be wired to
    ''' both.
    ''' </summary>
    Friend WithEvents PictureBoxViewFlags As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxReloadCurrentProject As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxClearStack As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxPurgeVars As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxEvalTopObject As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxTools As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Visual Basic identifiers ignore case, so pictBoxGrobDisplay and PictBoxGrobDisplay would be
    ''' one name; these two fields stay distinct only through the NoDisplay suffix.
    ''' </summary>
    Friend WithEvents PictBoxGrobDisplayNoDisplay As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxSwitchViews As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemSwitchView As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBoxDebugLine As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ImageList.Images is zero-based and empty until images are added, and reading an index at or
    ''' past Count throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents imgDebugContinueStates As System.Windows.Forms.ImageList
    Friend WithEvents imgDebugKillStates As System.Windows.Forms.ImageList
    Friend WithEvents PictureBoxRemoveCurrentProject As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemRemoveCurrentProject As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBoxToolLine As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxRemoveAllHalts As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxClearAllFlags As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' In Details view the first column shows each item's Text and later columns show SubItems in
    ''' order, so the column order here must match the order in which values are added to each item.
    ''' </summary>
    Friend WithEvents ListViewLocalVariables As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderLocVarNames As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderLocVarValues As System.Windows.Forms.ColumnHeader
    Friend WithEvents PictureBoxViewLocVar_Stack As System.Windows.Forms.PictureBox
    Friend WithEvents imgDisplayStackOrLocVars As System.Windows.Forms.ImageList
    Friend WithEvents MenuItemViewLocVars_Stack As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' With no Image assigned, a PictureBox paints only its BackColor over its client area.
    ''' </summary>
    Friend WithEvents PictBoxColorEnabled As System.Windows.Forms.PictureBox
    Friend WithEvents PictBoxColorDisabled As System.Windows.Forms.PictureBox
    Friend WithEvents PictBoxUCalcDemo As System.Windows.Forms.PictureBox
    Friend WithEvents imgUCalcLogo As System.Windows.Forms.ImageList
    Friend WithEvents PictBoxLiteEditonScreen As System.Windows.Forms.PictureBox
    Friend WithEvents imgLiteEditionScreens As System.Windows.Forms.ImageList
    Friend WithEvents StatusBarPanelNumOfProjects As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MenuItemDisableAllHALTs As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' This timer also raises Tick on the UI thread, so the intro images can be changed from its
    ''' handler without marshalling.
    ''' </summary>
    Friend WithEvents IntroTimer As System.Windows.Forms.Timer
    Friend WithEvents PictureBoxEnableHalts As System.Windows.Forms.PictureBox
    Friend WithEvents imageListEnableAllHalts As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Panels appear in the order of the StatusBar's Panels collection, not in the order these
    ''' fields are declared.
    ''' </summary>
    Friend WithEvents StatusBarPanelRunningState As System.Windows.Forms.StatusBarPanel
    ''' <summary>
    ''' Unlike the picture boxes, a Button can take focus and raises Click for Enter or Space while
    ''' focused, as well as through PerformClick.
    ''' </summary>
    Friend WithEvents ButtonSpecial As System.Windows.Forms.Button
    Friend WithEvents MenuItemDownloadFreePrograms As System.Windows.Forms.MenuItem
    Friend WithEvents PictBoxUCalcDemo1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItemPreviewAdvancedEdition As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemViewAdvancedEditionDemo As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' While UseMnemonic is True, a Label treats an ampersand as a mnemonic prefix. Key text that
    ''' contains &amp; then shows an underlined letter instead of the symbol unless it is written as
    ''' &amp;&amp; or UseMnemonic is turned off.
    ''' </summary>
    Friend WithEvents keyLabel_MULT As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Del As System.Windows.Forms.Label
    Friend WithEvents keyLabel_A As System.Windows.Forms.Label
    Friend WithEvents keyLabel_I As System.Windows.Forms.Label
    Friend WithEvents keyLabel_G As System.Windows.Forms.Label
    Friend WithEvents keyLabel_H As System.Windows.Forms.Label
    Friend WithEvents keyLabel_F As System.Windows.Forms.Label
    Friend WithEvents keyLabel_E As System.Windows.Forms.Label
    Friend WithEvents keyLabel_B As System.Windows.Forms.Label
    Friend WithEvents keyLabel_C As System.Windows.Forms.Label
    Friend WithEvents keyLabel_D As System.Windows.Forms.Label
    ''' <summary>
    ''' If a label sits over its key's picture box, clicks on the label's area reach the label, not
    ''' the box beneath, so both Click events must be handled for the whole key face to respond.
    ''' </summary>
    Friend WithEvents keyLabel_W As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Y As System.Windows.Forms.Label
    Friend WithEvents keyLabel_X As System.Windows.Forms.Label
    Friend WithEvents keyLabel_V As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Z As System.Windows.Forms.Label
    Friend WithEvents keyLabel_R As System.Windows.Forms.Label
    Friend WithEvents keyLabel_T As System.Windows.Forms.Label
    Friend WithEvents keyLabel_S As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Q As System.Windows.Forms.Label
    Friend WithEvents keyLabel_U As System.Windows.Forms.Label
    Friend WithEvents keyLabel_N As System.Windows.Forms.Label
    Friend WithEvents keyLabel_P As System.Windows.Forms.Label
    Friend WithEvents keyLabel_O As System.Windows.Forms.Label
    Friend WithEvents keyLabel_M As System.Windows.Forms.Label
    Friend WithEvents keyLabel_J As System.Windows.Forms.Label
    Friend WithEvents keyLabel_K As System.Windows.Forms.Label
    Friend WithEvents keyLabel_L As System.Windows.Forms.Label
    Friend WithEvents keyLabel_9 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_8 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_7 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_ALPHA As System.Windows.Forms.Label
    Friend WithEvents keyLabel_3 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_2 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_1 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_RIGHT As System.Windows.Forms.Label
    Friend WithEvents keyLabel_PLUS As System.Windows.Forms.Label
    Friend WithEvents keyLabel_6 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_5 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_4 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_LEFT As System.Windows.Forms.Label
    Friend WithEvents keyLabel_MINUS As System.Windows.Forms.Label
    Friend WithEvents keyLabel_0 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_ENTER As System.Windows.Forms.Label
    Friend WithEvents keyLabel_SPACE As System.Windows.Forms.Label
    Friend WithEvents keyLabel_PERIOD As System.Windows.Forms.Label
    ''' <summary>
    ''' Because identifiers ignore case, keyLabel_Right and keyLabel_Left would clash with
    ''' keyLabel_RIGHT and keyLabel_LEFT; the 2 suffix keeps these names apart, and they do not
    ''' follow the PictureBoxKeyArrow naming.
    ''' </summary>
    Friend WithEvents keyLabel_Down As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Right2 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Left2 As System.Windows.Forms.Label
    Friend WithEvents keyLabel_Up As System.Windows.Forms.Label
    ''' <summary>
    ''' With SizeMode set to Normal, a PictureBox draws its Image at full size from the top-left
    ''' corner and clips the rest; StretchImage or Zoom scale the image to the box.
    ''' </summary>
    Friend WithEvents PictBoxUCalcAdvanced As System.Windows.Forms.PictureBox
#End Region
    ''' <summary>
    ''' Rectangle is a structure, so until it is assigned this field holds an empty rectangle with
    ''' zero location and size, never Nothing.
    ''' </summary>
    Public myTabRect As Rectangle
    ''' <summary>
    ''' Dim at class level declares a Private field, so only this class can see it. It starts at 0
    ''' until it is assigned.
    ''' </summary>
    Dim gTestTokenIndex As Integer

End Class
