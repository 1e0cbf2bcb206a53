' Holds one saved report layout and applies it to grids, toolbar popups and printing. The layout
' is a format number, a title, a format name and a clsReport. FillValue loads a pbReportFormat row
' and deserializes its ReportFormat column into Report. Save serializes Report back through a
' stored procedure and takes the record number that procedure returns. DockToForm puts filter,
' find, sort and format-list controls inside the form's toolbar popup tools; their handlers write
' the control's settings into Report and re-raise them as this class's own events, and
' UnDockToForm finds the controls by name to detach them. SetupFlex and SetFlexCol push
' Report.FlexFormat and the display columns onto a grid, with one overload per grid type.
Imports ComFun

Public Class clsReportFormat
    Inherits ComFun.clsPSObject
    Public Event TranslateSymbol As TranslateSymbolEventHandler
    Public Event ApplyFilter As EventHandler
    Public Event ApplyFind As EventHandler
    Public Event ApplySort As EventHandler
    Public Event ApplyFormat As ApplyFormatEventHandler
    Public Event LookupColValue As LookColValueEventHandler
    Public Event SaveCurrentFormat As ApplyFormatEventHandler


    Public Property FormatNo() As Integer
        Get
            FormatNo = PropertyValue("FormatNo")
        End Get
        Set(ByVal Value As Integer)
            If PropertyValue("FormatNo") = Value Then Exit Property
            PropertyValue("FormatNo") = Value
            Modified = True
        End Set
    End Property
    Public Property Title() As String
        Get
            Title = PropertyValue("Title")
        End Get
        Set(ByVal Value As String)
            ' CompareMethod.Text makes the comparison case-insensitive, so a change of letter case
            ' alone is dropped: setting "SALES" over "Sales" keeps "Sales" and leaves Modified as
            ' it was.
            If StrComp(PropertyValue("Title"), Value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("Title") = Value
            Modified = True
        End Set
    End Property
    Public Property FormatName() As String
        Get
            FormatName = PropertyValue("FormatName")
        End Get
        Set(ByVal Value As String)
            ' Same case-insensitive rule as Title: a value that differs only in case is neither
            ' stored nor flagged.
            If StrComp(PropertyValue("FormatName"), Value, CompareMethod.Text) = 0 Then Exit Property
            PropertyValue("FormatName") = Value
            Modified = True
        End Set
    End Property

    ''' <summary>
    ''' Reports a change if either this object or its Report has one. The setter pushes the same
    ''' value to both, so FillValue's WholeModified = False clears both flags after a load.
    ''' </summary>
    Public Overrides Property WholeModified() As Boolean
        Get
            WholeModified = Modified Or Report.WholeModified
        End Get
        Set(ByVal Value As Boolean)

            Modified = Value
            Report.WholeModified = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one does no equality check: any assignment, even of the same
    ''' object, sets Modified.
    ''' </summary>
    Public Property Report() As clsReport
        Get
            Report = PropertyValue("Report")
        End Get
        Set(ByVal Value As clsReport)
            PropertyValue("Report") = Value
            Modified = True
        End Set
    End Property
    ''' <summary>
    ''' Redraw is switched off while AutoSizeCols measures every column and switched back on
    ''' afterwards, so the grid repaints once rather than during the measuring.
    ''' </summary>
    Public Sub AutoSizeColWidth(ByVal vsFlex As PSFlexGrid)
        If Not TypeOf vsFlex Is PSFlexGrid Then
            AlertError("Invalid flex type. Error occurs at clsReport.AutoSizeWidth().")
            Exit Sub
        End If

        vsFlex.Redraw = False
        vsFlex.AutoSizeCols()

        vsFlex.Redraw = True
    End Sub
    ''' <summary>
    ''' Splits a column description into caption lines at each vbCr, one array element per line,
    ''' starting at index 0. An empty or all-blank description returns Nothing, and SetFlexCol's
    ''' IsArray test then leaves that column's caption alone. Example: "Qty" &amp; vbCr &amp; "Sold"
    ''' gives {"Qty", "Sold"}, and "A" &amp; vbCr gives {"A", ""}. Only vbCr is a separator, so with
    ''' vbCrLf the LF stays at the start of the next piece.
    ''' </summary>
    Private Function ConvertColumnDescToCaption(ByVal strDesc As String) As String()
        Dim i As Integer
        Dim lNewLine As Integer
        Dim strTmp As String
        Dim varS As String()
        If Len(Trim(strDesc)) = 0 Then Return Nothing
        i = -1
        ReDim varS(0)
        strTmp = strDesc
        lNewLine = 1
        ' lNewLine starts at 1 so the loop runs at least once. Each pass adds one element, and the
        ' pass where InStr finds no more vbCr stores the remainder and ends the loop.
        Do While lNewLine
            lNewLine = InStr(1, strTmp, vbCr)
            i = i + 1
            ReDim Preserve varS(i)
            If lNewLine > 0 Then
                varS(i) = Strings.Left(strTmp, lNewLine - 1)
                strTmp = Strings.Mid(strTmp, lNewLine + 1)
            Else
                varS(i) = strTmp
            End If
        Loop
        Return varS
    End Function
    ''' <summary>
    ''' Values go through the property setters, which may set Modified as they run. The last
    ''' assignment then overwrites Modified with the source's flag, so the copy ends with the
    ''' source's modified state.
    ''' </summary>
    Public Sub CopyProperties(ByVal SrcClass As clsReportFormat)
        With SrcClass
            Me.FormatNo = .FormatNo
            Me.FormatName = .FormatName
            Me.Title = .Title
            'Report
            Me.Report = .Report
            Me.Modified = .Modified
        End With

    End Sub

    Public Sub DockToForm(ByVal frm As Form)
        ' With Resume Next, a failed toolbar or tool lookup does not throw; execution continues
        ' with the next statement. Each control is created only when its popup tool has no Control
        ' yet, so a second call does not add a second set.
        On Error Resume Next
        Dim tbm As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
        tbm = Infragistics.Win.UltraWinToolbars.UltraToolbarsManager.FromForm(frm)
        If tbm Is Nothing Then Exit Sub
        Dim pmViewType As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        ' The Filter, Find and Sort popups are looked up under the MainView menu of the MainMenu
        ' toolbar. The format list further down is under MainFile.
        pmViewType = tbm.Toolbars("MainMenu").Tools("MainView")
        If Not pmViewType Is Nothing Then
            Dim ptFilter As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool
            ptFilter = pmViewType.Tools("Filter")
            If Not ptFilter Is Nothing Then
                If ptFilter.Control Is Nothing Then
                    Dim dlgF As ReportFilter
                    dlgF = New ReportFilter
                    ' The fixed names "dlgFilter", "dlgFind", "dlgSort" and "dlgFormatList" are
                    ' the keys that UnDockToForm and the Refresh methods pass to GetChildControl,
                    ' so they must stay in step.
                    dlgF.Name = "dlgFilter"
                    frm.Controls.Add(dlgF)
                    AddHandler dlgF.Apply, AddressOf dlgF_Apply
                    AddHandler dlgF.LookupColValue, AddressOf dlgF_LookupColValue
                    With dlgF
                        ' The filter control is seeded from Report and drawn with Display before
                        ' being hidden. The popup container tool shows it when the menu opens, and
                        ' tear-away lets the user float it.
                        .FilterColumns = Report.FilterColumns
                        .FilterConditions = Report.FilterConditions
                        .Display()
                        .Visible = False
                    End With
                    ptFilter.Control = dlgF
                    ptFilter.AllowTearaway = True
                End If
            End If
            Dim ptFind As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool
            ptFind = pmViewType.Tools("Find")
            If Not ptFind Is Nothing Then
                If ptFind.Control Is Nothing Then
                    Dim dlgFind As ReportFind
                    dlgFind = New ReportFind()
                    dlgFind.Name = "dlgFind"
                    frm.Controls.Add(dlgFind)
                    AddHandler dlgFind.Apply, AddressOf dlgFind_Apply
                    With dlgFind
                        ' The find control starts from Report's current find settings. Its Apply
                        ' handler later writes them back.
                        .FindString = Report.FindString
                        .Text = "查找"
                        .Display()
                        .Visible = False
                    End With
                    ptFind.Control = dlgFind
                    ptFind.AllowTearaway = True
                End If
            End If
            Dim ptSort As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool
            ptSort = pmViewType.Tools("Sort")
            If Not ptSort Is Nothing Then
                If ptSort.Control Is Nothing Then
                    Dim dlgSort As ReportSort
                    dlgSort = New ReportSort()
                    dlgSort.Name = "dlgSort"
                    frm.Controls.Add(dlgSort)
                    AddHandler dlgSort.Apply, AddressOf dlgS_Apply
                    With dlgSort
                        ' The sort control starts from Report's sort columns and items, following
                        ' the same seed, Display, hide pattern as the filter.
                        .SortColumns = Report.SortColumns
                        .SortItems = Report.SortItems
                        .Display()
                        .Visible = False
                    End With
                    With ptSort
                        .Control = dlgSort
                        .AllowTearaway = True
                    End With
                End If
            End If
        End If
        Dim pmFile As Infragistics.Win.UltraWinToolbars.PopupMenuTool
        Dim ptFormatList As Infragistics.Win.UltraWinToolbars.PopupControlContainerTool
        pmFile = tbm.Toolbars("MainMenu").Tools("MainFile")
        If Not pmFile Is Nothing Then
            ptFormatList = pmFile.Tools("FormatList")
            If Not ptFormatList Is Nothing Then
                If ptFormatList.Control Is Nothing Then
                    Dim dlgFormat As ReportFormatList
                    dlgFormat = New ReportFormatList
                    dlgFormat.Name = "dlgFormatList"
                    ' The format list is given this format's Title and FormatNo before it is
                    ' hosted. Its ApplyFormat and SaveCurrentFormat events are only re-raised
                    ' here, so the host form does the loading and saving.
                    dlgFormat.Title = Me.Title
                    dlgFormat.CurFormatNo = Me.FormatNo
                    frm.Controls.Add(dlgFormat)
                    AddHandler dlgFormat.ApplyFormat, AddressOf dlgFormat_ApplyFormat
                    AddHandler dlgFormat.SaveCurrentFormat, AddressOf dlgFormat_SaveCurrentFormat
                    dlgFormat.Visible = False
                    ptFormatList.Control = dlgFormat
                    ptFormatList.AllowTearaway = True
                End If
            End If
        End If
    End Sub
    Public Sub UnDockToForm(ByVal frm As Form)
        ' Reverses DockToForm for each control found by name: it removes the same handlers that
        ' were attached and then takes the control out of the form's Controls. Controls that are
        ' not present are skipped, and errors from the casts or removals are passed over by Resume
        ' Next.
        If frm Is Nothing Then Exit Sub
        On Error Resume Next
        Dim ctrlChild As Control
        ctrlChild = GetChildControl(frm, "dlgFilter")
        If Not ctrlChild Is Nothing Then
            RemoveHandler CType(ctrlChild, ReportFilter).Apply, AddressOf dlgF_Apply
            RemoveHandler CType(ctrlChild, ReportFilter).LookupColValue, AddressOf dlgF_LookupColValue
            frm.Controls.Remove(ctrlChild)
        End If

        ctrlChild = GetChildControl(frm, "dlgFind")
        If Not ctrlChild Is Nothing Then
            RemoveHandler CType(ctrlChild, ReportFind).Apply, AddressOf dlgFind_Apply
            frm.Controls.Remove(ctrlChild)
        End If

        ctrlChild = GetChildControl(frm, "dlgSort")
        If Not ctrlChild Is Nothing Then
            RemoveHandler CType(ctrlChild, ReportSort).Apply, AddressOf dlgS_Apply
            frm.Controls.Remove(ctrlChild)
        End If

        ctrlChild = GetChildControl(frm, "dlgFormatList")
        If Not ctrlChild Is Nothing Then
            RemoveHandler CType(ctrlChild, ReportFormatList).ApplyFormat, AddressOf dlgFormat_ApplyFormat
            RemoveHandler CType(ctrlChild, ReportFormatList).SaveCurrentFormat, AddressOf dlgFormat_SaveCurrentFormat
            frm.Controls.Remove(ctrlChild)
        End If
    End Sub
    ''' <summary>
    ''' Re-seeds an already docked filter control from Report so it shows Report's current settings.
    ''' It returns quietly when the form has no "dlgFilter" child.
    ''' </summary>
    Public Sub RefreshFilter(ByVal frm As Form)
        Dim dlgF As ReportFilter
        dlgF = GetChildControl(frm, "dlgFilter")
        If dlgF Is Nothing Then Exit Sub
        With dlgF
            .FilterColumns = Report.FilterColumns
            .FilterConditions = Report.FilterConditions
            .Display()
        End With
    End Sub
    ''' <summary>
    ''' Pushes Report's find settings into the docked find control and redraws it. It does nothing
    ''' if that control is not docked.
    ''' </summary>
    Public Sub RefreshFind(ByVal frm As Form)
        Dim dlgFind As ReportFind
        dlgFind = GetChildControl(frm, "dlgFind")
        If dlgFind Is Nothing Then Exit Sub
        With dlgFind
            .FindString = Report.FindString
            .Display()
        End With
    End Sub
    ''' <summary>
    ''' Pushes Report's sort columns and items into the docked sort control and redraws it. It does
    ''' nothing if that control is not docked.
    ''' </summary>
    Public Sub RefreshSort(ByVal frm As Form)
        Dim dlgSort As ReportSort
        dlgSort = GetChildControl(frm, "dlgSort")
        If dlgSort Is Nothing Then Exit Sub
        With dlgSort
            .SortColumns = Report.SortColumns
            .SortItems = Report.SortItems
            .Display()
        End With
    End Sub
    Public Function DoPageSetup() As Boolean
        ' Returns whatever Report.PageSetup.DoSetup returns; no other state here changes.
        DoPageSetup = Report.PageSetup.DoSetup()
    End Function
    Public Sub DoPrint(ByVal Flex As C1.Win.C1FlexGrid.C1FlexGrid, ByVal bPreview As Boolean, Optional ByVal bChoose As Boolean = False)
        ' A missing grid is ignored. A grid whose row count equals its fixed-row count has only
        ' header rows, so an alert is shown and nothing is printed.
        If Flex Is Nothing Then Exit Sub
        If Flex.Rows.Count = Flex.Rows.Fixed Then
            Alert("没有需要打印的内容。")
            Exit Sub
        End If
        Dim dlgPrint As frmPreview
        ' A new preview form is built on every call. It uses Report's PageSetup, and its
        ' TranslateSymbol requests are re-raised from this class for as long as the call runs.
        dlgPrint = New frmPreview
        AddHandler dlgPrint.TranslateSymbol, AddressOf dlgP_TranslateSymbol
        Try
            With dlgPrint
                .PageSetup = Report.PageSetup
                .Flex = Flex
                .GenerateDocument()
                ' When bPreview is True the document is shown modally. Otherwise it is sent to
                ' print directly, and bChoose is passed through to the preview form's DoPrint.
                If bPreview = True Then
                    .ShowDialog()
                Else
                    .DoPrint(bChoose)
                End If
            End With
        Finally
            ' The handler is removed and the dialog disposed once the preview closes or printing
            ' returns, or fails.
            RemoveHandler dlgPrint.TranslateSymbol, AddressOf dlgP_TranslateSymbol
            dlgPrint.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Lists the saved formats for one title, sorted by name. Each grid row gets a running EntryNo
    ''' and the FormatName, and its UserData holds the record's RecNo, which FillValue,
    ''' UpdateFormatName and Delete take. Single quotes in Title are doubled so they stay inside the
    ''' SQL literal. The result is False when no DataSet comes back or filling fails.
    ''' </summary>
    Public Function FillvsFlex(ByVal Title As String, ByVal vsFlex As PSFlexGrid) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Dim i As Integer
        sSql = "Select RecNo,FormatName From pbReportFormat "
        sSql = sSql & " Where Title = '" & Replace(Title, "'", "''") & "' Order By FormatName "
        ds = GetDataSet(sSql)
        If ds Is Nothing Then Exit Function
        Try
            With vsFlex
                ' All data rows are dropped and the fixed rows kept before the rows are added
                ' again one per record.
                .Rows.Count = .Rows.Fixed
                For i = 1 To ds.Tables(0).Rows.Count
                    .Rows.Count = .Rows.Count + 1

                    ' With one fixed row, record i lands in grid row i and EntryNo = i - 1 + 1 =
                    ' i. Two formats therefore give rows 1 and 2 numbered 1 and 2.
                    .Rows(i)("EntryNo") = i - .Rows.Fixed + 1
                    .Rows(i)("FormatName") = ds.Tables(0).Rows(i - 1)("FormatName")
                    .Rows(i).UserData = ds.Tables(0).Rows(i - 1)("RecNo")
                Next

            End With
            FillvsFlex = True
        Catch ex As Exception
            AlertError(ex)
        Finally
            Try
                ds.Dispose()
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' Loads one saved format by RecNo into this object. The result is False, with the properties
    ''' untouched, when there is no DataSet, no table or no matching row.
    ''' </summary>
    Public Function FillValue(ByVal RecNo As Integer) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Dim row As DataRow
        sSql = "Select * From pbReportFormat Where RecNo = " & RecNo
        ds = GetDataSet(sSql)
        If ds Is Nothing Then Exit Function
        If ds.Tables.Count = 0 Then Exit Function
        If ds.Tables(0).Rows.Count = 0 Then Exit Function
        Try
            row = ds.Tables(0).Rows(0)
            FormatNo = RecNo
            Title = row("Title")
            FormatName = row("FormatName")
            ' The ReportFormat column goes through DeSerializeString and then
            ' Report.XmlDeSerialize, the reverse of Save. If XmlDeSerialize returns False, Report
            ' is replaced with a new clsReport.
            If Report.XmlDeSerialize(DeSerializeString(row("ReportFormat"))) = False Then
                Report = New clsReport
            End If
            ' The property setters above set Modified, so both flags are cleared here to make the
            ' freshly loaded format count as unchanged.
            WholeModified = False
            FillValue = True
        Catch ex As Exception
            AlertError(ex.Message)
        Finally
            Try
                ds.Dispose()
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Passes through to Report; this class keeps no filter, find or sort state of its own.
    ''' </summary>
    Public Function FilterString() As String
        Return Report.FilterString()
    End Function
    Public Function FindString() As clsFindString
        Return Report.FindString
    End Function
    ''' <summary>
    ''' Copies column widths from the grid back into Report's display columns. With Col given, grid
    ''' column Col maps to display entry Col + 1, the same 1-based EntryNo rule
    ''' SetFlexCol(PSFlexGrid) uses: Col = 2 updates entry 3. Without Col, each display column reads
    ''' the width of the grid column that has its ColName, which SetFlexCol assigns.
    ''' </summary>
    Public Sub GetFlexColWidth(ByVal vs As PSFlexGrid, Optional ByVal Col As Integer = -1)
        If Col > -1 Then
            Report.PageSetup.FlexFormat.DisplayColumns.ItemByEntry(Col + 1).Width = vs.Cols(Col).Width
            Exit Sub
        End If
        For Each column As clsColumn In Report.PageSetup.FlexFormat.DisplayColumns
            column.Width = vs.Cols(column.ColName).Width
        Next
    End Sub
    Public Sub InitialColumns(ByVal Columns As clsColumns, ByVal bValidColumns As Boolean, Optional ByVal ColsIsDynamic As Boolean = False)
        Report.InitialColumns(Columns, bValidColumns, ColsIsDynamic)
    End Sub
    Public Function Save() As Boolean
        Dim com As SqlClient.SqlCommand
        If IsEmptyStr(Title) Then Exit Function
        Try
            com = New SqlClient.SqlCommand("sppb_SavepbReportFormat")
            com.CommandType = CommandType.StoredProcedure
            com.Parameters.AddWithValue("@RecNo", FormatNo)
            com.Parameters("@RecNo").Direction = ParameterDirection.InputOutput
            com.Parameters.AddWithValue("@Title", Title)
            com.Parameters.AddWithValue("@FormatName", FormatName)
            com.Parameters.Add("@ReportFormat", SqlDbType.Image)
            ' Report is serialized to XML and passed through SerializeString into an Image
            ' parameter. FillValue reverses this with DeSerializeString and XmlDeSerialize.
            com.Parameters("@ReportFormat").Value = SerializeString(Report.XmlSerialize())
            If ExecuteCommand(com) = False Then Exit Function
            Save = True
            FormatNo = com.Parameters("@RecNo").Value
        Catch ex As Exception
            AlertError(ex.Message)
        End Try
        Return Save
    End Function
    ''' <summary>
    ''' Applies each display column to a PSFlexGrid, placing it at grid index EntryNo - 1 with no
    ''' fixed-column offset. The grid gets DisplayColCount columns, so EntryNo 1 lands in column 0.
    ''' Hidden columns keep whatever width they already had; only visible ones take col.Width.
    ''' </summary>
    Public Sub SetFlexCol(ByVal vs As PSFlexGrid)
        With vs
            .Cols.Count = Report.FlexFormat.DisplayColumns.DisplayColCount
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            Dim col As clsColumn
            Dim c As Integer
            Dim style As C1.Win.C1FlexGrid.CellStyle
            Dim i As Integer
            Dim val As Object
            For Each col In Report.DispColumns
                c = col.EntryNo - 1
                .Cols(c).Name = col.ColName
                .Cols(c).AllowSorting = True
                If col.SysHidden Or col.UserHidden Then
                    .Cols(c).Visible = False
                Else
                    .Cols(c).Visible = True
                    .Cols(c).Width = col.Width
                End If
                'Set column caption
                val = ConvertColumnDescToCaption(col.Desc)
                ' A one-line caption goes only into row 0 when merging is off. With merging on it
                ' fills every fixed row, so identical header cells can be joined. A multi-line
                ' caption puts line k in fixed row k and drops lines past the fixed rows: with two
                ' fixed rows, "Amount", "USD", "Net" gives row 0 "Amount", row 1 "USD", and "Net"
                ' is not shown.
                If IsArray(val) Then
                    If LBound(val) = UBound(val) Then
                        If .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None Then
                            .Item(0, c) = val(LBound(val))
                        Else
                            For i = 0 To .Rows.Fixed - 1
                                .Item(i, c) = val(LBound(val))
                            Next
                        End If
                    Else
                        For i = 0 To UBound(val) - LBound(val)
                            If i >= .Rows.Fixed Then Exit For
                            .Item(i, c) = val(i + LBound(val))
                        Next
                    End If
                End If
                'Style=col.Name,Column Display Style
                style = .Styles("Col-" & col.ColName)
                If style Is Nothing Then
                    .Styles.Add("Col-" & col.ColName)
                    style = .Styles("Col-" & col.ColName)
                End If
                If Not .Cols(c).StyleDisplay.Name = style.Name Then .Cols(c).Style = style
                Select Case col.DataType
                    Case Enum_ColDataType.CDT_Text
                        style.DataType = System.Type.GetType("System.String")
                    Case Enum_ColDataType.CDT_Integer
                        style.DataType = System.Type.GetType("System.Int32")
                        ' For Integer and Float the format is set even when empty. For other
                        ' types, only a non-empty Format below replaces the style's format.
                        style.Format = col.Format
                    Case Enum_ColDataType.CDT_Float
                        style.DataType = System.Type.GetType("System.Decimal")
                        style.Format = col.Format
                    Case Enum_ColDataType.CDT_Date
                        style.DataType = System.Type.GetType("System.DateTime")
                    Case Enum_ColDataType.CDT_Boolean
                        style.DataType = System.Type.GetType("System.Boolean")
                        style.ImageAlign = col.ColAlign
                    Case Enum_ColDataType.CDT_List, Enum_ColDataType.CDT_ListNo
                        style.DataType = System.Type.GetType("System.String")
                End Select
                ' Colors are written only when they differ from what the style already holds.
                If Not style.ForeColor.Equals(col.ForeColor) Then
                    style.ForeColor = col.ForeColor
                End If
                If Not style.BackColor.Equals(col.BackColor) Then
                    style.BackColor = col.BackColor
                End If
                If Not IsEmptyStr(col.Format) Then style.Format = col.Format
                ' Grid-line direction, color and width come from FlexFormat and are the same for
                ' every column style. Alignment comes from the column.
                style.Border.Direction = Report.FlexFormat.GridLines
                style.Border.Color = Report.FlexFormat.GridColor
                style.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                style.Border.Width = Report.FlexFormat.GridWidth
                style.TextAlign = col.ColAlign
            Next
        End With
    End Sub
    ''' <summary>
    ''' Sets up a PSFlexGrid from Report.FlexFormat. Rows.Count is raised first so it is never below
    ''' the fixed-row count set next.
    ''' </summary>
    Public Sub SetupFlex(ByVal vs As PSFlexGrid)
        With vs
            If .Rows.Count < Report.FlexFormat.FixedRows Then .Rows.Count = Report.FlexFormat.FixedRows
            .Rows.Fixed = Report.FlexFormat.FixedRows
            .Cols.Fixed = Report.FlexFormat.FixedCols
            .Cols.Count = Report.FlexFormat.DisplayColumns.DisplayColCount

            ' AllowMerging must be set before SetFlexCol, because SetFlexCol reads it to decide
            ' whether a one-line caption fills every fixed row.
            .AllowMerging = Report.FlexFormat.MergeCells
            .Cols.Frozen = Report.FlexFormat.FrozenCols
            .Rows.Frozen = Report.FlexFormat.FrozenRows
            Dim style As C1.Win.C1FlexGrid.CellStyle
            ' The grid's Normal style takes the body colors and font before the per-column styles
            ' are set up in SetFlexCol.
            style = .Styles(C1.Win.C1FlexGrid.CellStyleEnum.Normal)
            With style
                .BackColor = Report.FlexFormat.BodyBackColor
                .ForeColor = Report.FlexFormat.BodyForeColor
                .Font = Report.FlexFormat.BodyFont
            End With
            'Caption,style, width,height
            SetFlexCol(vs)
            .Rows.MinSize = Report.FlexFormat.DefaultRowHeight
            'Set style of fixed rows
            Dim styleFixed As C1.Win.C1FlexGrid.CellStyle
            Dim i As Long
            styleFixed = .Styles(C1.Win.C1FlexGrid.CellStyleEnum.Fixed)
            With styleFixed
                .BackColor = Report.FlexFormat.FixedRowBackColor
                .ForeColor = Report.FlexFormat.FixedRowForeColor
                .Font = Report.FlexFormat.FixedRowFont
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Border.Color = Report.FlexFormat.GridColorFixed
                .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                .Border.Width = 1
            End With
            ' Every fixed row gets FixedRowHeight and the Fixed style set explicitly, after
            ' DefaultRowHeight has become the minimum row size.
            For i = 0 To .Rows.Fixed - 1
                .Rows(i).Height = Report.FlexFormat.FixedRowHeight
                .Rows(i).Style = styleFixed
            Next

        End With


    End Sub
    ''' <summary>
    ''' Same column setup as the PSFlexGrid overload, except that columns are shifted past the fixed
    ''' columns. The count is Cols.Fixed + DisplayColCount and the index is Cols.Fixed + EntryNo -
    ''' 1, so with one fixed column EntryNo 1 lands in column 1.
    ''' </summary>
    Public Sub SetFlexCol(ByVal vs As C1.Win.C1FlexGrid.C1FlexGrid)
        With vs
            .Cols.Count = .Cols.Fixed + Report.FlexFormat.DisplayColumns.DisplayColCount
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            Dim col As clsColumn
            Dim c As Integer
            Dim style As C1.Win.C1FlexGrid.CellStyle
            Dim i As Integer
            Dim val As Object
            For Each col In Report.DispColumns
                c = .Cols.Fixed + col.EntryNo - 1
                .Cols(c).Name = col.ColName
                .Cols(c).AllowSorting = True
                If col.SysHidden Or col.UserHidden Then
                    .Cols(c).Visible = False
                Else
                    .Cols(c).Visible = True
                    .Cols(c).Width = col.Width
                End If
                'Set column caption
                val = ConvertColumnDescToCaption(col.Desc)
                If IsArray(val) Then
                    If LBound(val) = UBound(val) Then
                        If .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None Then
                            .Item(0, c) = val(LBound(val))
                        Else
                            For i = 0 To .Rows.Fixed - 1
                                .Item(i, c) = val(LBound(val))
                            Next
                        End If
                    Else
                        For i = 0 To UBound(val) - LBound(val)
                            If i >= .Rows.Fixed Then Exit For
                            .Item(i, c) = val(i + LBound(val))
                        Next
                    End If
                End If
                'Style=col.Name,Column Display Style
                style = .Styles("Col-" & col.ColName)
                If style Is Nothing Then
                    .Styles.Add("Col-" & col.ColName)
                    style = .Styles("Col-" & col.ColName)
                End If
                If Not .Cols(c).StyleDisplay.Name = style.Name Then .Cols(c).Style = style
                Select Case col.DataType
                    Case Enum_ColDataType.CDT_Text
                        style.DataType = System.Type.GetType("System.String")
                    Case Enum_ColDataType.CDT_Integer
                        style.DataType = System.Type.GetType("System.Int32")
                        style.Format = col.Format
                    Case Enum_ColDataType.CDT_Float
                        style.DataType = System.Type.GetType("System.Decimal")
                        style.Format = col.Format
                    Case Enum_ColDataType.CDT_Date
                        style.DataType = System.Type.GetType("System.DateTime")
                    Case Enum_ColDataType.CDT_Boolean
                        style.DataType = System.Type.GetType("System.Boolean")
                        style.ImageAlign = col.ColAlign
                    Case Enum_ColDataType.CDT_List, Enum_ColDataType.CDT_ListNo
                        style.DataType = System.Type.GetType("System.String")
                End Select
                If Not style.ForeColor.Equals(col.ForeColor) Then
                    style.ForeColor = col.ForeColor
                End If
                If Not style.BackColor.Equals(col.BackColor) Then
                    style.BackColor = col.BackColor
                End If
                If Not IsEmptyStr(col.Format) Then style.Format = col.Format
                style.Border.Direction = Report.FlexFormat.GridLines
                style.Border.Color = Report.FlexFormat.GridColor
                style.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                style.Border.Width = Report.FlexFormat.GridWidth
                style.TextAlign = col.ColAlign
            Next
        End With
    End Sub
    ''' <summary>
    ''' Sets up a plain C1FlexGrid. Merging is forced off here, so SetFlexCol writes one-line
    ''' captions only into row 0. The column count is set here and again in SetFlexCol with the same
    ''' formula, which includes the fixed columns.
    ''' </summary>
    Public Sub SetupFlex(ByVal vs As C1.Win.C1FlexGrid.C1FlexGrid)
        With vs
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None

            If .Rows.Count < Report.FlexFormat.FixedRows Then .Rows.Count = Report.FlexFormat.FixedRows
            .Rows.Fixed = Report.FlexFormat.FixedRows
            .Cols.Fixed = Report.FlexFormat.FixedCols
            .Cols.Count = .Cols.Fixed + Report.FlexFormat.DisplayColumns.DisplayColCount
            .Cols.Frozen = Report.FlexFormat.FrozenCols
            .Rows.Frozen = Report.FlexFormat.FrozenRows
            Dim style As C1.Win.C1FlexGrid.CellStyle

            style = .Styles(C1.Win.C1FlexGrid.CellStyleEnum.Normal)
            With style
                .BackColor = Report.FlexFormat.BodyBackColor
                .ForeColor = Report.FlexFormat.BodyForeColor
                .Font = Report.FlexFormat.BodyFont
            End With
            'Caption,style, width,height
            SetFlexCol(vs)
            .Rows.MinSize = Report.FlexFormat.DefaultRowHeight
            'Set style of fixed rows
            Dim styleFixed As C1.Win.C1FlexGrid.CellStyle
            Dim i As Long
            styleFixed = .Styles(C1.Win.C1FlexGrid.CellStyleEnum.Fixed)
            With styleFixed
                .BackColor = Report.FlexFormat.FixedRowBackColor
                .ForeColor = Report.FlexFormat.FixedRowForeColor
                .Font = Report.FlexFormat.FixedRowFont
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Border.Color = Report.FlexFormat.GridColorFixed
                .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                .Border.Width = 1
            End With
            For i = 0 To .Rows.Fixed - 1
                .Rows(i).Height = Report.FlexFormat.FixedRowHeight
                .Rows(i).Style = styleFixed
            Next
        End With
    End Sub
    Public Function SortString() As String
        Return Report.SortString()
    End Function
    ''' <summary>
    ''' Renames a stored format by RecNo without loading it or changing this object's properties.
    ''' FormatName goes in as a parameter, and the result is ExecuteCommand's return value, or False
    ''' after an exception.
    ''' </summary>
    Public Function UpdateFormatName(ByVal RecNo As Integer, ByVal FormatName As String) As Boolean
        Dim com As New SqlClient.SqlCommand
        Try
            com.CommandType = CommandType.Text
            com.CommandText = "Update pbReportFormat Set FormatName = @FormatName Where RecNo = " & RecNo
            com.Parameters.AddWithValue("@FormatName", FormatName)
            UpdateFormatName = ExecuteCommand(com)
        Catch ex As Exception
            AlertError(ex.Message)
        Finally
            Try
                com.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return UpdateFormatName
    End Function
    ''' <summary>
    ''' Removes the stored format with this RecNo. The object's own properties, FormatNo included,
    ''' are left as they were.
    ''' </summary>
    Public Function Delete(ByVal RecNo As Integer) As Boolean
        Dim com As New SqlClient.SqlCommand
        Try
            com.CommandType = CommandType.Text
            com.CommandText = "Delete From pbReportFormat Where RecNo = " & RecNo
            Delete = ExecuteCommand(com)
        Catch ex As Exception
            AlertError(ex.Message)
        Finally
            Try
                com.Dispose()
            Catch ex As Exception
            End Try
        End Try
        Return Delete
    End Function
    ''' <summary>
    ''' Registers the four named properties and their defaults: 0, "", "" and a new clsReport. Every
    ''' accessor above reads and writes through these keys.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        With Me
            AddProp("FormatNo", 0)
            AddProp("Title", "")
            AddProp("FormatName", "")
            AddProp("Report", New clsReport)
        End With
    End Sub
    ''' <summary>
    ''' The sender is read late-bound as Object. Report gets the results of ComFun.Clone rather than
    ''' the control's own references. ApplyFilter is raised only after Report is updated, so
    ''' handlers that read Report or FilterString see the new settings.
    ''' </summary>
    Private Sub dlgF_Apply(ByVal sender As Object, ByVal e As EventArgs)
        'Note: Be sure to clone object to avoid error in project1_dev project
        Report.FilterColumns = CType(ComFun.Clone(sender.FilterColumns), clsColumns)
        Report.FilterConditions = CType(ComFun.Clone(sender.FilterConditions), clsConditions)
        RaiseEvent ApplyFilter(sender, e)
    End Sub

    Private Sub dlgF_LookupColValue(ByVal sender As Object, ByVal e As LookColValueEventArgs)
        ' Passed on with the same sender and argument object, so anything a handler sets on e is
        ' visible to the filter control that raised it.
        RaiseEvent LookupColValue(sender, e)
    End Sub

    ''' <summary>
    ''' Stores the result of ComFun.Clone on the find control's FindString in Report before
    ''' ApplyFind is raised, in the same order as the filter handler.
    ''' </summary>
    Private Sub dlgFind_Apply(ByVal sender As Object, ByVal e As EventArgs)
        'Note: Be sure to clone object to avoid error in project1_dev project
        Report.FindString = CType(ComFun.Clone(sender.FindString), clsFindString)
        RaiseEvent ApplyFind(sender, e)
    End Sub

    ''' <summary>
    ''' Format-list requests are relayed unchanged; loading the chosen format is left to whoever
    ''' handles ApplyFormat.
    ''' </summary>
    Private Sub dlgFormat_ApplyFormat(ByVal sender As Object, ByVal e As ApplyFormatEventArgs)
        RaiseEvent ApplyFormat(sender, e)
    End Sub
    ''' <summary>
    ''' The save request is relayed unchanged; the handler decides when to call Save.
    ''' </summary>
    Private Sub dlgFormat_SaveCurrentFormat(ByVal sender As Object, ByVal e As ApplyFormatEventArgs)
        RaiseEvent SaveCurrentFormat(sender, e)
    End Sub
    ''' <summary>
    ''' Attached only for the length of a DoPrint call, so it relays the preview form's symbol
    ''' requests while that form exists.
    ''' </summary>
    Private Sub dlgP_TranslateSymbol(ByVal sender As Object, ByVal e As TranslateSymbolEventArgs)
        RaiseEvent TranslateSymbol(sender, e)
    End Sub

    ''' <summary>
    ''' Updates Report's sort columns and items from ComFun.Clone of the sort control's values, then
    ''' raises ApplySort.
    ''' </summary>
    Private Sub dlgS_Apply(ByVal sender As Object, ByVal e As EventArgs)
        'Note: Be sure to clone object to avoid error in project1_dev project
        Report.SortColumns = CType(ComFun.Clone(sender.SortColumns), clsColumns)
        Report.SortItems = CType(ComFun.Clone(sender.SortItems), clsSortItems)
        RaiseEvent ApplySort(sender, e)
    End Sub


End Class
