Imports System.Resources

Partial Class ReportFormatList
    Inherits System.Windows.Forms.UserControl

    'UserControl1 重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    'Windows 窗体设计器所必需的
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSaveCurrent As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents txtFormatName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents vs As ReportSetup.PSFlexGrid
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents btnModify As System.Windows.Forms.Button
    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ReportFormatList))
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnSaveCurrent = New System.Windows.Forms.Button
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.txtFormatName = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.Label1 = New System.Windows.Forms.Label
        Me.vs = New ReportSetup.PSFlexGrid(Me.components)
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnModify = New System.Windows.Forms.Button
        CType(Me.vs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.Silver
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(40, 128)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(25, 25)
        Me.btnDelete.TabIndex = 11
        Me.ToolTips.SetToolTip(Me.btnDelete, "删除所选择的格式")
        '
        'btnSaveCurrent
        '
        Me.btnSaveCurrent.BackColor = System.Drawing.Color.Silver
        Me.btnSaveCurrent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveCurrent.Image = CType(resources.GetObject("btnSaveCurrent.Image"), System.Drawing.Image)
        Me.btnSaveCurrent.Location = New System.Drawing.Point(72, 128)
        Me.btnSaveCurrent.Name = "btnSaveCurrent"
        Me.btnSaveCurrent.Size = New System.Drawing.Size(25, 25)
        Me.btnSaveCurrent.TabIndex = 10
        Me.ToolTips.SetToolTip(Me.btnSaveCurrent, "保存当前格式")
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.Silver
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(144, 128)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(25, 25)
        Me.btnRefresh.TabIndex = 12
        Me.ToolTips.SetToolTip(Me.btnRefresh, "刷新")
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.Color.Silver
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnApply.Image = CType(resources.GetObject("btnApply.Image"), System.Drawing.Image)
        Me.btnApply.Location = New System.Drawing.Point(248, 128)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(25, 25)
        Me.btnApply.TabIndex = 9
        Me.ToolTips.SetToolTip(Me.btnApply, "应用当前条件")
        '
        'txtFormatName
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Control
        Me.txtFormatName.Appearance = Appearance1
        Me.txtFormatName.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.txtFormatName.Location = New System.Drawing.Point(88, 96)
        Me.txtFormatName.Name = "txtFormatName"
        Me.txtFormatName.Size = New System.Drawing.Size(188, 21)
        Me.txtFormatName.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "格式名称："
        '
        'vs
        '
        Me.vs.BackColor = System.Drawing.SystemColors.Window
        Me.vs.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.vs.ColumnInfo = "2,1,0,0,0,75,Columns:0{Width:31;Name:""EntryNo"";Caption:""序号"";TextAlignFixed:Cente" & _
        "rCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:159;Name:""FormatName"";Caption:""项目名称"";TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & ""
        Me.vs.ExtendLastCol = True
        Me.vs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vs.Location = New System.Drawing.Point(0, 0)
        Me.vs.Name = "vs"
        Me.vs.Rows.Count = 5
        Me.vs.Size = New System.Drawing.Size(280, 92)
        Me.vs.TabIndex = 13
        '
        'btnModify
        '
        Me.btnModify.BackColor = System.Drawing.Color.Silver
        Me.btnModify.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnModify.Image = CType(resources.GetObject("btnModify.Image"), System.Drawing.Image)
        Me.btnModify.Location = New System.Drawing.Point(8, 128)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(25, 25)
        Me.btnModify.TabIndex = 8
        Me.ToolTips.SetToolTip(Me.btnModify, "修改格式名称")
        '
        'ReportFormatList
        '
        Me.Controls.Add(Me.btnSaveCurrent)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.txtFormatName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.vs)
        Me.Controls.Add(Me.btnModify)
        Me.Controls.Add(Me.btnDelete)
        Me.Name = "ReportFormatList"
        Me.Size = New System.Drawing.Size(280, 160)
        CType(Me.vs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
