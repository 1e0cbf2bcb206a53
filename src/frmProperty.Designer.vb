Partial Class frmProperty
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents cmbObject As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents vsItems As PSFlexGrid
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnShowHint As System.Windows.Forms.Button
    Friend WithEvents lblHint As System.Windows.Forms.Label
    Friend WithEvents btnHide As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmProperty))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.btnRefresh = New System.Windows.Forms.Button
        Me.vsItems = New ReportSetup.PSFlexGrid(Me.components)
        Me.cmbObject = New System.Windows.Forms.ComboBox
        Me.btnShowHint = New System.Windows.Forms.Button
        Me.btnHide = New System.Windows.Forms.Button
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.lblHint = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTop.SuspendLayout()
        CType(Me.vsItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.btnRefresh)
        Me.pnlTop.Controls.Add(Me.vsItems)
        Me.pnlTop.Controls.Add(Me.cmbObject)
        Me.pnlTop.Controls.Add(Me.btnShowHint)
        Me.pnlTop.Controls.Add(Me.btnHide)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 4)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(274, 228)
        Me.pnlTop.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(0, 24)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(24, 24)
        Me.btnRefresh.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnRefresh, "刷新属性列表")
        '
        'vsItems
        '
        Me.vsItems.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.vsItems.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.vsItems.ColumnInfo = "2,0,0,0,0,75,Columns:0{Width:128;Caption:""项目"";TextAlign:LeftCenter;TextAlignFixe" & _
        "d:CenterCenter;}" & vbTab & "1{Width:123;Caption:""值"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & vbTab & ""
        Me.vsItems.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.vsItems.ExtendLastCol = True
        Me.vsItems.Location = New System.Drawing.Point(0, 56)
        Me.vsItems.Name = "vsItems"
        Me.vsItems.Rows.Count = 5
        Me.vsItems.Size = New System.Drawing.Size(274, 168)
        Me.vsItems.TabIndex = 1
        '
        'cmbObject
        '
        Me.cmbObject.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbObject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbObject.Location = New System.Drawing.Point(0, 0)
        Me.cmbObject.Name = "cmbObject"
        Me.cmbObject.Size = New System.Drawing.Size(274, 20)
        Me.cmbObject.TabIndex = 0
        '
        'btnShowHint
        '
        Me.btnShowHint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnShowHint.Image = CType(resources.GetObject("btnShowHint.Image"), System.Drawing.Image)
        Me.btnShowHint.Location = New System.Drawing.Point(32, 24)
        Me.btnShowHint.Name = "btnShowHint"
        Me.btnShowHint.Size = New System.Drawing.Size(24, 24)
        Me.btnShowHint.TabIndex = 2
        '
        'btnHide
        '
        Me.btnHide.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHide.Location = New System.Drawing.Point(224, 24)
        Me.btnHide.Name = "btnHide"
        Me.btnHide.Size = New System.Drawing.Size(48, 24)
        Me.btnHide.TabIndex = 2
        Me.btnHide.Text = "隐藏"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 232)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(274, 4)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'lblHint
        '
        Me.lblHint.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHint.Location = New System.Drawing.Point(0, 236)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(274, 62)
        Me.lblHint.TabIndex = 2
        '
        'frmProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.ClientSize = New System.Drawing.Size(274, 298)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlTop)
        Me.DockPadding.Top = 4
        Me.Name = "frmProperty"
        Me.Text = "属性"
        Me.pnlTop.ResumeLayout(False)
        CType(Me.vsItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
