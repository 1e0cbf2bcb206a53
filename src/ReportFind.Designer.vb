Partial Class ReportFind
    Inherits System.Windows.Forms.UserControl

    'ReportFind 重写 Dispose，以清理组件列表。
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents optFromCurRow As System.Windows.Forms.RadioButton
    Friend WithEvents optFromFirstRow As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFindString = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.chkIsCaseSensitive = New System.Windows.Forms.CheckBox
        Me.chkIsFullMatch = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnFind = New System.Windows.Forms.Button
        Me.optFromCurRow = New System.Windows.Forms.RadioButton
        Me.optFromFirstRow = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "查找内容(&C)："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFindString
        '
        Me.txtFindString.UseFlatMode = Infragistics.Win.DefaultableBoolean.[True]
        Me.txtFindString.Location = New System.Drawing.Point(96, 8)
        Me.txtFindString.Name = "txtFindString"
        Me.txtFindString.Size = New System.Drawing.Size(184, 21)
        Me.txtFindString.TabIndex = 1
        '
        'chkIsCaseSensitive
        '
        Me.chkIsCaseSensitive.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsCaseSensitive.Location = New System.Drawing.Point(96, 104)
        Me.chkIsCaseSensitive.Name = "chkIsCaseSensitive"
        Me.chkIsCaseSensitive.Size = New System.Drawing.Size(88, 24)
        Me.chkIsCaseSensitive.TabIndex = 5
        Me.chkIsCaseSensitive.Text = "区分大小写"
        '
        'chkIsFullMatch
        '
        Me.chkIsFullMatch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIsFullMatch.Location = New System.Drawing.Point(192, 104)
        Me.chkIsFullMatch.Name = "chkIsFullMatch"
        Me.chkIsFullMatch.Size = New System.Drawing.Size(88, 24)
        Me.chkIsFullMatch.TabIndex = 6
        Me.chkIsFullMatch.Text = "单元格匹配"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "查找内容(&C)："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnFind
        '
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFind.Location = New System.Drawing.Point(296, 8)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(80, 24)
        Me.btnFind.TabIndex = 7
        Me.btnFind.Text = "查找"
        '
        'optFromCurRow
        '
        Me.optFromCurRow.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.optFromCurRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optFromCurRow.Location = New System.Drawing.Point(96, 72)
        Me.optFromCurRow.Name = "optFromCurRow"
        Me.optFromCurRow.Size = New System.Drawing.Size(184, 21)
        Me.optFromCurRow.TabIndex = 4
        Me.optFromCurRow.TabStop = True
        Me.optFromCurRow.Text = "从当前行开始"
        '
        'optFromFirstRow
        '
        Me.optFromFirstRow.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(192, Byte), CType(255, Byte))
        Me.optFromFirstRow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.optFromFirstRow.Location = New System.Drawing.Point(96, 40)
        Me.optFromFirstRow.Name = "optFromFirstRow"
        Me.optFromFirstRow.Size = New System.Drawing.Size(184, 21)
        Me.optFromFirstRow.TabIndex = 3
        Me.optFromFirstRow.TabStop = True
        Me.optFromFirstRow.Text = "从第一行开始"
        '
        'ReportFind
        '
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.optFromFirstRow)
        Me.Controls.Add(Me.optFromCurRow)
        Me.Controls.Add(Me.chkIsFullMatch)
        Me.Controls.Add(Me.chkIsCaseSensitive)
        Me.Controls.Add(Me.txtFindString)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ReportFind"
        Me.Size = New System.Drawing.Size(392, 136)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFindString As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkIsCaseSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents chkIsFullMatch As System.Windows.Forms.CheckBox

End Class
