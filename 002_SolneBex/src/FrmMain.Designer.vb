<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Dim xx As SolneBex.ClsHwCom = New SolneBex.ClsHwCom()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveCfgToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.UserLevToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.Btn_Cmd_LdMonitor = New System.Windows.Forms.Button()
        Me.Btn_Cmd_LdParm = New System.Windows.Forms.Button()
        Me.GroupBox_ValvCmd_Internal = New System.Windows.Forms.GroupBox()
        Me.Lbl_CmdReportErr = New System.Windows.Forms.Label()
        Me.Txt_CmdReportErr = New System.Windows.Forms.TextBox()
        Me.Ckb_CmdCompleteSequence = New System.Windows.Forms.CheckBox()
        Me.Btn_Cmd_DownLoadPar = New System.Windows.Forms.Button()
        Me.Btn_Cmd_FwUpdate = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadRomCal = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadRomCfg = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEStoreCal = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEStoreFact = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadCal = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadFact = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEReloadUsr = New System.Windows.Forms.Button()
        Me.Btn_Cmd_EEStoreUsr = New System.Windows.Forms.Button()
        Me.Btn_Cmd_UpAllParm = New System.Windows.Forms.Button()
        Me.Btn_Cmd_LdTrace = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Chk_LoadStructure = New System.Windows.Forms.CheckBox()
        Me.PrintParameters = New System.Drawing.Printing.PrintDocument()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Btn_Cmd_Save = New System.Windows.Forms.Button()
        Me.Btn_Cmd_LoadFactory = New System.Windows.Forms.Button()
        Me.Btn_SeletFileProdSave = New System.Windows.Forms.Button()
        Me.Btn_SeletFileProdLoad = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Btn_Cmd_ProdLoad = New System.Windows.Forms.Button()
        Me.Btn_Cmd_ProdSave = New System.Windows.Forms.Button()
        Me.Txb_ProdSave = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox_Prod_Fnt = New System.Windows.Forms.GroupBox()
        Me.Timer_OnTime_Start = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox_ValvCmd = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cbx_ForceReftype = New System.Windows.Forms.ComboBox()
        Me.Txb_CmdFrzTime = New System.Windows.Forms.TextBox()
        Me.Button_Cmd_DrvEn = New System.Windows.Forms.Button()
        Me.Button_Cmd_DrvDis = New System.Windows.Forms.Button()
        Me.Txb_CmdForce = New System.Windows.Forms.TextBox()
        Me.Button_Cmd_ForceRef = New System.Windows.Forms.Button()
        Me.Button_Cmd_ForceNo = New System.Windows.Forms.Button()
        Me.TrackBar_Cmd = New System.Windows.Forms.TrackBar()
        Me.HelpProvider2 = New System.Windows.Forms.HelpProvider()
        Me.CrlComm = New SolneBex.CrlComm()
        Me.CrlDiagnostic_Bar = New SolneBex.CrlDiagnostic()
        Me.Ctlr_Userlevel_Main = New SolneBex.Ctlr_Userlevel()
        Me.CrlParam_All = New SolneBex.CrlParam()
        Me.CtrlStatusBar1 = New SolneBex.CtrlStatusBar()
        Me.CltTrace = New SolneBex.CltTraceGph()
        Me.CrlMonitor = New SolneBex.CrlMonitor()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox_ValvCmd_Internal.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox_Prod_Fnt.SuspendLayout()
        Me.GroupBox_ValvCmd.SuspendLayout()
        CType(Me.TrackBar_Cmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.SaveCfgToolStripButton, Me.PrintToolStripButton, Me.toolStripSeparator, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator1, Me.HelpToolStripButton, Me.UserLevToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.HelpProvider1.SetShowHelp(Me.ToolStrip1, True)
        Me.ToolStrip1.Size = New System.Drawing.Size(147, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        Me.NewToolStripButton.Visible = False
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'SaveCfgToolStripButton
        '
        Me.SaveCfgToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveCfgToolStripButton.Image = My.Resources.Config_Key
        Me.SaveCfgToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveCfgToolStripButton.Name = "SaveCfgToolStripButton"
        Me.SaveCfgToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveCfgToolStripButton.Text = "Save SOLVETRO setting"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton.Text = "C&ut"
        Me.CutToolStripButton.Visible = False
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        Me.CopyToolStripButton.Visible = False
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton.Text = "&Paste"
        Me.PasteToolStripButton.Visible = False
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.toolStripSeparator1.Visible = False
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        '
        'UserLevToolStripButton
        '
        Me.UserLevToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.UserLevToolStripButton.Image = My.Resources.But_key
        Me.UserLevToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.UserLevToolStripButton.Name = "UserLevToolStripButton"
        Me.UserLevToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.UserLevToolStripButton.Text = "User&Level"
        '
        'Btn_Cmd_LdMonitor
        '
        Me.Btn_Cmd_LdMonitor.Enabled = False
        Me.Btn_Cmd_LdMonitor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_LdMonitor.Location = New System.Drawing.Point(6, 84)
        Me.Btn_Cmd_LdMonitor.Name = "Btn_Cmd_LdMonitor"
        Me.Btn_Cmd_LdMonitor.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_LdMonitor.TabIndex = 0
        Me.Btn_Cmd_LdMonitor.Text = "01 : Load Monitor"
        Me.Btn_Cmd_LdMonitor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_LdMonitor.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_LdParm
        '
        Me.Btn_Cmd_LdParm.Enabled = False
        Me.Btn_Cmd_LdParm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_LdParm.Location = New System.Drawing.Point(6, 18)
        Me.Btn_Cmd_LdParm.Name = "Btn_Cmd_LdParm"
        Me.Btn_Cmd_LdParm.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_LdParm.TabIndex = 1
        Me.Btn_Cmd_LdParm.Text = "00 : Load Parameters"
        Me.Btn_Cmd_LdParm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_LdParm.UseVisualStyleBackColor = True
        '
        'GroupBox_ValvCmd_Internal
        '
        Me.GroupBox_ValvCmd_Internal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Lbl_CmdReportErr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Txt_CmdReportErr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Ckb_CmdCompleteSequence)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_DownLoadPar)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_FwUpdate)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadRomCal)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadRomCfg)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEStoreCal)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEStoreFact)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadCal)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadFact)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEReloadUsr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_EEStoreUsr)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_UpAllParm)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_LdTrace)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_LdParm)
        Me.GroupBox_ValvCmd_Internal.Controls.Add(Me.Btn_Cmd_LdMonitor)
        Me.GroupBox_ValvCmd_Internal.Location = New System.Drawing.Point(727, 22)
        Me.GroupBox_ValvCmd_Internal.Name = "GroupBox_ValvCmd_Internal"
        Me.GroupBox_ValvCmd_Internal.Size = New System.Drawing.Size(555, 165)
        Me.GroupBox_ValvCmd_Internal.TabIndex = 13
        Me.GroupBox_ValvCmd_Internal.TabStop = False
        Me.GroupBox_ValvCmd_Internal.Text = "Valve Commands Internal"
        '
        'Lbl_CmdReportErr
        '
        Me.Lbl_CmdReportErr.AutoSize = True
        Me.Lbl_CmdReportErr.Location = New System.Drawing.Point(133, 122)
        Me.Lbl_CmdReportErr.Name = "Lbl_CmdReportErr"
        Me.Lbl_CmdReportErr.Size = New System.Drawing.Size(87, 13)
        Me.Lbl_CmdReportErr.TabIndex = 33
        Me.Lbl_CmdReportErr.Text = "Command Result"
        '
        'Txt_CmdReportErr
        '
        Me.Txt_CmdReportErr.Enabled = False
        Me.Txt_CmdReportErr.Location = New System.Drawing.Point(133, 138)
        Me.Txt_CmdReportErr.Name = "Txt_CmdReportErr"
        Me.Txt_CmdReportErr.Size = New System.Drawing.Size(249, 20)
        Me.Txt_CmdReportErr.TabIndex = 32
        '
        'Ckb_CmdCompleteSequence
        '
        Me.Ckb_CmdCompleteSequence.AutoSize = True
        Me.Ckb_CmdCompleteSequence.Checked = True
        Me.Ckb_CmdCompleteSequence.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Ckb_CmdCompleteSequence.Location = New System.Drawing.Point(409, 0)
        Me.Ckb_CmdCompleteSequence.Name = "Ckb_CmdCompleteSequence"
        Me.Ckb_CmdCompleteSequence.Size = New System.Drawing.Size(146, 17)
        Me.Ckb_CmdCompleteSequence.TabIndex = 31
        Me.Ckb_CmdCompleteSequence.Text = "Cmd Complete Sequence"
        Me.Ckb_CmdCompleteSequence.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_DownLoadPar
        '
        Me.Btn_Cmd_DownLoadPar.Enabled = False
        Me.Btn_Cmd_DownLoadPar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_DownLoadPar.Location = New System.Drawing.Point(77, 48)
        Me.Btn_Cmd_DownLoadPar.Name = "Btn_Cmd_DownLoadPar"
        Me.Btn_Cmd_DownLoadPar.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_DownLoadPar.TabIndex = 30
        Me.Btn_Cmd_DownLoadPar.Text = "11 : DownLoad All Par"
        Me.Btn_Cmd_DownLoadPar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_DownLoadPar.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_FwUpdate
        '
        Me.Btn_Cmd_FwUpdate.Enabled = False
        Me.Btn_Cmd_FwUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_FwUpdate.Location = New System.Drawing.Point(133, 84)
        Me.Btn_Cmd_FwUpdate.Name = "Btn_Cmd_FwUpdate"
        Me.Btn_Cmd_FwUpdate.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_FwUpdate.TabIndex = 29
        Me.Btn_Cmd_FwUpdate.Text = "12 : Firmware Update"
        Me.Btn_Cmd_FwUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_FwUpdate.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadRomCal
        '
        Me.Btn_Cmd_EEReloadRomCal.Enabled = False
        Me.Btn_Cmd_EEReloadRomCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadRomCal.Location = New System.Drawing.Point(389, 138)
        Me.Btn_Cmd_EEReloadRomCal.Name = "Btn_Cmd_EEReloadRomCal"
        Me.Btn_Cmd_EEReloadRomCal.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadRomCal.TabIndex = 28
        Me.Btn_Cmd_EEReloadRomCal.Text = "34 : Rom ReLoad Cal"
        Me.Btn_Cmd_EEReloadRomCal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadRomCal.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadRomCfg
        '
        Me.Btn_Cmd_EEReloadRomCfg.Enabled = False
        Me.Btn_Cmd_EEReloadRomCfg.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadRomCfg.Location = New System.Drawing.Point(388, 108)
        Me.Btn_Cmd_EEReloadRomCfg.Name = "Btn_Cmd_EEReloadRomCfg"
        Me.Btn_Cmd_EEReloadRomCfg.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadRomCfg.TabIndex = 27
        Me.Btn_Cmd_EEReloadRomCfg.Text = "33 : Rom ReLoad Cfg"
        Me.Btn_Cmd_EEReloadRomCfg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadRomCfg.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEStoreCal
        '
        Me.Btn_Cmd_EEStoreCal.Enabled = False
        Me.Btn_Cmd_EEStoreCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEStoreCal.Location = New System.Drawing.Point(261, 78)
        Me.Btn_Cmd_EEStoreCal.Name = "Btn_Cmd_EEStoreCal"
        Me.Btn_Cmd_EEStoreCal.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEStoreCal.TabIndex = 26
        Me.Btn_Cmd_EEStoreCal.Text = "22 : EE Store Cal"
        Me.Btn_Cmd_EEStoreCal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEStoreCal.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEStoreFact
        '
        Me.Btn_Cmd_EEStoreFact.Enabled = False
        Me.Btn_Cmd_EEStoreFact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEStoreFact.Location = New System.Drawing.Point(261, 48)
        Me.Btn_Cmd_EEStoreFact.Name = "Btn_Cmd_EEStoreFact"
        Me.Btn_Cmd_EEStoreFact.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEStoreFact.TabIndex = 25
        Me.Btn_Cmd_EEStoreFact.Text = "21 : EE Store Fact"
        Me.Btn_Cmd_EEStoreFact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEStoreFact.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadCal
        '
        Me.Btn_Cmd_EEReloadCal.Enabled = False
        Me.Btn_Cmd_EEReloadCal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadCal.Location = New System.Drawing.Point(388, 78)
        Me.Btn_Cmd_EEReloadCal.Name = "Btn_Cmd_EEReloadCal"
        Me.Btn_Cmd_EEReloadCal.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadCal.TabIndex = 24
        Me.Btn_Cmd_EEReloadCal.Text = "32 : EE ReLoad Cal"
        Me.Btn_Cmd_EEReloadCal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadCal.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadFact
        '
        Me.Btn_Cmd_EEReloadFact.Enabled = False
        Me.Btn_Cmd_EEReloadFact.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadFact.Location = New System.Drawing.Point(388, 48)
        Me.Btn_Cmd_EEReloadFact.Name = "Btn_Cmd_EEReloadFact"
        Me.Btn_Cmd_EEReloadFact.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadFact.TabIndex = 23
        Me.Btn_Cmd_EEReloadFact.Text = "31 : EE ReLoad Fact"
        Me.Btn_Cmd_EEReloadFact.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadFact.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEReloadUsr
        '
        Me.Btn_Cmd_EEReloadUsr.Enabled = False
        Me.Btn_Cmd_EEReloadUsr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEReloadUsr.Location = New System.Drawing.Point(388, 18)
        Me.Btn_Cmd_EEReloadUsr.Name = "Btn_Cmd_EEReloadUsr"
        Me.Btn_Cmd_EEReloadUsr.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEReloadUsr.TabIndex = 22
        Me.Btn_Cmd_EEReloadUsr.Text = "30 : EE ReLoad Usr"
        Me.Btn_Cmd_EEReloadUsr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEReloadUsr.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_EEStoreUsr
        '
        Me.Btn_Cmd_EEStoreUsr.Enabled = False
        Me.Btn_Cmd_EEStoreUsr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_EEStoreUsr.Location = New System.Drawing.Point(263, 18)
        Me.Btn_Cmd_EEStoreUsr.Name = "Btn_Cmd_EEStoreUsr"
        Me.Btn_Cmd_EEStoreUsr.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_EEStoreUsr.TabIndex = 21
        Me.Btn_Cmd_EEStoreUsr.Text = "20 : EE Store Usr"
        Me.Btn_Cmd_EEStoreUsr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_EEStoreUsr.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_UpAllParm
        '
        Me.Btn_Cmd_UpAllParm.Enabled = False
        Me.Btn_Cmd_UpAllParm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_UpAllParm.Location = New System.Drawing.Point(133, 18)
        Me.Btn_Cmd_UpAllParm.Name = "Btn_Cmd_UpAllParm"
        Me.Btn_Cmd_UpAllParm.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_UpAllParm.TabIndex = 20
        Me.Btn_Cmd_UpAllParm.Text = "10 : Update All Par"
        Me.Btn_Cmd_UpAllParm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_UpAllParm.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_LdTrace
        '
        Me.Btn_Cmd_LdTrace.Enabled = False
        Me.Btn_Cmd_LdTrace.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Cmd_LdTrace.Location = New System.Drawing.Point(6, 114)
        Me.Btn_Cmd_LdTrace.Name = "Btn_Cmd_LdTrace"
        Me.Btn_Cmd_LdTrace.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_LdTrace.TabIndex = 19
        Me.Btn_Cmd_LdTrace.Text = "02 : Load Trace"
        Me.Btn_Cmd_LdTrace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_LdTrace.UseVisualStyleBackColor = True
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "dpl"
        Me.SaveFileDialog1.Filter = """DOL par File|*.dpl""|All files|*.*"""
        Me.SaveFileDialog1.Title = "Save Parameters File"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "dpl"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = """DOL par File|*.dpl""|All files|*.*"""
        Me.OpenFileDialog1.Title = "Open Parameters File"
        Me.OpenFileDialog1.ValidateNames = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Pict_Dratemex
        Me.PictureBox1.Location = New System.Drawing.Point(595, 62)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(122, 54)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 18
        Me.PictureBox1.TabStop = False
        '
        'Chk_LoadStructure
        '
        Me.Chk_LoadStructure.AutoSize = True
        Me.Chk_LoadStructure.Checked = True
        Me.Chk_LoadStructure.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Chk_LoadStructure.Location = New System.Drawing.Point(454, 74)
        Me.Chk_LoadStructure.Name = "Chk_LoadStructure"
        Me.Chk_LoadStructure.Size = New System.Drawing.Size(124, 17)
        Me.Chk_LoadStructure.TabIndex = 32
        Me.Chk_LoadStructure.Text = "Load All On Connect"
        Me.Chk_LoadStructure.UseVisualStyleBackColor = True
        '
        'PrintParameters
        '
        Me.PrintParameters.OriginAtMargins = True
        '
        'Btn_Cmd_Save
        '
        Me.Btn_Cmd_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cmd_Save.Location = New System.Drawing.Point(462, 105)
        Me.Btn_Cmd_Save.Name = "Btn_Cmd_Save"
        Me.Btn_Cmd_Save.Size = New System.Drawing.Size(121, 24)
        Me.Btn_Cmd_Save.TabIndex = 36
        Me.Btn_Cmd_Save.Text = "Save Data on Valve"
        Me.Btn_Cmd_Save.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_LoadFactory
        '
        Me.Btn_Cmd_LoadFactory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Cmd_LoadFactory.Location = New System.Drawing.Point(595, 105)
        Me.Btn_Cmd_LoadFactory.Name = "Btn_Cmd_LoadFactory"
        Me.Btn_Cmd_LoadFactory.Size = New System.Drawing.Size(121, 23)
        Me.Btn_Cmd_LoadFactory.TabIndex = 37
        Me.Btn_Cmd_LoadFactory.Text = "Reload Factory Setup"
        Me.Btn_Cmd_LoadFactory.UseVisualStyleBackColor = True
        '
        'Btn_SeletFileProdSave
        '
        Me.Btn_SeletFileProdSave.Location = New System.Drawing.Point(416, 29)
        Me.Btn_SeletFileProdSave.Name = "Btn_SeletFileProdSave"
        Me.Btn_SeletFileProdSave.Size = New System.Drawing.Size(26, 22)
        Me.Btn_SeletFileProdSave.TabIndex = 42
        Me.Btn_SeletFileProdSave.Text = "...."
        Me.Btn_SeletFileProdSave.UseVisualStyleBackColor = True
        '
        'Btn_SeletFileProdLoad
        '
        Me.Btn_SeletFileProdLoad.Location = New System.Drawing.Point(416, 7)
        Me.Btn_SeletFileProdLoad.Name = "Btn_SeletFileProdLoad"
        Me.Btn_SeletFileProdLoad.Size = New System.Drawing.Size(26, 22)
        Me.Btn_SeletFileProdLoad.TabIndex = 43
        Me.Btn_SeletFileProdLoad.Text = "...."
        Me.Btn_SeletFileProdLoad.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_ProdLoad
        '
        Me.Btn_Cmd_ProdLoad.Location = New System.Drawing.Point(1, 4)
        Me.Btn_Cmd_ProdLoad.Name = "Btn_Cmd_ProdLoad"
        Me.Btn_Cmd_ProdLoad.Size = New System.Drawing.Size(147, 24)
        Me.Btn_Cmd_ProdLoad.TabIndex = 38
        Me.Btn_Cmd_ProdLoad.Text = "90 : Load Data for Valve"
        Me.Btn_Cmd_ProdLoad.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_ProdLoad.UseVisualStyleBackColor = True
        '
        'Btn_Cmd_ProdSave
        '
        Me.Btn_Cmd_ProdSave.Location = New System.Drawing.Point(1, 27)
        Me.Btn_Cmd_ProdSave.Name = "Btn_Cmd_ProdSave"
        Me.Btn_Cmd_ProdSave.Size = New System.Drawing.Size(147, 24)
        Me.Btn_Cmd_ProdSave.TabIndex = 39
        Me.Btn_Cmd_ProdSave.Text = "91 : Save Data Valve/Prod"
        Me.Btn_Cmd_ProdSave.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Cmd_ProdSave.UseVisualStyleBackColor = True
        '
        'Txb_ProdSave
        '
        Me.Txb_ProdSave.Location = New System.Drawing.Point(154, 30)
        Me.Txb_ProdSave.Name = "Txb_ProdSave"
        Me.Txb_ProdSave.Size = New System.Drawing.Size(257, 20)
        Me.Txb_ProdSave.TabIndex = 40
        Me.Txb_ProdSave.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(154, 6)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(257, 20)
        Me.TextBox1.TabIndex = 41
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox_Prod_Fnt
        '
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.TextBox1)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_SeletFileProdLoad)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_SeletFileProdSave)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Txb_ProdSave)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_Cmd_ProdSave)
        Me.GroupBox_Prod_Fnt.Controls.Add(Me.Btn_Cmd_ProdLoad)
        Me.GroupBox_Prod_Fnt.Location = New System.Drawing.Point(3, 86)
        Me.GroupBox_Prod_Fnt.Name = "GroupBox_Prod_Fnt"
        Me.GroupBox_Prod_Fnt.Size = New System.Drawing.Size(445, 50)
        Me.GroupBox_Prod_Fnt.TabIndex = 44
        Me.GroupBox_Prod_Fnt.TabStop = False
        Me.GroupBox_Prod_Fnt.Text = "..."
        '
        'Timer_OnTime_Start
        '
        Me.Timer_OnTime_Start.Enabled = True
        Me.Timer_OnTime_Start.Interval = 3000
        '
        'GroupBox_ValvCmd
        '
        Me.GroupBox_ValvCmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Label3)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Label2)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Label1)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Cbx_ForceReftype)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Txb_CmdFrzTime)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Button_Cmd_DrvEn)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Button_Cmd_DrvDis)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Txb_CmdForce)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Button_Cmd_ForceRef)
        Me.GroupBox_ValvCmd.Controls.Add(Me.Button_Cmd_ForceNo)
        Me.GroupBox_ValvCmd.Controls.Add(Me.TrackBar_Cmd)
        Me.GroupBox_ValvCmd.Location = New System.Drawing.Point(727, 179)
        Me.GroupBox_ValvCmd.Name = "GroupBox_ValvCmd"
        Me.GroupBox_ValvCmd.Size = New System.Drawing.Size(554, 76)
        Me.GroupBox_ValvCmd.TabIndex = 45
        Me.GroupBox_ValvCmd.TabStop = False
        Me.GroupBox_ValvCmd.Text = "Valve Commands"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(505, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 41
        Me.Label3.Text = "Time sec"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(425, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "% Set"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(262, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Signal Select"
        '
        'Cbx_ForceReftype
        '
        Me.Cbx_ForceReftype.DisplayMember = "0"
        Me.Cbx_ForceReftype.Enabled = False
        Me.Cbx_ForceReftype.FormattingEnabled = True
        Me.Cbx_ForceReftype.Items.AddRange(New Object() {"Reference", "Monitor", "Outputs"})
        Me.Cbx_ForceReftype.Location = New System.Drawing.Point(263, 50)
        Me.Cbx_ForceReftype.Name = "Cbx_ForceReftype"
        Me.Cbx_ForceReftype.Size = New System.Drawing.Size(133, 21)
        Me.Cbx_ForceReftype.TabIndex = 37
        Me.Cbx_ForceReftype.ValueMember = "0"
        '
        'Txb_CmdFrzTime
        '
        Me.Txb_CmdFrzTime.Enabled = False
        Me.Txb_CmdFrzTime.Location = New System.Drawing.Point(506, 50)
        Me.Txb_CmdFrzTime.Name = "Txb_CmdFrzTime"
        Me.Txb_CmdFrzTime.Size = New System.Drawing.Size(26, 20)
        Me.Txb_CmdFrzTime.TabIndex = 38
        Me.Txb_CmdFrzTime.Text = "1"
        Me.Txb_CmdFrzTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button_Cmd_DrvEn
        '
        Me.Button_Cmd_DrvEn.Enabled = False
        Me.Button_Cmd_DrvEn.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_DrvEn.Location = New System.Drawing.Point(6, 48)
        Me.Button_Cmd_DrvEn.Name = "Button_Cmd_DrvEn"
        Me.Button_Cmd_DrvEn.Size = New System.Drawing.Size(121, 24)
        Me.Button_Cmd_DrvEn.TabIndex = 5
        Me.Button_Cmd_DrvEn.Text = "05 : Valve Enable"
        Me.Button_Cmd_DrvEn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_DrvEn.UseVisualStyleBackColor = True
        '
        'Button_Cmd_DrvDis
        '
        Me.Button_Cmd_DrvDis.Enabled = False
        Me.Button_Cmd_DrvDis.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_DrvDis.Location = New System.Drawing.Point(6, 14)
        Me.Button_Cmd_DrvDis.Name = "Button_Cmd_DrvDis"
        Me.Button_Cmd_DrvDis.Size = New System.Drawing.Size(121, 24)
        Me.Button_Cmd_DrvDis.TabIndex = 18
        Me.Button_Cmd_DrvDis.Text = "06 : Valve Disable"
        Me.Button_Cmd_DrvDis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_DrvDis.UseVisualStyleBackColor = True
        '
        'Txb_CmdForce
        '
        Me.Txb_CmdForce.Enabled = False
        Me.Txb_CmdForce.Location = New System.Drawing.Point(409, 51)
        Me.Txb_CmdForce.Name = "Txb_CmdForce"
        Me.Txb_CmdForce.Size = New System.Drawing.Size(72, 20)
        Me.Txb_CmdForce.TabIndex = 36
        Me.Txb_CmdForce.Text = "0"
        Me.Txb_CmdForce.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button_Cmd_ForceRef
        '
        Me.Button_Cmd_ForceRef.Enabled = False
        Me.Button_Cmd_ForceRef.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_ForceRef.Location = New System.Drawing.Point(136, 47)
        Me.Button_Cmd_ForceRef.Name = "Button_Cmd_ForceRef"
        Me.Button_Cmd_ForceRef.Size = New System.Drawing.Size(110, 24)
        Me.Button_Cmd_ForceRef.TabIndex = 34
        Me.Button_Cmd_ForceRef.Text = "08 : Force Ref"
        Me.Button_Cmd_ForceRef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_ForceRef.UseVisualStyleBackColor = True
        '
        'Button_Cmd_ForceNo
        '
        Me.Button_Cmd_ForceNo.Enabled = False
        Me.Button_Cmd_ForceNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button_Cmd_ForceNo.Location = New System.Drawing.Point(136, 14)
        Me.Button_Cmd_ForceNo.Name = "Button_Cmd_ForceNo"
        Me.Button_Cmd_ForceNo.Size = New System.Drawing.Size(110, 24)
        Me.Button_Cmd_ForceNo.TabIndex = 35
        Me.Button_Cmd_ForceNo.Text = "09 : Normal Ref"
        Me.Button_Cmd_ForceNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button_Cmd_ForceNo.UseVisualStyleBackColor = True
        '
        'TrackBar_Cmd
        '
        Me.TrackBar_Cmd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar_Cmd.Enabled = False
        Me.TrackBar_Cmd.Location = New System.Drawing.Point(266, 7)
        Me.TrackBar_Cmd.Maximum = 100
        Me.TrackBar_Cmd.Minimum = -100
        Me.TrackBar_Cmd.Name = "TrackBar_Cmd"
        Me.TrackBar_Cmd.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TrackBar_Cmd.Size = New System.Drawing.Size(278, 45)
        Me.TrackBar_Cmd.TabIndex = 41
        Me.TrackBar_Cmd.TickFrequency = 10
        Me.TrackBar_Cmd.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'CrlComm
        '
        Me.CrlComm.Location = New System.Drawing.Point(0, 22)
        Me.CrlComm.Name = "CrlComm"
        Me.CrlComm.Size = New System.Drawing.Size(441, 66)
        Me.CrlComm.TabIndex = 15
        Me.CrlComm.vCom = xx
        '
        'CrlDiagnostic_Bar
        '
        Me.CrlDiagnostic_Bar.Location = New System.Drawing.Point(241, 3)
        Me.CrlDiagnostic_Bar.Name = "CrlDiagnostic_Bar"
        Me.CrlDiagnostic_Bar.Size = New System.Drawing.Size(732, 21)
        Me.CrlDiagnostic_Bar.TabIndex = 33
        '
        'Ctlr_Userlevel_Main
        '
        Me.Ctlr_Userlevel_Main.Location = New System.Drawing.Point(447, 22)
        Me.Ctlr_Userlevel_Main.Name = "Ctlr_Userlevel_Main"
        Me.Ctlr_Userlevel_Main.Size = New System.Drawing.Size(266, 50)
        Me.Ctlr_Userlevel_Main.TabIndex = 35
        '
        'CrlParam_All
        '
        Me.CrlParam_All.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrlParam_All.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlParam_All.Ctrl_TP = Nothing
        Me.CrlParam_All.Location = New System.Drawing.Point(4, 143)
        Me.CrlParam_All.Name = "CrlParam_All"
        Me.CrlParam_All.Size = New System.Drawing.Size(714, 513)
        Me.CrlParam_All.TabIndex = 16
        '
        'CtrlStatusBar1
        '
        Me.CtrlStatusBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrlStatusBar1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CtrlStatusBar1.Location = New System.Drawing.Point(-1, 658)
        Me.CtrlStatusBar1.Name = "CtrlStatusBar1"
        Me.CtrlStatusBar1.Size = New System.Drawing.Size(1293, 28)
        Me.CtrlStatusBar1.TabIndex = 34
        '
        'CltTrace
        '
        Me.CltTrace.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CltTrace.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CltTrace.Location = New System.Drawing.Point(719, 256)
        Me.CltTrace.Name = "CltTrace"
        Me.CltTrace.Size = New System.Drawing.Size(563, 284)
        Me.CltTrace.TabIndex = 17
        '
        'CrlMonitor
        '
        Me.CrlMonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CrlMonitor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CrlMonitor.Location = New System.Drawing.Point(727, 546)
        Me.CrlMonitor.Name = "CrlMonitor"
        Me.CrlMonitor.Size = New System.Drawing.Size(555, 112)
        Me.CrlMonitor.TabIndex = 14
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1293, 687)
        Me.Controls.Add(Me.GroupBox_ValvCmd)
        Me.Controls.Add(Me.CrlComm)
        Me.Controls.Add(Me.GroupBox_Prod_Fnt)
        Me.Controls.Add(Me.CrlDiagnostic_Bar)
        Me.Controls.Add(Me.Btn_Cmd_LoadFactory)
        Me.Controls.Add(Me.Btn_Cmd_Save)
        Me.Controls.Add(Me.Ctlr_Userlevel_Main)
        Me.Controls.Add(Me.CrlParam_All)
        Me.Controls.Add(Me.CtrlStatusBar1)
        Me.Controls.Add(Me.Chk_LoadStructure)
        Me.Controls.Add(Me.CltTrace)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.CrlMonitor)
        Me.Controls.Add(Me.GroupBox_ValvCmd_Internal)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "Main Form : SOLVETRO Embedded Board Configurator For Valves "
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox_ValvCmd_Internal.ResumeLayout(False)
        Me.GroupBox_ValvCmd_Internal.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox_Prod_Fnt.ResumeLayout(False)
        Me.GroupBox_Prod_Fnt.PerformLayout()
        Me.GroupBox_ValvCmd.ResumeLayout(False)
        Me.GroupBox_ValvCmd.PerformLayout()
        CType(Me.TrackBar_Cmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CrlMonitor As SolneBex.CrlMonitor
    Friend WithEvents CrlComm As SolneBex.CrlComm
    Friend WithEvents CrlParam_All As SolneBex.CrlParam
    Friend WithEvents Btn_Cmd_LdMonitor As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_LdParm As System.Windows.Forms.Button
    Friend WithEvents GroupBox_ValvCmd_Internal As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Cmd_LdTrace As System.Windows.Forms.Button
    Friend WithEvents CltTrace As SolneBex.CltTraceGph
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Btn_Cmd_UpAllParm As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Btn_Cmd_EEStoreUsr As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEReloadCal As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEReloadFact As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEReloadUsr As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEStoreFact As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEStoreCal As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEReloadRomCal As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_EEReloadRomCfg As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_FwUpdate As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_DownLoadPar As System.Windows.Forms.Button
    Friend WithEvents Ckb_CmdCompleteSequence As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_LoadStructure As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_CmdReportErr As System.Windows.Forms.Label
    Friend WithEvents Txt_CmdReportErr As System.Windows.Forms.TextBox
    Friend WithEvents CrlDiagnostic_Bar As SolneBex.CrlDiagnostic
    Friend WithEvents CtrlStatusBar1 As SolneBex.CtrlStatusBar
    Friend WithEvents PrintParameters As System.Drawing.Printing.PrintDocument
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents UserLevToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Ctlr_Userlevel_Main As SolneBex.Ctlr_Userlevel
    Friend WithEvents Btn_Cmd_Save As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_LoadFactory As System.Windows.Forms.Button
    Friend WithEvents Btn_SeletFileProdSave As System.Windows.Forms.Button
    Friend WithEvents Btn_SeletFileProdLoad As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Btn_Cmd_ProdLoad As System.Windows.Forms.Button
    Friend WithEvents Btn_Cmd_ProdSave As System.Windows.Forms.Button
    Friend WithEvents Txb_ProdSave As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox_Prod_Fnt As System.Windows.Forms.GroupBox
    Friend WithEvents SaveCfgToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer_OnTime_Start As System.Windows.Forms.Timer
    Friend WithEvents Cbx_ForceReftype As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox_ValvCmd As System.Windows.Forms.GroupBox
    Friend WithEvents Txb_CmdFrzTime As System.Windows.Forms.TextBox
    Friend WithEvents Button_Cmd_DrvEn As System.Windows.Forms.Button
    Friend WithEvents Button_Cmd_DrvDis As System.Windows.Forms.Button
    Friend WithEvents Txb_CmdForce As System.Windows.Forms.TextBox
    Friend WithEvents Button_Cmd_ForceRef As System.Windows.Forms.Button
    Friend WithEvents Button_Cmd_ForceNo As System.Windows.Forms.Button
    Friend WithEvents TrackBar_Cmd As System.Windows.Forms.TrackBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider2 As System.Windows.Forms.HelpProvider

End Class
