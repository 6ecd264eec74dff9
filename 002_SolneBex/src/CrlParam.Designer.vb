<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrlParam
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CrlParam))
        Me.DGW_Param = New System.Windows.Forms.DataGridView()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ID_str = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Var = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VarType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueRaw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ValueConv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Unit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Min = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Max = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Dec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Format = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Atrib = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ckb_User = New System.Windows.Forms.CheckBox()
        Me.Ckb_Conf = New System.Windows.Forms.CheckBox()
        Me.Ckb_Calib = New System.Windows.Forms.CheckBox()
        Me.Ckb_Factory = New System.Windows.Forms.CheckBox()
        Me.Ckb_Developer = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Ckb_Prod = New System.Windows.Forms.CheckBox()
        Me.Ckb_AutoUpdate = New System.Windows.Forms.CheckBox()
        Me.CtrlParam_Tp = New SolneBex.CtrlParam_Tp()
        Me.Btn_Zoom = New System.Windows.Forms.Button()
        Me.Ckb_SemplifiedView = New System.Windows.Forms.CheckBox()
        CType(Me.DGW_Param, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGW_Param
        '
        Me.DGW_Param.AllowUserToAddRows = False
        Me.DGW_Param.AllowUserToDeleteRows = False
        Me.DGW_Param.AllowUserToOrderColumns = True
        Me.DGW_Param.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGW_Param.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGW_Param.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGW_Param.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.ID_str, Me.Var, Me.VarType, Me.ValueRaw, Me.ValueConv, Me.Unit, Me.Min, Me.Max, Me.Dec, Me.Description, Me.Format, Me.TabType, Me.Atrib})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGW_Param.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGW_Param.Location = New System.Drawing.Point(3, 47)
        Me.DGW_Param.Name = "DGW_Param"
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle29.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle29.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle29.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle29.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle29.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGW_Param.RowHeadersDefaultCellStyle = DataGridViewCellStyle29
        Me.DGW_Param.RowHeadersWidth = 25
        Me.DGW_Param.Size = New System.Drawing.Size(685, 347)
        Me.DGW_Param.TabIndex = 13
        '
        'ID
        '
        Me.ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ID.HeaderText = "ID index"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ID.Visible = False
        '
        'ID_str
        '
        Me.ID_str.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ID_str.DefaultCellStyle = DataGridViewCellStyle10
        Me.ID_str.HeaderText = "ID"
        Me.ID_str.MinimumWidth = 20
        Me.ID_str.Name = "ID_str"
        Me.ID_str.ReadOnly = True
        Me.ID_str.Width = 45
        '
        'Var
        '
        Me.Var.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Var.DefaultCellStyle = DataGridViewCellStyle3
        Me.Var.HeaderText = "Name"
        Me.Var.MinimumWidth = 10
        Me.Var.Name = "Var"
        Me.Var.ReadOnly = True
        Me.Var.Width = 64
        '
        'VarType
        '
        Me.VarType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.VarType.DefaultCellStyle = DataGridViewCellStyle4
        Me.VarType.HeaderText = "VarType"
        Me.VarType.Name = "VarType"
        Me.VarType.ReadOnly = True
        Me.VarType.Width = 79
        '
        'ValueRaw
        '
        Me.ValueRaw.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ValueRaw.DefaultCellStyle = DataGridViewCellStyle5
        Me.ValueRaw.HeaderText = "Value Raw"
        Me.ValueRaw.Name = "ValueRaw"
        Me.ValueRaw.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ValueRaw.Width = 74
        '
        'ValueConv
        '
        Me.ValueConv.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ValueConv.HeaderText = "Value"
        Me.ValueConv.Name = "ValueConv"
        Me.ValueConv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ValueConv.Width = 45
        '
        'Unit
        '
        Me.Unit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Unit.HeaderText = "Unit"
        Me.Unit.Name = "Unit"
        Me.Unit.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Unit.Width = 36
        '
        'Min
        '
        Me.Min.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Min.DefaultCellStyle = DataGridViewCellStyle6
        Me.Min.HeaderText = "Min"
        Me.Min.Name = "Min"
        Me.Min.ReadOnly = True
        Me.Min.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Min.Width = 33
        '
        'Max
        '
        Me.Max.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Max.DefaultCellStyle = DataGridViewCellStyle7
        Me.Max.HeaderText = "Max"
        Me.Max.Name = "Max"
        Me.Max.ReadOnly = True
        Me.Max.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Max.Width = 36
        '
        'Dec
        '
        Me.Dec.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Dec.DefaultCellStyle = DataGridViewCellStyle8
        Me.Dec.HeaderText = "Dec"
        Me.Dec.Name = "Dec"
        Me.Dec.ReadOnly = True
        Me.Dec.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Dec.Width = 36
        '
        'Description
        '
        Me.Description.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Description.DefaultCellStyle = DataGridViewCellStyle9
        Me.Description.HeaderText = "Description"
        Me.Description.MinimumWidth = 30
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        '
        'Format
        '
        Me.Format.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Format.DefaultCellStyle = DataGridViewCellStyle30
        Me.Format.HeaderText = "Format"
        Me.Format.Name = "Format"
        Me.Format.ReadOnly = True
        Me.Format.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Format.Width = 51
        '
        'TabType
        '
        Me.TabType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.TabType.DefaultCellStyle = DataGridViewCellStyle11
        Me.TabType.HeaderText = "TabType"
        Me.TabType.Name = "TabType"
        Me.TabType.ReadOnly = True
        Me.TabType.Width = 82
        '
        'Atrib
        '
        Me.Atrib.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Atrib.DefaultCellStyle = DataGridViewCellStyle12
        Me.Atrib.HeaderText = "Atrib"
        Me.Atrib.Name = "Atrib"
        Me.Atrib.ReadOnly = True
        Me.Atrib.Width = 58
        '
        'Ckb_User
        '
        Me.Ckb_User.AutoSize = True
        Me.Ckb_User.Checked = True
        Me.Ckb_User.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_User.Location = New System.Drawing.Point(11, 16)
        Me.Ckb_User.Name = "Ckb_User"
        Me.Ckb_User.Size = New System.Drawing.Size(48, 17)
        Me.Ckb_User.TabIndex = 14
        Me.Ckb_User.Text = "User"
        Me.Ckb_User.UseVisualStyleBackColor = False
        '
        'Ckb_Conf
        '
        Me.Ckb_Conf.AutoSize = True
        Me.Ckb_Conf.Checked = True
        Me.Ckb_Conf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Conf.Location = New System.Drawing.Point(61, 16)
        Me.Ckb_Conf.Name = "Ckb_Conf"
        Me.Ckb_Conf.Size = New System.Drawing.Size(56, 17)
        Me.Ckb_Conf.TabIndex = 15
        Me.Ckb_Conf.Text = "Config"
        Me.Ckb_Conf.UseVisualStyleBackColor = True
        '
        'Ckb_Calib
        '
        Me.Ckb_Calib.AutoSize = True
        Me.Ckb_Calib.Checked = True
        Me.Ckb_Calib.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Calib.Location = New System.Drawing.Point(6, 16)
        Me.Ckb_Calib.Name = "Ckb_Calib"
        Me.Ckb_Calib.Size = New System.Drawing.Size(49, 17)
        Me.Ckb_Calib.TabIndex = 16
        Me.Ckb_Calib.Text = "Calib"
        Me.Ckb_Calib.UseVisualStyleBackColor = True
        '
        'Ckb_Factory
        '
        Me.Ckb_Factory.AutoSize = True
        Me.Ckb_Factory.Checked = True
        Me.Ckb_Factory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Factory.Location = New System.Drawing.Point(141, 16)
        Me.Ckb_Factory.Name = "Ckb_Factory"
        Me.Ckb_Factory.Size = New System.Drawing.Size(61, 17)
        Me.Ckb_Factory.TabIndex = 19
        Me.Ckb_Factory.Text = "Factory"
        Me.Ckb_Factory.UseVisualStyleBackColor = True
        '
        'Ckb_Developer
        '
        Me.Ckb_Developer.AutoSize = True
        Me.Ckb_Developer.Checked = True
        Me.Ckb_Developer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Developer.Location = New System.Drawing.Point(208, 16)
        Me.Ckb_Developer.Name = "Ckb_Developer"
        Me.Ckb_Developer.Size = New System.Drawing.Size(75, 17)
        Me.Ckb_Developer.TabIndex = 20
        Me.Ckb_Developer.Text = "Developer"
        Me.Ckb_Developer.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Ckb_Calib)
        Me.GroupBox1.Controls.Add(Me.Ckb_Conf)
        Me.GroupBox1.Location = New System.Drawing.Point(312, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 38)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Group Parameters"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Ckb_Prod)
        Me.GroupBox2.Controls.Add(Me.Ckb_Developer)
        Me.GroupBox2.Controls.Add(Me.Ckb_Factory)
        Me.GroupBox2.Controls.Add(Me.Ckb_User)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(291, 38)
        Me.GroupBox2.TabIndex = 22
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Class Parameters Type"
        '
        'Ckb_Prod
        '
        Me.Ckb_Prod.AutoSize = True
        Me.Ckb_Prod.Checked = True
        Me.Ckb_Prod.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_Prod.Location = New System.Drawing.Point(65, 16)
        Me.Ckb_Prod.Name = "Ckb_Prod"
        Me.Ckb_Prod.Size = New System.Drawing.Size(48, 17)
        Me.Ckb_Prod.TabIndex = 21
        Me.Ckb_Prod.Text = "Prod"
        Me.Ckb_Prod.UseVisualStyleBackColor = False
        '
        'Ckb_AutoUpdate
        '
        Me.Ckb_AutoUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ckb_AutoUpdate.AutoSize = True
        Me.Ckb_AutoUpdate.Checked = True
        Me.Ckb_AutoUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_AutoUpdate.Location = New System.Drawing.Point(577, 19)
        Me.Ckb_AutoUpdate.Name = "Ckb_AutoUpdate"
        Me.Ckb_AutoUpdate.Size = New System.Drawing.Size(111, 17)
        Me.Ckb_AutoUpdate.TabIndex = 24
        Me.Ckb_AutoUpdate.Text = "Automatic Update"
        Me.Ckb_AutoUpdate.UseVisualStyleBackColor = True
        '
        'CtrlParam_Tp
        '
        Me.CtrlParam_Tp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrlParam_Tp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrlParam_Tp.Location = New System.Drawing.Point(3, 400)
        Me.CtrlParam_Tp.Name = "CtrlParam_Tp"
        Me.CtrlParam_Tp.Pdescr = Nothing
        Me.CtrlParam_Tp.Pname = Nothing
        Me.CtrlParam_Tp.Ppar = DirectCast(resources.GetObject("CtrlParam_Tp.Ppar"), ClsHwCom.Stc_ParRow)
        Me.CtrlParam_Tp.Size = New System.Drawing.Size(637, 130)
        Me.CtrlParam_Tp.TabIndex = 23
        '
        'Btn_Zoom
        '
        Me.Btn_Zoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Zoom.Location = New System.Drawing.Point(646, 400)
        Me.Btn_Zoom.Name = "Btn_Zoom"
        Me.Btn_Zoom.Size = New System.Drawing.Size(42, 34)
        Me.Btn_Zoom.TabIndex = 25
        Me.Btn_Zoom.Text = "Zoom"
        Me.Btn_Zoom.UseVisualStyleBackColor = True
        '
        'Ckb_SemplifiedView
        '
        Me.Ckb_SemplifiedView.AutoSize = True
        Me.Ckb_SemplifiedView.Location = New System.Drawing.Point(443, 19)
        Me.Ckb_SemplifiedView.Name = "Ckb_SemplifiedView"
        Me.Ckb_SemplifiedView.Size = New System.Drawing.Size(95, 17)
        Me.Ckb_SemplifiedView.TabIndex = 26
        Me.Ckb_SemplifiedView.Text = "Simplified view"
        Me.Ckb_SemplifiedView.UseVisualStyleBackColor = True
        '
        'CrlParam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Ckb_SemplifiedView)
        Me.Controls.Add(Me.Btn_Zoom)
        Me.Controls.Add(Me.Ckb_AutoUpdate)
        Me.Controls.Add(Me.CtrlParam_Tp)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DGW_Param)
        Me.Name = "CrlParam"
        Me.Size = New System.Drawing.Size(691, 536)
        CType(Me.DGW_Param, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGW_Param As System.Windows.Forms.DataGridView
    Friend WithEvents Ckb_User As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Conf As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Calib As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Factory As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Developer As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CtrlParam_Tp As SolneBex.CtrlParam_Tp
    Friend WithEvents Ckb_AutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Zoom As System.Windows.Forms.Button
    Friend WithEvents Ckb_SemplifiedView As System.Windows.Forms.CheckBox
    Friend WithEvents Ckb_Prod As System.Windows.Forms.CheckBox
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ID_str As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Var As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VarType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueRaw As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValueConv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Unit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Min As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Max As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Dec As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Format As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Atrib As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
