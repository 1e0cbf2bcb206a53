<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ReportSort
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents vs As PSFlexGrid
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents btnInsertRow As System.Windows.Forms.Button
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents btnRemoveRow As System.Windows.Forms.Button
    Friend WithEvents btnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button

    Friend WithEvents imgSort As System.Windows.Forms.PictureBox

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ReportSort))
        Me.vs = New PSFlexGrid(Me.components)
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.btnInsertRow = New System.Windows.Forms.Button
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRemoveRow = New System.Windows.Forms.Button
        Me.btnRemoveAll = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.imgSort = New System.Windows.Forms.PictureBox
        CType(Me.vs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vs
        '
        Me.vs.BackColor = System.Drawing.SystemColors.Window
        Me.vs.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.vs.ColumnInfo = "4,1,0,0,0,75,Columns:0{Width:31;Caption:""序号"";TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:88;Caption:""项目名称"";TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:70;Caption:""升序"";DataType:Sys" & _
        "tem.Boolean;TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:63;Caption:""降序"";DataType:System.Boolean" & _
        ";TextAlignFixed:CenterCenter;ImageAlign:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.vs.ExtendLastCol = True
        Me.vs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vs.Location = New System.Drawing.Point(0, 0)
        Me.vs.Name = "vs"
        Me.vs.Rows.Count = 7
        Me.vs.Size = New System.Drawing.Size(280, 128)
        Me.vs.TabIndex = 10
        '
        'btnAddRow
        '
        Me.btnAddRow.BackColor = System.Drawing.Color.Silver
        Me.btnAddRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddRow.Image = CType(resources.GetObject("btnAddRow.Image"), System.Drawing.Image)
        Me.btnAddRow.Location = New System.Drawing.Point(8, 136)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(25, 25)
        Me.btnAddRow.TabIndex = 8
        Me.ToolTips.SetToolTip(Me.btnAddRow, "增加行")
        '
        'btnInsertRow
        '
        Me.btnInsertRow.BackColor = System.Drawing.Color.Silver
        Me.btnInsertRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInsertRow.Image = CType(resources.GetObject("btnInsertRow.Image"), System.Drawing.Image)
        Me.btnInsertRow.Location = New System.Drawing.Point(40, 136)
        Me.btnInsertRow.Name = "btnInsertRow"
        Me.btnInsertRow.Size = New System.Drawing.Size(25, 25)
        Me.btnInsertRow.TabIndex = 9
        Me.ToolTips.SetToolTip(Me.btnInsertRow, "插入行")
        '
        'ToolTips
        '
        '
        'btnRemoveRow
        '
        Me.btnRemoveRow.BackColor = System.Drawing.Color.Silver
        Me.btnRemoveRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveRow.Image = CType(resources.GetObject("btnRemoveRow.Image"), System.Drawing.Image)
        Me.btnRemoveRow.Location = New System.Drawing.Point(72, 136)
        Me.btnRemoveRow.Name = "btnRemoveRow"
        Me.btnRemoveRow.Size = New System.Drawing.Size(25, 25)
        Me.btnRemoveRow.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.btnRemoveRow, "删除行")
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.BackColor = System.Drawing.Color.Silver
        Me.btnRemoveAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoveAll.Location = New System.Drawing.Point(144, 136)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(72, 25)
        Me.btnRemoveAll.TabIndex = 4
        Me.btnRemoveAll.Text = "全部清除"
        Me.ToolTips.SetToolTip(Me.btnRemoveAll, "删除所有行")
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.Color.Silver
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApply.Image = CType(resources.GetObject("btnApply.Image"), System.Drawing.Image)
        Me.btnApply.Location = New System.Drawing.Point(248, 136)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(25, 25)
        Me.btnApply.TabIndex = 7
        Me.ToolTips.SetToolTip(Me.btnApply, "应用当前条件")
        '
        'imgSort
        '
        Me.imgSort.Image = CType(resources.GetObject("imgSort.Image"), System.Drawing.Image)
        Me.imgSort.Location = New System.Drawing.Point(104, 144)
        Me.imgSort.Name = "imgSort"
        Me.imgSort.Size = New System.Drawing.Size(16, 16)
        Me.imgSort.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.imgSort.TabIndex = 11
        Me.imgSort.TabStop = False
        Me.imgSort.Visible = False
        '
        'ReportSort
        '
        Me.Controls.Add(Me.imgSort)
        Me.Controls.Add(Me.btnRemoveRow)
        Me.Controls.Add(Me.btnRemoveAll)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.vs)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.btnInsertRow)
        Me.Name = "ReportSort"
        Me.Size = New System.Drawing.Size(280, 168)
        Me.ToolTips.SetToolTip(Me, "排序项目窗口")
        CType(Me.vs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
