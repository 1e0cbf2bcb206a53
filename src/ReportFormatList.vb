' Shows the report formats stored for the current Title in a flex grid and lets the user rename,
' delete, apply or save a format. Each grid row keeps its format number in UserData, and every
' action reads the selected row's number and name from there. Applying or saving the current
' layout is passed to the host through events. After a refresh, the selection is set again from
' CurFormatNo or from the number a save handler returns.
Imports ComFun

Public Class ReportFormatList
    Inherits System.Windows.Forms.UserControl

    Public Title As String
    ''' <summary>
    ''' Matched against each row's UserData by SetvsRow to choose which format is selected after the
    ''' grid is filled.
    ''' </summary>
    Public CurFormatNo As Integer

    Public Sub New()
        MyBase.New()

        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub

    ''' <summary>
    ''' Grid column indexes: column 0 holds the entry number and column 1 holds the format name.
    ''' </summary>
    Private Enum Enum_Col
        colEntryNo = 0
        colFormatName = 1
    End Enum
    Public Event ApplyFormat(ByVal Sender As Object, ByVal e As ApplyFormatEventArgs)
    Public Event SaveCurrentFormat As ApplyFormatEventHandler

    ''' <summary>
    ''' Clicking Refresh on load fills the grid and selects a row when the control is first shown.
    ''' </summary>
    Private Sub ReportFormatList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnRefresh.PerformClick()
    End Sub

    Private Sub AutoFillvsEntryCol()
        Dim i As Integer
        With vs
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, Enum_Col.colEntryNo) = i - .Rows.Fixed + 1
            Next
        End With
    End Sub

    ''' <summary>
    ''' Selects the first data row if one exists, then moves to the row whose UserData equals
    ''' CurFormatNo and copies its name into the text box. If no row matches, the first row stays
    ''' selected and the text box is left as it was.
    ''' </summary>
    Public Sub SetvsRow()
        Dim i As Integer
        If vs.Rows.Count > vs.Rows.Fixed Then
            vs.Row = vs.Rows.Fixed
        End If
        With vs
            For i = .Rows.Fixed To .Rows.Count - 1
                If .Rows(i).UserData = CurFormatNo Then
                    .Row = i
                    txtFormatName.Text = .Item(i, Enum_Col.colFormatName)
                    Exit For
                End If
            Next
        End With
    End Sub

    Public Sub Initialvs()
        With vs
            ' Removes every data row but keeps the fixed header rows.
            .Rows.Count = .Rows.Fixed
            .AutoSizeRows()
        End With
    End Sub
    Private Sub btnModify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim objReportFormat As New clsReportFormat
        With vs
            If IsEmptyStr(txtFormatName.Text) Then
                Alert("格式名称不能为空。")
                Exit Sub
            End If
            ' Stops when the header is selected or the grid has no data rows.
            If .Row < .Rows.Fixed Or .Row >= .Rows.Count Then
                Alert("请选择你要修改的格式名称。")
                Exit Sub
            End If
            ' The grid cell changes only when UpdateFormatName returns True.
            If objReportFormat.UpdateFormatName(.Rows(.Row).UserData, txtFormatName.Text) Then
                .SetData(.Row, Enum_Col.colFormatName, txtFormatName.Text)
            End If
        End With
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        With vs
            If .Row < .Rows.Fixed Or .Row >= .Rows.Count Then
                Alert("请选择需要应用的格式。")
                Exit Sub
            End If
            txtFormatName.Text = .Item(.Row, Enum_Col.colFormatName)
            ' Sends the selected row's format number and name to the host.
            RaiseEvent ApplyFormat(Me, New ApplyFormatEventArgs(.Rows(.Row).UserData, .GetData(.Row, Enum_Col.colFormatName)))
        End With

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim objReportFormat As New clsReportFormat
        With vs
            If .Row < .Rows.Fixed Or .Row >= .Rows.Count Then
                Alert("请选择你要删除的格式名称。")
                Exit Sub
            End If
            '从数据库中删除
            If objReportFormat.Delete(.Rows(.Row).UserData) Then
                ' The row is removed only after Delete returns True.
                .RemoveItem(.Row)
            End If
        End With
    End Sub

    Private Sub btnSaveCurrent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveCurrent.Click
        If IsEmptyStr(Trim(txtFormatName.Text)) Then
            Alert("请输入名称。")
            Exit Sub
        End If
        ' FormatNo starts at 0. The code reads it back after the event, so a handler can store the
        ' new format's number there.
        Dim objArgs As ApplyFormatEventArgs = New ApplyFormatEventArgs(0, Trim(txtFormatName.Text))
        RaiseEvent SaveCurrentFormat(Me, objArgs)
        ' The refresh first selects by CurFormatNo. The loop below then moves the selection to the
        ' saved format, if a positive number was returned.
        btnRefresh.PerformClick()
        '当前格式号
        If objArgs.FormatNo > 0 Then
            Dim i As Integer
            For i = vs.Rows.Fixed To vs.Rows.Count - 1
                If vs.Rows.Item(i).UserData = objArgs.FormatNo Then
                    vs.Row = i
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim objReportFormat As New clsReportFormat
        objReportFormat.FillvsFlex(Title, vs)
        SetvsRow()
    End Sub

    Private Sub vs_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles vs.AfterRowColChange
        With vs
            ' Skips header positions so that the name cell of a data row is the only one read.
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then Exit Sub
            txtFormatName.Text = .Item(.Row, Enum_Col.colFormatName)
        End With

    End Sub

    Private Sub vs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vs.Click
        With vs
            If .Row < .Rows.Fixed Or .Row >= .Rows.Count Then
                Exit Sub
            End If
            txtFormatName.Text = .Item(.Row, Enum_Col.colFormatName)
        End With
    End Sub
End Class
