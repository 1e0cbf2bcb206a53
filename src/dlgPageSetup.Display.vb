' Loads page-setup state into the dialog's controls and writes the user's edits back into that
' state. Display is the entry point. It sets bFillingData, copies PrinterName, PageSettings, the
' footer fields and FlexFormat into the editors and lists, then clears the flag. Every change
' handler returns early while the flag is set, so filling the controls does not write back into
' the settings. The paper-size, paper-source and print-quality lists come from PrinterSettings and
' are rebuilt whenever the printer name changes. Paper sizes and margins are held in hundredths of
' an inch and row heights and widths in pixels at 96 per inch, and both are shown to the user in
' millimetres through the conversion helpers.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports ComFun
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win

Partial Public Class dlgPageSetup
    Inherits System.Windows.Forms.Form

#Region " Drawing utilities "

    '---- convert to millimeters (approximately) ----
    Private Function ConvertPaperSize(ByVal n As Integer) As Single
        ' PageSettings sizes and margins are in hundredths of an inch, so 100 becomes 25.4 mm and
        ' a Letter width of 850 becomes 215.9 mm.
        Return n * 25.4 / 100
    End Function

    Private Function DeConvertPaperSize(ByVal n As Single) As Integer
        ' Inverse of ConvertPaperSize. The Single result is rounded to an Integer on return, so 10
        ' mm gives 39.37 and is stored as 39, which reads back as 9.906 mm.
        Return n * 100 / 25.4
    End Function

    Private Function ConvertPixelToMM(ByVal n As Integer) As Single
        ' Assumes 96 pixels per inch, so 96 px is 25.4 mm and 24 px is 6.35 mm.
        Return n * 25.4 / 96
    End Function

    Private Function ConvertMMToPixel(ByVal sMM As Single) As Integer
        ' Inverse of ConvertPixelToMM, rounded to a whole pixel on return: 5 mm gives 18.9 and
        ' becomes 19 px.
        Return sMM * 96 / 25.4
    End Function

#End Region

#Region " Page-setup control functions "

    '------------------------------------------------
    '---- Initialize the controls on the form
    '------------------------------------------------
    Public Sub Display()

        ' Must be set before any control is assigned. Each change handler below exits while it is
        ' True, so the assignments in this method do not write back into PageSettings or the
        ' footer properties.
        bFillingData = True

        txtPrinterName.Text = PrinterName

        ' Runs first so that PrinterSettings exists and the printer-dependent lists are rebuilt
        ' before the remaining editors are filled.
        DisplayPrinterPage()

        '---- Printer Setup ----
        uoPrintOrientation.Value = PageSettings.Landscape        '---- Portrait/Landscape ----

        uoColorMode.Value = PageSettings.Color '---- Color Mode ----

        '---- margins ----
        ueMarginTop.Value = ConvertPaperSize(PageSettings.Margins.Top)
        ueMarginBottom.Value = ConvertPaperSize(PageSettings.Margins.Bottom)
        ueMarginLeft.Value = ConvertPaperSize(PageSettings.Margins.Left)
        ueMarginRight.Value = ConvertPaperSize(PageSettings.Margins.Right)

        uchkAlignHCenter.Checked = AlignHCenter
        uchkAlignVCenter.Checked = AlignVCenter

        '---- Page Header and Footer ----
        LoadHeader()

        ' The footer text box previews the stored font and color, and SetutxtFooterAlign maps the
        ' stored alignment onto it.
        utxtFooter.Text = PageFooter
        utxtFooter.ForeColor = PageFooterForeColor
        utxtFooter.Font = PageFooterFont
        SetutxtFooterAlign(PageFooterAlign)

        ' Selects the list item whose DataValue equals the stored alignment. The items come from
        ' FillucmbFooterAlign, so with an empty list, or no match, the selection is left as it
        ' was.
        For Each it As ValueListItem In ucmbFooterAlign.Items
            If it.DataValue = PageFooterAlign Then
                ucmbFooterAlign.SelectedItem = it
                Exit For
            End If
        Next


        '---- lblFixedRowStyle and lblRowStyle ----
        With lblFixedRowSample
            .BackColor = FlexFormat.FixedRowBackColor
            .ForeColor = FlexFormat.FixedRowForeColor
            .Font = FlexFormat.FixedRowFont
        End With

        ' FlexFormat keeps row heights in pixels, and the editor shows millimetres, for example 24
        ' px shown as 6.35.
        ueFixedRowHeight.Value = ConvertPixelToMM(FlexFormat.FixedRowHeight)

        With lblBodySample
            .BackColor = FlexFormat.BodyBackColor
            .ForeColor = FlexFormat.BodyForeColor
            .Font = FlexFormat.BodyFont
        End With

        ueDefaultRowHeight.Value = ConvertPixelToMM(FlexFormat.DefaultRowHeight)

        '---- frozen cols and rows ----
        ueFrozenCols.Value = FlexFormat.FrozenCols
        ueFrozenRows.Value = FlexFormat.FrozenRows

        '---- Grid Lines ----
        uoGridStyle.Value = FlexFormat.GridLines
        ueGridWidth.Value = FlexFormat.GridWidth

        '---- Grid Color ----
        btnGridColor.ForeColor = FlexFormat.GridColor
        ' The grid colors are shown as the text color of their buttons, not as the button
        ' background.
        btnGridColorFixed.ForeColor = FlexFormat.GridColorFixed

        '---- Print Options ----
        For Each it As ValueListItem In ucmbMergeCells.Items
            ' Same lookup as the footer alignment. It matches the stored AllowMergingEnum value
            ' against the DataValues added by FillcmbMergeCells.
            If it.DataValue = FlexFormat.MergeCells Then
                ucmbMergeCells.SelectedItem = it
                Exit For
            End If
        Next

        ueMergeStartFixedRow.Value = FlexFormat.MergeStartFixedRow
        ueMergeEndFixedRow.Value = FlexFormat.MergeEndFixedRow
        ueMergeStartCol.Value = FlexFormat.MergeStartCol
        ueMergeEndCol.Value = FlexFormat.MergeEndCol

        '---- Columns ----
        FillvsCols()

        ' Cleared only after FillvsCols, so later user edits reach the change handlers.
        bFillingData = False

    End Sub

#End Region

#Region " Printer Page functions "

    '---------------------------------------------
    '---- Dispay the Printer setup page
    '---------------------------------------------
    Private Sub DisplayPrinterPage()

        ' Lazily created so the list fills and btnLookupPrinter_Click always have an object to
        ' work with.
        If PrinterSettings Is Nothing Then
            PrinterSettings = New PrinterSettings
        End If

        ' All three lists are cleared even when no valid printer is named, so they are left empty
        ' instead of showing another printer's entries.
        ucmbPaperSize.Items.Clear()
        ucmbPaperFrom.Items.Clear()
        ucmbPrintQuality.Items.Clear()

        '---- fill the controls ----
        If Not IsEmptyStr(PrinterName) Then
            ' Assigning the name and then checking IsValid tests whether that printer is
            ' installed. Only then are its paper sizes, sources and resolutions read.
            PrinterSettings.PrinterName = PrinterName
            If PrinterSettings.IsValid Then
                FillcmbPaperSize()
                FillcmbPaperFrom()
                FillcmbPrintQuality()
            End If
        End If

    End Sub

    '--------------------------------------------------------------
    '---- Fill the AllowMerging combo ----
    '--------------------------------------------------------------
    Private Sub FillcmbMergeCells()
        ' Each entry pairs an AllowMergingEnum value, stored as DataValue, with its display text.
        ' Display compares against that DataValue.
        With ucmbMergeCells.Items
            .Clear()
            .Add(AllowMergingEnum.None, "<无>")
            .Add(AllowMergingEnum.Free, "任意")
            .Add(AllowMergingEnum.RestrictRows, "合并行(上下合并)")
            .Add(AllowMergingEnum.RestrictCols, "合并列(左右合并)")
            .Add(AllowMergingEnum.RestrictAll, "严格合并行和列")
            .Add(AllowMergingEnum.FixedOnly, "合并标题行")
            .Add(AllowMergingEnum.Spill, "允许单元格溢出")
        End With
    End Sub

    '---- fill Paper Size ----
    Private Sub FillcmbPaperSize()
        Dim it As PaperSize

        With ucmbPaperSize.Items

            .Clear()
            ' Resetting to -1 means the list ends with no selection when no entry matches
            ' PageSettings.
            ucmbPaperSize.SelectedIndex = -1

            For Each it In PrinterSettings.PaperSizes
                ' Each PaperSize object is stored as DataValue for the selection handler. The
                ' label is its Kind plus its size rounded to whole millimetres, for example Letter
                ' 850x1100 shows as "Letter(216x279mm)".
                .Add(it, it.Kind.ToString & _
                    "(" & CInt(ConvertPaperSize(it.Width)) & "x" & CInt(ConvertPaperSize(it.Height)) & "mm)")
                ' Width and height are compared as well as Kind because several custom sizes can
                ' share the Custom kind. The loop does not exit on a match, so if several entries
                ' match, the last one is selected.
                If it.Kind = PageSettings.PaperSize.Kind And _
                   it.Height = PageSettings.PaperSize.Height And _
                   it.Width = PageSettings.PaperSize.Width Then
                    ' Count - 1 is the index of the item just added.
                    ucmbPaperSize.SelectedIndex = .Count - 1
                End If
            Next

        End With
    End Sub

    '---- fill Paper From ----
    Private Sub FillcmbPaperFrom()
        Dim it As PaperSource

        With ucmbPaperFrom.Items

            .Clear()
            ucmbPaperFrom.SelectedIndex = -1

            For Each it In PrinterSettings.PaperSources
                ' Sources are matched on Kind alone. As with paper sizes, the last matching entry
                ' stays selected.
                .Add(it, ModuleCommon.GetPaperFromDesc(it.Kind))
                If it.Kind = PageSettings.PaperSource.Kind Then
                    ucmbPaperFrom.SelectedIndex = .Count - 1
                End If
            Next

        End With
    End Sub

    '---- fill Print Quality ----
    Private Sub FillcmbPrintQuality()
        Dim it As PrinterResolution

        With ucmbPrintQuality.Items

            .Clear()
            ucmbPrintQuality.SelectedIndex = -1

            For Each it In PrinterSettings.PrinterResolutions
                ' Custom resolutions add X x Y to their label because the Kind text alone would
                ' not tell them apart. The match below compares X and Y for the same reason.
                If it.Kind = PrinterResolutionKind.Custom Then
                    .Add(it, ModuleCommon.GetPrinterResolutionDesc(it.Kind) & "(" & it.X & "x" & it.Y & ")")
                Else
                    .Add(it, ModuleCommon.GetPrinterResolutionDesc(it.Kind))
                End If
                If it.Kind = PageSettings.PrinterResolution.Kind And _
                   it.X = PageSettings.PrinterResolution.X And _
                   it.Y = PageSettings.PrinterResolution.Y Then
                    ucmbPrintQuality.SelectedIndex = .Count - 1
                End If
            Next

        End With
    End Sub

#End Region

#Region " Page header/footer "

    '-------------------------------------------------------
    '---- initialize the header footer align dropdown list
    '-------------------------------------------------------
    Private Sub FillucmbFooterAlign()

        ' Adds exactly the twelve alignments that SetutxtFooterAlign handles, in this order. The
        ' enum value is the DataValue that Display looks up.
        With ucmbFooterAlign.Items
            .Clear()
            Dim eAlign As C1.Win.C1FlexGrid.TextAlignEnum
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightTop
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
            eAlign = C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
            .Add(eAlign, ModuleCommon.GetAlignmentDesc(eAlign))
        End With

    End Sub

#End Region

#Region " Printer cells combo "

    Private Sub FillucmbFontSize()
        ' A fixed list of point sizes. The stored items are plain integers with no separate
        ' display text.
        With ucmbFontSize.Items
            .Clear()
            .Add(6)
            .Add(8)
            .Add(9)
            .Add(10)
            .Add(11)
            .Add(12)
            .Add(14)
            .Add(15)
            .Add(16)
            .Add(18)
            .Add(20)
            .Add(24)
            .Add(32)
        End With
    End Sub

#End Region

#Region " Columns "

    '--------------------------------------------
    '---- Fill the Columns list
    '--------------------------------------------
    Private Sub FillvsCols()
        Try
            ' Painting is suspended while rows are rebuilt. The Finally block turns it back on
            ' even when filling fails.
            vsCols.Redraw = False

            '---- remove all rows except header row ----
            With vsCols
                ' Truncating to the fixed count removes every data row and keeps the header rows.
                .Rows.Count = .Rows.Fixed
            End With

            '---- fill the cols ----
            Dim col As clsColumn
            With vsCols
                Dim i As Integer
                Dim inrow As Integer
                Dim sKey As String
                Dim cs As CellStyle
                ' Adds one grid row per FlexFormat.DisplayColumns entry, in list order. inrow is
                ' always the row just appended.
                For i = 0 To FlexFormat.DisplayColumns.Count - 1
                    col = FlexFormat.DisplayColumns.Item(i)
                    .Rows.Count += 1
                    inrow = .Rows.Count - 1
                    ' The width is shown in mm.
                    .Item(inrow, Enum_vsCol.ecolColName) = col.Desc
                    .Item(inrow, Enum_vsCol.ecolDataType) = col.DataTypeDesc
                    .Item(inrow, Enum_vsCol.ecolAlignment) = col.ColAlignDesc
                    ' Column widths are stored in pixels and shown in millimetres as text with two
                    ' decimals, so 100 px appears as "26.46".
                    .Item(inrow, Enum_vsCol.ecolWidth) = Format(ConvertPixelToMM(col.Width), "0.00")
                    .SetCellCheck(inrow, Enum_vsCol.ecolSysHidden, IIf(col.SysHidden, CheckEnum.Checked, CheckEnum.Unchecked))
                    .SetCellCheck(inrow, Enum_vsCol.ecolUserHidden, IIf(col.UserHidden, CheckEnum.Checked, CheckEnum.Unchecked))

                    ' Each row gets its own named style so each color cell can show a different
                    ' color. An existing style with the same name, for example from an earlier
                    ' fill, is reused instead of being added again.
                    sKey = "Cell-" & inrow & "ForeColor"
                    cs = .Styles.Item(sKey)
                    If cs Is Nothing Then
                        .Styles.Add(sKey)
                        cs = .Styles.Item(sKey)
                    End If
                    ' The column's text color is shown as the cell background, so the cell acts as
                    ' a color swatch.
                    cs.BackColor = col.ForeColor
                    .SetCellStyle(inrow, Enum_vsCol.ecolForeColor, cs)

                    sKey = "Cell-" & inrow & "BackColor"
                    cs = .Styles.Item(sKey)
                    If cs Is Nothing Then
                        .Styles.Add(sKey)
                        cs = .Styles.Item(sKey)
                    End If
                    cs.BackColor = col.BackColor
                    .SetCellStyle(inrow, Enum_vsCol.ecolBackColor, cs)

                    ' UserData ties the grid row back to the column by ColName, independent of the
                    ' displayed description.
                    .Rows(inrow).UserData = col.ColName
                Next
                .AutoSizeRows()
            End With

        Catch ex As System.Exception
            ' Errors are reported, not rethrown. Rows added before the failure stay in the grid.
            AlertError(ex)
        Finally
            vsCols.Redraw = True
        End Try

    End Sub


#End Region

#Region " Insert Symbols "
    Private Sub InitialmnuInsertSymbols()
        ' With no symbol list the menu is left as it is.
        If InsertSymbols Is Nothing Then
            Exit Sub
        End If

        Dim it As clsInsertSymbol
        Dim i As Integer
        Dim mnu As MenuItem
        ' Menu items are appended in the same order as InsertSymbols, so a menu item's Index
        ' equals its symbol's position in the list. mnuItemClick relies on this.
        For i = 0 To InsertSymbols.Count - 1
            it = InsertSymbols.Item(i)
            mnu = New MenuItem(it.Desc)
            mnu.Text = it.Desc
            AddHandler mnu.Click, AddressOf Me.mnuItemClick
            mnuInsertSymbols.MenuItems.Add(mnu)
        Next

    End Sub
    Private Sub mnuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        With btnInsertSymbols
            ' sender.Text is late-bound. The button label becomes the chosen description.
            .Text = sender.Text
            ' The chosen symbol is stored in the button's Tag. PerformClick then raises
            ' btnInsertSymbols_Click, which reads that Tag.
            .Tag = CType(InsertSymbols.Item(CType(sender, MenuItem).Index), clsInsertSymbol).Symbol
            .PerformClick()
        End With
    End Sub
#End Region

#Region " Display functions "
    Private Sub SetutxtFooterAlign(ByVal eAlign As C1.Win.C1FlexGrid.TextAlignEnum)
        ' Maps each C1 alignment to an Infragistics horizontal and vertical pair, with the General
        ' variants using HAlign.Default. Any other value leaves the footer's current alignment
        ' unchanged.
        Select Case eAlign

            Case C1.Win.C1FlexGrid.TextAlignEnum.LeftTop
                utxtFooter.Appearance.TextHAlign = HAlign.Left
                utxtFooter.Appearance.TextVAlign = VAlign.Top

            Case C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                utxtFooter.Appearance.TextHAlign = HAlign.Left
                utxtFooter.Appearance.TextVAlign = VAlign.Middle

            Case C1.Win.C1FlexGrid.TextAlignEnum.LeftBottom
                utxtFooter.Appearance.TextHAlign = HAlign.Left
                utxtFooter.Appearance.TextVAlign = VAlign.Bottom

            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterTop
                utxtFooter.Appearance.TextHAlign = HAlign.Center
                utxtFooter.Appearance.TextVAlign = VAlign.Top

            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                utxtFooter.Appearance.TextHAlign = HAlign.Center
                utxtFooter.Appearance.TextVAlign = VAlign.Middle

            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterBottom
                utxtFooter.Appearance.TextHAlign = HAlign.Center
                utxtFooter.Appearance.TextVAlign = VAlign.Bottom

            Case C1.Win.C1FlexGrid.TextAlignEnum.RightTop
                utxtFooter.Appearance.TextHAlign = HAlign.Right
                utxtFooter.Appearance.TextVAlign = VAlign.Top

            Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                utxtFooter.Appearance.TextHAlign = HAlign.Right
                utxtFooter.Appearance.TextVAlign = VAlign.Middle

            Case C1.Win.C1FlexGrid.TextAlignEnum.RightBottom
                utxtFooter.Appearance.TextHAlign = HAlign.Right
                utxtFooter.Appearance.TextVAlign = VAlign.Bottom

            Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralTop
                utxtFooter.Appearance.TextHAlign = HAlign.Default
                utxtFooter.Appearance.TextVAlign = VAlign.Top

            Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralCenter
                utxtFooter.Appearance.TextHAlign = HAlign.Default
                utxtFooter.Appearance.TextVAlign = VAlign.Middle

            Case C1.Win.C1FlexGrid.TextAlignEnum.GeneralBottom
                utxtFooter.Appearance.TextHAlign = HAlign.Default
                utxtFooter.Appearance.TextVAlign = VAlign.Bottom

        End Select
    End Sub

#End Region

#Region " Event Handlers "

    Private Sub btnLookupPrinter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLookupPrinter.Click
        Dim dFind As New PrintDialog
        ' The dialog works on a clone, so changes made in the print dialog, or a Cancel, never
        ' touch this form's PrinterSettings. Only the chosen name is copied back.
        dFind.PrinterSettings = CType(PrinterSettings.Clone, PrinterSettings)
        If dFind.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Changing the text raises txtPrinterName_ValueChanged, which rebuilds the
            ' printer-dependent lists.
            txtPrinterName.Text = dFind.PrinterSettings.PrinterName
        End If
    End Sub

    Private Sub ucmbPaperFrom_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbPaperFrom.SelectionChanged
        If bFillingData Then Exit Sub

        With ucmbPaperFrom
            ' SelectedItem is Nothing after the list is cleared or reset to -1. Such changes are
            ' ignored.
            If .SelectedItem Is Nothing Then Exit Sub
            PageSettings.PaperSource = CType(.SelectedItem.DataValue, PaperSource)
        End With
    End Sub

    Private Sub ucmbPaperSize_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbPaperSize.SelectionChanged
        If bFillingData Then Exit Sub

        With ucmbPaperSize
            If .SelectedItem Is Nothing Then Exit Sub
            ' The DataValue is the PaperSize object added by FillcmbPaperSize.
            PageSettings.PaperSize = CType(.SelectedItem.DataValue, PaperSize)
            uePaperHeight.Value = ConvertPaperSize(PageSettings.PaperSize.Height)
            uePaperWidth.Value = ConvertPaperSize(PageSettings.PaperSize.Width)
            ' The height and width editors are editable only for the Custom kind. For standard
            ' sizes they just show the size in millimetres.
            uePaperHeight.Enabled = (PageSettings.PaperSize.Kind = PaperKind.Custom)
            uePaperWidth.Enabled = (PageSettings.PaperSize.Kind = PaperKind.Custom)
        End With
    End Sub

    Private Sub ucmbPrintQuality_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbPrintQuality.SelectionChanged
        If bFillingData Then Exit Sub

        With ucmbPrintQuality
            If .SelectedItem Is Nothing Then Exit Sub
            PageSettings.PrinterResolution = CType(.SelectedItem.DataValue, PrinterResolution)
        End With
    End Sub

    Private Sub uoColorMode_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uoColorMode.ValueChanged
        If bFillingData Then Exit Sub
        ' The option set's value is assigned straight to the Boolean Color property, so its items
        ' must carry True and False values.
        PageSettings.Color = uoColorMode.Value
    End Sub

    Private Sub uoPrintOrientation_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uoPrintOrientation.ValueChanged
        If bFillingData Then Exit Sub
        ' Same pattern as color mode: the option value must be a Boolean for Landscape.
        PageSettings.Landscape = uoPrintOrientation.Value
    End Sub

    Private Sub txtPrinterName_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrinterName.ValueChanged
        If bFillingData Then Exit Sub
        ' Skips the rebuild when the text did not actually change.
        If PrinterName = txtPrinterName.Text Then Exit Sub

        PrinterName = txtPrinterName.Text
        ' Guarded so that refilling the lists does not raise their SelectionChanged handlers and
        ' overwrite PageSettings. The new lists select whatever matches the current PageSettings.
        bFillingData = True
        DisplayPrinterPage()
        bFillingData = False

    End Sub

    Private Sub ueMarginBottom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMarginBottom.ValueChanged
        If bFillingData Then Exit Sub
        ' The millimetre value is converted back to hundredths of an inch with rounding, for
        ' example 10 mm is stored as 39.
        PageSettings.Margins.Bottom = DeConvertPaperSize(ueMarginBottom.Value)
    End Sub

    Private Sub ueMarginLeft_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMarginLeft.ValueChanged
        If bFillingData Then Exit Sub
        PageSettings.Margins.Left = DeConvertPaperSize(ueMarginLeft.Value)
    End Sub

    Private Sub ueMarginRight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMarginRight.ValueChanged
        If bFillingData Then Exit Sub
        PageSettings.Margins.Right = DeConvertPaperSize(ueMarginRight.Value)
    End Sub

    Private Sub ueMarginTop_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMarginTop.ValueChanged
        If bFillingData Then Exit Sub
        PageSettings.Margins.Top = DeConvertPaperSize(ueMarginTop.Value)
    End Sub

    Private Sub uchkAlignHCenter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uchkAlignHCenter.CheckedChanged
        If bFillingData Then Exit Sub
        AlignHCenter = uchkAlignHCenter.Checked
    End Sub

    Private Sub uchkAlignVCenter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uchkAlignVCenter.CheckedChanged
        If bFillingData Then Exit Sub
        AlignVCenter = uchkAlignVCenter.Checked
    End Sub

    Private Sub btnFooterFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFooterFont.Click
        Dim dFind As New FontDialog
        With dFind
            ' The font is cloned so the dialog does not share the footer's Font object. The footer
            ' and PageFooterFont change only on OK.
            .Font = CType(utxtFooter.Font.Clone, Font)
            .Color = utxtFooter.ForeColor
            .ShowColor = True
            .ShowEffects = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                utxtFooter.Font = .Font
                utxtFooter.ForeColor = .Color
                PageFooterFont = .Font
                PageFooterForeColor = .Color
            End If
        End With
    End Sub

    Private Sub btnInsertSymbols_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertSymbols.Click
        ' The menu symbol stored in Tag is inserted in square brackets, replacing the current
        ' header selection. For example, a symbol of Page inserts "[Page]".
        rtfHeader.SelectedText = "[" & sender.Tag & "]"
    End Sub

    Private Sub btnPopupMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPopupMenu.Click
        ' Opens the symbol menu just below the button's bottom-left corner.
        mnuInsertSymbols.Show(btnPopupMenu, New Point(0, btnPopupMenu.Height))
    End Sub

    Private Sub SetSelectionFont()
        ' Starts as FontStyle.Regular (zero). Each pressed toggle ORs in its flag, so bold plus
        ' italic gives both.
        Dim eStyle As FontStyle
        If c1cmdFontBold.Pressed Then
            eStyle = FontStyle.Bold
        End If
        If c1cmdFontItalic.Pressed Then
            eStyle = eStyle Or FontStyle.Italic
        End If
        If c1cmdFontUnderLine.Pressed Then
            eStyle = eStyle Or FontStyle.Underline
        End If
        ' Called before SelectionFont is read.
        ReselectHeader()
        ' RichTextBox returns Nothing for SelectionFont when the selection spans more than one
        ' font, so no style is applied then.
        If rtfHeader.SelectionFont Is Nothing Then Exit Sub
        ' Keeps the family and size of the selected text and replaces only its style.
        rtfHeader.SelectionFont = New Font(rtfHeader.SelectionFont, eStyle)
    End Sub
    Private Sub c1cmdFontBold_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles c1cmdFontBold.Click
        ' The pressed state is flipped before SetSelectionFont runs so that the new state is what
        ' gets applied. The italic and underline handlers follow the same order.
        c1cmdFontBold.Pressed = Not c1cmdFontBold.Pressed
        SetSelectionFont()
    End Sub
    Private Sub c1cmdFontItalic_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles c1cmdFontItalic.Click
        c1cmdFontItalic.Pressed = Not c1cmdFontItalic.Pressed
        SetSelectionFont()
    End Sub
    Private Sub c1cmdFontUnderLine_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles c1cmdFontUnderLine.Click
        c1cmdFontUnderLine.Pressed = Not c1cmdFontUnderLine.Pressed
        SetSelectionFont()
    End Sub

#End Region


End Class
