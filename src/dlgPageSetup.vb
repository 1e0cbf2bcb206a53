' Declares a Windows Forms dialog for page and print setup: its controls (tab pages, numeric
' editors, combo and option editors, font and color buttons, a rich-text header box, a footer
' editor and a command toolbar) and the public fields that other code reads and writes around it.
' Construction runs the base Form constructor and then InitializeComponent. Dispose releases the
' components container before the base Form cleans up. The public fields are plain fields with no
' validation, so a caller can set them before the form is shown and read them back afterwards.
Imports System.Drawing.Printing

Partial Public Class dlgPageSetup
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' The base Form has to be constructed before InitializeComponent runs, so the form already
	''' exists when its controls are set up.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' A disposing value of True means an explicit Dispose call rather than finalization, and only
	''' then are managed components released. The base call runs in both cases.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			' components stays Nothing until something assigns it, so this check avoids a
			' NullReferenceException for a form that holds no container-owned components.
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' This always runs, even when disposing is False, so the Form's own window handle and
		' child controls are released by the base class.
		MyBase.Dispose(disposing)
	End Sub

	''' <summary>
	''' Holds the components that are released as a group in Dispose. It is private, so only this
	''' class can add to or replace it.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Declaring a field WithEvents lets Handles clauses bind to it. Assigning a new control to one
	''' of these fields moves those handlers to the new instance, and the old one stops raising into
	''' this form.
	''' </summary>
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	''' <summary>
	''' Despite its name, Page1 is the Infragistics tab control itself, and the UltraTabPageControl
	''' fields below are its pages.
	''' </summary>
	Friend WithEvents Page1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
	Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
	Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
	Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
	Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
	Friend WithEvents UltraTabPageControl5 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label17 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
	Friend WithEvents Label31 As System.Windows.Forms.Label
	Friend WithEvents Label32 As System.Windows.Forms.Label
	Friend WithEvents Label33 As System.Windows.Forms.Label
	Friend WithEvents Label34 As System.Windows.Forms.Label
	Friend WithEvents Label35 As System.Windows.Forms.Label
	''' <summary>
	''' The option sets hold one choice out of several, while the check editors below hold
	''' independent on/off flags.
	''' </summary>
	Friend WithEvents uoPrintOrientation As Infragistics.Win.UltraWinEditors.UltraOptionSet
	Friend WithEvents uoColorMode As Infragistics.Win.UltraWinEditors.UltraOptionSet
	Friend WithEvents uchkAlignHCenter As Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Friend WithEvents uchkAlignVCenter As Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Friend WithEvents vsCols As ReportSetup.PSFlexGrid
	Friend WithEvents ucmbPaperSize As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents ucmbPaperFrom As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents ucmbPrintQuality As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents btnLookupPrinter As System.Windows.Forms.Button
	Friend WithEvents txtPrinterName As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents btnFixedRowFont As System.Windows.Forms.Button
	Friend WithEvents btnFixedRowBackColor As System.Windows.Forms.Button
	Friend WithEvents uoGridStyle As Infragistics.Win.UltraWinEditors.UltraOptionSet
	Friend WithEvents btnGridColorFixed As System.Windows.Forms.Button
	Friend WithEvents btnGridColor As System.Windows.Forms.Button
	Friend WithEvents btnBodyBackColor As System.Windows.Forms.Button
	Friend WithEvents btnBodyFont As System.Windows.Forms.Button
	Friend WithEvents ucmbMergeCells As Infragistics.Win.UltraWinEditors.UltraComboEditor
	''' <summary>
	''' The numeric editors hold each paper size, margin, row height, frozen and merge value as a
	''' number, so no text parsing is needed when they are read.
	''' </summary>
	Friend WithEvents uePaperWidth As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents uePaperHeight As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMarginTop As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMarginBottom As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMarginLeft As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMarginRight As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueFixedRowHeight As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueGridWidth As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueDefaultRowHeight As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueFrozenRows As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueFrozenCols As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMergeStartCol As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMergeEndCol As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMergeStartFixedRow As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents ueMergeEndFixedRow As Infragistics.Win.UltraWinEditors.UltraNumericEditor
	Friend WithEvents lblFixedRowSample As System.Windows.Forms.Label
	Friend WithEvents lblBodySample As System.Windows.Forms.Label
	''' <summary>
	''' The header is a RichTextBox, so its text can carry mixed formatting. The footer is a plain
	''' text editor, so its font, color and alignment are kept in the separate PageFooter fields
	''' instead.
	''' </summary>
	Friend WithEvents rtfHeader As System.Windows.Forms.RichTextBox
	Friend WithEvents utxtFooter As Infragistics.Win.UltraWinEditors.UltraTextEditor
	Friend WithEvents btnFooterFont As System.Windows.Forms.Button
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents ucmbFooterAlign As Infragistics.Win.UltraWinEditors.UltraComboEditor
	Friend WithEvents uTabPrinter As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents ucmbFont As Infragistics.Win.UltraWinEditors.UltraFontNameEditor
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents pnlHeader As System.Windows.Forms.Panel
	Friend WithEvents btnInsertSymbols As System.Windows.Forms.Button
	Friend WithEvents btnPopupMenu As System.Windows.Forms.Button
	Friend WithEvents mnuInsertSymbols As System.Windows.Forms.ContextMenu
	''' <summary>
	''' The C1Command objects are the actions, and the C1CommandLink and C1CommandControl objects
	''' place them on C1ToolBar1. One command can therefore appear in several places while keeping
	''' one state.
	''' </summary>
	Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
	Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
	Friend WithEvents c1cmdFontBold As C1.Win.C1Command.C1Command
	Friend WithEvents c1cmdFontItalic As C1.Win.C1Command.C1Command
	Friend WithEvents c1cmdFontUnderLine As C1.Win.C1Command.C1Command
	Friend WithEvents c1cmdAlignLeft As C1.Win.C1Command.C1Command
	Friend WithEvents c1cmdAlignCenter As C1.Win.C1Command.C1Command
	Friend WithEvents c1cmdAlignRight As C1.Win.C1Command.C1Command
	Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandControl1 As C1.Win.C1Command.C1CommandControl
	Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
	Friend WithEvents C1CommandControl2 As C1.Win.C1Command.C1CommandControl
	Friend WithEvents ucmbFontSize As Infragistics.Win.UltraWinEditors.UltraComboEditor
#End Region

	''' <summary>
	''' This field shares its name with its type. Inside this class, a bare PrinterSettings refers
	''' to the field, and it is Nothing until assigned.
	''' </summary>
	Private PrinterSettings As PrinterSettings
	''' <summary>
	''' These public fields are the values exchanged with the calling code. Anything set before the
	''' form is shown can be read back after it closes, because the form object outlives its window
	''' until it is disposed.
	''' </summary>
	Public PrinterName As String						'Printer Name to use
	Public PageSettings As PageSettings					'Current output printer page settings
	Public FlexFormat As clsFlexFormat					'Current FlexGrid formattting
	Public InsertSymbols As clsInsertSymbols			'Collection of Insert Symbol objects

	Public PageHeader As String							'Page Header Text
	Public PageFooter As String							'Page Footer Text
	''' <summary>
	''' Font is a reference type, so the caller and this form share one Font instance. Disposing it
	''' on either side affects the other.
	''' </summary>
	Public PageFooterFont As Font						'Page Footer Font
	Public PageFooterForeColor As Color					'Page Footer Forecolor
	''' <summary>
	''' The alignment uses the C1FlexGrid enumeration rather than a Windows Forms type, so any value
	''' copied from a HorizontalAlignment or ContentAlignment must be converted.
	''' </summary>
	Public PageFooterAlign As C1.Win.C1FlexGrid.TextAlignEnum	  'Page Footer Alignment
	''' <summary>
	''' These two flags are independent, so both can be True at once, which centers the content both
	''' horizontally and vertically.
	''' </summary>
	Public AlignHCenter As Boolean
	Public AlignVCenter As Boolean
	''' <summary>
	''' Private flag, False when the form is created, and only code inside this class can change it.
	''' </summary>
	Private bFillingData As Boolean

End Class
