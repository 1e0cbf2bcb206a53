' A popup form that edits the properties of a chosen object in two parts: a combo of object names
' and a two-column grid whose rows each carry a clsProperty in UserData. The form does not know
' the objects itself. RefreshProp raises FillcmbObject so a handler can fill the combo, and each
' selection change raises FillPropertyGrid so a handler can fill the grid. Cell edits pass through
' PSBeforeEdit, which picks the editor list and lets BeforeEditPropValue cancel the edit, and then
' through PSAfterEdit, which converts the cell back to the property's own type and raises
' AfterEditPropValue. Window layout is restored from the ReportSetup settings when the form
' becomes visible and saved there when it becomes invisible.
Imports ComFun

Public Class frmProperty
    Implements IPopupPropertyGrid
    ''' <summary>
    ''' True only while PSAfterEdit replaces the selected combo entry after a "Name" edit;
    ''' cmbObject_SelectedIndexChanged returns early while it is set, so the grid is not refilled in
    ''' the middle of that update.
    ''' </summary>
    Private bvsEditing As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "　外观调整"
    ''' <summary>
    ''' Each show reads position, size and splitter from the settings, falling back to 400,300,
    ''' 282x325 and 232; each hide writes the current values back. The strings are assigned to
    ''' Integer variables by implicit conversion. The base call comes last, so VisibleChanged
    ''' subscribers see the layout already restored or saved.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        Dim lx, ly, ix, iy As Integer
        If Me.Visible Then
            lx = GetProKeyValue("ReportSetup", "PropertyGrid_XPos", "400")
            ly = GetProKeyValue("ReportSetup", "PropertyGrid_YPos", "300")
            Me.Location = New System.Drawing.Point(lx, ly)
            ix = GetProKeyValue("ReportSetup", "PropertyGrid_XSize", "282")
            iy = GetProKeyValue("ReportSetup", "PropertyGrid_YSize", "325")
            Me.Size = New System.Drawing.Size(ix, iy)
            ix = GetProKeyValue("ReportSetup", "PropertyGrid_Splitter_Top", "232")
            Me.Splitter1.SplitPosition = ix
        Else
            WriteProKeyValue("ReportSetup", "PropertyGrid_XPos", Me.Location.X.ToString)
            WriteProKeyValue("ReportSetup", "PropertyGrid_YPos", Me.Location.Y.ToString)
            WriteProKeyValue("ReportSetup", "PropertyGrid_XSize", Me.Size.Width.ToString)
            WriteProKeyValue("ReportSetup", "PropertyGrid_YSize", Me.Size.Height.ToString)
            WriteProKeyValue("ReportSetup", "PropertyGrid_Splitter_Top", Me.Splitter1.SplitPosition.ToString)
        End If
        MyBase.OnVisibleChanged(e)
    End Sub
    Private Sub frmProperty_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub
#End Region
#Region " IPopupPropertyGrid 实现"
    Public Event FillPropertyGrid As FillPropertyGridEventHandler Implements IPopupPropertyGrid.FillPropertyGrid
    Public Event FillcmbObject As FillcmbObjectEventHandler Implements IPopupPropertyGrid.FillcmbObject
    Public Event AfterEditPropValue As EditPropValueEventHandler Implements IPopupPropertyGrid.AfterEditPropValue
    Public Event BeforeEditPropValue As EditPropValueEventHandler Implements IPopupPropertyGrid.BeforeEditPropValue
    ''' <summary>
    ''' These declarations shadow the inherited key events so the interface's events can be exposed
    ''' under the same names.
    ''' </summary>
    Public Shadows Event KeyDown As System.Windows.Forms.KeyEventHandler Implements IPopupPropertyGrid.KeyDown
    Public Shadows Event KeyUp As System.Windows.Forms.KeyEventHandler Implements IPopupPropertyGrid.KeyUp
    Public Shadows Event KeyPress As System.Windows.Forms.KeyPressEventHandler Implements IPopupPropertyGrid.KeyPress
    Public Event PopupFormHide As System.EventHandler Implements IPopupPropertyGrid.PopupFormHide

    '接口属性
    Public Property ObjectName() As String Implements IPopupPropertyGrid.ObjectName
        Get
            ' An empty string stands for "no object selected".
            If Me.cmbObject.SelectedIndex < 0 Then
                ObjectName = ""
            Else
                ObjectName = CStr(Me.cmbObject.SelectedItem)
            End If
        End Get
        Set(ByVal Value As String)
            ' Matching ignores case (CompareMethod.Text) and the first match wins. With items
            ' "Title" and "Line1", a value of "title" selects index 0. When nothing matches, the
            ' index becomes -1, and through SelectedIndexChanged the grid is cut back to its fixed
            ' rows.
            Dim i As Integer
            For i = 0 To Me.cmbObject.Items.Count - 1
                If StrComp(CStr(Me.cmbObject.Items(i)), Value, CompareMethod.Text) = 0 Then
                    Me.cmbObject.SelectedIndex = i
                    Exit Property
                End If
            Next i
            cmbObject.SelectedIndex = -1
        End Set
    End Property
    ''' <summary>
    ''' These wrappers only forward to the Form base members so that the interface can expose them.
    ''' </summary>
    Public Overloads Property StartPosition() As System.Windows.Forms.FormStartPosition Implements IPopupPropertyGrid.StartPosition
        Get
            Return MyBase.StartPosition
        End Get
        Set(ByVal Value As System.Windows.Forms.FormStartPosition)
            MyBase.StartPosition = Value
        End Set
    End Property

    Public Overloads Property Location() As System.Drawing.Point Implements IPopupPropertyGrid.Location
        Get
            Return MyBase.Location
        End Get
        Set(ByVal Value As System.Drawing.Point)
            MyBase.Location = Value
        End Set
    End Property

    Public Overloads Property Visible() As Boolean Implements IPopupPropertyGrid.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Visible = Value
        End Set
    End Property

    '接口方法
    Public Overloads Sub Show() Implements IPopupPropertyGrid.Show
        MyBase.Show()
    End Sub

    Public Overloads Sub Activate() Implements IPopupPropertyGrid.Activate
        MyBase.Activate()
    End Sub

    Public Overloads Sub Close() Implements IPopupPropertyGrid.Close
        ' Close and Hide both raise PopupFormHide before acting, so listeners are told on either
        ' path.
        RaiseEvent PopupFormHide(Me, New System.EventArgs)
        MyBase.Close()
    End Sub

    '必须先覆盖系统已定义的函数
    Public Overloads Sub Hide() Implements IPopupPropertyGrid.Hide
        RaiseEvent PopupFormHide(Me, New System.EventArgs)
        MyBase.Hide()
    End Sub

    '该函数为控件附加的自定义函数
    Public Sub RefreshProp(Optional ByVal ObjectName As String = "") Implements IPopupPropertyGrid.RefreshProp
        ' The combo is refilled first, and only then is the selection set by name, because the
        ' name can match only after the handler has supplied the items.
        Call DoFillcmbObject()
        Me.ObjectName = ObjectName
    End Sub


#End Region
#Region " Internal Function "
    Private Sub DoFillcmbObject()
        ' The handler receives the combo control itself and fills its Items directly.
        RaiseEvent FillcmbObject(Me, New FillcmbObjectEventArgs(Me.cmbObject))
    End Sub

    Private Sub DoFillPropertyGrid()
        ' With no selection the grid keeps only its fixed header rows. Otherwise the handler gets
        ' the selected name and the grid, and fills the rows.
        If Me.cmbObject.SelectedIndex < 0 Then
            '没有选择图像对象
            Me.vsItems.Rows.Count = Me.vsItems.Rows.Fixed
        Else
            RaiseEvent FillPropertyGrid(Me, New FillPropertyGridEventArgs(CStr(Me.cmbObject.SelectedItem), Me.vsItems))
        End If

    End Sub

#End Region
#Region " Control Event "
    Private Sub pnlTop_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlTop.Resize
        With Me.vsItems
            ' The grid keeps its current left and top offset and stretches to the panel's right
            ' and bottom edges.
            .Size = New System.Drawing.Size(pnlTop.Width - .Left, pnlTop.Height - .Top)
        End With
        ' btnHide is right-aligned with a right margin equal to btnRefresh's left margin.
        btnHide.Left = pnlTop.Width - btnHide.Width - btnRefresh.Left
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Me.Hide()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshProp()
    End Sub

    Private Sub btnShowHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowHint.Click
        lblHint.Visible = Not lblHint.Visible
        ' The splitter's visibility follows the hint label's.
        Splitter1.Visible = lblHint.Visible    '会移动上面的Panel控件位置
    End Sub

#End Region
#Region " VS_GRID Control Event "
    ''' <summary>
    ''' Column 0 holds the property name and can never be edited; column 1 holds the value.
    ''' </summary>
    Private Enum Enum_Col
        colItemName = 0
        colItemValue = 1
    End Enum

    ''' <summary>
    ''' The event args are built from the raw cell content before conversion, and their Value is
    ''' replaced by the converted value just before AfterEditPropValue is raised. For a type not
    ''' listed below, the property keeps its old value, but the event is still raised.
    ''' </summary>
    Private Sub vsItems_PSAfterEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vsItems.PSAfterEdit
        '增加值变化事件，允许在代码中处理或取消本次操作
        With vsItems
            Dim cp As clsProperty = .Rows(e.Row).UserData
            If cp Is Nothing Then Exit Sub
            Dim objArgs As New EditPropValueEventArgs(Me.ObjectName, cp.PropertyName, vsItems.Item(e.Row, e.Col), False)

            ' The case is chosen by the upper-cased runtime type name of the current value, so the
            ' existing value's type decides how the new input is converted.
            Select Case UCase(cp.PropertyValue.GetType.Name)
                Case "INTEGER", "INT32"  '32
                    cp.PropertyValue = CInt(e.Value)
                Case "DOUBLE"  '8
                    cp.PropertyValue = CDbl(e.Value)
                Case "BOOLEAN"   '1=True 0=False
                    ' For Boolean, the choice comes from ItemData, where 1 means True and 0 means
                    ' False, and the display text is written back to the cell.
                    cp.PropertyValue = CBool(e.ItemData)
                    vsItems.Item(e.Row, e.Col) = e.Value
                Case "STRING"
                    cp.PropertyValue = CStr(e.Value)
                Case "POINT", "POINTF"
                    ' Cell text such as "12, 34" splits into "12" and " 34", which gives
                    ' Point(12,34). With fewer than two parts the old value is kept. For PointF
                    ' the Double results are narrowed to Single by implicit conversion.
                    Dim s() As String = CStr(vsItems.Item(e.Row, e.Col)).Split(","c)
                    If s.Length >= 2 Then
                        If UCase(cp.PropertyValue.GetType.Name) = "POINT" Then
                            cp.PropertyValue = New Point(CInt(s(0)), CInt(s(1)))
                        ElseIf UCase(cp.PropertyValue.GetType.Name) = "POINTF" Then
                            cp.PropertyValue = New PointF(CDbl(s(0)), CDbl(s(1)))
                        End If
                    End If

                    ' The cell is always rewritten in the form "X, Y", so bad input shows the
                    ' value that was actually kept.
                    If UCase(cp.PropertyValue.GetType.Name) = "POINT" Then
                        vsItems.Item(e.Row, e.Col) = CType(cp.PropertyValue, Point).X.ToString & ", " & CType(cp.PropertyValue, Point).Y.ToString
                    ElseIf UCase(cp.PropertyValue.GetType.Name) = "POINTF" Then
                        vsItems.Item(e.Row, e.Col) = CType(cp.PropertyValue, PointF).X.ToString & ", " & CType(cp.PropertyValue, PointF).Y.ToString
                    End If
                Case "COLOR"
                    ' For Color, the editor supplies a Color object rather than text.
                    cp.PropertyValue = e.Value      'e.Value 为颜色对象
                    vsItems.Item(e.Row, e.Col) = e.Value.ToString
            End Select
            objArgs.Value = cp.PropertyValue
            RaiseEvent AfterEditPropValue(Me, objArgs)
            ' A "Name" change is copied into the selected combo entry so the list matches the
            ' object.
            If cp.PropertyName = "Name" Then
                '修改名称，需要修改名称列表
                bvsEditing = True
                Me.cmbObject.Items(Me.cmbObject.SelectedIndex) = cp.PropertyValue
                bvsEditing = False
            End If
        End With
    End Sub

    Private Sub vsItems_PSBeforeEdit(ByVal sender As Object, ByVal e As PSEditEventArgs) Handles vsItems.PSBeforeEdit
        With vsItems
            ' ComboList is cleared first so a list set for an earlier row cannot carry over to
            ' this one.
            .ComboList = ""
            If e.Col = Enum_Col.colItemName Then
                '-----项目名称列不允许编辑
                e.Cancel = True
                Exit Sub
            End If
            If .Rows(e.Row).UserData Is Nothing Then
                '-----行没有对应的属性对象
                e.Cancel = True : Exit Sub
            End If
            ' Rows without a clsProperty, such as header rows, are never editable.
            Dim cp As clsProperty = .Rows(e.Row).UserData
            If cp Is Nothing Then
                '-----行没有对应的属性对象
                e.Cancel = True : Exit Sub
            End If
            '---------------------------------
            e.Value = cp.PropertyValue
            Dim scType As String = UCase(cp.PropertyValue.GetType.Name)
            Dim cCol As clsColumn = Nothing
            ' Boolean values get the drop-down list that clsColumn builds for CDT_Boolean. Color
            ' values get the "...Color" list string, and every other type gets a plain text
            ' editor.
            If scType = "BOOLEAN" Then
                cCol = New clsColumn
                cCol.DataType = Enum_ColDataType.CDT_Boolean
                .ComboList = cCol.List
            ElseIf scType = "COLOR" Then
                .ComboList = "...Color"
            Else
                .ComboList = ""
            End If
            Dim objArgs As New EditPropValueEventArgs(Me.ObjectName, cp.PropertyName, vsItems.Item(e.Row, e.Col), False)
            objArgs.ComboList = .ComboList
            '---------------------------------
            '触发事件
            RaiseEvent BeforeEditPropValue(Me, objArgs)
            '---------------------------------
            e.Cancel = objArgs.Cancel
            ' A handler may cancel the edit or swap the list. The swapped list is applied only
            ' when the edit goes ahead.
            If Not e.Cancel Then
                '-----更改属性列表内容
                .ComboList = objArgs.ComboList
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only value cells whose property is a Color are drawn here, matched by the exact type name
    ''' "Color". Setting Handled suppresses default drawing for those cells, and all other cells
    ''' draw normally.
    ''' </summary>
    Private Sub vsItems_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles vsItems.OwnerDrawCell
        '只有颜色单元格才自绘内容
        Dim contColor As System.Drawing.Color
        Dim rCell As System.Drawing.Rectangle
        Dim rc As RectangleF
        Dim brBack As System.Drawing.SolidBrush
        Dim cSize As Integer
        With vsItems
            If e.Col <> Enum_Col.colItemValue Then Exit Sub
            Dim cp As clsProperty = .Rows(e.Row).UserData
            If Not cp Is Nothing Then
                If cp.PropertyValue.GetType.Name = "Color" Then
                    e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Background)
                    e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.Border)
                    contColor = CType(cp.PropertyValue, Color)
                    brBack = New SolidBrush(contColor)
                    ' A row height of -1 means the row uses the default size. For a height of 20,
                    ' cSize is 15 and the swatch is 15*1.5=22.5, which converts to 22 pixels wide
                    ' and 15 high.
                    cSize = CInt(IIf(.Rows(e.Row).Height = -1, .Rows.DefaultSize, .Rows(e.Row).Height) - 5)   '边框为1，各考虑2象素余量
                    rCell = New Rectangle(e.Bounds.Left + 2, e.Bounds.Top + 2, cSize * 1.5, cSize)
                    e.Graphics.DrawRectangle(Pens.Black, rCell)
                    ' The fill is inset by one pixel so the black outline stays visible around it.
                    rCell.Offset(1, 1) : rCell.Size = New System.Drawing.Size(rCell.Width - 1, rCell.Height - 1)
                    e.Graphics.FillRectangle(brBack, rCell)
                    ' The colour name starts at cSize+15 pixels from the cell's left edge, which
                    ' is 30 for the 20-pixel row above.
                    rc = New RectangleF(e.Bounds.Left + cSize + 15, e.Bounds.Top + 2, .Cols(e.Col).Width - cSize - 15, cSize)
                    ' The same brush is reused with the grid's fore colour for the text, then
                    ' disposed.
                    brBack.Color = .ForeColor
                    e.Graphics.DrawString(contColor.Name, .Font, brBack, rc)
                    brBack.Dispose()
                    e.Handled = True
                End If
            End If
        End With
    End Sub
#End Region

    Private Sub cmbObject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObject.SelectedIndexChanged
        ' Every selection change outside a rename refills the grid for the newly chosen object.
        If bvsEditing Then Exit Sub
        Call DoFillPropertyGrid()
    End Sub

End Class
