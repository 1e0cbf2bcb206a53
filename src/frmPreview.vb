' 打印预览窗体：把 C1FlexGrid 按页面设置分页成 PrintDocument，供预览和打印。
Imports C1.Win.C1FlexGrid

''' <summary>
''' Builds a paginated PrintDocument from Flex and PageSetup. GenerateDocument must run first: it
''' fills mHeader, mFooter, their heights and mPages, which mDoc_PrintPage then walks by mPageNo.
''' All layout values are kept in 1/100 inch and scaled to the drawing unit only when drawn.
''' </summary>
Public Class frmPreview

    ''' <summary>
    ''' Raised by Translate once for each symbol found in the header or footer; a handler returns
    ''' the replacement in e.Result, and a Nothing result becomes an empty string.
    ''' </summary>
    Public Event TranslateSymbol As TranslateSymbolEventHandler
    Public PageSetup As clsPageSetup
    Public Flex As C1FlexGrid

    Private WithEvents mDoc As Printing.PrintDocument
    ''' <summary>
    ''' Assumes 96 pixels per inch, so a 24-pixel row becomes 25 hundredths of an inch.
    ''' </summary>
    Private Const mK As Single = 100.0F / 96.0F             ' 屏幕像素 -> 1/100 英寸
    ''' <summary>
    ''' Set at the start of each page: 1 in preview and 0.72 when printing in points. Fill,
    ''' DrawCheck and DrawText multiply by it; DrawHeader takes its scale as a parameter instead.
    ''' </summary>
    Private mU As Single                                    ' 1/100 英寸 -> 绘图单位
    ''' <summary>
    ''' Pages are added column group by column group, so every row group of the first column group
    ''' prints before the next one starts.
    ''' </summary>
    Private mPages As New List(Of Integer())                ' 每页: 起始行, 结束行, 起始列, 结束列
    ''' <summary>
    ''' Counts pages already started; it is incremented before drawing, so PageText shows 1 on the
    ''' first page.
    ''' </summary>
    Private mPageNo As Integer
    Private mArea As RectangleF                             ' 页边距以内的区域
    Private mHeader As New List(Of clsHeaderRun), mHeaderH As Single
    Private mFooter As String, mFooterH As Single

    ' 页眉的一段文字：所在行及该行的对齐，文字、字体和颜色
    Private Class clsHeaderRun
        Public Line As Integer, Align As StringAlignment, Text As String = "", Font As Font, Color As Color
    End Class

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ' 生成打印文档：先算好页眉页脚和分页，页数才能确定
    Public Sub GenerateDocument()
        mDoc = New Printing.PrintDocument
        If Not String.IsNullOrEmpty(PageSetup.PrinterName) Then mDoc.PrinterSettings.PrinterName = PageSetup.PrinterName
        Dim ps As Printing.PageSettings = CType(PageSetup.PageSettings.Clone, Printing.PageSettings)
        ps.PrinterSettings = mDoc.PrinterSettings
        mDoc.DefaultPageSettings = ps
        If PageSetup.Caption <> "" Then mDoc.DocumentName = PageSetup.Caption
        ' The paper size is given for portrait; for landscape, width and height are swapped so
        ' that mArea matches the printed page.
        Dim w As Single = ps.PaperSize.Width, h As Single = ps.PaperSize.Height
        If ps.Landscape Then w = ps.PaperSize.Height : h = ps.PaperSize.Width
        With ps.Margins
            mArea = New RectangleF(.Left, .Top, w - .Left - .Right, h - .Top - .Bottom)
        End With

        ' 页眉是 RTF（也可能是纯文本）：逐行取其对齐，行内按字体和颜色分段；MarkHeaderRtf 插入的 ChrW(1) 读出时略去
        mHeader.Clear()
        Using rtb As New RichTextBox
            Dim sHeader As String = PageSetup.PageHeader & ""
            If sHeader.StartsWith("{\rtf") Then
                rtb.Rtf = MarkHeaderRtf(sHeader)
            Else
                rtb.Text = sHeader
            End If
            ' Each character is selected on its own so that its font, colour and alignment can be
            ' read, which costs one Select per character of the header.
            Dim s As String = rtb.Text, iLine As Integer = 0, eAlign As StringAlignment, run As clsHeaderRun = Nothing
            For i As Integer = 0 To s.Length - 1
                rtb.Select(i, 1)
                ' Alignment is taken only at the first character of each line. The array maps
                ' HorizontalAlignment Left=0, Right=1 and Center=2 to Near, Far and Center.
                If i = 0 OrElse s(i - 1) = ControlChars.Lf Then eAlign = New StringAlignment() {StringAlignment.Near, StringAlignment.Far, StringAlignment.Center}(rtb.SelectionAlignment)
                ' The check runs after the line-start test, so a mark at the start of a line still
                ' gives that line its alignment.
                If s(i) = ChrW(1) Then Continue For
                ' A selection that spans several fonts has no SelectionFont, so the control's font
                ' is used; an empty colour prints as black.
                Dim fnt As Font = If(rtb.SelectionFont, rtb.Font), clr As Color = rtb.SelectionColor
                If clr.IsEmpty Then clr = Color.Black
                ' A line break only adds a run when its line has none yet, so an empty line still
                ' has a run whose font gives it its height.
                If s(i) = ControlChars.Lf Then
                    ' 空行也留一段（无字），行高由其换行符的字体定
                    If run Is Nothing OrElse run.Line <> iLine Then
                        run = New clsHeaderRun With {.Line = iLine, .Align = eAlign, .Font = fnt, .Color = clr}
                        mHeader.Add(run)
                    End If
                    iLine += 1
                ElseIf run Is Nothing OrElse run.Line <> iLine OrElse Not run.Font.Equals(fnt) OrElse run.Color <> clr Then
                    run = New clsHeaderRun With {.Line = iLine, .Align = eAlign, .Font = fnt, .Color = clr, .Text = s(i)}
                    mHeader.Add(run)
                Else
                    run.Text &= s(i)
                End If
            Next
        End Using
        ' 末尾的空行不算
        Do While mHeader.Count > 0 AndAlso mHeader(mHeader.Count - 1).Text.Trim = ""
            mHeader.RemoveAt(mHeader.Count - 1)
        Loop
        For Each run As clsHeaderRun In mHeader
            ' Symbols are resolved once here; page number and page count stay as placeholders
            ' until PageText fills them at draw time.
            run.Text = Translate(run.Text)
        Next
        mFooter = Translate(PageSetup.PageFooter & "")
        ' A 1×1 bitmap provides a Graphics for measuring only; scale 1 makes the result come back
        ' in 1/100 inch.
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
            mHeaderH = DrawHeader(g, 1, False)
        End Using
        ' Leaves a gap of 0.08 inch below a non-empty header.
        If mHeaderH > 0 Then mHeaderH += 8
        mFooterH = TextHeight(mFooter, PageSetup.PageFooterFont)

        ' 分页：列按页宽分组（每组都重复固定列），行按页高分组（每页都重复固定行）
        Dim fFixedW As Single = 0, fFixedH As Single = 0
        ' Fixed columns and rows repeat on every page, so their size is taken off the space left
        ' for the others.
        For c As Integer = 0 To Flex.Cols.Fixed - 1 : fFixedW += ColW(c) : Next
        For r As Integer = 0 To Flex.Rows.Fixed - 1 : fFixedH += RowH(r) : Next
        Dim colSets As List(Of Integer()) = Split(Flex.Cols.Fixed, Flex.Cols.Count - 1, mArea.Width - fFixedW, AddressOf ColW)
        ' BodyHeight depends on mHeaderH and mFooterH, so pagination must follow their
        ' measurement.
        Dim rowSets As List(Of Integer()) = Split(Flex.Rows.Fixed, Flex.Rows.Count - 1, BodyHeight() - fFixedH, AddressOf RowH)
        mPages.Clear()
        For Each cs As Integer() In colSets
            For Each rs As Integer() In rowSets
                mPages.Add(New Integer() {rs(0), rs(1), cs(0), cs(1)})
            Next
        Next

        PageSetup.SetupPreview(vpPreview)
        vpPreview.Document = mDoc
    End Sub

    ' Mono 的 RichTextBox 读 RTF 时，只有一个字符的一段（如 \u 写的每个汉字）在同一行再有文字时会并入
    ' 前一段而丢了字体，所以字体表之后的字符控制字前都插一个 ChrW(1)，使每段至少两个字符；读出后要略去
    Friend Shared Function MarkHeaderRtf(ByVal sHeader As String) As String
        ' Only the text after the font table is marked. The pattern allows one level of nested
        ' groups inside fonttbl; when it is not found, the match is empty at index 0 and the whole
        ' string is marked.
        Dim m As Match = Regex.Match(sHeader, "\{\\fonttbl(\{[^{}]*\}|[^{}])*\}"), iBody As Integer = m.Index + m.Length
        Return sHeader.Substring(0, iBody) & Regex.Replace(sHeader.Substring(iBody), "(?<!\\)(?=\\(u-?\d|(b|i|ul|ulnone|plain|f\d+|fs\d+|cf\d+)(?![a-z])))", "\'01")
    End Function

    ' 打印；bChoose 时先让用户选择打印机，取消则不打印
    Public Sub DoPrint(ByVal bChoose As Boolean)
        If bChoose Then
            Using dlg As New PrintDialog
                dlg.Document = mDoc
                dlg.UseEXDialog = True
                ' The dialog edits mDoc's PrinterSettings directly, so the chosen printer applies
                ' to the Print call below.
                If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            End Using
        End If
        ' 预览控件可能把文档的 PrintController 换成了预览用的，打印时换回标准的
        Dim pc As Printing.PrintController = mDoc.PrintController
        mDoc.PrintController = New Printing.StandardPrintController
        mDoc.Print()
        mDoc.PrintController = pc
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        DoPrint(True)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

#Region "　分页与绘制"
    Private Sub mDoc_BeginPrint(ByVal sender As Object, ByVal e As Printing.PrintEventArgs) Handles mDoc.BeginPrint
        ' Resets the counter so that each preview or print run starts again at the first entry of
        ' mPages.
        mPageNo = 0
    End Sub

    Private Sub mDoc_PrintPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs) Handles mDoc.PrintPage
        Dim g As Graphics = e.Graphics
        ' Needs GenerateDocument to have filled mPages. HasMorePages below stops the run at its
        ' last entry.
        Dim pg As Integer() = mPages(mPageNo)
        mPageNo += 1
        ' 预览用 Display（1/100 英寸），打印用磅：Mono 的文字只在各自原生单位下位置正确
        mU = 1
        ' With PageUnit set to Point, 100 hundredths of an inch × 0.72 gives 72 points, so the
        ' same layout fits the page.
        If Not mDoc.PrintController.IsPreview Then g.PageUnit = GraphicsUnit.Point : mU = 0.72F
        ' 页眉、页脚
        DrawHeader(g, mU, True)
        With PageSetup
            ' The footer sits in a band mFooterH high at the bottom of mArea, aligned to the
            ' band's bottom. Passing "" means a General alignment always gives Near.
            DrawText(g, PageText(mFooter), .PageFooterFont, .PageFooterForeColor, New RectangleF(mArea.X, mArea.Bottom - mFooterH, mArea.Width, mFooterH), _
                     HAlign(.PageFooterAlign, ""), StringAlignment.Far)
        End With

        ' 本页的行、列：固定行列在前，隐藏的不算
        Dim rows As List(Of Integer) = ShownIndexes(0, Flex.Rows.Fixed - 1, AddressOf RowH)
        rows.AddRange(ShownIndexes(pg(0), pg(1), AddressOf RowH))
        Dim cols As List(Of Integer) = ShownIndexes(0, Flex.Cols.Fixed - 1, AddressOf ColW)
        cols.AddRange(ShownIndexes(pg(2), pg(3), AddressOf ColW))
        Dim bw As Single = 0, bh As Single = 0
        For Each c As Integer In cols : bw += ColW(c) : Next
        For Each r As Integer In rows : bh += RowH(r) : Next
        Dim x0 As Single = mArea.X, y As Single = mArea.Y + mHeaderH
        ' Math.Max keeps a block wider or taller than the space from being moved before the
        ' margin.
        If PageSetup.AlignHCenter Then x0 += Math.Max(0, mArea.Width - bw) / 2
        If PageSetup.AlignVCenter Then y += Math.Max(0, BodyHeight() - bh) / 2
        For Each r As Integer In rows
            Dim x As Single = x0
            For Each c As Integer In cols
                ' Only the first shown row and column get the top and left grid lines, so
                ' neighbouring cells never draw the same line twice.
                DrawCell(g, r, c, New RectangleF(x, y, ColW(c), RowH(r)), r = rows(0), c = cols(0))
                x += ColW(c)
            Next
            y += RowH(r)
        Next
        e.HasMorePages = mPageNo < mPages.Count
    End Sub

    ' 一个单元格：背景、文字、网格线；样式由具体到一般逐项取第一个有值的
    Private Sub DrawCell(ByVal g As Graphics, ByVal r As Integer, ByVal c As Integer, ByVal rc As RectangleF, ByVal bFirstRow As Boolean, ByVal bFirstCol As Boolean)
        Dim st As New List(Of CellStyle), bFixed As Boolean = r < Flex.Rows.Fixed Or c < Flex.Cols.Fixed
        ' 列样式只用于非固定格；固定格退到 Fixed，其余退到 Normal
        For Each s As CellStyle In New CellStyle() {Flex.GetCellStyle(r, c), Flex.Rows(r).Style, If(bFixed, Nothing, Flex.Cols(c).Style), _
                Flex.Styles(If(bFixed, CellStyleEnum.Fixed, CellStyleEnum.Normal))}
            If s IsNot Nothing Then st.Add(s)
        Next
        Dim back As Color = Color.Empty, fore As Color = Color.Empty, fnt As Font = Nothing
        For Each s As CellStyle In st
            ' Each property comes from the first style in the list that sets it.
            If back.IsEmpty Then back = s.BackColor
            If fore.IsEmpty Then fore = s.ForeColor
            If fnt Is Nothing Then fnt = s.Font
        Next
        If Not back.IsEmpty Then Fill(g, back, rc)
        If fore.IsEmpty Then fore = Color.Black
        Dim txt As String = Flex.GetDataDisplay(r, c) & ""
        ' The text is inset by 2 pixels horizontally and 1 pixel vertically, converted to 1/100
        ' inch.
        Dim rcText As RectangleF = RectangleF.Inflate(rc, -2 * mK, -1 * mK)
        ' 网格画成复选框的格（布尔列或有勾选状态的格）在页上也画复选框，不画文字
        Dim chk As CheckEnum = Flex.GetCellCheck(r, c)
        If chk <> CheckEnum.None Then
            DrawCheck(g, chk = CheckEnum.Checked, fore, rcText, HAlign(st(0).TextAlign, ""), VAlign(st(0).TextAlign))
        Else
            DrawText(g, txt, If(fnt, Flex.Font), fore, rcText, HAlign(st(0).TextAlign, txt), VAlign(st(0).TextAlign))
        End If
        ' 网格线画在格内：右、下两边，首行补上边，首列补左边
        With st(0).Border
            ' A border width of 0 or less draws no grid lines for this cell.
            If .Width <= 0 Then Exit Sub
            Dim w As Single = .Width * mK
            If .Direction <> BorderDirEnum.Vertical Then
                Fill(g, .Color, New RectangleF(rc.Left, rc.Bottom - w, rc.Width, w))
                If bFirstRow Then Fill(g, .Color, New RectangleF(rc.Left, rc.Top, rc.Width, w))
            End If
            If .Direction <> BorderDirEnum.Horizontal Then
                Fill(g, .Color, New RectangleF(rc.Right - w, rc.Top, w, rc.Height))
                If bFirstCol Then Fill(g, .Color, New RectangleF(rc.Left, rc.Top, w, rc.Height))
            End If
        End With
    End Sub

    ' 页眉逐行排在页边距以内：每行按其对齐，各段用其字体和颜色，同行各段底边对齐。
    ' fScale 为 1/100 英寸到绘图单位的比例；bDraw 为 False 时只量，返回各行的总高（1/100 英寸）
    Private Function DrawHeader(ByVal g As Graphics, ByVal fScale As Single, ByVal bDraw As Boolean) As Single
        Dim y As Single = mArea.Y, i As Integer = 0
        Using sf As StringFormat = CType(StringFormat.GenericTypographic.Clone, StringFormat)
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            ' Consecutive runs with the same Line are grouped into one printed line, which relies
            ' on mHeader being in line order.
            Do While i < mHeader.Count
                Dim runs As New List(Of clsHeaderRun), sizes As New List(Of SizeF), w As Single = 0, h As Single = 0
                Do
                    runs.Add(mHeader(i))
                    i += 1
                Loop While i < mHeader.Count AndAlso mHeader(i).Line = runs(0).Line
                For Each run As clsHeaderRun In runs
                    Using f As Font = WorldFont(run.Font, fScale)
                        ' An empty run is measured as a space, so an empty line still takes its
                        ' font's height. The size is divided by fScale to bring it back to 1/100
                        ' inch.
                        Dim sz As SizeF = g.MeasureString(If(run.Text = "", " ", PageText(run.Text)), f, PointF.Empty, sf)
                        sizes.Add(New SizeF(sz.Width / fScale, sz.Height / fScale))
                    End Using
                    w += sizes(sizes.Count - 1).Width
                    h = Math.Max(h, sizes(sizes.Count - 1).Height)
                Next
                ' StringAlignment Near=0, Center=1 and Far=2, halved, place the line at 0, half or
                ' all of the free width. For example, with a width of 600 and runs 200 wide,
                ' Center gives x = X + 200.
                Dim x As Single = mArea.X + (mArea.Width - w) * runs(0).Align / 2
                For k As Integer = 0 To runs.Count - 1
                    If bDraw And runs(k).Text <> "" Then
                        Using f As Font = WorldFont(runs(k).Font, fScale), br As New SolidBrush(runs(k).Color)
                            ' Each run is drawn from y + h minus its own height, so runs of
                            ' different sizes share the line's bottom edge.
                            g.DrawString(PageText(runs(k).Text), f, br, x * fScale, (y + h - sizes(k).Height) * fScale, sf)
                        End Using
                    End If
                    x += sizes(k).Width
                Next
                y += h
            Loop
        End Using
        Return y - mArea.Y
    End Function

    Private Sub Fill(ByVal g As Graphics, ByVal clr As Color, ByVal rc As RectangleF)
        Using br As New SolidBrush(clr)
            g.FillRectangle(br, rc.X * mU, rc.Y * mU, rc.Width * mU, rc.Height * mU)
        End Using
    End Sub

    ' 边长 13 像素的方框，按对齐放在 rc 内；勾选时框内画勾
    Private Sub DrawCheck(ByVal g As Graphics, ByVal bChecked As Boolean, ByVal clr As Color, ByVal rc As RectangleF, ByVal h As StringAlignment, ByVal v As StringAlignment)
        Dim d As Single = 13 * mK
        ' Uses the same Near/Center/Far ×½ placement as the header. The box is 13 pixels, about
        ' 13.5 hundredths of an inch.
        Dim x As Single = rc.X + (rc.Width - d) * h / 2, y As Single = rc.Y + (rc.Height - d) * v / 2
        Using pen As New Pen(clr, mK * mU)
            g.DrawRectangle(pen, x * mU, y * mU, d * mU, d * mU)
            If Not bChecked Then Exit Sub
            pen.Width = 2 * mK * mU
            ' The tick's three points are set as fractions of the box side, so the tick scales
            ' with the box.
            g.DrawLines(pen, New PointF() {New PointF((x + d * 0.2F) * mU, (y + d * 0.5F) * mU), New PointF((x + d * 0.42F) * mU, (y + d * 0.75F) * mU), _
                                           New PointF((x + d * 0.8F) * mU, (y + d * 0.25F) * mU)})
        End Using
    End Sub

    Private Sub DrawText(ByVal g As Graphics, ByVal s As String, ByVal fnt As Font, ByVal clr As Color, ByVal rc As RectangleF, ByVal h As StringAlignment, ByVal v As StringAlignment)
        If s = "" Then Exit Sub
        Using sf As New StringFormat, br As New SolidBrush(clr), f As Font = WorldFont(fnt, mU)
            sf.Alignment = h
            sf.LineAlignment = v
            ' Text too long for the cell is cut with an ellipsis instead of spilling into the next
            ' cell.
            sf.Trimming = StringTrimming.EllipsisCharacter
            g.DrawString(s, f, br, New RectangleF(rc.X * mU, rc.Y * mU, rc.Width * mU, rc.Height * mU), sf)
        End Using
    End Sub

    ' 字体按绘图单位(World)给出大小（1/100 英寸乘 fScale），预览和打印（含 Mono）字号一致，量高也用它
    Private Function WorldFont(ByVal fnt As Font, ByVal fScale As Single) As Font
        ' Points × 100/72 gives 1/100 inch. For example, 9 pt becomes 12.5, and × 0.72 when
        ' printing gives 9 again.
        Return New Font(fnt.FontFamily, fnt.SizeInPoints * 100 / 72 * fScale, fnt.Style, GraphicsUnit.World)
    End Function

    ' TextAlignEnum 的名字 Left*/Center*/Right*/General* 与 *Top/*Center/*Bottom；General 时数字靠右
    Private Function HAlign(ByVal a As TextAlignEnum, ByVal txt As String) As StringAlignment
        Dim s As String = a.ToString
        If s.StartsWith("Center") Then Return StringAlignment.Center
        ' With General alignment, numeric text goes right and other text goes left.
        If s.StartsWith("Right") Or (s.StartsWith("General") And IsNumeric(txt)) Then Return StringAlignment.Far
        Return StringAlignment.Near
    End Function
    Private Function VAlign(ByVal a As TextAlignEnum) As StringAlignment
        Dim s As String = a.ToString
        If s.EndsWith("Top") Then Return StringAlignment.Near
        If s.EndsWith("Bottom") Then Return StringAlignment.Far
        Return StringAlignment.Center
    End Function

    ' 行高、列宽（1/100 英寸），隐藏的为 0
    Private Function RowH(ByVal r As Integer) As Single
        If Not Flex.Rows(r).Visible Then Return 0
        Dim h As Integer = Flex.Rows(r).Height
        ' A negative height stands for the grid's default size, and the result is never below
        ' Rows.MinSize.
        If h < 0 Then h = Flex.Rows.DefaultSize
        Return Math.Max(h, Flex.Rows.MinSize) * mK
    End Function
    Private Function ColW(ByVal c As Integer) As Single
        If Not Flex.Cols(c).Visible Then Return 0
        Dim w As Integer = Flex.Cols(c).Width
        If w < 0 Then w = Flex.Cols.DefaultSize
        Return w * mK
    End Function

    ' 把 iFrom..iTo 按可用长度分段，每段至少一项
    Private Function Split(ByVal iFrom As Integer, ByVal iTo As Integer, ByVal fAvail As Single, ByVal Size As Func(Of Integer, Single)) As List(Of Integer())
        Dim lst As New List(Of Integer()), iStart As Integer = iFrom, f As Single = 0
        For i As Integer = iFrom To iTo
            If f > 0 AndAlso f + Size(i) > fAvail Then
                lst.Add(New Integer() {iStart, i - 1})
                iStart = i : f = 0
            End If
            f += Size(i)
        Next
        If iStart <= iTo Or lst.Count = 0 Then lst.Add(New Integer() {iStart, iTo})
        Return lst
    End Function

    Private Function ShownIndexes(ByVal iFrom As Integer, ByVal iTo As Integer, ByVal Size As Func(Of Integer, Single)) As List(Of Integer)
        ShownIndexes = New List(Of Integer)
        For i As Integer = iFrom To iTo
            If Size(i) > 0 Then ShownIndexes.Add(i)
        Next
    End Function

    Private Function BodyHeight() As Single
        Return mArea.Height - mHeaderH - mFooterH
    End Function

    ' 按绘制时的字体和宽度量出文字的高度：中文字形的行比字体本身的行高高
    Private Function TextHeight(ByVal s As String, ByVal fnt As Font) As Single
        If s = "" Then Return 0
        Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp), f As Font = WorldFont(fnt, 1)
            ' Measuring at the area's width counts wrapped lines; 8 hundredths are added as a gap
            ' above the footer.
            Return g.MeasureString(s, f, CInt(mArea.Width)).Height + 8
        End Using
    End Function
#End Region

#Region "　插入符号"
    ' 页号、页数以外的 [符号] 在生成时由 TranslateSymbol 换成其结果；长的符号先换
    Private Function Translate(ByVal s As String) As String
        Dim syms As New List(Of String)(New String() {C_InsertTitle, C_InsertDate, C_InsertTime, C_InsertCompanyName, C_InsertPreparer, _
            C_InsertDeptID, C_InsertDeptName, C_InsertProcID, C_InsertProcName, C_InsertMOrderID, C_InsertProdID, C_InsertProdName, _
            C_InsertPrepareDate, C_InsertBeginDate, C_InsertEndDate, C_InsertCompleteBeginDate, C_InsertCompleteEndDate, C_InsertBeginTime, _
            C_InsertEndTime, C_InsertPlanName, C_InsertYear, C_InsertMonth, C_InsertWorkType, C_InsertFaciID, C_InsertFaciName, _
            C_InsertWorkGroupID, C_InsertWorkGroupName, C_InsertEmpID, C_InsertEmpName})
        If PageSetup.InsertSymbols IsNot Nothing Then
            For i As Integer = 0 To PageSetup.InsertSymbols.Count - 1
                syms.Add(CType(PageSetup.InsertSymbols.Item(i), clsInsertSymbol).Symbol)
            Next
        End If
        ' Sorted by descending length. The comparer subtracts lengths, so symbols of equal length
        ' keep no fixed order.
        syms.Sort(Function(a, b) b.Length - a.Length)
        For Each sym As String In syms
            ' Only symbols present in the text raise TranslateSymbol; page number and page count
            ' are left for PageText.
            If sym = C_InsertPage Or sym = C_InsertPageCount Or Not s.Contains("[" & sym & "]") Then Continue For
            Dim e As New TranslateSymbolEventArgs(sym)
            RaiseEvent TranslateSymbol(Me, e)
            s = s.Replace("[" & sym & "]", e.Result & "")
        Next
        Return s
    End Function

    Private Function PageText(ByVal s As String) As String
        ' Uses mPageNo after mDoc_PrintPage has incremented it, so the numbers count from 1.
        Return s.Replace("[" & C_InsertPage & "]", mPageNo.ToString).Replace("[" & C_InsertPageCount & "]", mPages.Count.ToString)
    End Function
#End Region

End Class
