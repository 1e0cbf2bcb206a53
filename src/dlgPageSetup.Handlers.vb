' Event handlers of a page-setup dialog. The dialog has a rich-text header editor with alignment
' and font controls, footer text and alignment, body and fixed-row colours and fonts, grid lines,
' merging and heights, and a per-column list in vsCols. Each handler writes its value straight
' into FlexFormat or a page field (PageHeader, PageFooter, PageFooterAlign) as soon as the control
' changes, and skips that write while bFillingData is set. The header is kept as RTF: HeaderRtf
' builds it from the editor on each text change and on OK, and LoadHeader puts it back into the
' editor. The selected tab index is saved to settings on closing and restored on load.
Imports ComFun

Partial Public Class dlgPageSetup
    Inherits System.Windows.Forms.Form


#Region "页眉"
    ''' <summary>
    ''' Only this button is marked pressed here; the other alignment buttons are brought in line the
    ''' next time rtfHeader_SelectionChanged runs.
    ''' </summary>
    Private Sub c1cmdAlignLeft_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles c1cmdAlignLeft.Click
        c1cmdAlignLeft.Pressed = True
        rtfHeader.SelectionAlignment = HorizontalAlignment.Left
    End Sub

    Private Sub c1cmdAlignCenter_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles c1cmdAlignCenter.Click
        c1cmdAlignCenter.Pressed = True
        rtfHeader.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Private Sub c1cmdAlignRight_Click(ByVal sender As System.Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles c1cmdAlignRight.Click
        c1cmdAlignRight.Pressed = True
        rtfHeader.SelectionAlignment = HorizontalAlignment.Right
    End Sub


    ''' <summary>
    ''' Focusing the editor syncs the toolbar with the formatting at the caret, the same as a
    ''' selection change does.
    ''' </summary>
    Private Sub rtfHeader_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfHeader.GotFocus
        rtfHeader_SelectionChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Mirrors the formatting of the selection into the toolbar. SelectionFont is Nothing when the
    ''' selection spans several fonts; the font controls then keep their values, and only the
    ''' alignment buttons are updated.
    ''' </summary>
    Private Sub rtfHeader_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfHeader.SelectionChanged
        Dim i As Integer
        If Not rtfHeader.SelectionFont Is Nothing Then
            If ucmbFont.Text <> rtfHeader.SelectionFont.Name Then
                ' Looks for the item whose DataValue is the font name; if none matches, ucmbFont
                ' keeps its current item.
                For i = 0 To ucmbFont.Items.Count - 1
                    If ucmbFont.Items.Item(i).DataValue = rtfHeader.SelectionFont.Name Then
                        ucmbFont.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
            ucmbFontSize.Text = rtfHeader.SelectionFont.Size
            c1cmdFontBold.Pressed = rtfHeader.SelectionFont.Bold
            c1cmdFontItalic.Pressed = rtfHeader.SelectionFont.Italic
            c1cmdFontUnderLine.Pressed = rtfHeader.SelectionFont.Underline
        End If
        ' SelectionAlignment has a single value, so at most one of the three buttons ends up
        ' pressed.
        c1cmdAlignCenter.Pressed = (rtfHeader.SelectionAlignment = HorizontalAlignment.Center)
        c1cmdAlignLeft.Pressed = (rtfHeader.SelectionAlignment = HorizontalAlignment.Left)
        c1cmdAlignRight.Pressed = (rtfHeader.SelectionAlignment = HorizontalAlignment.Right)
    End Sub

    ''' <summary>
    ''' Each edit rebuilds PageHeader, so the page field follows the editor without waiting for OK.
    ''' </summary>
    Private Sub rtfHeader_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtfHeader.TextChanged
        PageHeader = HeaderRtf()
    End Sub

    ' The editor's RTF as PageHeader keeps it. Mono's RichTextBox.Rtf writes a character above U+00FF
    ' as \' and its code in three or four hex digits (制 as \'5236), which no RTF reader takes back,
    ' and writes no paragraph alignment. Such a character is written as \uN? here, and each
    ' paragraph gets its \ql, \qc or \qr after the \pard or \par that opens it.
    Private Function HeaderRtf() As String
        Dim sRtf As String = rtfHeader.Rtf, sText As String = rtfHeader.Text
        Dim lstCodes As New List(Of Integer)
        ' Collects each distinct code point above 255 from the plain text; only these need
        ' rewriting in the RTF.
        For Each ch As Char In sText
            If AscW(ch) > 255 AndAlso Not lstCodes.Contains(AscW(ch)) Then lstCodes.Add(AscW(ch))
        Next
        ' Larger codes first, so that \'523 does not take the start of \'5236.
        lstCodes.Sort()
        lstCodes.Reverse()
        For Each n As Integer In lstCodes
            sRtf = sRtf.Replace("\'" & Hex(n), "\u" & n & "?")
        Next

        ' Each paragraph's alignment is read at its first character; the selection is put back after.
        Dim lstAligns As New List(Of String), iStart As Integer = rtfHeader.SelectionStart, iLength As Integer = rtfHeader.SelectionLength, i As Integer = 0
        ' Select raises SelectionChanged, which would reset the toolbar to each line's formatting
        ' as the loop walks the lines.
        RemoveHandler rtfHeader.SelectionChanged, AddressOf rtfHeader_SelectionChanged
        ' Each Lf-separated line is one paragraph, and i advances past the line and its Lf. For
        ' "ab" & Lf & "cd", the lines start at 0 and 3.
        For Each sLine As String In sText.Split(ControlChars.Lf)
            rtfHeader.Select(i, 0)
            ' The array is indexed by the HorizontalAlignment value: Left is 0, Right is 1 and
            ' Center is 2. The trailing space ends the control word.
            lstAligns.Add(New String() {"\ql ", "\qr ", "\qc "}(rtfHeader.SelectionAlignment))
            i += sLine.Length + 1
        Next
        ' The user's selection is restored while the handler is still out, so the toolbar is not
        ' touched.
        rtfHeader.Select(iStart, iLength)
        AddHandler rtfHeader.SelectionChanged, AddressOf rtfHeader_SelectionChanged
        Dim iPar As Integer = 0
        ' Matches \par or \pard that is not preceded by a backslash, which would be an escaped
        ' backslash followed by text, and not followed by a letter, so words such as \pard are
        ' taken whole and \paperw is not taken. The nth match gets the nth paragraph's alignment,
        ' and matches beyond the paragraph count get nothing. For example, "\pard a\par b" with
        ' [\qc, \ql] becomes "\pard\qc  a\par\ql  b".
        Return Regex.Replace(sRtf, "(?<!\\)\\pard?(?![a-z])", Function(m As Match)
                                                                 iPar += 1
                                                                 Return m.Value & If(iPar <= lstAligns.Count, lstAligns(iPar - 1), "")
                                                             End Function)
    End Function

    Private Sub rtfHeader_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtfHeader.VisibleChanged
        ' Mono drops the formatting of a header put in while the editor was hidden when the editor is
        ' first shown, so the header is put back once then.
        If Not rtfHeader.Visible Then Exit Sub
        ' The handler is removed first, so the reload happens only on the first show and not each
        ' time the editor is hidden and shown again.
        RemoveHandler rtfHeader.VisibleChanged, AddressOf rtfHeader_VisibleChanged
        LoadHeader()
    End Sub

    ' Puts PageHeader into the editor. RTF is read as frmPreview.MarkHeaderRtf marks it, so that Mono
    ' keeps the font of each run, and the ChrW(1) marks are then taken out of the editor, last to first.
    ' rtfHeader_TextChanged is kept out meanwhile: PageHeader stays as it is, and reading the editor
    ' while a mark is taken out gives it an empty line more.
    Private Sub LoadHeader()
        ' Appending "" turns Nothing into an empty string. Text that is not RTF is assigned as it
        ' is, with no marks to take out.
        If Not (PageHeader & "").StartsWith("{\rtf") Then
            rtfHeader.Rtf = PageHeader
            Exit Sub
        End If
        RemoveHandler rtfHeader.TextChanged, AddressOf rtfHeader_TextChanged
        rtfHeader.Rtf = frmPreview.MarkHeaderRtf(PageHeader)
        Dim s As String = rtfHeader.Text
        ' Marks are removed from last to first, so that removing one does not shift the positions
        ' of marks not yet visited.
        For i As Integer = s.Length - 1 To 0 Step -1
            If s(i) = ChrW(1) Then
                rtfHeader.Select(i, 1)
                rtfHeader.SelectedText = ""
            End If
        Next
        ' PageHeader still holds the stored value here, not a re-read of the editor.
        AddHandler rtfHeader.TextChanged, AddressOf rtfHeader_TextChanged
    End Sub

    ' Mono's RichTextBox misreads a caret or selection that the mouse made: SelectionFont then reads
    ' another font, formats other text or throws in its Document.AlignCaret. Selecting the same range
    ' again before SelectionFont is read and set avoids that; rtfHeader_SelectionChanged is kept out,
    ' as it would reset the font controls before their new value is applied.
    Private Sub ReselectHeader()
        RemoveHandler rtfHeader.SelectionChanged, AddressOf rtfHeader_SelectionChanged
        ' Selects the same start and length, so the range the user sees does not change.
        rtfHeader.Select(rtfHeader.SelectionStart, rtfHeader.SelectionLength)
        AddHandler rtfHeader.SelectionChanged, AddressOf rtfHeader_SelectionChanged
    End Sub

    Private Sub ucmbFont_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbFont.SelectionChanged
        ReselectHeader()
        Dim f As Font = rtfHeader.SelectionFont
        ' As in SetSelectionFont, no font is applied to a selection that spans several fonts.
        If f Is Nothing Then Exit Sub
        ' Only the family changes, to the item's DataValue; the size, style and unit are taken
        ' from the current selection font.
        rtfHeader.SelectionFont = New Font(ucmbFont.SelectedItem.DataValue, f.Size, f.Style, f.Unit)
    End Sub

    Private Sub ucmbFontSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbFontSize.ValueChanged
        ' Val gives 0 for empty or non-numeric text, so nothing is applied until a positive size
        ' is entered; "10.5" applies 10.5.
        If CSng(Val(ucmbFontSize.Text)) <= 0 Then Exit Sub
        Dim f As Font
        ReselectHeader()
        f = rtfHeader.SelectionFont
        If f Is Nothing Then Exit Sub
        ' Keeps the family, style and unit, and changes only the size.
        rtfHeader.SelectionFont = New Font(f.FontFamily, CType(ucmbFontSize.Text, Single), f.Style, f.Unit)
    End Sub
#End Region

#Region "页脚"
    Private Sub ucmbFooterAlign_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbFooterAlign.SelectionChanged
        If bFillingData Then Exit Sub
        If ucmbFooterAlign.SelectedItem Is Nothing Then Exit Sub
        ' The item's DataValue holds the alignment; SetutxtFooterAlign then applies it to the
        ' footer text box.
        PageFooterAlign = CType(ucmbFooterAlign.SelectedItem.DataValue, C1.Win.C1FlexGrid.TextAlignEnum)

        SetutxtFooterAlign(PageFooterAlign)
    End Sub

    Private Sub utxtFooter_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles utxtFooter.ValueChanged
        If bFillingData Then Exit Sub
        PageFooter = utxtFooter.Text
    End Sub
#End Region

#Region "主体"
    Private Sub btnBodyBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBodyBackColor.Click
        Dim dlg As New System.Windows.Forms.ColorDialog()
        Dim c As clsColumn

        dlg.Color = lblBodySample.BackColor
        dlg.FullOpen = True
        If (dlg.ShowDialog = Windows.Forms.DialogResult.OK) Then

            lblBodySample.BackColor = dlg.Color

            ' Columns whose colour equals the old body colour follow the new one, while columns
            ' with their own colour keep it. With white body, column A white and B yellow,
            ' choosing grey makes A grey and leaves B yellow. The loop must run before
            ' BodyBackColor is updated below, since it compares against the old value.
            For Each c In FlexFormat.DisplayColumns
                If c.BackColor.Equals(FlexFormat.BodyBackColor) = True Then
                    c.BackColor = dlg.Color
                End If
            Next

            ' Refreshes the column list so it shows the new column colours.
            Call FillvsCols()
            FlexFormat.BodyBackColor = dlg.Color
        End If
    End Sub

    Private Sub btnBodyFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBodyFont.Click
        Dim dlg As New System.Windows.Forms.FontDialog()
        Dim c As clsColumn

        ' A clone is given so that the dialog does not work on the label's own Font object.
        dlg.Font = CType(lblBodySample.Font.Clone, Drawing.Font)
        dlg.Color = lblBodySample.ForeColor
        dlg.ShowEffects = True
        dlg.FontMustExist = True
        dlg.ShowColor = True

        If (dlg.ShowDialog = DialogResult.OK) Then

            lblBodySample.ForeColor = dlg.Color
            lblBodySample.Font = dlg.Font

            FlexFormat.BodyFont = dlg.Font

            ' As with the back colour, only columns that share the old body fore colour are
            ' changed, and BodyForeColor is updated after the loop.
            For Each c In FlexFormat.DisplayColumns
                If c.ForeColor.Equals(FlexFormat.BodyForeColor) = True Then
                    c.ForeColor = dlg.Color
                End If
            Next

            Call FillvsCols()
            FlexFormat.BodyForeColor = dlg.Color
        End If
    End Sub

#End Region

#Region "固定行"
    ''' <summary>
    ''' Fixed-row colour changes only FlexFormat and the sample; no column colours are touched.
    ''' </summary>
    Private Sub btnFixedRowBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixedRowBackColor.Click
        Dim dlg As New System.Windows.Forms.ColorDialog()

        dlg.Color = lblFixedRowSample.BackColor
        dlg.FullOpen = True

        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            FlexFormat.FixedRowBackColor = dlg.Color
            lblFixedRowSample.BackColor = dlg.Color
        End If
    End Sub

    Private Sub btnFixedRowFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixedRowFont.Click
        Dim dlg As New System.Windows.Forms.FontDialog()

        dlg.Font = CType(lblFixedRowSample.Font.Clone, Drawing.Font)
        dlg.Color = lblFixedRowSample.ForeColor
        dlg.ShowEffects = True
        dlg.FontMustExist = True
        dlg.ShowColor = True

        If (dlg.ShowDialog = DialogResult.OK) Then
            FlexFormat.FixedRowForeColor = dlg.Color
            FlexFormat.FixedRowFont = dlg.Font
            lblFixedRowSample.Font = dlg.Font
            lblFixedRowSample.ForeColor = dlg.Color
        End If
    End Sub

#End Region

#Region "格式设置"
#Region "网格线设置"
    Private Sub btnGridColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridColor.Click
        Dim dlg As New ColorDialog()

        dlg.Color = FlexFormat.GridColor
        dlg.FullOpen = True
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            FlexFormat.GridColor = dlg.Color
            ' The button's text colour shows the chosen grid colour.
            btnGridColor.ForeColor = dlg.Color
        End If
    End Sub

    Private Sub btnGridColorFixed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGridColorFixed.Click
        Dim dlg As New ColorDialog()

        dlg.Color = FlexFormat.GridColorFixed
        dlg.FullOpen = True
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            FlexFormat.GridColorFixed = dlg.Color
            btnGridColorFixed.ForeColor = dlg.Color
        End If
    End Sub

    Private Sub uoGridStyle_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles uoGridStyle.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.GridLines = CType(uoGridStyle.Value, C1.Win.C1FlexGrid.BorderDirEnum)
    End Sub

#End Region

#Region "Grid设置"
    Private Sub ucmbMergeCells_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ucmbMergeCells.SelectionChanged
        If bFillingData Then Exit Sub
        FlexFormat.MergeCells = CType(ucmbMergeCells.SelectedItem.DataValue, C1.Win.C1FlexGrid.AllowMergingEnum)
    End Sub

    Private Sub ueDefaultRowHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueDefaultRowHeight.ValueChanged
        If bFillingData Then Exit Sub
        ' The control holds millimetres; FlexFormat keeps the height in pixels.
        FlexFormat.DefaultRowHeight = ConvertMMToPixel(CSng(ueDefaultRowHeight.Value))
    End Sub

    Private Sub ueFixedRowHeight_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueFixedRowHeight.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.FixedRowHeight = ConvertMMToPixel(CSng(ueFixedRowHeight.Value))
    End Sub

    Private Sub ueFrozenCols_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueFrozenCols.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.FrozenCols = CInt(ueFrozenCols.Value)
    End Sub

    Private Sub ueFrozenRows_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueFrozenRows.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.FrozenRows = CInt(ueFrozenRows.Value)
    End Sub

    Private Sub ueGridWidth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueGridWidth.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.GridWidth = CInt(ueGridWidth.Value)
    End Sub

    Private Sub ueMergeEndCol_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMergeEndCol.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.MergeEndCol = CInt(ueMergeEndCol.Value)
    End Sub

    Private Sub ueMergeEndFixedRow_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMergeEndFixedRow.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.MergeEndFixedRow = CInt(ueMergeEndFixedRow.Value)
    End Sub

    Private Sub ueMergeStartCol_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMergeStartCol.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.MergeStartCol = CInt(ueMergeStartCol.Value)
    End Sub

    Private Sub ueMergeStartFixedRow_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ueMergeStartFixedRow.ValueChanged
        If bFillingData Then Exit Sub
        FlexFormat.MergeStartFixedRow = CInt(ueMergeStartFixedRow.Value)
    End Sub

#End Region

#Region "显示List"
    ''' <summary>
    ''' Column indices of vsCols. Each row describes one display column, whose name is held in that
    ''' row's UserData.
    ''' </summary>
    Private Enum Enum_vsCol
        ecolColName = 0
        ecolDataType = 1
        ecolAlignment = 2
        ecolWidth = 3
        ecolSysHidden = 4
        ecolUserHidden = 5
        ecolForeColor = 6
        ecolBackColor = 7
        ecolFormat = 8
    End Enum

    ''' <summary>
    ''' Writes the edited cell back into the column named by the row's UserData; rows that match no
    ''' column are ignored.
    ''' </summary>
    Private Sub vsCols_PSAfterEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vsCols.PSAfterEdit
        Dim c As clsColumn
        c = FlexFormat.DisplayColumns.ItemByName(vsCols.Rows(e.Row).UserData)
        If c Is Nothing Then Exit Sub

        Select Case e.Col
            Case Enum_vsCol.ecolAlignment
                ' e.ItemData carries the alignment picked in the combo, and the cell is rewritten
                ' with its description.
                c.ColAlign = e.ItemData
                vsCols.Item(e.Row, e.Col) = c.ColAlignDesc
            Case Enum_vsCol.ecolWidth
                If IsNumeric(e.Value) Then
                    ' Non-numeric input is ignored. In either case the cell is rewritten from the
                    ' stored pixel width at two decimals, so "abc" puts the old width back.
                    c.Width = ConvertMMToPixel(e.Value)
                End If
                vsCols.Item(e.Row, e.Col) = Format(ConvertPixelToMM(c.Width), "0.00")
            Case Enum_vsCol.ecolUserHidden
                c.UserHidden = (vsCols.GetCellCheck(e.Row, e.Col) = C1.Win.C1FlexGrid.CheckEnum.Checked)
            Case Enum_vsCol.ecolForeColor
                c.ForeColor = CType(e.Value, System.Drawing.Color)
                ' The row's own style, named for example Cell-3ForeColor for row 3, shows the
                ' chosen colour as the cell background.
                vsCols.Styles("Cell-" & e.Row & "ForeColor").BackColor = CType(e.Value, System.Drawing.Color)
            Case Enum_vsCol.ecolBackColor
                c.BackColor = CType(e.Value, System.Drawing.Color)
                vsCols.Styles("Cell-" & e.Row & "BackColor").BackColor = CType(e.Value, System.Drawing.Color)
            Case Enum_vsCol.ecolFormat
                c.Format = Trim(vsCols.Item(e.Row, e.Col))
        End Select
    End Sub

    ''' <summary>
    ''' Prepares the editor for a cell. ComboList is cleared first, so a combo from the last cell is
    ''' not carried over. Name, data type and system-hidden cells cannot be edited. Alignment opens
    ''' a combo with the current alignment as ItemData, and colour cells open a colour picker
    ''' holding the current colour.
    ''' </summary>
    Private Sub vsCols_PSBeforeEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vsCols.PSBeforeEdit
        Dim c As clsColumn
        vsCols.ComboList = ""
        c = FlexFormat.DisplayColumns.ItemByName(vsCols.Rows(e.Row).UserData)
        If c Is Nothing Then Exit Sub

        Select Case e.Col
            Case Enum_vsCol.ecolColName, Enum_vsCol.ecolDataType, Enum_vsCol.ecolSysHidden
                e.Cancel = True
            Case Enum_vsCol.ecolAlignment
                vsCols.ComboList = GetAlignmentListString()
                e.ItemData = CStr(c.ColAlign)
            Case Enum_vsCol.ecolBackColor
                vsCols.ComboList = "...Color"
                e.Value = c.BackColor
            Case Enum_vsCol.ecolForeColor
                vsCols.ComboList = "...Color"
                e.Value = c.ForeColor

        End Select
    End Sub
#End Region

#End Region

#Region "Load事件"
    Private Sub dlgPageSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '绘图菜单
        Call InitialmnuInsertSymbols()
        ' The combos are filled before Display runs, and the font controls get their defaults.
        Call FillcmbMergeCells()
        Call FillucmbFooterAlign()
        Call FillucmbFontSize()
        ucmbFont.Text = "宋体"
        ucmbFontSize.Text = 9
        Call Display()
        ' The tab index is read from the same key that dlgPageSetup_Closing writes, with 0 when no
        ' value is stored.
        Dim index As Integer = GetProKeyValue("ReportSetup", "PageSetup_SelectedTab", 0)
        Page1.SelectedTab = Page1.Tabs(index)
    End Sub

    Private Sub dlgPageSetup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        WriteProKeyValue("ReportSetup", "PageSetup_SelectedTab", Page1.SelectedTab.Index)
    End Sub

    Private Sub Page1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs) Handles Page1.SelectedTabChanged
        ' The sample labels are shown only on the GeneralFormat tab.
        lblFixedRowSample.Visible = e.Tab.Key = "GeneralFormat"
        lblBodySample.Visible = lblFixedRowSample.Visible
    End Sub

#End Region

#Region "OK Cancel"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' FlexFormat and the public page fields are changed in place as each control changes;
        ' these handlers only report the choice to the caller. The header is read once more, since
        ' under Mono a change of font or style alone raises no TextChanged.
        PageHeader = HeaderRtf()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Edits already written into FlexFormat and the page fields stay as they are; the caller
        ' only sees Cancel.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
