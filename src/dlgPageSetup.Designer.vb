Partial Public Class dlgPageSetup
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(dlgPageSetup))
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab5 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.uTabPrinter = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.uePaperWidth = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.txtPrinterName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.ucmbPaperSize = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.uoPrintOrientation = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.uoColorMode = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ucmbPaperFrom = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.ucmbPrintQuality = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.btnLookupPrinter = New System.Windows.Forms.Button
        Me.uePaperHeight = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.ueMarginTop = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.uchkAlignHCenter = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.uchkAlignVCenter = New Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Me.ueMarginBottom = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.ueMarginLeft = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.ueMarginRight = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.c1cmdFontBold = New C1.Win.C1Command.C1Command
        Me.c1cmdFontItalic = New C1.Win.C1Command.C1Command
        Me.c1cmdFontUnderLine = New C1.Win.C1Command.C1Command
        Me.c1cmdAlignLeft = New C1.Win.C1Command.C1Command
        Me.c1cmdAlignCenter = New C1.Win.C1Command.C1Command
        Me.c1cmdAlignRight = New C1.Win.C1Command.C1Command
        Me.C1CommandControl1 = New C1.Win.C1Command.C1CommandControl
        Me.ucmbFontSize = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.C1CommandControl2 = New C1.Win.C1Command.C1CommandControl
        Me.ucmbFont = New Infragistics.Win.UltraWinEditors.UltraFontNameEditor
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.btnInsertSymbols = New System.Windows.Forms.Button
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.rtfHeader = New System.Windows.Forms.RichTextBox
        Me.mnuInsertSymbols = New System.Windows.Forms.ContextMenu
        Me.ucmbFooterAlign = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.btnFooterFont = New System.Windows.Forms.Button
        Me.utxtFooter = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnPopupMenu = New System.Windows.Forms.Button
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ueFixedRowHeight = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.btnFixedRowBackColor = New System.Windows.Forms.Button
        Me.btnFixedRowFont = New System.Windows.Forms.Button
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ueGridWidth = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.uoGridStyle = New Infragistics.Win.UltraWinEditors.UltraOptionSet
        Me.Label26 = New System.Windows.Forms.Label
        Me.btnGridColorFixed = New System.Windows.Forms.Button
        Me.btnGridColor = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ueFrozenRows = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.ueDefaultRowHeight = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.Label27 = New System.Windows.Forms.Label
        Me.btnBodyBackColor = New System.Windows.Forms.Button
        Me.btnBodyFont = New System.Windows.Forms.Button
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.ueFrozenCols = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.ueMergeStartFixedRow = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.ueMergeStartCol = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.ucmbMergeCells = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.ueMergeEndCol = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.ueMergeEndFixedRow = New Infragistics.Win.UltraWinEditors.UltraNumericEditor
        Me.UltraTabPageControl5 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.vsCols = New ReportSetup.PSFlexGrid(Me.components)
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Page1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me.lblFixedRowSample = New System.Windows.Forms.Label
        Me.lblBodySample = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.uTabPrinter.SuspendLayout()
        CType(Me.uoPrintOrientation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.uoColorMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.C1ToolBar1.SuspendLayout()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHeader.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.uoGridStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.UltraTabPageControl5.SuspendLayout()
        CType(Me.vsCols, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Page1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Page1.SuspendLayout()
        Me.SuspendLayout()
        '
        'uTabPrinter
        '
        Me.uTabPrinter.Controls.Add(Me.uePaperWidth)
        Me.uTabPrinter.Controls.Add(Me.txtPrinterName)
        Me.uTabPrinter.Controls.Add(Me.ucmbPaperSize)
        Me.uTabPrinter.Controls.Add(Me.uoPrintOrientation)
        Me.uTabPrinter.Controls.Add(Me.Label1)
        Me.uTabPrinter.Controls.Add(Me.Label2)
        Me.uTabPrinter.Controls.Add(Me.Label3)
        Me.uTabPrinter.Controls.Add(Me.Label4)
        Me.uTabPrinter.Controls.Add(Me.Label5)
        Me.uTabPrinter.Controls.Add(Me.Label6)
        Me.uTabPrinter.Controls.Add(Me.uoColorMode)
        Me.uTabPrinter.Controls.Add(Me.Label7)
        Me.uTabPrinter.Controls.Add(Me.Label8)
        Me.uTabPrinter.Controls.Add(Me.ucmbPaperFrom)
        Me.uTabPrinter.Controls.Add(Me.ucmbPrintQuality)
        Me.uTabPrinter.Controls.Add(Me.btnLookupPrinter)
        Me.uTabPrinter.Controls.Add(Me.uePaperHeight)
        Me.uTabPrinter.Location = New System.Drawing.Point(2, 21)
        Me.uTabPrinter.Name = "uTabPrinter"
        Me.uTabPrinter.Size = New System.Drawing.Size(476, 249)
        '
        'uePaperWidth
        '
        Me.uePaperWidth.AutoSize = False
        Me.uePaperWidth.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.uePaperWidth.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uePaperWidth.FormatString = "0.00"
        Me.uePaperWidth.Location = New System.Drawing.Point(80, 72)
        Me.uePaperWidth.MinValue = 0
        Me.uePaperWidth.Name = "uePaperWidth"
        Me.uePaperWidth.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.uePaperWidth.PromptChar = " "c
        Me.uePaperWidth.Size = New System.Drawing.Size(144, 21)
        Me.uePaperWidth.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.uePaperWidth.TabIndex = 18
        '
        'txtPrinterName
        '
        Me.txtPrinterName.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.txtPrinterName.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.txtPrinterName.Location = New System.Drawing.Point(80, 8)
        Me.txtPrinterName.Name = "txtPrinterName"
        Me.txtPrinterName.ReadOnly = True
        Me.txtPrinterName.Size = New System.Drawing.Size(360, 19)
        Me.txtPrinterName.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.txtPrinterName, "打印机名称")
        '
        'ucmbPaperSize
        '
        Me.ucmbPaperSize.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbPaperSize.DropDownListWidth = -1
        Me.ucmbPaperSize.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbPaperSize.Location = New System.Drawing.Point(80, 40)
        Me.ucmbPaperSize.Name = "ucmbPaperSize"
        Me.ucmbPaperSize.TabIndex = 3
        Me.ucmbPaperSize.Text = Nothing
        '
        'uoPrintOrientation
        '
        Me.uoPrintOrientation.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uoPrintOrientation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uoPrintOrientation.ItemAppearance = Appearance1
        Me.uoPrintOrientation.ItemOrigin = New System.Drawing.Point(72, 8)
        ValueListItem1.DataValue = False
        ValueListItem1.DisplayText = "纵向"
        ValueListItem2.DataValue = True
        ValueListItem2.DisplayText = "横向"
        Me.uoPrintOrientation.Items.Add(ValueListItem1)
        Me.uoPrintOrientation.Items.Add(ValueListItem2)
        Me.uoPrintOrientation.ItemSpacingVertical = 8
        Me.uoPrintOrientation.Location = New System.Drawing.Point(8, 160)
        Me.uoPrintOrientation.Name = "uoPrintOrientation"
        Me.uoPrintOrientation.Size = New System.Drawing.Size(216, 64)
        Me.uoPrintOrientation.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "打印机："
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(248, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "纸张来源："
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(248, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "打印质量："
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(248, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "颜色显示："
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(8, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "纸张幅度："
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(8, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "宽度(mm)："
        '
        'uoColorMode
        '
        Me.uoColorMode.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uoColorMode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Appearance2.BackColor = System.Drawing.Color.Transparent
        Me.uoColorMode.ItemAppearance = Appearance2
        Me.uoColorMode.ItemOrigin = New System.Drawing.Point(72, 8)
        ValueListItem3.DataValue = False
        ValueListItem3.DisplayText = "灰度级"
        ValueListItem4.DataValue = True
        ValueListItem4.DisplayText = "彩色"
        Me.uoColorMode.Items.Add(ValueListItem3)
        Me.uoColorMode.Items.Add(ValueListItem4)
        Me.uoColorMode.ItemSpacingVertical = 8
        Me.uoColorMode.Location = New System.Drawing.Point(248, 160)
        Me.uoColorMode.Name = "uoColorMode"
        Me.uoColorMode.Size = New System.Drawing.Size(216, 64)
        Me.uoColorMode.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(8, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "高度(mm)："
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(8, 144)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "方向："
        '
        'ucmbPaperFrom
        '
        Me.ucmbPaperFrom.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbPaperFrom.DropDownListWidth = -1
        Me.ucmbPaperFrom.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbPaperFrom.Location = New System.Drawing.Point(328, 72)
        Me.ucmbPaperFrom.Name = "ucmbPaperFrom"
        Me.ucmbPaperFrom.Size = New System.Drawing.Size(136, 21)
        Me.ucmbPaperFrom.TabIndex = 9
        Me.ucmbPaperFrom.Text = Nothing
        '
        'ucmbPrintQuality
        '
        Me.ucmbPrintQuality.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbPrintQuality.DropDownListWidth = -1
        Me.ucmbPrintQuality.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbPrintQuality.Location = New System.Drawing.Point(328, 104)
        Me.ucmbPrintQuality.Name = "ucmbPrintQuality"
        Me.ucmbPrintQuality.Size = New System.Drawing.Size(136, 21)
        Me.ucmbPrintQuality.TabIndex = 11
        Me.ucmbPrintQuality.Text = Nothing
        '
        'btnLookupPrinter
        '
        Me.btnLookupPrinter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLookupPrinter.Image = CType(resources.GetObject("btnLookupPrinter.Image"), System.Drawing.Image)
        Me.btnLookupPrinter.Location = New System.Drawing.Point(440, 8)
        Me.btnLookupPrinter.Name = "btnLookupPrinter"
        Me.btnLookupPrinter.Size = New System.Drawing.Size(19, 19)
        Me.btnLookupPrinter.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnLookupPrinter, "选择打印机")
        '
        'uePaperHeight
        '
        Me.uePaperHeight.AutoSize = False
        Me.uePaperHeight.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.uePaperHeight.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uePaperHeight.FormatString = "0.00"
        Me.uePaperHeight.Location = New System.Drawing.Point(80, 104)
        Me.uePaperHeight.MinValue = 0
        Me.uePaperHeight.Name = "uePaperHeight"
        Me.uePaperHeight.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.uePaperHeight.PromptChar = " "c
        Me.uePaperHeight.Size = New System.Drawing.Size(144, 21)
        Me.uePaperHeight.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.uePaperHeight.TabIndex = 18
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.ueMarginTop)
        Me.UltraTabPageControl2.Controls.Add(Me.uchkAlignHCenter)
        Me.UltraTabPageControl2.Controls.Add(Me.Label22)
        Me.UltraTabPageControl2.Controls.Add(Me.Label13)
        Me.UltraTabPageControl2.Controls.Add(Me.Label9)
        Me.UltraTabPageControl2.Controls.Add(Me.Label10)
        Me.UltraTabPageControl2.Controls.Add(Me.Label11)
        Me.UltraTabPageControl2.Controls.Add(Me.Label12)
        Me.UltraTabPageControl2.Controls.Add(Me.Label23)
        Me.UltraTabPageControl2.Controls.Add(Me.Label24)
        Me.UltraTabPageControl2.Controls.Add(Me.Label25)
        Me.UltraTabPageControl2.Controls.Add(Me.uchkAlignVCenter)
        Me.UltraTabPageControl2.Controls.Add(Me.ueMarginBottom)
        Me.UltraTabPageControl2.Controls.Add(Me.ueMarginLeft)
        Me.UltraTabPageControl2.Controls.Add(Me.ueMarginRight)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(476, 249)
        '
        'ueMarginTop
        '
        Me.ueMarginTop.AutoSize = False
        Me.ueMarginTop.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMarginTop.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMarginTop.FormatString = "0.00"
        Me.ueMarginTop.Location = New System.Drawing.Point(96, 16)
        Me.ueMarginTop.MinValue = 0
        Me.ueMarginTop.Name = "ueMarginTop"
        Me.ueMarginTop.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.ueMarginTop.PromptChar = " "c
        Me.ueMarginTop.Size = New System.Drawing.Size(144, 21)
        Me.ueMarginTop.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMarginTop.TabIndex = 19
        '
        'uchkAlignHCenter
        '
        Me.uchkAlignHCenter.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uchkAlignHCenter.Location = New System.Drawing.Point(104, 168)
        Me.uchkAlignHCenter.Name = "uchkAlignHCenter"
        Me.uchkAlignHCenter.Size = New System.Drawing.Size(136, 16)
        Me.uchkAlignHCenter.TabIndex = 9
        Me.uchkAlignHCenter.Text = "水平居中"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(256, 16)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 24)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "毫米"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(16, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "居中方式："
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(16, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "上边距："
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(16, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "下边距："
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(16, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "左边距："
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(16, 112)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 16)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "右边距："
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Location = New System.Drawing.Point(256, 48)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(32, 24)
        Me.Label23.TabIndex = 8
        Me.Label23.Text = "毫米"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(256, 80)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(32, 24)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "毫米"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(256, 112)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(32, 24)
        Me.Label25.TabIndex = 8
        Me.Label25.Text = "毫米"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'uchkAlignVCenter
        '
        Me.uchkAlignVCenter.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uchkAlignVCenter.Location = New System.Drawing.Point(104, 200)
        Me.uchkAlignVCenter.Name = "uchkAlignVCenter"
        Me.uchkAlignVCenter.Size = New System.Drawing.Size(136, 16)
        Me.uchkAlignVCenter.TabIndex = 9
        Me.uchkAlignVCenter.Text = "垂直居中"
        '
        'ueMarginBottom
        '
        Me.ueMarginBottom.AutoSize = False
        Me.ueMarginBottom.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMarginBottom.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMarginBottom.FormatString = "0.00"
        Me.ueMarginBottom.Location = New System.Drawing.Point(96, 48)
        Me.ueMarginBottom.MinValue = 0
        Me.ueMarginBottom.Name = "ueMarginBottom"
        Me.ueMarginBottom.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.ueMarginBottom.PromptChar = " "c
        Me.ueMarginBottom.Size = New System.Drawing.Size(144, 21)
        Me.ueMarginBottom.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMarginBottom.TabIndex = 19
        '
        'ueMarginLeft
        '
        Me.ueMarginLeft.AutoSize = False
        Me.ueMarginLeft.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMarginLeft.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMarginLeft.FormatString = "0.00"
        Me.ueMarginLeft.Location = New System.Drawing.Point(96, 80)
        Me.ueMarginLeft.MinValue = 0
        Me.ueMarginLeft.Name = "ueMarginLeft"
        Me.ueMarginLeft.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.ueMarginLeft.PromptChar = " "c
        Me.ueMarginLeft.Size = New System.Drawing.Size(144, 21)
        Me.ueMarginLeft.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMarginLeft.TabIndex = 19
        '
        'ueMarginRight
        '
        Me.ueMarginRight.AutoSize = False
        Me.ueMarginRight.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMarginRight.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMarginRight.FormatString = "0.00"
        Me.ueMarginRight.Location = New System.Drawing.Point(96, 112)
        Me.ueMarginRight.MinValue = 0
        Me.ueMarginRight.Name = "ueMarginRight"
        Me.ueMarginRight.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.ueMarginRight.PromptChar = " "c
        Me.ueMarginRight.Size = New System.Drawing.Size(144, 21)
        Me.ueMarginRight.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMarginRight.TabIndex = 19
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.C1ToolBar1)
        Me.UltraTabPageControl3.Controls.Add(Me.btnInsertSymbols)
        Me.UltraTabPageControl3.Controls.Add(Me.pnlHeader)
        Me.UltraTabPageControl3.Controls.Add(Me.ucmbFooterAlign)
        Me.UltraTabPageControl3.Controls.Add(Me.Label14)
        Me.UltraTabPageControl3.Controls.Add(Me.Label17)
        Me.UltraTabPageControl3.Controls.Add(Me.btnFooterFont)
        Me.UltraTabPageControl3.Controls.Add(Me.utxtFooter)
        Me.UltraTabPageControl3.Controls.Add(Me.Label15)
        Me.UltraTabPageControl3.Controls.Add(Me.btnPopupMenu)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(476, 249)
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink9)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink8)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink2)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink3)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink4)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink5)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink6)
        Me.C1ToolBar1.CommandLinks.Add(Me.C1CommandLink7)
        Me.C1ToolBar1.Controls.Add(Me.ucmbFont)
        Me.C1ToolBar1.Controls.Add(Me.ucmbFontSize)
        Me.C1ToolBar1.Location = New System.Drawing.Point(8, 24)
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(326, 25)
        Me.C1ToolBar1.Text = "C1ToolBar1"
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.c1cmdFontBold)
        Me.C1CommandHolder1.Commands.Add(Me.c1cmdFontItalic)
        Me.C1CommandHolder1.Commands.Add(Me.c1cmdFontUnderLine)
        Me.C1CommandHolder1.Commands.Add(Me.c1cmdAlignLeft)
        Me.C1CommandHolder1.Commands.Add(Me.c1cmdAlignCenter)
        Me.C1CommandHolder1.Commands.Add(Me.c1cmdAlignRight)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl1)
        Me.C1CommandHolder1.Commands.Add(Me.C1CommandControl2)
        Me.C1CommandHolder1.ImageList = Me.ImageList1
        Me.C1CommandHolder1.Owner = Me
        '
        'c1cmdFontBold
        '
        Me.c1cmdFontBold.ImageIndex = 0
        Me.c1cmdFontBold.Name = "c1cmdFontBold"
        '
        'c1cmdFontItalic
        '
        Me.c1cmdFontItalic.ImageIndex = 1
        Me.c1cmdFontItalic.Name = "c1cmdFontItalic"
        '
        'c1cmdFontUnderLine
        '
        Me.c1cmdFontUnderLine.ImageIndex = 2
        Me.c1cmdFontUnderLine.Name = "c1cmdFontUnderLine"
        '
        'c1cmdAlignLeft
        '
        Me.c1cmdAlignLeft.ImageIndex = 3
        Me.c1cmdAlignLeft.Name = "c1cmdAlignLeft"
        '
        'c1cmdAlignCenter
        '
        Me.c1cmdAlignCenter.ImageIndex = 4
        Me.c1cmdAlignCenter.Name = "c1cmdAlignCenter"
        '
        'c1cmdAlignRight
        '
        Me.c1cmdAlignRight.ImageIndex = 5
        Me.c1cmdAlignRight.Name = "c1cmdAlignRight"
        '
        'C1CommandControl1
        '
        Me.C1CommandControl1.Control = Me.ucmbFontSize
        Me.C1CommandControl1.Name = "C1CommandControl1"
        '
        'ucmbFontSize
        '
        Me.ucmbFontSize.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbFontSize.DropDownListWidth = -1
        Me.ucmbFontSize.Location = New System.Drawing.Point(122, 2)
        Me.ucmbFontSize.Name = "ucmbFontSize"
        Me.ucmbFontSize.Size = New System.Drawing.Size(56, 21)
        Me.ucmbFontSize.TabIndex = 15
        Me.ucmbFontSize.TabStop = False
        Me.ucmbFontSize.Text = Nothing
        '
        'C1CommandControl2
        '
        Me.C1CommandControl2.Control = Me.ucmbFont
        Me.C1CommandControl2.Name = "C1CommandControl2"
        '
        'ucmbFont
        '
        Me.ucmbFont.AutoSize = False
        Me.ucmbFont.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbFont.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbFont.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ucmbFont.Location = New System.Drawing.Point(4, 2)
        Me.ucmbFont.Name = "ucmbFont"
        Me.ucmbFont.Size = New System.Drawing.Size(112, 21)
        Me.ucmbFont.TabIndex = 11
        Me.ucmbFont.TabStop = False
        Me.ucmbFont.Text = Nothing
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.Command = Me.C1CommandControl2
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.Command = Me.C1CommandControl1
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.Command = Me.c1cmdFontBold
        Me.C1CommandLink2.Text = "New Command"
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.Command = Me.c1cmdFontItalic
        Me.C1CommandLink3.Text = "New Command"
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.Command = Me.c1cmdFontUnderLine
        Me.C1CommandLink4.Text = "New Command"
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.Command = Me.c1cmdAlignLeft
        Me.C1CommandLink5.Text = "New Command"
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.Command = Me.c1cmdAlignCenter
        Me.C1CommandLink6.Text = "New Command"
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.Command = Me.c1cmdAlignRight
        Me.C1CommandLink7.Text = "New Command"
        '
        'btnInsertSymbols
        '
        Me.btnInsertSymbols.BackColor = System.Drawing.SystemColors.Control
        Me.btnInsertSymbols.Location = New System.Drawing.Point(392, 24)
        Me.btnInsertSymbols.Name = "btnInsertSymbols"
        Me.btnInsertSymbols.Size = New System.Drawing.Size(56, 24)
        Me.btnInsertSymbols.TabIndex = 14
        Me.btnInsertSymbols.Tag = "@@PageNo@@"
        Me.btnInsertSymbols.Text = "页号"
        '
        'pnlHeader
        '
        Me.pnlHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlHeader.Controls.Add(Me.rtfHeader)
        Me.pnlHeader.Location = New System.Drawing.Point(8, 56)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(456, 72)
        Me.pnlHeader.TabIndex = 13
        '
        'rtfHeader
        '
        Me.rtfHeader.AcceptsTab = True
        Me.rtfHeader.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtfHeader.ContextMenu = Me.mnuInsertSymbols
        Me.rtfHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfHeader.HideSelection = False
        Me.rtfHeader.Location = New System.Drawing.Point(0, 0)
        Me.rtfHeader.Name = "rtfHeader"
        Me.rtfHeader.ShowSelectionMargin = True
        Me.rtfHeader.Size = New System.Drawing.Size(454, 70)
        Me.rtfHeader.TabIndex = 0
        Me.rtfHeader.Text = ""
        '
        'ucmbFooterAlign
        '
        Me.ucmbFooterAlign.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbFooterAlign.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbFooterAlign.Location = New System.Drawing.Point(248, 216)
        Me.ucmbFooterAlign.Name = "ucmbFooterAlign"
        Me.ucmbFooterAlign.Size = New System.Drawing.Size(104, 21)
        Me.ucmbFooterAlign.TabIndex = 10
        Me.ucmbFooterAlign.Text = Nothing
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(8, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(88, 16)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "页脚："
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(8, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "页眉："
        '
        'btnFooterFont
        '
        Me.btnFooterFont.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFooterFont.Location = New System.Drawing.Point(8, 216)
        Me.btnFooterFont.Name = "btnFooterFont"
        Me.btnFooterFont.Size = New System.Drawing.Size(104, 24)
        Me.btnFooterFont.TabIndex = 3
        Me.btnFooterFont.Text = "页脚字体(&F)..."
        '
        'utxtFooter
        '
        Appearance3.TextHAlign = Infragistics.Win.HAlign.Left
        Appearance3.TextVAlign = Infragistics.Win.VAlign.Top
        Me.utxtFooter.Appearance = Appearance3
        Me.utxtFooter.AutoSize = False
        Me.utxtFooter.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.utxtFooter.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.utxtFooter.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.utxtFooter.Location = New System.Drawing.Point(8, 152)
        Me.utxtFooter.Multiline = True
        Me.utxtFooter.Name = "utxtFooter"
        Me.utxtFooter.Size = New System.Drawing.Size(456, 56)
        Me.utxtFooter.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(168, 216)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "页脚对齐："
        '
        'btnPopupMenu
        '
        Me.btnPopupMenu.BackColor = System.Drawing.SystemColors.Control
        Me.btnPopupMenu.Image = CType(resources.GetObject("btnPopupMenu.Image"), System.Drawing.Image)
        Me.btnPopupMenu.Location = New System.Drawing.Point(448, 24)
        Me.btnPopupMenu.Name = "btnPopupMenu"
        Me.btnPopupMenu.Size = New System.Drawing.Size(16, 24)
        Me.btnPopupMenu.TabIndex = 14
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.GroupBox1)
        Me.UltraTabPageControl4.Controls.Add(Me.GroupBox2)
        Me.UltraTabPageControl4.Controls.Add(Me.GroupBox3)
        Me.UltraTabPageControl4.Controls.Add(Me.GroupBox4)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(476, 249)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ueFixedRowHeight)
        Me.GroupBox1.Controls.Add(Me.btnFixedRowBackColor)
        Me.GroupBox1.Controls.Add(Me.btnFixedRowFont)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 96)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "列标题格式"
        '
        'ueFixedRowHeight
        '
        Me.ueFixedRowHeight.AutoSize = False
        Me.ueFixedRowHeight.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueFixedRowHeight.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueFixedRowHeight.FormatString = "0.00"
        Me.ueFixedRowHeight.Location = New System.Drawing.Point(96, 64)
        Me.ueFixedRowHeight.MinValue = 0
        Me.ueFixedRowHeight.Name = "ueFixedRowHeight"
        Me.ueFixedRowHeight.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.ueFixedRowHeight.PromptChar = " "c
        Me.ueFixedRowHeight.Size = New System.Drawing.Size(80, 21)
        Me.ueFixedRowHeight.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueFixedRowHeight.TabIndex = 20
        '
        'btnFixedRowBackColor
        '
        Me.btnFixedRowBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFixedRowBackColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnFixedRowBackColor.Location = New System.Drawing.Point(104, 24)
        Me.btnFixedRowBackColor.Name = "btnFixedRowBackColor"
        Me.btnFixedRowBackColor.Size = New System.Drawing.Size(96, 24)
        Me.btnFixedRowBackColor.TabIndex = 1
        Me.btnFixedRowBackColor.Text = "背景色(&B)..."
        '
        'btnFixedRowFont
        '
        Me.btnFixedRowFont.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFixedRowFont.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnFixedRowFont.Location = New System.Drawing.Point(8, 24)
        Me.btnFixedRowFont.Name = "btnFixedRowFont"
        Me.btnFixedRowFont.Size = New System.Drawing.Size(88, 24)
        Me.btnFixedRowFont.TabIndex = 1
        Me.btnFixedRowFont.Text = "字体(&F)..."
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(176, 64)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 24)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "毫米"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(8, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(88, 16)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "标题行高(&H)："
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ueGridWidth)
        Me.GroupBox2.Controls.Add(Me.uoGridStyle)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.btnGridColorFixed)
        Me.GroupBox2.Controls.Add(Me.btnGridColor)
        Me.GroupBox2.Location = New System.Drawing.Point(232, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(232, 96)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "格线"
        '
        'ueGridWidth
        '
        Me.ueGridWidth.AutoSize = False
        Me.ueGridWidth.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueGridWidth.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueGridWidth.FormatString = ""
        Me.ueGridWidth.Location = New System.Drawing.Point(120, 40)
        Me.ueGridWidth.MaxValue = 10
        Me.ueGridWidth.MinValue = 0
        Me.ueGridWidth.Name = "ueGridWidth"
        Me.ueGridWidth.PromptChar = " "c
        Me.ueGridWidth.Size = New System.Drawing.Size(96, 21)
        Me.ueGridWidth.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueGridWidth.TabIndex = 20
        '
        'uoGridStyle
        '
        Me.uoGridStyle.BorderStyle = Infragistics.Win.UIElementBorderStyle.None
        Me.uoGridStyle.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.uoGridStyle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.uoGridStyle.ItemAppearance = Appearance4
        ValueListItem5.DataValue = CType(1, Short)
        ValueListItem5.DisplayText = "横线"
        ValueListItem6.DataValue = CType(2, Short)
        ValueListItem6.DisplayText = "竖线"
        ValueListItem7.DataValue = CType(0, Short)
        ValueListItem7.DisplayText = "横竖线"
        Me.uoGridStyle.Items.Add(ValueListItem5)
        Me.uoGridStyle.Items.Add(ValueListItem6)
        Me.uoGridStyle.Items.Add(ValueListItem7)
        Me.uoGridStyle.ItemSpacingHorizontal = 32
        Me.uoGridStyle.ItemSpacingVertical = 8
        Me.uoGridStyle.Location = New System.Drawing.Point(8, 16)
        Me.uoGridStyle.Name = "uoGridStyle"
        Me.uoGridStyle.Size = New System.Drawing.Size(216, 24)
        Me.uoGridStyle.TabIndex = 8
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Location = New System.Drawing.Point(8, 40)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 24)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "格线宽度："
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnGridColorFixed
        '
        Me.btnGridColorFixed.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGridColorFixed.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnGridColorFixed.Location = New System.Drawing.Point(8, 64)
        Me.btnGridColorFixed.Name = "btnGridColorFixed"
        Me.btnGridColorFixed.Size = New System.Drawing.Size(96, 24)
        Me.btnGridColorFixed.TabIndex = 1
        Me.btnGridColorFixed.Text = "标题格线颜色"
        Me.ToolTip1.SetToolTip(Me.btnGridColorFixed, "标题格线颜色")
        '
        'btnGridColor
        '
        Me.btnGridColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnGridColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnGridColor.Location = New System.Drawing.Point(120, 64)
        Me.btnGridColor.Name = "btnGridColor"
        Me.btnGridColor.Size = New System.Drawing.Size(96, 24)
        Me.btnGridColor.TabIndex = 1
        Me.btnGridColor.Text = "表体格线颜色"
        Me.ToolTip1.SetToolTip(Me.btnGridColor, "表体格线颜色")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ueFrozenRows)
        Me.GroupBox3.Controls.Add(Me.ueDefaultRowHeight)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.btnBodyBackColor)
        Me.GroupBox3.Controls.Add(Me.btnBodyFont)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.ueFrozenCols)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 112)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 128)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "表体格式"
        '
        'ueFrozenRows
        '
        Me.ueFrozenRows.AutoSize = False
        Me.ueFrozenRows.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueFrozenRows.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueFrozenRows.FormatString = "0"
        Me.ueFrozenRows.Location = New System.Drawing.Point(96, 76)
        Me.ueFrozenRows.MinValue = 0
        Me.ueFrozenRows.Name = "ueFrozenRows"
        Me.ueFrozenRows.PromptChar = " "c
        Me.ueFrozenRows.Size = New System.Drawing.Size(104, 21)
        Me.ueFrozenRows.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueFrozenRows.TabIndex = 20
        '
        'ueDefaultRowHeight
        '
        Appearance5.TextHAlign = Infragistics.Win.HAlign.Center
        Me.ueDefaultRowHeight.Appearance = Appearance5
        Me.ueDefaultRowHeight.AutoSize = False
        Me.ueDefaultRowHeight.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueDefaultRowHeight.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueDefaultRowHeight.FormatString = "0.00"
        Me.ueDefaultRowHeight.Location = New System.Drawing.Point(96, 48)
        Me.ueDefaultRowHeight.MinValue = 0
        Me.ueDefaultRowHeight.Name = "ueDefaultRowHeight"
        Me.ueDefaultRowHeight.NumericType = Infragistics.Win.UltraWinEditors.NumericType.[Double]
        Me.ueDefaultRowHeight.PromptChar = " "c
        Me.ueDefaultRowHeight.Size = New System.Drawing.Size(80, 21)
        Me.ueDefaultRowHeight.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueDefaultRowHeight.TabIndex = 20
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(8, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(88, 16)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "默认行高(&H)："
        '
        'btnBodyBackColor
        '
        Me.btnBodyBackColor.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBodyBackColor.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnBodyBackColor.Location = New System.Drawing.Point(104, 16)
        Me.btnBodyBackColor.Name = "btnBodyBackColor"
        Me.btnBodyBackColor.Size = New System.Drawing.Size(96, 24)
        Me.btnBodyBackColor.TabIndex = 1
        Me.btnBodyBackColor.Text = "背景色(&B)..."
        '
        'btnBodyFont
        '
        Me.btnBodyFont.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBodyFont.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnBodyFont.Location = New System.Drawing.Point(8, 16)
        Me.btnBodyFont.Name = "btnBodyFont"
        Me.btnBodyFont.Size = New System.Drawing.Size(88, 24)
        Me.btnBodyFont.TabIndex = 1
        Me.btnBodyFont.Text = "字体(&F)..."
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(176, 48)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(32, 24)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "毫米"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(8, 76)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(88, 16)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "冻结行数(&R)："
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Location = New System.Drawing.Point(8, 104)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(88, 16)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "冻结列数(&R)："
        '
        'ueFrozenCols
        '
        Me.ueFrozenCols.AutoSize = False
        Me.ueFrozenCols.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueFrozenCols.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueFrozenCols.FormatString = "0"
        Me.ueFrozenCols.Location = New System.Drawing.Point(96, 104)
        Me.ueFrozenCols.MinValue = 0
        Me.ueFrozenCols.Name = "ueFrozenCols"
        Me.ueFrozenCols.PromptChar = " "c
        Me.ueFrozenCols.Size = New System.Drawing.Size(104, 21)
        Me.ueFrozenCols.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueFrozenCols.TabIndex = 20
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ueMergeStartFixedRow)
        Me.GroupBox4.Controls.Add(Me.ueMergeStartCol)
        Me.GroupBox4.Controls.Add(Me.ucmbMergeCells)
        Me.GroupBox4.Controls.Add(Me.Label31)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label34)
        Me.GroupBox4.Controls.Add(Me.Label35)
        Me.GroupBox4.Controls.Add(Me.Label32)
        Me.GroupBox4.Controls.Add(Me.ueMergeEndCol)
        Me.GroupBox4.Controls.Add(Me.ueMergeEndFixedRow)
        Me.GroupBox4.Location = New System.Drawing.Point(232, 112)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(232, 128)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "单元格合并"
        '
        'ueMergeStartFixedRow
        '
        Me.ueMergeStartFixedRow.AutoSize = False
        Me.ueMergeStartFixedRow.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMergeStartFixedRow.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMergeStartFixedRow.FormatString = "0"
        Me.ueMergeStartFixedRow.Location = New System.Drawing.Point(80, 88)
        Me.ueMergeStartFixedRow.MinValue = 0
        Me.ueMergeStartFixedRow.Name = "ueMergeStartFixedRow"
        Me.ueMergeStartFixedRow.PromptChar = " "c
        Me.ueMergeStartFixedRow.Size = New System.Drawing.Size(56, 21)
        Me.ueMergeStartFixedRow.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMergeStartFixedRow.TabIndex = 20
        '
        'ueMergeStartCol
        '
        Me.ueMergeStartCol.AutoSize = False
        Me.ueMergeStartCol.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMergeStartCol.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMergeStartCol.FormatString = "0"
        Me.ueMergeStartCol.Location = New System.Drawing.Point(80, 56)
        Me.ueMergeStartCol.MinValue = 0
        Me.ueMergeStartCol.Name = "ueMergeStartCol"
        Me.ueMergeStartCol.PromptChar = " "c
        Me.ueMergeStartCol.Size = New System.Drawing.Size(56, 21)
        Me.ueMergeStartCol.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMergeStartCol.TabIndex = 20
        '
        'ucmbMergeCells
        '
        Me.ucmbMergeCells.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ucmbMergeCells.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        Me.ucmbMergeCells.Location = New System.Drawing.Point(80, 24)
        Me.ucmbMergeCells.Name = "ucmbMergeCells"
        Me.ucmbMergeCells.Size = New System.Drawing.Size(136, 21)
        Me.ucmbMergeCells.TabIndex = 7
        Me.ucmbMergeCells.Text = Nothing
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Location = New System.Drawing.Point(8, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(72, 16)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "合并方式："
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(8, 56)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 16)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "合并表体列："
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(136, 56)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(24, 24)
        Me.Label34.TabIndex = 2
        Me.Label34.Text = "到"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(136, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(24, 24)
        Me.Label35.TabIndex = 2
        Me.Label35.Text = "到"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Location = New System.Drawing.Point(8, 88)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(80, 16)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "合并标题行："
        '
        'ueMergeEndCol
        '
        Me.ueMergeEndCol.AutoSize = False
        Me.ueMergeEndCol.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMergeEndCol.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMergeEndCol.FormatString = "0"
        Me.ueMergeEndCol.Location = New System.Drawing.Point(160, 56)
        Me.ueMergeEndCol.MinValue = 0
        Me.ueMergeEndCol.Name = "ueMergeEndCol"
        Me.ueMergeEndCol.PromptChar = " "c
        Me.ueMergeEndCol.Size = New System.Drawing.Size(56, 21)
        Me.ueMergeEndCol.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMergeEndCol.TabIndex = 20
        '
        'ueMergeEndFixedRow
        '
        Me.ueMergeEndFixedRow.AutoSize = False
        Me.ueMergeEndFixedRow.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.OfficeXP
        Me.ueMergeEndFixedRow.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.ueMergeEndFixedRow.FormatString = "0"
        Me.ueMergeEndFixedRow.Location = New System.Drawing.Point(160, 88)
        Me.ueMergeEndFixedRow.MinValue = 0
        Me.ueMergeEndFixedRow.Name = "ueMergeEndFixedRow"
        Me.ueMergeEndFixedRow.PromptChar = " "c
        Me.ueMergeEndFixedRow.Size = New System.Drawing.Size(56, 21)
        Me.ueMergeEndFixedRow.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.ueMergeEndFixedRow.TabIndex = 20
        '
        'UltraTabPageControl5
        '
        Me.UltraTabPageControl5.Controls.Add(Me.vsCols)
        Me.UltraTabPageControl5.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl5.Name = "UltraTabPageControl5"
        Me.UltraTabPageControl5.Size = New System.Drawing.Size(476, 249)
        '
        'vsCols
        '
        Me.vsCols.BackColor = System.Drawing.SystemColors.Window
        Me.vsCols.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vsCols.ColumnInfo = "9,0,0,0,0,75,Columns:0{Width:80;Caption:""列名"";TextAlignFixed:CenterCenter;}" & vbTab & "1{Width:49;Caption:""数据" & vbCrLf & "类型"";TextAlignFixed:CenterCenter;}" & vbTab & "2{Width:41;Caption:""对齐"";TextAlignFixed:CenterCenter;}" & vbTab & "3{Width:42;Caption:""列宽" & vbCrLf & "(mm)"";TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & vbTab & "4{Width:39;Caption:""系统" & vbCrLf & "隐藏"";DataType:System.Boolean;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & "5{Width:39;Caption:""用户" & vbCrLf & "隐藏"";DataType:System.Boolean;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & vbTab & "6{Width:46;Caption:""前景色"";TextAlignFixed:CenterCenter;}" & vbTab & "7{Width:42;Caption:""背景色"";TextAlignFixed:CenterCenter;}" & vbTab & "8{Width:63;Caption:""数据格式"";TextAlignFixed:CenterCenter;}" & vbTab
        Me.vsCols.ExtendLastCol = True
        Me.vsCols.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vsCols.Location = New System.Drawing.Point(8, 8)
        Me.vsCols.Name = "vsCols"
        Me.vsCols.Rows.Count = 12
        Me.vsCols.Size = New System.Drawing.Size(464, 232)
        Me.vsCols.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOK.Location = New System.Drawing.Point(296, 296)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(88, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "确认(&O)"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(400, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 24)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "取消(&C)"
        '
        'Page1
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Appearance6.BackColor2 = System.Drawing.Color.FromArgb(192, 192, 255)
        Appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Me.Page1.ActiveTabAppearance = Appearance6
        Me.Page1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.Page1.Controls.Add(Me.uTabPrinter)
        Me.Page1.Controls.Add(Me.UltraTabPageControl2)
        Me.Page1.Controls.Add(Me.UltraTabPageControl3)
        Me.Page1.Controls.Add(Me.UltraTabPageControl4)
        Me.Page1.Controls.Add(Me.UltraTabPageControl5)
        Me.Page1.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.Page1.Location = New System.Drawing.Point(8, 8)
        Me.Page1.Name = "Page1"
        Me.Page1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.Page1.Size = New System.Drawing.Size(480, 272)
        Me.Page1.Style = Infragistics.Win.UltraWinTabControl.UltraTabControlStyle.VisualStudio
        Me.Page1.TabIndex = 1
        UltraTab1.Key = "Printer"
        UltraTab1.TabPage = Me.uTabPrinter
        UltraTab1.Text = "打印机"
        UltraTab2.Key = "Margin"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "页边距"
        UltraTab3.Key = "HeaderFooter"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "页眉/页脚"
        UltraTab4.Key = "GeneralFormat"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "报表格式(一般)"
        UltraTab5.Key = "AdvancedFormat"
        UltraTab5.TabPage = Me.UltraTabPageControl5
        UltraTab5.Text = "报表格式(高级)"
        Me.Page1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4, UltraTab5})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(476, 249)
        '
        'lblFixedRowSample
        '
        Me.lblFixedRowSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFixedRowSample.Location = New System.Drawing.Point(8, 288)
        Me.lblFixedRowSample.Name = "lblFixedRowSample"
        Me.lblFixedRowSample.Size = New System.Drawing.Size(120, 32)
        Me.lblFixedRowSample.TabIndex = 2
        Me.lblFixedRowSample.Text = "列标题样式"
        Me.lblFixedRowSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBodySample
        '
        Me.lblBodySample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBodySample.Location = New System.Drawing.Point(152, 288)
        Me.lblBodySample.Name = "lblBodySample"
        Me.lblBodySample.Size = New System.Drawing.Size(120, 32)
        Me.lblBodySample.TabIndex = 2
        Me.lblBodySample.Text = "表体样式"
        Me.lblBodySample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dlgPageSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(499, 327)
        Me.Controls.Add(Me.lblFixedRowSample)
        Me.Controls.Add(Me.Page1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblBodySample)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPageSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "页面设置"
        Me.uTabPrinter.ResumeLayout(False)
        CType(Me.uoPrintOrientation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.uoColorMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.C1ToolBar1.ResumeLayout(False)
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHeader.ResumeLayout(False)
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.uoGridStyle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.UltraTabPageControl5.ResumeLayout(False)
        CType(Me.vsCols, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Page1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Page1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
