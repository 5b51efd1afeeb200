Partial Public Class Win
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Win))
        Me.Tim = New System.Windows.Forms.Timer(Me.components)
        Me.MainTC = New System.Windows.Forms.TabControl()
        Me.TPM_VP = New System.Windows.Forms.TabPage()
        Me.TCVP = New System.Windows.Forms.TabControl()
        Me.CM_Schema = New System.Windows.Forms.ContextMenu()
        Me.MISc_Create = New System.Windows.Forms.MenuItem()
        Me.TPM_SCH = New System.Windows.Forms.TabPage()
        Me.TCR = New System.Windows.Forms.TabControl()
        Me.CM_NO = New System.Windows.Forms.ContextMenu()
        Me.TP_Prop = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PR_AddDays = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PR_ChT_Int = New System.Windows.Forms.TextBox()
        Me.PR_ChT = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.BPR_Save = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.P_red = New System.Windows.Forms.Panel()
        Me.rTXT = New System.Windows.Forms.TextBox()
        Me.rREF = New System.Windows.Forms.TextBox()
        Me.P_green = New System.Windows.Forms.Panel()
        Me.gTXT = New System.Windows.Forms.TextBox()
        Me.gREF = New System.Windows.Forms.TextBox()
        Me.P_yellow = New System.Windows.Forms.Panel()
        Me.yTXT = New System.Windows.Forms.TextBox()
        Me.yREF = New System.Windows.Forms.TextBox()
        Me.P_blue = New System.Windows.Forms.Panel()
        Me.bTXT = New System.Windows.Forms.TextBox()
        Me.bREF = New System.Windows.Forms.TextBox()
        Me.PR_LNKprev = New System.Windows.Forms.RichTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PR_Fly = New System.Windows.Forms.TextBox()
        Me.PR_kat = New System.Windows.Forms.TextBox()
        Me.PR_name = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PR_file = New System.Windows.Forms.TextBox()
        Me.PR_dir = New System.Windows.Forms.TextBox()
        Me.PR_fileWiz = New System.Windows.Forms.Button()
        Me.Icons = New System.Windows.Forms.ImageList(Me.components)
        Me.PR_dirWiz = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PR_MS = New System.Windows.Forms.CheckBox()
        Me.PR_DI = New System.Windows.Forms.CheckBox()
        Me.PR_SU = New System.Windows.Forms.CheckBox()
        Me.PR_EP = New System.Windows.Forms.CheckBox()
        Me.PR_HS = New System.Windows.Forms.CheckBox()
        Me.PR_NF = New System.Windows.Forms.CheckBox()
        Me.PR_IS = New System.Windows.Forms.CheckBox()
        Me.PR_UP = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.sREF = New System.Windows.Forms.TextBox()
        Me.iREF = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PR_AddMonths = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TP_Fields = New System.Windows.Forms.TabPage()
        Me.FI_List2 = New System.Windows.Forms.ListView()
        Me.CH1 = New System.Windows.Forms.ColumnHeader()
        Me.CH2 = New System.Windows.Forms.ColumnHeader()
        Me.FI_Position = New System.Windows.Forms.GroupBox()
        Me.FI_Y = New System.Windows.Forms.TextBox()
        Me.FI_X = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.FI_W = New System.Windows.Forms.TextBox()
        Me.FI_H = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.FI_Name = New System.Windows.Forms.TextBox()
        Me.FI_Remove = New System.Windows.Forms.Button()
        Me.FI_Insert = New System.Windows.Forms.Button()
        Me.FI_2Back = New System.Windows.Forms.Button()
        Me.FieldsImages = New System.Windows.Forms.ImageList(Me.components)
        Me.FI_2Front = New System.Windows.Forms.Button()
        Me.TP_Prev = New System.Windows.Forms.TabPage()
        Me.Preview = New System.Windows.Forms.PictureBox()
        Me.TP_NewPG = New System.Windows.Forms.TabPage()
        Me.NP_Psub = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NP_PGsub = New System.Windows.Forms.NumericUpDown()
        Me.NP_Pnum = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NP_PGnum = New System.Windows.Forms.NumericUpDown()
        Me.NP_PR = New System.Windows.Forms.Panel()
        Me.NP_R4 = New System.Windows.Forms.RadioButton()
        Me.NP_R3 = New System.Windows.Forms.RadioButton()
        Me.NP_R1 = New System.Windows.Forms.RadioButton()
        Me.NP_R2 = New System.Windows.Forms.RadioButton()
        Me.NP_Bcreate = New System.Windows.Forms.Button()
        Me.NP_Bdir = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NP_Bfind = New System.Windows.Forms.Button()
        Me.NP_PGnumber = New System.Windows.Forms.TextBox()
        Me.NP_Dir = New System.Windows.Forms.TextBox()
        Me.TP_Copy = New System.Windows.Forms.TabPage()
        Me.SCH_FI_CP = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.COPY_Popis = New System.Windows.Forms.Label()
        Me.SCH_ImpName = New System.Windows.Forms.ComboBox()
        Me.BSCH_Copy = New System.Windows.Forms.Button()
        Me.SCH_ImpT = New System.Windows.Forms.TextBox()
        Me.SCH_ImpF = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.SCH_ToName = New System.Windows.Forms.ComboBox()
        Me.TP_Remove = New System.Windows.Forms.TabPage()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.RM_Schema = New System.Windows.Forms.ComboBox()
        Me.RM_Button = New System.Windows.Forms.Button()
        Me.RM_To = New System.Windows.Forms.TextBox()
        Me.RM_From = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TCSC = New System.Windows.Forms.TabControl()
        Me.TPM_VK = New System.Windows.Forms.TabPage()
        Me.TCVK = New System.Windows.Forms.TabControl()
        Me.TP_DeId = New System.Windows.Forms.TabPage()
        Me.DI_IdeDG = New System.Windows.Forms.DataGrid()
        Me.TP_DeVk = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TCVKR = New System.Windows.Forms.TabControl()
        Me.VKR_Preview = New System.Windows.Forms.TabPage()
        Me.LF0 = New System.Windows.Forms.Label()
        Me.VKP_NoColor = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.LF1 = New System.Windows.Forms.Label()
        Me.LF3 = New System.Windows.Forms.Label()
        Me.LF2 = New System.Windows.Forms.Label()
        Me.LF5 = New System.Windows.Forms.Label()
        Me.LF4 = New System.Windows.Forms.Label()
        Me.LF7 = New System.Windows.Forms.Label()
        Me.LF6 = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.LB0 = New System.Windows.Forms.Label()
        Me.LB5 = New System.Windows.Forms.Label()
        Me.LB4 = New System.Windows.Forms.Label()
        Me.LB7 = New System.Windows.Forms.Label()
        Me.LB3 = New System.Windows.Forms.Label()
        Me.LB2 = New System.Windows.Forms.Label()
        Me.LB6 = New System.Windows.Forms.Label()
        Me.VKP_IMG = New System.Windows.Forms.PictureBox()
        Me.VKR_Define = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DVR_Show = New System.Windows.Forms.CheckBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cbPredefSize = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.DVR_Kat = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.DVR_Name = New System.Windows.Forms.TextBox()
        Me.DVR_But = New System.Windows.Forms.Button()
        Me.DVR_W = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.DVR_H = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.DVR_ID = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.VKR_Import = New System.Windows.Forms.TabPage()
        Me.DVI_But = New System.Windows.Forms.Button()
        Me.DVI_Path = New System.Windows.Forms.TextBox()
        Me.ToolBar2 = New System.Windows.Forms.ToolBar()
        Me.VKI_Attr = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton2 = New System.Windows.Forms.ToolBarButton()
        Me.DVI_IMG = New System.Windows.Forms.PictureBox()
        Me.VKR_IV = New System.Windows.Forms.TabPage()
        Me.DV_Vazby = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.DV_Filter = New System.Windows.Forms.TreeView()
        Me.TBIV = New System.Windows.Forms.ToolBar()
        Me.VI_Print = New System.Windows.Forms.ToolBarButton()
        Me.VKR_PVS = New System.Windows.Forms.TabPage()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PV_TMf = New System.Windows.Forms.DateTimePicker()
        Me.PV_AddTime = New System.Windows.Forms.Button()
        Me.PV_Time = New System.Windows.Forms.TextBox()
        Me.PV_Times = New System.Windows.Forms.ListBox()
        Me.PV_TMt = New System.Windows.Forms.DateTimePicker()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.PV_Filter2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.PV_Filter1 = New System.Windows.Forms.TreeView()
        Me.VKR_PV_Main = New System.Windows.Forms.TabPage()
        Me.PV_Main = New System.Windows.Forms.ListView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Inf2 = New System.Windows.Forms.Label()
        Me.Inf1 = New System.Windows.Forms.Label()
        Me.VKR_Periods = New System.Windows.Forms.TabPage()
        Me.VKRPe_List = New System.Windows.Forms.ListView()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader()
        Me.VKRPe_Panel = New System.Windows.Forms.Panel()
        Me.VKRPe_Button = New System.Windows.Forms.Button()
        Me.VKRPe_TimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.VKRPe_Mo = New System.Windows.Forms.CheckBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.VKRPe_DateFrom = New System.Windows.Forms.DateTimePicker()
        Me.VKRPe_DateTo = New System.Windows.Forms.DateTimePicker()
        Me.VKRPe_Tu = New System.Windows.Forms.CheckBox()
        Me.VKRPe_We = New System.Windows.Forms.CheckBox()
        Me.VKRPe_Th = New System.Windows.Forms.CheckBox()
        Me.VKRPe_Fr = New System.Windows.Forms.CheckBox()
        Me.VKRPe_Sa = New System.Windows.Forms.CheckBox()
        Me.VKRPe_Su = New System.Windows.Forms.CheckBox()
        Me.VKRPe_TimeTo = New System.Windows.Forms.DateTimePicker()
        Me.Splitter4 = New System.Windows.Forms.Splitter()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.VKRPe_FI = New System.Windows.Forms.TreeView()
        Me.Splitter5 = New System.Windows.Forms.Splitter()
        Me.VKRPe_TV = New System.Windows.Forms.ListBox()
        Me.Splitter6 = New System.Windows.Forms.Splitter()
        Me.DeVkTV = New System.Windows.Forms.TreeView()
        Me.DeVK_Info = New System.Windows.Forms.Label()
        Me.TPM_RIG = New System.Windows.Forms.TabPage()
        Me.TCUU = New System.Windows.Forms.TabControl()
        Me.TPuu_PGRI = New System.Windows.Forms.TabPage()
        Me.TPuu_OtSe = New System.Windows.Forms.TabPage()
        Me.TPuu_VkRI = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.URVkRi_Tree = New System.Windows.Forms.TreeView()
        Me.URVkRi_Users = New System.Windows.Forms.ListBox()
        Me.URVKRi_Rights = New System.Windows.Forms.GroupBox()
        Me.URVkRi_IV_Edit = New System.Windows.Forms.CheckBox()
        Me.URVkRi_IDUnlock = New System.Windows.Forms.Button()
        Me.URVkRi_IDLock = New System.Windows.Forms.Button()
        Me.URVkRi_LockedInfo = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.URVkRi_ChangePass = New System.Windows.Forms.CheckBox()
        Me.URVkRI_TTXop = New System.Windows.Forms.CheckBox()
        Me.URVkRi_Editor = New System.Windows.Forms.CheckBox()
        Me.URVkRi_PV_Show = New System.Windows.Forms.CheckBox()
        Me.URVkRi_PV_Edit = New System.Windows.Forms.CheckBox()
        Me.URVkRi_ID_Edit = New System.Windows.Forms.CheckBox()
        Me.URVkRi_FI_Edit = New System.Windows.Forms.CheckBox()
        Me.CM_Sch_old = New System.Windows.Forms.ContextMenu()
        Me.MIS_Plan = New System.Windows.Forms.MenuItem()
        Me.MIS_1 = New System.Windows.Forms.MenuItem()
        Me.MIS_CreateEmpty = New System.Windows.Forms.MenuItem()
        Me.MIS_CreateCopy = New System.Windows.Forms.MenuItem()
        Me.MIS_Remove = New System.Windows.Forms.MenuItem()
        Me.MIP_Remove = New System.Windows.Forms.MenuItem()
        Me.MIM_NewPG = New System.Windows.Forms.MenuItem()
        Me.MI1_Fields = New System.Windows.Forms.MenuItem()
        Me.MI1_NewPG = New System.Windows.Forms.MenuItem()
        Me.CM_PG1 = New System.Windows.Forms.ContextMenu()
        Me.MI1_Properties = New System.Windows.Forms.MenuItem()
        Me.MI1_1 = New System.Windows.Forms.MenuItem()
        Me.MI1_Remove = New System.Windows.Forms.MenuItem()
        Me.MIP_Prop = New System.Windows.Forms.MenuItem()
        Me.CM_Empty = New System.Windows.Forms.ContextMenu()
        Me.MIE_NewPG = New System.Windows.Forms.MenuItem()
        Me.MIM_Remove = New System.Windows.Forms.MenuItem()
        Me.CM_MultiPG = New System.Windows.Forms.ContextMenu()
        Me.MIP_NewPG = New System.Windows.Forms.MenuItem()
        Me.TimStore = New System.Windows.Forms.Timer(Me.components)
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.TimBlink = New System.Windows.Forms.Timer(Me.components)
        Me.CM_Mag = New System.Windows.Forms.ContextMenu()
        Me.MIM_Import = New System.Windows.Forms.MenuItem()
        Me.MIM_Export = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.TTT = New System.Windows.Forms.Timer(Me.components)
        Me.VKP_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.MainTC.SuspendLayout()
        Me.TPM_VP.SuspendLayout()
        Me.TPM_SCH.SuspendLayout()
        Me.TCR.SuspendLayout()
        Me.TP_Prop.SuspendLayout()
        Me.P_red.SuspendLayout()
        Me.P_green.SuspendLayout()
        Me.P_yellow.SuspendLayout()
        Me.P_blue.SuspendLayout()
        Me.TP_Fields.SuspendLayout()
        Me.FI_Position.SuspendLayout()
        Me.TP_Prev.SuspendLayout()
        Me.TP_NewPG.SuspendLayout()
        Me.NP_Psub.SuspendLayout()
        CType(Me.NP_PGsub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NP_Pnum.SuspendLayout()
        CType(Me.NP_PGnum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NP_PR.SuspendLayout()
        Me.TP_Copy.SuspendLayout()
        Me.TP_Remove.SuspendLayout()
        Me.TPM_VK.SuspendLayout()
        Me.TCVK.SuspendLayout()
        Me.TP_DeId.SuspendLayout()
        CType(Me.DI_IdeDG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_DeVk.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TCVKR.SuspendLayout()
        Me.VKR_Preview.SuspendLayout()
        Me.VKR_Define.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.VKR_Import.SuspendLayout()
        Me.VKR_IV.SuspendLayout()
        Me.VKR_PVS.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.VKR_PV_Main.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.VKR_Periods.SuspendLayout()
        Me.VKRPe_Panel.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TPM_RIG.SuspendLayout()
        Me.TCUU.SuspendLayout()
        Me.TPuu_VkRI.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.URVKRi_Rights.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tim
        '
        Me.Tim.Enabled = True
        '
        'MainTC
        '
        Me.MainTC.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.MainTC.Controls.Add(Me.TPM_VP)
        Me.MainTC.Controls.Add(Me.TPM_SCH)
        Me.MainTC.Controls.Add(Me.TPM_VK)
        Me.MainTC.Controls.Add(Me.TPM_RIG)
        Me.MainTC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTC.Location = New System.Drawing.Point(2, 2)
        Me.MainTC.Multiline = True
        Me.MainTC.Name = "MainTC"
        Me.MainTC.SelectedIndex = 0
        Me.MainTC.Size = New System.Drawing.Size(948, 617)
        Me.MainTC.TabIndex = 0
        Me.MainTC.TabStop = False
        '
        'TPM_VP
        '
        Me.TPM_VP.BackColor = System.Drawing.SystemColors.Control
        Me.TPM_VP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TPM_VP.Controls.Add(Me.TCVP)
        Me.TPM_VP.DockPadding.All = 2
        Me.TPM_VP.Location = New System.Drawing.Point(4, 25)
        Me.TPM_VP.Name = "TPM_VP"
        Me.TPM_VP.Size = New System.Drawing.Size(940, 588)
        Me.TPM_VP.TabIndex = 1
        Me.TPM_VP.Text = "Vysílací plány"
        '
        'TCVP
        '
        Me.TCVP.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TCVP.ContextMenu = Me.CM_Schema
        Me.TCVP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TCVP.Location = New System.Drawing.Point(2, 2)
        Me.TCVP.Name = "TCVP"
        Me.TCVP.SelectedIndex = 0
        Me.TCVP.Size = New System.Drawing.Size(934, 582)
        Me.TCVP.TabIndex = 44
        '
        'CM_Schema
        '
        Me.CM_Schema.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MISc_Create})
        '
        'MISc_Create
        '
        Me.MISc_Create.Index = 0
        Me.MISc_Create.Text = "Založit prázdné schéma"
        '
        'TPM_SCH
        '
        Me.TPM_SCH.BackColor = System.Drawing.SystemColors.Control
        Me.TPM_SCH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TPM_SCH.Controls.Add(Me.TCR)
        Me.TPM_SCH.Controls.Add(Me.TCSC)
        Me.TPM_SCH.DockPadding.All = 2
        Me.TPM_SCH.Location = New System.Drawing.Point(4, 25)
        Me.TPM_SCH.Name = "TPM_SCH"
        Me.TPM_SCH.Size = New System.Drawing.Size(940, 588)
        Me.TPM_SCH.TabIndex = 0
        Me.TPM_SCH.Text = "Schémata"
        '
        'TCR
        '
        Me.TCR.ContextMenu = Me.CM_NO
        Me.TCR.Controls.Add(Me.TP_Prop)
        Me.TCR.Controls.Add(Me.TP_Fields)
        Me.TCR.Controls.Add(Me.TP_Prev)
        Me.TCR.Controls.Add(Me.TP_NewPG)
        Me.TCR.Controls.Add(Me.TP_Copy)
        Me.TCR.Controls.Add(Me.TP_Remove)
        Me.TCR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TCR.ItemSize = New System.Drawing.Size(225, 21)
        Me.TCR.Location = New System.Drawing.Point(274, 2)
        Me.TCR.Multiline = True
        Me.TCR.Name = "TCR"
        Me.TCR.SelectedIndex = 0
        Me.TCR.Size = New System.Drawing.Size(662, 582)
        Me.TCR.TabIndex = 1
        Me.TCR.TabStop = False
        '
        'TP_Prop
        '
        Me.TP_Prop.Controls.Add(Me.Label22)
        Me.TP_Prop.Controls.Add(Me.PR_AddDays)
        Me.TP_Prop.Controls.Add(Me.Label6)
        Me.TP_Prop.Controls.Add(Me.PR_ChT_Int)
        Me.TP_Prop.Controls.Add(Me.PR_ChT)
        Me.TP_Prop.Controls.Add(Me.Label29)
        Me.TP_Prop.Controls.Add(Me.BPR_Save)
        Me.TP_Prop.Controls.Add(Me.Label12)
        Me.TP_Prop.Controls.Add(Me.P_red)
        Me.TP_Prop.Controls.Add(Me.P_green)
        Me.TP_Prop.Controls.Add(Me.P_yellow)
        Me.TP_Prop.Controls.Add(Me.P_blue)
        Me.TP_Prop.Controls.Add(Me.PR_LNKprev)
        Me.TP_Prop.Controls.Add(Me.Label11)
        Me.TP_Prop.Controls.Add(Me.Label10)
        Me.TP_Prop.Controls.Add(Me.PR_Fly)
        Me.TP_Prop.Controls.Add(Me.PR_kat)
        Me.TP_Prop.Controls.Add(Me.PR_name)
        Me.TP_Prop.Controls.Add(Me.Label15)
        Me.TP_Prop.Controls.Add(Me.Label14)
        Me.TP_Prop.Controls.Add(Me.PR_file)
        Me.TP_Prop.Controls.Add(Me.PR_dir)
        Me.TP_Prop.Controls.Add(Me.PR_fileWiz)
        Me.TP_Prop.Controls.Add(Me.PR_dirWiz)
        Me.TP_Prop.Controls.Add(Me.Label8)
        Me.TP_Prop.Controls.Add(Me.Label9)
        Me.TP_Prop.Controls.Add(Me.PR_MS)
        Me.TP_Prop.Controls.Add(Me.PR_DI)
        Me.TP_Prop.Controls.Add(Me.PR_SU)
        Me.TP_Prop.Controls.Add(Me.PR_EP)
        Me.TP_Prop.Controls.Add(Me.PR_HS)
        Me.TP_Prop.Controls.Add(Me.PR_NF)
        Me.TP_Prop.Controls.Add(Me.PR_IS)
        Me.TP_Prop.Controls.Add(Me.PR_UP)
        Me.TP_Prop.Controls.Add(Me.Label28)
        Me.TP_Prop.Controls.Add(Me.sREF)
        Me.TP_Prop.Controls.Add(Me.iREF)
        Me.TP_Prop.Controls.Add(Me.Label16)
        Me.TP_Prop.Controls.Add(Me.PR_AddMonths)
        Me.TP_Prop.Controls.Add(Me.Label23)
        Me.TP_Prop.Controls.Add(Me.Label21)
        Me.TP_Prop.Location = New System.Drawing.Point(4, 25)
        Me.TP_Prop.Name = "TP_Prop"
        Me.TP_Prop.Size = New System.Drawing.Size(654, 553)
        Me.TP_Prop.TabIndex = 6
        Me.TP_Prop.Text = "Vlastnosti stránky"
        Me.TP_Prop.Visible = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 108)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 16)
        Me.Label22.TabIndex = 46
        Me.Label22.Text = "Dny"
        '
        'PR_AddDays
        '
        Me.PR_AddDays.BackColor = System.Drawing.SystemColors.Control
        Me.PR_AddDays.Location = New System.Drawing.Point(48, 104)
        Me.PR_AddDays.Name = "PR_AddDays"
        Me.PR_AddDays.Size = New System.Drawing.Size(56, 20)
        Me.PR_AddDays.TabIndex = 44
        Me.PR_AddDays.Text = "0"
        Me.PR_AddDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(48, 320)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Index link"
        '
        'PR_ChT_Int
        '
        Me.PR_ChT_Int.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PR_ChT_Int.Location = New System.Drawing.Point(112, 84)
        Me.PR_ChT_Int.Name = "PR_ChT_Int"
        Me.PR_ChT_Int.ReadOnly = True
        Me.PR_ChT_Int.Size = New System.Drawing.Size(32, 13)
        Me.PR_ChT_Int.TabIndex = 42
        Me.PR_ChT_Int.Text = ""
        '
        'PR_ChT
        '
        Me.PR_ChT.Enabled = False
        Me.PR_ChT.Location = New System.Drawing.Point(48, 80)
        Me.PR_ChT.Name = "PR_ChT"
        Me.PR_ChT.Size = New System.Drawing.Size(40, 20)
        Me.PR_ChT.TabIndex = 4
        Me.PR_ChT.Text = "0:00"
        Me.PR_ChT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label29.Location = New System.Drawing.Point(8, 64)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(188, 16)
        Me.Label29.TabIndex = 39
        Me.Label29.Text = "Překlápění náhrad (relativní posun)"
        '
        'BPR_Save
        '
        Me.BPR_Save.Enabled = False
        Me.BPR_Save.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.BPR_Save.Location = New System.Drawing.Point(392, 368)
        Me.BPR_Save.Name = "BPR_Save"
        Me.BPR_Save.Size = New System.Drawing.Size(80, 48)
        Me.BPR_Save.TabIndex = 36
        Me.BPR_Save.Text = "Uložit změny"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(56, 164)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 16)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "0 - vypnuto"
        '
        'P_red
        '
        Me.P_red.BackColor = System.Drawing.Color.LightCoral
        Me.P_red.Controls.Add(Me.rTXT)
        Me.P_red.Controls.Add(Me.rREF)
        Me.P_red.Location = New System.Drawing.Point(8, 344)
        Me.P_red.Name = "P_red"
        Me.P_red.Size = New System.Drawing.Size(318, 29)
        Me.P_red.TabIndex = 22
        '
        'rTXT
        '
        Me.rTXT.BackColor = System.Drawing.SystemColors.Window
        Me.rTXT.Location = New System.Drawing.Point(40, 4)
        Me.rTXT.Name = "rTXT"
        Me.rTXT.Size = New System.Drawing.Size(272, 20)
        Me.rTXT.TabIndex = 24
        Me.rTXT.Text = ""
        '
        'rREF
        '
        Me.rREF.BackColor = System.Drawing.SystemColors.Window
        Me.rREF.Location = New System.Drawing.Point(5, 4)
        Me.rREF.Name = "rREF"
        Me.rREF.Size = New System.Drawing.Size(27, 20)
        Me.rREF.TabIndex = 23
        Me.rREF.Text = ""
        Me.rREF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_green
        '
        Me.P_green.BackColor = System.Drawing.Color.LightGreen
        Me.P_green.Controls.Add(Me.gTXT)
        Me.P_green.Controls.Add(Me.gREF)
        Me.P_green.Location = New System.Drawing.Point(8, 372)
        Me.P_green.Name = "P_green"
        Me.P_green.Size = New System.Drawing.Size(318, 29)
        Me.P_green.TabIndex = 25
        '
        'gTXT
        '
        Me.gTXT.BackColor = System.Drawing.SystemColors.Window
        Me.gTXT.Location = New System.Drawing.Point(40, 4)
        Me.gTXT.Name = "gTXT"
        Me.gTXT.Size = New System.Drawing.Size(272, 20)
        Me.gTXT.TabIndex = 27
        Me.gTXT.Text = ""
        '
        'gREF
        '
        Me.gREF.BackColor = System.Drawing.SystemColors.Window
        Me.gREF.Location = New System.Drawing.Point(5, 4)
        Me.gREF.Name = "gREF"
        Me.gREF.Size = New System.Drawing.Size(27, 20)
        Me.gREF.TabIndex = 26
        Me.gREF.Text = ""
        Me.gREF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_yellow
        '
        Me.P_yellow.BackColor = System.Drawing.Color.LightYellow
        Me.P_yellow.Controls.Add(Me.yTXT)
        Me.P_yellow.Controls.Add(Me.yREF)
        Me.P_yellow.Location = New System.Drawing.Point(8, 400)
        Me.P_yellow.Name = "P_yellow"
        Me.P_yellow.Size = New System.Drawing.Size(318, 29)
        Me.P_yellow.TabIndex = 28
        '
        'yTXT
        '
        Me.yTXT.BackColor = System.Drawing.SystemColors.Window
        Me.yTXT.Location = New System.Drawing.Point(40, 4)
        Me.yTXT.Name = "yTXT"
        Me.yTXT.Size = New System.Drawing.Size(272, 20)
        Me.yTXT.TabIndex = 30
        Me.yTXT.Text = ""
        '
        'yREF
        '
        Me.yREF.BackColor = System.Drawing.SystemColors.Window
        Me.yREF.Location = New System.Drawing.Point(5, 4)
        Me.yREF.Name = "yREF"
        Me.yREF.Size = New System.Drawing.Size(27, 20)
        Me.yREF.TabIndex = 29
        Me.yREF.Text = ""
        Me.yREF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'P_blue
        '
        Me.P_blue.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.P_blue.Controls.Add(Me.bTXT)
        Me.P_blue.Controls.Add(Me.bREF)
        Me.P_blue.Location = New System.Drawing.Point(8, 428)
        Me.P_blue.Name = "P_blue"
        Me.P_blue.Size = New System.Drawing.Size(318, 29)
        Me.P_blue.TabIndex = 31
        '
        'bTXT
        '
        Me.bTXT.BackColor = System.Drawing.SystemColors.Window
        Me.bTXT.Location = New System.Drawing.Point(40, 4)
        Me.bTXT.Name = "bTXT"
        Me.bTXT.Size = New System.Drawing.Size(272, 20)
        Me.bTXT.TabIndex = 33
        Me.bTXT.Text = ""
        '
        'bREF
        '
        Me.bREF.BackColor = System.Drawing.SystemColors.Window
        Me.bREF.Location = New System.Drawing.Point(5, 4)
        Me.bREF.Name = "bREF"
        Me.bREF.Size = New System.Drawing.Size(27, 20)
        Me.bREF.TabIndex = 32
        Me.bREF.Text = ""
        Me.bREF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PR_LNKprev
        '
        Me.PR_LNKprev.BackColor = System.Drawing.Color.Black
        Me.PR_LNKprev.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PR_LNKprev.CausesValidation = False
        Me.PR_LNKprev.DetectUrls = False
        Me.PR_LNKprev.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PR_LNKprev.ForeColor = System.Drawing.Color.White
        Me.PR_LNKprev.Location = New System.Drawing.Point(56, 288)
        Me.PR_LNKprev.Multiline = False
        Me.PR_LNKprev.Name = "PR_LNKprev"
        Me.PR_LNKprev.ReadOnly = True
        Me.PR_LNKprev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PR_LNKprev.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.PR_LNKprev.Size = New System.Drawing.Size(360, 13)
        Me.PR_LNKprev.TabIndex = 34
        Me.PR_LNKprev.TabStop = False
        Me.PR_LNKprev.Text = ""
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 16)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Atributy"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(8, 144)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 16)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "FLY interval"
        '
        'PR_Fly
        '
        Me.PR_Fly.Location = New System.Drawing.Point(8, 160)
        Me.PR_Fly.Name = "PR_Fly"
        Me.PR_Fly.Size = New System.Drawing.Size(40, 20)
        Me.PR_Fly.TabIndex = 5
        Me.PR_Fly.Text = ""
        '
        'PR_kat
        '
        Me.PR_kat.BackColor = System.Drawing.SystemColors.Window
        Me.PR_kat.Location = New System.Drawing.Point(288, 112)
        Me.PR_kat.Name = "PR_kat"
        Me.PR_kat.Size = New System.Drawing.Size(168, 20)
        Me.PR_kat.TabIndex = 7
        Me.PR_kat.Text = ""
        Me.PR_kat.WordWrap = False
        '
        'PR_name
        '
        Me.PR_name.BackColor = System.Drawing.SystemColors.Window
        Me.PR_name.Location = New System.Drawing.Point(288, 136)
        Me.PR_name.Name = "PR_name"
        Me.PR_name.Size = New System.Drawing.Size(168, 20)
        Me.PR_name.TabIndex = 9
        Me.PR_name.Text = ""
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(232, 116)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 16)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Kategorie"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(240, 140)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(36, 16)
        Me.Label14.TabIndex = 8
        Me.Label14.Text = "Název"
        '
        'PR_file
        '
        Me.PR_file.BackColor = System.Drawing.SystemColors.Window
        Me.PR_file.Location = New System.Drawing.Point(312, 56)
        Me.PR_file.Name = "PR_file"
        Me.PR_file.Size = New System.Drawing.Size(120, 20)
        Me.PR_file.TabIndex = 3
        Me.PR_file.Text = ""
        '
        'PR_dir
        '
        Me.PR_dir.BackColor = System.Drawing.SystemColors.Window
        Me.PR_dir.Location = New System.Drawing.Point(8, 32)
        Me.PR_dir.Name = "PR_dir"
        Me.PR_dir.Size = New System.Drawing.Size(424, 20)
        Me.PR_dir.TabIndex = 1
        Me.PR_dir.Text = "\\server01.example\TTXOnAir\StationOnAir"
        '
        'PR_fileWiz
        '
        Me.PR_fileWiz.ImageIndex = 7
        Me.PR_fileWiz.ImageList = Me.Icons
        Me.PR_fileWiz.Location = New System.Drawing.Point(432, 56)
        Me.PR_fileWiz.Name = "PR_fileWiz"
        Me.PR_fileWiz.Size = New System.Drawing.Size(22, 22)
        Me.PR_fileWiz.TabIndex = 4
        '
        'Icons
        '
        Me.Icons.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.Icons.ImageSize = New System.Drawing.Size(16, 16)
        Me.Icons.ImageStream = CType(resources.GetObject("Icons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons.TransparentColor = System.Drawing.Color.Transparent
        '
        'PR_dirWiz
        '
        Me.PR_dirWiz.ImageIndex = 7
        Me.PR_dirWiz.ImageList = Me.Icons
        Me.PR_dirWiz.Location = New System.Drawing.Point(432, 32)
        Me.PR_dirWiz.Name = "PR_dirWiz"
        Me.PR_dirWiz.Size = New System.Drawing.Size(22, 22)
        Me.PR_dirWiz.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Umístění"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.Location = New System.Drawing.Point(232, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(158, 16)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Kategorizace stránky (interní)"
        '
        'PR_MS
        '
        Me.PR_MS.Enabled = False
        Me.PR_MS.Location = New System.Drawing.Point(240, 256)
        Me.PR_MS.Name = "PR_MS"
        Me.PR_MS.Size = New System.Drawing.Size(238, 16)
        Me.PR_MS.TabIndex = 21
        Me.PR_MS.Text = "Magazine Serial - zobrazit všechna záhlaví"
        '
        'PR_DI
        '
        Me.PR_DI.Location = New System.Drawing.Point(240, 240)
        Me.PR_DI.Name = "PR_DI"
        Me.PR_DI.Size = New System.Drawing.Size(195, 16)
        Me.PR_DI.TabIndex = 20
        Me.PR_DI.Text = "Display Inhibit - zakázat zobrazení"
        '
        'PR_SU
        '
        Me.PR_SU.Location = New System.Drawing.Point(8, 240)
        Me.PR_SU.Name = "PR_SU"
        Me.PR_SU.Size = New System.Drawing.Size(133, 16)
        Me.PR_SU.TabIndex = 16
        Me.PR_SU.Text = "Subtitle - titulky [BOX]"
        '
        'PR_EP
        '
        Me.PR_EP.Enabled = False
        Me.PR_EP.Location = New System.Drawing.Point(8, 208)
        Me.PR_EP.Name = "PR_EP"
        Me.PR_EP.Size = New System.Drawing.Size(159, 16)
        Me.PR_EP.TabIndex = 14
        Me.PR_EP.Text = "Erase Page - 20ms interval"
        '
        'PR_HS
        '
        Me.PR_HS.Location = New System.Drawing.Point(8, 256)
        Me.PR_HS.Name = "PR_HS"
        Me.PR_HS.Size = New System.Drawing.Size(189, 16)
        Me.PR_HS.TabIndex = 17
        Me.PR_HS.Text = "Header Supress - potlačit záhlaví"
        '
        'PR_NF
        '
        Me.PR_NF.Location = New System.Drawing.Point(8, 224)
        Me.PR_NF.Name = "PR_NF"
        Me.PR_NF.Size = New System.Drawing.Size(222, 16)
        Me.PR_NF.TabIndex = 15
        Me.PR_NF.Text = "News Flash - zpravodajský vstup [BOX]"
        '
        'PR_IS
        '
        Me.PR_IS.ForeColor = System.Drawing.Color.Blue
        Me.PR_IS.Location = New System.Drawing.Point(240, 224)
        Me.PR_IS.Name = "PR_IS"
        Me.PR_IS.Size = New System.Drawing.Size(232, 16)
        Me.PR_IS.TabIndex = 19
        Me.PR_IS.Text = "Interrupt Sequence - stránka mimo pořadí"
        '
        'PR_UP
        '
        Me.PR_UP.Enabled = False
        Me.PR_UP.Location = New System.Drawing.Point(240, 208)
        Me.PR_UP.Name = "PR_UP"
        Me.PR_UP.Size = New System.Drawing.Size(160, 16)
        Me.PR_UP.TabIndex = 18
        Me.PR_UP.Text = "Update - Novější informace"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label28.Location = New System.Drawing.Point(8, 288)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(32, 16)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "Linky"
        '
        'sREF
        '
        Me.sREF.BackColor = System.Drawing.SystemColors.Window
        Me.sREF.Location = New System.Drawing.Point(144, 312)
        Me.sREF.Name = "sREF"
        Me.sREF.Size = New System.Drawing.Size(27, 20)
        Me.sREF.TabIndex = 23
        Me.sREF.Text = ""
        Me.sREF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'iREF
        '
        Me.iREF.BackColor = System.Drawing.SystemColors.Window
        Me.iREF.Location = New System.Drawing.Point(16, 312)
        Me.iREF.Name = "iREF"
        Me.iREF.Size = New System.Drawing.Size(27, 20)
        Me.iREF.TabIndex = 23
        Me.iREF.Text = ""
        Me.iREF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(184, 320)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 16)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Itself link"
        '
        'PR_AddMonths
        '
        Me.PR_AddMonths.BackColor = System.Drawing.SystemColors.Control
        Me.PR_AddMonths.Location = New System.Drawing.Point(168, 104)
        Me.PR_AddMonths.Name = "PR_AddMonths"
        Me.PR_AddMonths.Size = New System.Drawing.Size(56, 20)
        Me.PR_AddMonths.TabIndex = 44
        Me.PR_AddMonths.Text = "0"
        Me.PR_AddMonths.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(120, 108)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 16)
        Me.Label23.TabIndex = 46
        Me.Label23.Text = "Měsíce"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(16, 84)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 16)
        Me.Label21.TabIndex = 46
        Me.Label21.Text = "Čas"
        '
        'TP_Fields
        '
        Me.TP_Fields.Controls.Add(Me.FI_List2)
        Me.TP_Fields.Controls.Add(Me.FI_Position)
        Me.TP_Fields.Controls.Add(Me.Label31)
        Me.TP_Fields.Controls.Add(Me.Label13)
        Me.TP_Fields.Controls.Add(Me.FI_Name)
        Me.TP_Fields.Controls.Add(Me.FI_Remove)
        Me.TP_Fields.Controls.Add(Me.FI_Insert)
        Me.TP_Fields.Controls.Add(Me.FI_2Back)
        Me.TP_Fields.Controls.Add(Me.FI_2Front)
        Me.TP_Fields.Location = New System.Drawing.Point(4, 25)
        Me.TP_Fields.Name = "TP_Fields"
        Me.TP_Fields.Size = New System.Drawing.Size(654, 553)
        Me.TP_Fields.TabIndex = 7
        Me.TP_Fields.Text = "Definice vkladů"
        Me.TP_Fields.Visible = False
        '
        'FI_List2
        '
        Me.FI_List2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH1, Me.CH2})
        Me.FI_List2.FullRowSelect = True
        Me.FI_List2.GridLines = True
        Me.FI_List2.Location = New System.Drawing.Point(8, 32)
        Me.FI_List2.MultiSelect = False
        Me.FI_List2.Name = "FI_List2"
        Me.FI_List2.Size = New System.Drawing.Size(168, 304)
        Me.FI_List2.TabIndex = 22
        Me.FI_List2.View = System.Windows.Forms.View.Details
        '
        'CH1
        '
        Me.CH1.Text = "Název"
        Me.CH1.Width = 100
        '
        'CH2
        '
        Me.CH2.Text = "Z-index"
        Me.CH2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CH2.Width = 48
        '
        'FI_Position
        '
        Me.FI_Position.Controls.Add(Me.FI_Y)
        Me.FI_Position.Controls.Add(Me.FI_X)
        Me.FI_Position.Controls.Add(Me.Label24)
        Me.FI_Position.Controls.Add(Me.Label25)
        Me.FI_Position.Controls.Add(Me.FI_W)
        Me.FI_Position.Controls.Add(Me.FI_H)
        Me.FI_Position.Controls.Add(Me.Label26)
        Me.FI_Position.Controls.Add(Me.Label27)
        Me.FI_Position.Location = New System.Drawing.Point(184, 80)
        Me.FI_Position.Name = "FI_Position"
        Me.FI_Position.Size = New System.Drawing.Size(176, 64)
        Me.FI_Position.TabIndex = 19
        Me.FI_Position.TabStop = False
        Me.FI_Position.Text = "Umístění vkladu"
        '
        'FI_Y
        '
        Me.FI_Y.BackColor = System.Drawing.Color.White
        Me.FI_Y.Location = New System.Drawing.Point(48, 32)
        Me.FI_Y.Name = "FI_Y"
        Me.FI_Y.Size = New System.Drawing.Size(32, 20)
        Me.FI_Y.TabIndex = 7
        Me.FI_Y.Text = "1"
        Me.FI_Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FI_X
        '
        Me.FI_X.BackColor = System.Drawing.Color.White
        Me.FI_X.Location = New System.Drawing.Point(8, 32)
        Me.FI_X.Name = "FI_X"
        Me.FI_X.Size = New System.Drawing.Size(32, 20)
        Me.FI_X.TabIndex = 5
        Me.FI_X.Text = "1"
        Me.FI_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(48, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(15, 16)
        Me.Label24.TabIndex = 6
        Me.Label24.Text = "Y:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(128, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(35, 16)
        Me.Label25.TabIndex = 10
        Me.Label25.Text = "Výška"
        '
        'FI_W
        '
        Me.FI_W.BackColor = System.Drawing.Color.White
        Me.FI_W.Location = New System.Drawing.Point(88, 32)
        Me.FI_W.Name = "FI_W"
        Me.FI_W.Size = New System.Drawing.Size(32, 20)
        Me.FI_W.TabIndex = 9
        Me.FI_W.Text = "40"
        Me.FI_W.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FI_H
        '
        Me.FI_H.BackColor = System.Drawing.Color.White
        Me.FI_H.Location = New System.Drawing.Point(128, 32)
        Me.FI_H.Name = "FI_H"
        Me.FI_H.Size = New System.Drawing.Size(32, 20)
        Me.FI_H.TabIndex = 11
        Me.FI_H.Text = "23"
        Me.FI_H.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(88, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(30, 16)
        Me.Label26.TabIndex = 8
        Me.Label26.Text = "Šířka"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(8, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(15, 16)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "X:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(8, 384)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 16)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "Název"
        Me.Label31.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 16)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Seznam vkladů"
        '
        'FI_Name
        '
        Me.FI_Name.Location = New System.Drawing.Point(56, 384)
        Me.FI_Name.Name = "FI_Name"
        Me.FI_Name.Size = New System.Drawing.Size(176, 20)
        Me.FI_Name.TabIndex = 15
        Me.FI_Name.Text = ""
        Me.FI_Name.Visible = False
        '
        'FI_Remove
        '
        Me.FI_Remove.Enabled = False
        Me.FI_Remove.Location = New System.Drawing.Point(96, 344)
        Me.FI_Remove.Name = "FI_Remove"
        Me.FI_Remove.TabIndex = 3
        Me.FI_Remove.Text = "Odstranit"
        '
        'FI_Insert
        '
        Me.FI_Insert.Location = New System.Drawing.Point(8, 344)
        Me.FI_Insert.Name = "FI_Insert"
        Me.FI_Insert.TabIndex = 2
        Me.FI_Insert.Text = "Nový"
        '
        'FI_2Back
        '
        Me.FI_2Back.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FI_2Back.ImageIndex = 2
        Me.FI_2Back.ImageList = Me.FieldsImages
        Me.FI_2Back.Location = New System.Drawing.Point(184, 304)
        Me.FI_2Back.Name = "FI_2Back"
        Me.FI_2Back.Size = New System.Drawing.Size(32, 32)
        Me.FI_2Back.TabIndex = 17
        '
        'FieldsImages
        '
        Me.FieldsImages.ImageSize = New System.Drawing.Size(16, 16)
        Me.FieldsImages.ImageStream = CType(resources.GetObject("FieldsImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.FieldsImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'FI_2Front
        '
        Me.FI_2Front.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.FI_2Front.ImageIndex = 1
        Me.FI_2Front.ImageList = Me.FieldsImages
        Me.FI_2Front.Location = New System.Drawing.Point(184, 32)
        Me.FI_2Front.Name = "FI_2Front"
        Me.FI_2Front.Size = New System.Drawing.Size(32, 32)
        Me.FI_2Front.TabIndex = 17
        '
        'TP_Prev
        '
        Me.TP_Prev.Controls.Add(Me.Preview)
        Me.TP_Prev.Location = New System.Drawing.Point(4, 25)
        Me.TP_Prev.Name = "TP_Prev"
        Me.TP_Prev.Size = New System.Drawing.Size(654, 553)
        Me.TP_Prev.TabIndex = 8
        Me.TP_Prev.Text = "Náhled"
        '
        'Preview
        '
        Me.Preview.BackColor = System.Drawing.Color.Black
        Me.Preview.Location = New System.Drawing.Point(16, 16)
        Me.Preview.Name = "Preview"
        Me.Preview.Size = New System.Drawing.Size(480, 432)
        Me.Preview.TabIndex = 0
        Me.Preview.TabStop = False
        '
        'TP_NewPG
        '
        Me.TP_NewPG.Controls.Add(Me.NP_Psub)
        Me.TP_NewPG.Controls.Add(Me.NP_Pnum)
        Me.TP_NewPG.Controls.Add(Me.NP_PR)
        Me.TP_NewPG.Controls.Add(Me.NP_Bcreate)
        Me.TP_NewPG.Controls.Add(Me.NP_Bdir)
        Me.TP_NewPG.Controls.Add(Me.Label4)
        Me.TP_NewPG.Controls.Add(Me.Label1)
        Me.TP_NewPG.Controls.Add(Me.NP_Bfind)
        Me.TP_NewPG.Controls.Add(Me.NP_PGnumber)
        Me.TP_NewPG.Controls.Add(Me.NP_Dir)
        Me.TP_NewPG.Location = New System.Drawing.Point(4, 25)
        Me.TP_NewPG.Name = "TP_NewPG"
        Me.TP_NewPG.Size = New System.Drawing.Size(654, 553)
        Me.TP_NewPG.TabIndex = 4
        Me.TP_NewPG.Text = "Vytvoření stránek"
        '
        'NP_Psub
        '
        Me.NP_Psub.Controls.Add(Me.Label3)
        Me.NP_Psub.Controls.Add(Me.NP_PGsub)
        Me.NP_Psub.Location = New System.Drawing.Point(8, 152)
        Me.NP_Psub.Name = "NP_Psub"
        Me.NP_Psub.Size = New System.Drawing.Size(224, 48)
        Me.NP_Psub.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Počet rotací stránky"
        '
        'NP_PGsub
        '
        Me.NP_PGsub.Location = New System.Drawing.Point(8, 24)
        Me.NP_PGsub.Maximum = New Decimal(New Integer() {26, 0, 0, 0})
        Me.NP_PGsub.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NP_PGsub.Name = "NP_PGsub"
        Me.NP_PGsub.Size = New System.Drawing.Size(56, 20)
        Me.NP_PGsub.TabIndex = 7
        Me.NP_PGsub.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NP_Pnum
        '
        Me.NP_Pnum.Controls.Add(Me.Label2)
        Me.NP_Pnum.Controls.Add(Me.NP_PGnum)
        Me.NP_Pnum.Location = New System.Drawing.Point(8, 104)
        Me.NP_Pnum.Name = "NP_Pnum"
        Me.NP_Pnum.Size = New System.Drawing.Size(224, 48)
        Me.NP_Pnum.TabIndex = 13
        Me.NP_Pnum.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Počet stránek"
        '
        'NP_PGnum
        '
        Me.NP_PGnum.Location = New System.Drawing.Point(8, 24)
        Me.NP_PGnum.Name = "NP_PGnum"
        Me.NP_PGnum.Size = New System.Drawing.Size(56, 20)
        Me.NP_PGnum.TabIndex = 9
        Me.NP_PGnum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NP_PR
        '
        Me.NP_PR.Controls.Add(Me.NP_R4)
        Me.NP_PR.Controls.Add(Me.NP_R3)
        Me.NP_PR.Controls.Add(Me.NP_R1)
        Me.NP_PR.Controls.Add(Me.NP_R2)
        Me.NP_PR.Location = New System.Drawing.Point(8, 200)
        Me.NP_PR.Name = "NP_PR"
        Me.NP_PR.Size = New System.Drawing.Size(224, 80)
        Me.NP_PR.TabIndex = 12
        Me.NP_PR.Visible = False
        '
        'NP_R4
        '
        Me.NP_R4.Location = New System.Drawing.Point(8, 56)
        Me.NP_R4.Name = "NP_R4"
        Me.NP_R4.Size = New System.Drawing.Size(200, 16)
        Me.NP_R4.TabIndex = 10
        Me.NP_R4.Text = "Přidat rotace k existujícím stranám"
        '
        'NP_R3
        '
        Me.NP_R3.Checked = True
        Me.NP_R3.Location = New System.Drawing.Point(8, 40)
        Me.NP_R3.Name = "NP_R3"
        Me.NP_R3.Size = New System.Drawing.Size(152, 16)
        Me.NP_R3.TabIndex = 10
        Me.NP_R3.TabStop = True
        Me.NP_R3.Text = "Přeskočit existující strany"
        '
        'NP_R1
        '
        Me.NP_R1.Location = New System.Drawing.Point(8, 8)
        Me.NP_R1.Name = "NP_R1"
        Me.NP_R1.Size = New System.Drawing.Size(152, 16)
        Me.NP_R1.TabIndex = 10
        Me.NP_R1.Text = "Přepsat existující strany"
        '
        'NP_R2
        '
        Me.NP_R2.Location = New System.Drawing.Point(8, 24)
        Me.NP_R2.Name = "NP_R2"
        Me.NP_R2.Size = New System.Drawing.Size(152, 16)
        Me.NP_R2.TabIndex = 10
        Me.NP_R2.Text = "Vynechat existující strany"
        '
        'NP_Bcreate
        '
        Me.NP_Bcreate.Enabled = False
        Me.NP_Bcreate.Location = New System.Drawing.Point(8, 288)
        Me.NP_Bcreate.Name = "NP_Bcreate"
        Me.NP_Bcreate.TabIndex = 11
        Me.NP_Bcreate.Text = "Vytvořit"
        '
        'NP_Bdir
        '
        Me.NP_Bdir.ImageIndex = 7
        Me.NP_Bdir.ImageList = Me.Icons
        Me.NP_Bdir.Location = New System.Drawing.Point(208, 80)
        Me.NP_Bdir.Name = "NP_Bdir"
        Me.NP_Bdir.Size = New System.Drawing.Size(24, 24)
        Me.NP_Bdir.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Umístění stránek"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Číslo vkládané stánky"
        '
        'NP_Bfind
        '
        Me.NP_Bfind.Location = New System.Drawing.Point(64, 32)
        Me.NP_Bfind.Name = "NP_Bfind"
        Me.NP_Bfind.TabIndex = 2
        Me.NP_Bfind.Text = "Další volná"
        '
        'NP_PGnumber
        '
        Me.NP_PGnumber.Location = New System.Drawing.Point(8, 32)
        Me.NP_PGnumber.MaxLength = 4
        Me.NP_PGnumber.Name = "NP_PGnumber"
        Me.NP_PGnumber.Size = New System.Drawing.Size(40, 20)
        Me.NP_PGnumber.TabIndex = 1
        Me.NP_PGnumber.Text = ""
        '
        'NP_Dir
        '
        Me.NP_Dir.Location = New System.Drawing.Point(8, 80)
        Me.NP_Dir.Name = "NP_Dir"
        Me.NP_Dir.Size = New System.Drawing.Size(200, 20)
        Me.NP_Dir.TabIndex = 4
        Me.NP_Dir.Text = "\\server01.example\TTXOnAir\StationOnAir"
        '
        'TP_Copy
        '
        Me.TP_Copy.Controls.Add(Me.SCH_FI_CP)
        Me.TP_Copy.Controls.Add(Me.Label5)
        Me.TP_Copy.Controls.Add(Me.COPY_Popis)
        Me.TP_Copy.Controls.Add(Me.SCH_ImpName)
        Me.TP_Copy.Controls.Add(Me.BSCH_Copy)
        Me.TP_Copy.Controls.Add(Me.SCH_ImpT)
        Me.TP_Copy.Controls.Add(Me.SCH_ImpF)
        Me.TP_Copy.Controls.Add(Me.Label7)
        Me.TP_Copy.Controls.Add(Me.Label34)
        Me.TP_Copy.Controls.Add(Me.SCH_ToName)
        Me.TP_Copy.Location = New System.Drawing.Point(4, 25)
        Me.TP_Copy.Name = "TP_Copy"
        Me.TP_Copy.Size = New System.Drawing.Size(654, 553)
        Me.TP_Copy.TabIndex = 5
        Me.TP_Copy.Text = "Kopie stránek"
        Me.TP_Copy.Visible = False
        '
        'SCH_FI_CP
        '
        Me.SCH_FI_CP.Checked = True
        Me.SCH_FI_CP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SCH_FI_CP.Location = New System.Drawing.Point(8, 168)
        Me.SCH_FI_CP.Name = "SCH_FI_CP"
        Me.SCH_FI_CP.Size = New System.Drawing.Size(112, 16)
        Me.SCH_FI_CP.TabIndex = 6
        Me.SCH_FI_CP.Text = "Kopírovat i vklady"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Od stránky"
        '
        'COPY_Popis
        '
        Me.COPY_Popis.AutoSize = True
        Me.COPY_Popis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.COPY_Popis.Location = New System.Drawing.Point(8, 16)
        Me.COPY_Popis.Name = "COPY_Popis"
        Me.COPY_Popis.Size = New System.Drawing.Size(72, 16)
        Me.COPY_Popis.TabIndex = 0
        Me.COPY_Popis.Text = "Ze schématu"
        '
        'SCH_ImpName
        '
        Me.SCH_ImpName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SCH_ImpName.Location = New System.Drawing.Point(8, 32)
        Me.SCH_ImpName.MaxLength = 20
        Me.SCH_ImpName.Name = "SCH_ImpName"
        Me.SCH_ImpName.Size = New System.Drawing.Size(200, 21)
        Me.SCH_ImpName.TabIndex = 1
        '
        'BSCH_Copy
        '
        Me.BSCH_Copy.Enabled = False
        Me.BSCH_Copy.Location = New System.Drawing.Point(8, 200)
        Me.BSCH_Copy.Name = "BSCH_Copy"
        Me.BSCH_Copy.TabIndex = 7
        Me.BSCH_Copy.Text = "Kopírovat"
        '
        'SCH_ImpT
        '
        Me.SCH_ImpT.Location = New System.Drawing.Point(112, 136)
        Me.SCH_ImpT.MaxLength = 4
        Me.SCH_ImpT.Name = "SCH_ImpT"
        Me.SCH_ImpT.Size = New System.Drawing.Size(40, 20)
        Me.SCH_ImpT.TabIndex = 5
        Me.SCH_ImpT.Text = ""
        Me.SCH_ImpT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SCH_ImpF
        '
        Me.SCH_ImpF.Location = New System.Drawing.Point(8, 136)
        Me.SCH_ImpF.MaxLength = 4
        Me.SCH_ImpF.Name = "SCH_ImpF"
        Me.SCH_ImpF.Size = New System.Drawing.Size(40, 20)
        Me.SCH_ImpF.TabIndex = 3
        Me.SCH_ImpF.Text = ""
        Me.SCH_ImpF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label7.Location = New System.Drawing.Point(112, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Po stránku"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label34.Location = New System.Drawing.Point(8, 64)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(73, 16)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Do schématu"
        '
        'SCH_ToName
        '
        Me.SCH_ToName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SCH_ToName.Location = New System.Drawing.Point(8, 80)
        Me.SCH_ToName.MaxLength = 20
        Me.SCH_ToName.Name = "SCH_ToName"
        Me.SCH_ToName.Size = New System.Drawing.Size(200, 21)
        Me.SCH_ToName.TabIndex = 1
        '
        'TP_Remove
        '
        Me.TP_Remove.Controls.Add(Me.Label30)
        Me.TP_Remove.Controls.Add(Me.Label32)
        Me.TP_Remove.Controls.Add(Me.RM_Schema)
        Me.TP_Remove.Controls.Add(Me.RM_Button)
        Me.TP_Remove.Controls.Add(Me.RM_To)
        Me.TP_Remove.Controls.Add(Me.RM_From)
        Me.TP_Remove.Controls.Add(Me.Label33)
        Me.TP_Remove.Location = New System.Drawing.Point(4, 25)
        Me.TP_Remove.Name = "TP_Remove"
        Me.TP_Remove.Size = New System.Drawing.Size(654, 553)
        Me.TP_Remove.TabIndex = 9
        Me.TP_Remove.Text = "Hromadné odstranění stránek"
        Me.TP_Remove.Visible = False
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label30.Location = New System.Drawing.Point(8, 64)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(64, 16)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Od stránky"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label32.Location = New System.Drawing.Point(8, 16)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(72, 16)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Ze schématu"
        '
        'RM_Schema
        '
        Me.RM_Schema.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RM_Schema.Location = New System.Drawing.Point(8, 32)
        Me.RM_Schema.MaxLength = 20
        Me.RM_Schema.Name = "RM_Schema"
        Me.RM_Schema.Size = New System.Drawing.Size(200, 21)
        Me.RM_Schema.TabIndex = 1
        '
        'RM_Button
        '
        Me.RM_Button.Enabled = False
        Me.RM_Button.Location = New System.Drawing.Point(8, 144)
        Me.RM_Button.Name = "RM_Button"
        Me.RM_Button.TabIndex = 7
        Me.RM_Button.Text = "Odstranit"
        '
        'RM_To
        '
        Me.RM_To.Location = New System.Drawing.Point(112, 80)
        Me.RM_To.MaxLength = 4
        Me.RM_To.Name = "RM_To"
        Me.RM_To.Size = New System.Drawing.Size(40, 20)
        Me.RM_To.TabIndex = 5
        Me.RM_To.Text = ""
        Me.RM_To.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RM_From
        '
        Me.RM_From.Location = New System.Drawing.Point(8, 80)
        Me.RM_From.MaxLength = 4
        Me.RM_From.Name = "RM_From"
        Me.RM_From.Size = New System.Drawing.Size(40, 20)
        Me.RM_From.TabIndex = 3
        Me.RM_From.Text = ""
        Me.RM_From.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label33.Location = New System.Drawing.Point(112, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(64, 16)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Po stránku"
        '
        'TCSC
        '
        Me.TCSC.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TCSC.ContextMenu = Me.CM_Schema
        Me.TCSC.Dock = System.Windows.Forms.DockStyle.Left
        Me.TCSC.Location = New System.Drawing.Point(2, 2)
        Me.TCSC.Multiline = True
        Me.TCSC.Name = "TCSC"
        Me.TCSC.SelectedIndex = 0
        Me.TCSC.Size = New System.Drawing.Size(272, 582)
        Me.TCSC.TabIndex = 4
        '
        'TPM_VK
        '
        Me.TPM_VK.BackColor = System.Drawing.SystemColors.Control
        Me.TPM_VK.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TPM_VK.Controls.Add(Me.TCVK)
        Me.TPM_VK.DockPadding.All = 2
        Me.TPM_VK.Location = New System.Drawing.Point(4, 25)
        Me.TPM_VK.Name = "TPM_VK"
        Me.TPM_VK.Size = New System.Drawing.Size(940, 588)
        Me.TPM_VK.TabIndex = 2
        Me.TPM_VK.Text = "Správa vkladů"
        '
        'TCVK
        '
        Me.TCVK.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TCVK.Controls.Add(Me.TP_DeId)
        Me.TCVK.Controls.Add(Me.TP_DeVk)
        Me.TCVK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TCVK.Location = New System.Drawing.Point(2, 2)
        Me.TCVK.Multiline = True
        Me.TCVK.Name = "TCVK"
        Me.TCVK.SelectedIndex = 0
        Me.TCVK.Size = New System.Drawing.Size(934, 582)
        Me.TCVK.TabIndex = 0
        '
        'TP_DeId
        '
        Me.TP_DeId.Controls.Add(Me.DI_IdeDG)
        Me.TP_DeId.DockPadding.All = 2
        Me.TP_DeId.Location = New System.Drawing.Point(4, 25)
        Me.TP_DeId.Name = "TP_DeId"
        Me.TP_DeId.Size = New System.Drawing.Size(926, 553)
        Me.TP_DeId.TabIndex = 0
        Me.TP_DeId.Text = "Definice identit"
        '
        'DI_IdeDG
        '
        Me.DI_IdeDG.DataMember = ""
        Me.DI_IdeDG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DI_IdeDG.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DI_IdeDG.Location = New System.Drawing.Point(2, 2)
        Me.DI_IdeDG.Name = "DI_IdeDG"
        Me.DI_IdeDG.PreferredColumnWidth = 200
        Me.DI_IdeDG.Size = New System.Drawing.Size(922, 549)
        Me.DI_IdeDG.TabIndex = 0
        '
        'TP_DeVk
        '
        Me.TP_DeVk.Controls.Add(Me.Panel4)
        Me.TP_DeVk.Controls.Add(Me.DeVK_Info)
        Me.TP_DeVk.DockPadding.All = 2
        Me.TP_DeVk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TP_DeVk.Location = New System.Drawing.Point(4, 25)
        Me.TP_DeVk.Name = "TP_DeVk"
        Me.TP_DeVk.Size = New System.Drawing.Size(926, 553)
        Me.TP_DeVk.TabIndex = 1
        Me.TP_DeVk.Text = "Vkladový systém"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TCVKR)
        Me.Panel4.Controls.Add(Me.Splitter6)
        Me.Panel4.Controls.Add(Me.DeVkTV)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(2, 38)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(922, 513)
        Me.Panel4.TabIndex = 10
        '
        'TCVKR
        '
        Me.TCVKR.Controls.Add(Me.VKR_Preview)
        Me.TCVKR.Controls.Add(Me.VKR_Define)
        Me.TCVKR.Controls.Add(Me.VKR_Import)
        Me.TCVKR.Controls.Add(Me.VKR_IV)
        Me.TCVKR.Controls.Add(Me.VKR_PVS)
        Me.TCVKR.Controls.Add(Me.VKR_PV_Main)
        Me.TCVKR.Controls.Add(Me.VKR_Periods)
        Me.TCVKR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TCVKR.Location = New System.Drawing.Point(191, 0)
        Me.TCVKR.Multiline = True
        Me.TCVKR.Name = "TCVKR"
        Me.TCVKR.SelectedIndex = 0
        Me.TCVKR.Size = New System.Drawing.Size(731, 513)
        Me.TCVKR.TabIndex = 8
        '
        'VKR_Preview
        '
        Me.VKR_Preview.Controls.Add(Me.LF0)
        Me.VKR_Preview.Controls.Add(Me.VKP_NoColor)
        Me.VKR_Preview.Controls.Add(Me.Label37)
        Me.VKR_Preview.Controls.Add(Me.Label38)
        Me.VKR_Preview.Controls.Add(Me.LF1)
        Me.VKR_Preview.Controls.Add(Me.LF3)
        Me.VKR_Preview.Controls.Add(Me.LF2)
        Me.VKR_Preview.Controls.Add(Me.LF5)
        Me.VKR_Preview.Controls.Add(Me.LF4)
        Me.VKR_Preview.Controls.Add(Me.LF7)
        Me.VKR_Preview.Controls.Add(Me.LF6)
        Me.VKR_Preview.Controls.Add(Me.LB1)
        Me.VKR_Preview.Controls.Add(Me.LB0)
        Me.VKR_Preview.Controls.Add(Me.LB5)
        Me.VKR_Preview.Controls.Add(Me.LB4)
        Me.VKR_Preview.Controls.Add(Me.LB7)
        Me.VKR_Preview.Controls.Add(Me.LB3)
        Me.VKR_Preview.Controls.Add(Me.LB2)
        Me.VKR_Preview.Controls.Add(Me.LB6)
        Me.VKR_Preview.Controls.Add(Me.VKP_IMG)
        Me.VKR_Preview.Location = New System.Drawing.Point(4, 22)
        Me.VKR_Preview.Name = "VKR_Preview"
        Me.VKR_Preview.Size = New System.Drawing.Size(723, 487)
        Me.VKR_Preview.TabIndex = 5
        Me.VKR_Preview.Text = "Náhled vkladu"
        '
        'LF0
        '
        Me.LF0.BackColor = System.Drawing.Color.Black
        Me.LF0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF0.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF0.ForeColor = System.Drawing.Color.White
        Me.LF0.Location = New System.Drawing.Point(208, 24)
        Me.LF0.Name = "LF0"
        Me.LF0.Size = New System.Drawing.Size(21, 21)
        Me.LF0.TabIndex = 4
        Me.LF0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VKP_NoColor
        '
        Me.VKP_NoColor.Location = New System.Drawing.Point(400, 24)
        Me.VKP_NoColor.Name = "VKP_NoColor"
        Me.VKP_NoColor.TabIndex = 3
        Me.VKP_NoColor.Text = "Bez barvy"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(208, 8)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(100, 16)
        Me.Label37.TabIndex = 2
        Me.Label37.Text = "Barva textu"
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(16, 8)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(100, 16)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "Barva pozadí"
        '
        'LF1
        '
        Me.LF1.BackColor = System.Drawing.Color.Red
        Me.LF1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF1.Location = New System.Drawing.Point(228, 24)
        Me.LF1.Name = "LF1"
        Me.LF1.Size = New System.Drawing.Size(21, 21)
        Me.LF1.TabIndex = 4
        Me.LF1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LF3
        '
        Me.LF3.BackColor = System.Drawing.Color.Yellow
        Me.LF3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF3.Location = New System.Drawing.Point(268, 24)
        Me.LF3.Name = "LF3"
        Me.LF3.Size = New System.Drawing.Size(21, 21)
        Me.LF3.TabIndex = 4
        Me.LF3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LF2
        '
        Me.LF2.BackColor = System.Drawing.Color.Lime
        Me.LF2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF2.Location = New System.Drawing.Point(248, 24)
        Me.LF2.Name = "LF2"
        Me.LF2.Size = New System.Drawing.Size(21, 21)
        Me.LF2.TabIndex = 4
        Me.LF2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LF5
        '
        Me.LF5.BackColor = System.Drawing.Color.Magenta
        Me.LF5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF5.Location = New System.Drawing.Point(308, 24)
        Me.LF5.Name = "LF5"
        Me.LF5.Size = New System.Drawing.Size(21, 21)
        Me.LF5.TabIndex = 4
        Me.LF5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LF4
        '
        Me.LF4.BackColor = System.Drawing.Color.Blue
        Me.LF4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF4.Location = New System.Drawing.Point(288, 24)
        Me.LF4.Name = "LF4"
        Me.LF4.Size = New System.Drawing.Size(21, 21)
        Me.LF4.TabIndex = 4
        Me.LF4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LF7
        '
        Me.LF7.BackColor = System.Drawing.Color.White
        Me.LF7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF7.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF7.Location = New System.Drawing.Point(348, 24)
        Me.LF7.Name = "LF7"
        Me.LF7.Size = New System.Drawing.Size(21, 21)
        Me.LF7.TabIndex = 4
        Me.LF7.Text = "x"
        Me.LF7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LF6
        '
        Me.LF6.BackColor = System.Drawing.Color.Aqua
        Me.LF6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LF6.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LF6.Location = New System.Drawing.Point(328, 24)
        Me.LF6.Name = "LF6"
        Me.LF6.Size = New System.Drawing.Size(21, 21)
        Me.LF6.TabIndex = 4
        Me.LF6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB1
        '
        Me.LB1.BackColor = System.Drawing.Color.Red
        Me.LB1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB1.Location = New System.Drawing.Point(36, 24)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(21, 21)
        Me.LB1.TabIndex = 4
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB0
        '
        Me.LB0.BackColor = System.Drawing.Color.Black
        Me.LB0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB0.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB0.ForeColor = System.Drawing.Color.White
        Me.LB0.Location = New System.Drawing.Point(16, 24)
        Me.LB0.Name = "LB0"
        Me.LB0.Size = New System.Drawing.Size(21, 21)
        Me.LB0.TabIndex = 4
        Me.LB0.Text = "x"
        Me.LB0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB5
        '
        Me.LB5.BackColor = System.Drawing.Color.Magenta
        Me.LB5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB5.Location = New System.Drawing.Point(116, 24)
        Me.LB5.Name = "LB5"
        Me.LB5.Size = New System.Drawing.Size(21, 21)
        Me.LB5.TabIndex = 4
        Me.LB5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB4
        '
        Me.LB4.BackColor = System.Drawing.Color.Blue
        Me.LB4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB4.Location = New System.Drawing.Point(96, 24)
        Me.LB4.Name = "LB4"
        Me.LB4.Size = New System.Drawing.Size(21, 21)
        Me.LB4.TabIndex = 4
        Me.LB4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB7
        '
        Me.LB7.BackColor = System.Drawing.Color.White
        Me.LB7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB7.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB7.Location = New System.Drawing.Point(156, 24)
        Me.LB7.Name = "LB7"
        Me.LB7.Size = New System.Drawing.Size(21, 21)
        Me.LB7.TabIndex = 4
        Me.LB7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB3
        '
        Me.LB3.BackColor = System.Drawing.Color.Yellow
        Me.LB3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB3.Location = New System.Drawing.Point(76, 24)
        Me.LB3.Name = "LB3"
        Me.LB3.Size = New System.Drawing.Size(21, 21)
        Me.LB3.TabIndex = 4
        Me.LB3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB2
        '
        Me.LB2.BackColor = System.Drawing.Color.Lime
        Me.LB2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB2.Location = New System.Drawing.Point(56, 24)
        Me.LB2.Name = "LB2"
        Me.LB2.Size = New System.Drawing.Size(21, 21)
        Me.LB2.TabIndex = 4
        Me.LB2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LB6
        '
        Me.LB6.BackColor = System.Drawing.Color.Aqua
        Me.LB6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB6.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LB6.Location = New System.Drawing.Point(136, 24)
        Me.LB6.Name = "LB6"
        Me.LB6.Size = New System.Drawing.Size(21, 21)
        Me.LB6.TabIndex = 4
        Me.LB6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VKP_IMG
        '
        Me.VKP_IMG.BackColor = System.Drawing.Color.Black
        Me.VKP_IMG.Location = New System.Drawing.Point(16, 56)
        Me.VKP_IMG.Name = "VKP_IMG"
        Me.VKP_IMG.Size = New System.Drawing.Size(480, 414)
        Me.VKP_IMG.TabIndex = 0
        Me.VKP_IMG.TabStop = False
        '
        'VKR_Define
        '
        Me.VKR_Define.Controls.Add(Me.GroupBox1)
        Me.VKR_Define.DockPadding.All = 8
        Me.VKR_Define.Location = New System.Drawing.Point(4, 22)
        Me.VKR_Define.Name = "VKR_Define"
        Me.VKR_Define.Size = New System.Drawing.Size(723, 487)
        Me.VKR_Define.TabIndex = 0
        Me.VKR_Define.Text = "Nastavení vkladu"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DVR_Show)
        Me.GroupBox1.Controls.Add(Me.Label39)
        Me.GroupBox1.Controls.Add(Me.cbPredefSize)
        Me.GroupBox1.Controls.Add(Me.Label36)
        Me.GroupBox1.Controls.Add(Me.DVR_Kat)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.DVR_Name)
        Me.GroupBox1.Controls.Add(Me.DVR_But)
        Me.GroupBox1.Controls.Add(Me.DVR_W)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.DVR_H)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.DVR_ID)
        Me.GroupBox1.Controls.Add(Me.Label40)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(707, 328)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Detaily vkladu"
        '
        'DVR_Show
        '
        Me.DVR_Show.Location = New System.Drawing.Point(16, 256)
        Me.DVR_Show.Name = "DVR_Show"
        ' 17 px, not 16: Mono draws no text in a check box lower than its font's line (17 px for
        ' Verdana's fallback).
        Me.DVR_Show.Size = New System.Drawing.Size(104, 17)
        Me.DVR_Show.TabIndex = 13
        Me.DVR_Show.Text = "Zobrazeno"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label39.Location = New System.Drawing.Point(160, 120)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(176, 16)
        Me.Label39.TabIndex = 12
        Me.Label39.Text = "Předdefinované velikosti"
        '
        'cbPredefSize
        '
        Me.cbPredefSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPredefSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cbPredefSize.Location = New System.Drawing.Point(160, 136)
        Me.cbPredefSize.Name = "cbPredefSize"
        Me.cbPredefSize.Size = New System.Drawing.Size(184, 21)
        Me.cbPredefSize.TabIndex = 11
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label36.Location = New System.Drawing.Point(24, 88)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(56, 16)
        Me.Label36.TabIndex = 8
        Me.Label36.Text = "Kategorie"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DVR_Kat
        '
        Me.DVR_Kat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_Kat.Location = New System.Drawing.Point(88, 88)
        Me.DVR_Kat.MaxDropDownItems = 16
        Me.DVR_Kat.MaxLength = Max_VKlen
        Me.DVR_Kat.Name = "DVR_Kat"
        Me.DVR_Kat.Size = New System.Drawing.Size(256, 21)
        Me.DVR_Kat.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label20.Location = New System.Drawing.Point(8, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(72, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Název vkladu"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DVR_Name
        '
        Me.DVR_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_Name.Location = New System.Drawing.Point(88, 24)
        Me.DVR_Name.MaxLength = Max_VKlen
        Me.DVR_Name.Name = "DVR_Name"
        Me.DVR_Name.Size = New System.Drawing.Size(256, 20)
        Me.DVR_Name.TabIndex = 5
        Me.DVR_Name.Text = ""
        '
        'DVR_But
        '
        Me.DVR_But.Enabled = False
        Me.DVR_But.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_But.Location = New System.Drawing.Point(264, 168)
        Me.DVR_But.Name = "DVR_But"
        Me.DVR_But.Size = New System.Drawing.Size(80, 23)
        Me.DVR_But.TabIndex = 4
        Me.DVR_But.Text = "Aktualizovat"
        '
        'DVR_W
        '
        Me.DVR_W.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_W.Location = New System.Drawing.Point(16, 136)
        Me.DVR_W.MaxLength = 2
        Me.DVR_W.Name = "DVR_W"
        Me.DVR_W.Size = New System.Drawing.Size(56, 20)
        Me.DVR_W.TabIndex = 2
        Me.DVR_W.Text = ""
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 120)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(30, 16)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "Šířka"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label19.Location = New System.Drawing.Point(80, 120)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 16)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Výška"
        '
        'DVR_H
        '
        Me.DVR_H.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_H.Location = New System.Drawing.Point(80, 136)
        Me.DVR_H.MaxLength = 2
        Me.DVR_H.Name = "DVR_H"
        Me.DVR_H.Size = New System.Drawing.Size(56, 20)
        Me.DVR_H.TabIndex = 2
        Me.DVR_H.Text = ""
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Red
        Me.Label17.Location = New System.Drawing.Point(16, 168)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(232, 72)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Varování: Pokud změníte velikost vkladu, změní se způsob zalamování. Doporučuji ih" & _
        "ned upravit pomocí Teletextového editoru..."
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DVR_ID
        '
        Me.DVR_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DVR_ID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DVR_ID.Location = New System.Drawing.Point(88, 56)
        Me.DVR_ID.MaxDropDownItems = 16
        Me.DVR_ID.Name = "DVR_ID"
        Me.DVR_ID.Size = New System.Drawing.Size(256, 21)
        Me.DVR_ID.TabIndex = 7
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label40.Location = New System.Drawing.Point(24, 56)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 16)
        Me.Label40.TabIndex = 8
        Me.Label40.Text = "Identita"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VKR_Import
        '
        Me.VKR_Import.Controls.Add(Me.DVI_But)
        Me.VKR_Import.Controls.Add(Me.DVI_Path)
        Me.VKR_Import.Controls.Add(Me.ToolBar2)
        Me.VKR_Import.Controls.Add(Me.DVI_IMG)
        Me.VKR_Import.Location = New System.Drawing.Point(4, 22)
        Me.VKR_Import.Name = "VKR_Import"
        Me.VKR_Import.Size = New System.Drawing.Size(723, 487)
        Me.VKR_Import.TabIndex = 3
        Me.VKR_Import.Text = "Import ze souboru"
        '
        'DVI_But
        '
        Me.DVI_But.Image = CType(resources.GetObject("DVI_But.Image"), System.Drawing.Image)
        Me.DVI_But.Location = New System.Drawing.Point(464, 32)
        Me.DVI_But.Name = "DVI_But"
        Me.DVI_But.Size = New System.Drawing.Size(24, 23)
        Me.DVI_But.TabIndex = 3
        '
        'DVI_Path
        '
        Me.DVI_Path.Location = New System.Drawing.Point(8, 32)
        Me.DVI_Path.Name = "DVI_Path"
        Me.DVI_Path.Size = New System.Drawing.Size(456, 20)
        Me.DVI_Path.TabIndex = 2
        Me.DVI_Path.Text = "\\server01.example\TTXOnAir\StationOnAir"
        '
        'ToolBar2
        '
        Me.ToolBar2.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.VKI_Attr, Me.ToolBarButton2})
        Me.ToolBar2.Divider = False
        Me.ToolBar2.DropDownArrows = True
        Me.ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar2.Name = "ToolBar2"
        Me.ToolBar2.ShowToolTips = True
        Me.ToolBar2.Size = New System.Drawing.Size(723, 40)
        Me.ToolBar2.TabIndex = 1
        '
        'DVI_IMG
        '
        Me.DVI_IMG.BackColor = System.Drawing.Color.Black
        Me.DVI_IMG.Location = New System.Drawing.Point(8, 64)
        Me.DVI_IMG.Name = "DVI_IMG"
        Me.DVI_IMG.Size = New System.Drawing.Size(480, 432)
        Me.DVI_IMG.TabIndex = 0
        Me.DVI_IMG.TabStop = False
        '
        'VKR_IV
        '
        Me.VKR_IV.Controls.Add(Me.DV_Vazby)
        Me.VKR_IV.Controls.Add(Me.Splitter2)
        Me.VKR_IV.Controls.Add(Me.DV_Filter)
        Me.VKR_IV.Controls.Add(Me.TBIV)
        Me.VKR_IV.DockPadding.All = 2
        Me.VKR_IV.Location = New System.Drawing.Point(4, 22)
        Me.VKR_IV.Name = "VKR_IV"
        Me.VKR_IV.Size = New System.Drawing.Size(723, 487)
        Me.VKR_IV.TabIndex = 4
        Me.VKR_IV.Text = "Implicitní vazby"
        '
        'DV_Vazby
        '
        Me.DV_Vazby.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DV_Vazby.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.DV_Vazby.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DV_Vazby.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DV_Vazby.FullRowSelect = True
        Me.DV_Vazby.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.DV_Vazby.Location = New System.Drawing.Point(2, 28)
        Me.DV_Vazby.MultiSelect = False
        Me.DV_Vazby.Name = "DV_Vazby"
        Me.DV_Vazby.Size = New System.Drawing.Size(636, 457)
        Me.DV_Vazby.TabIndex = 1
        Me.DV_Vazby.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "TV"
        Me.ColumnHeader1.Width = 52
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Strana"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Vkladové pole"
        Me.ColumnHeader3.Width = 120
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Identita"
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Vklad"
        Me.ColumnHeader5.Width = 120
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(638, 28)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 457)
        Me.Splitter2.TabIndex = 11
        Me.Splitter2.TabStop = False
        '
        'DV_Filter
        '
        Me.DV_Filter.CheckBoxes = True
        Me.DV_Filter.Dock = System.Windows.Forms.DockStyle.Right
        Me.DV_Filter.ImageIndex = -1
        Me.DV_Filter.Location = New System.Drawing.Point(641, 28)
        Me.DV_Filter.Name = "DV_Filter"
        Me.DV_Filter.SelectedImageIndex = -1
        Me.DV_Filter.ShowLines = False
        Me.DV_Filter.ShowPlusMinus = False
        Me.DV_Filter.ShowRootLines = False
        Me.DV_Filter.Size = New System.Drawing.Size(80, 457)
        Me.DV_Filter.TabIndex = 3
        '
        'TBIV
        '
        Me.TBIV.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.VI_Print})
        Me.TBIV.ButtonSize = New System.Drawing.Size(23, 22)
        Me.TBIV.Divider = False
        Me.TBIV.DropDownArrows = True
        Me.TBIV.Location = New System.Drawing.Point(2, 2)
        Me.TBIV.Name = "TBIV"
        Me.TBIV.ShowToolTips = True
        Me.TBIV.Size = New System.Drawing.Size(719, 26)
        Me.TBIV.TabIndex = 12
        '
        'VI_Print
        '
        Me.VI_Print.ToolTipText = "Tisk seznamu implicitních vazeb"
        '
        'VKR_PVS
        '
        Me.VKR_PVS.Controls.Add(Me.Panel8)
        Me.VKR_PVS.Controls.Add(Me.Splitter1)
        Me.VKR_PVS.Controls.Add(Me.PV_Filter2)
        Me.VKR_PVS.Controls.Add(Me.Splitter3)
        Me.VKR_PVS.Controls.Add(Me.PV_Filter1)
        Me.VKR_PVS.DockPadding.All = 2
        Me.VKR_PVS.Location = New System.Drawing.Point(4, 22)
        Me.VKR_PVS.Name = "VKR_PVS"
        Me.VKR_PVS.Size = New System.Drawing.Size(723, 487)
        Me.VKR_PVS.TabIndex = 0
        Me.VKR_PVS.Text = "Nastavení plánu vkladů"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.PV_TMf)
        Me.Panel8.Controls.Add(Me.PV_AddTime)
        Me.Panel8.Controls.Add(Me.PV_Time)
        Me.Panel8.Controls.Add(Me.PV_Times)
        Me.Panel8.Controls.Add(Me.PV_TMt)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel8.Location = New System.Drawing.Point(425, 2)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(269, 483)
        Me.Panel8.TabIndex = 1
        '
        'PV_TMf
        '
        Me.PV_TMf.Location = New System.Drawing.Point(88, 232)
        Me.PV_TMf.Name = "PV_TMf"
        Me.PV_TMf.Size = New System.Drawing.Size(160, 20)
        Me.PV_TMf.TabIndex = 3
        '
        'PV_AddTime
        '
        Me.PV_AddTime.Location = New System.Drawing.Point(176, 184)
        Me.PV_AddTime.Name = "PV_AddTime"
        Me.PV_AddTime.TabIndex = 2
        Me.PV_AddTime.Text = "Přidat"
        '
        'PV_Time
        '
        Me.PV_Time.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PV_Time.Location = New System.Drawing.Point(88, 184)
        Me.PV_Time.MaxLength = 5
        Me.PV_Time.Name = "PV_Time"
        Me.PV_Time.Size = New System.Drawing.Size(64, 23)
        Me.PV_Time.TabIndex = 1
        Me.PV_Time.Text = "0:00"
        Me.PV_Time.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PV_Times
        '
        Me.PV_Times.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PV_Times.ItemHeight = 16
        Me.PV_Times.Items.AddRange(New Object() {"6:00", "22:00"})
        Me.PV_Times.Location = New System.Drawing.Point(8, 16)
        Me.PV_Times.MultiColumn = True
        Me.PV_Times.Name = "PV_Times"
        Me.PV_Times.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.PV_Times.Size = New System.Drawing.Size(248, 148)
        Me.PV_Times.TabIndex = 0
        '
        'PV_TMt
        '
        Me.PV_TMt.Location = New System.Drawing.Point(88, 256)
        Me.PV_TMt.Name = "PV_TMt"
        Me.PV_TMt.Size = New System.Drawing.Size(160, 20)
        Me.PV_TMt.TabIndex = 3
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(422, 2)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 483)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'PV_Filter2
        '
        Me.PV_Filter2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PV_Filter2.CheckBoxes = True
        Me.PV_Filter2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.PV_Filter2.Dock = System.Windows.Forms.DockStyle.Left
        Me.PV_Filter2.FullRowSelect = True
        Me.PV_Filter2.GridLines = True
        Me.PV_Filter2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.PV_Filter2.Location = New System.Drawing.Point(153, 2)
        Me.PV_Filter2.Name = "PV_Filter2"
        Me.PV_Filter2.Size = New System.Drawing.Size(269, 483)
        Me.PV_Filter2.TabIndex = 3
        Me.PV_Filter2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Kanál"
        Me.ColumnHeader6.Width = 66
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Stránka"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Vkladové pole"
        Me.ColumnHeader8.Width = 117
        '
        'Splitter3
        '
        Me.Splitter3.Location = New System.Drawing.Point(150, 2)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(3, 483)
        Me.Splitter3.TabIndex = 4
        Me.Splitter3.TabStop = False
        '
        'PV_Filter1
        '
        Me.PV_Filter1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PV_Filter1.CheckBoxes = True
        Me.PV_Filter1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PV_Filter1.ImageIndex = -1
        Me.PV_Filter1.Location = New System.Drawing.Point(2, 2)
        Me.PV_Filter1.Name = "PV_Filter1"
        Me.PV_Filter1.SelectedImageIndex = -1
        Me.PV_Filter1.ShowLines = False
        Me.PV_Filter1.ShowPlusMinus = False
        Me.PV_Filter1.ShowRootLines = False
        Me.PV_Filter1.Size = New System.Drawing.Size(148, 483)
        Me.PV_Filter1.TabIndex = 0
        '
        'VKR_PV_Main
        '
        Me.VKR_PV_Main.Controls.Add(Me.PV_Main)
        Me.VKR_PV_Main.Controls.Add(Me.Panel1)
        Me.VKR_PV_Main.DockPadding.All = 2
        Me.VKR_PV_Main.Location = New System.Drawing.Point(4, 22)
        Me.VKR_PV_Main.Name = "VKR_PV_Main"
        Me.VKR_PV_Main.Size = New System.Drawing.Size(723, 487)
        Me.VKR_PV_Main.TabIndex = 1
        Me.VKR_PV_Main.Text = "Časový plán vkladů"
        '
        'PV_Main
        '
        Me.PV_Main.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PV_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PV_Main.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PV_Main.FullRowSelect = True
        Me.PV_Main.GridLines = True
        Me.PV_Main.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.PV_Main.Location = New System.Drawing.Point(2, 2)
        Me.PV_Main.MultiSelect = False
        Me.PV_Main.Name = "PV_Main"
        Me.PV_Main.Size = New System.Drawing.Size(719, 459)
        Me.PV_Main.TabIndex = 0
        Me.PV_Main.View = System.Windows.Forms.View.Details
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Inf2)
        Me.Panel1.Controls.Add(Me.Inf1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(2, 461)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(719, 24)
        Me.Panel1.TabIndex = 2
        '
        'Inf2
        '
        Me.Inf2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Inf2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Inf2.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Inf2.Location = New System.Drawing.Point(72, 0)
        Me.Inf2.Name = "Inf2"
        Me.Inf2.Size = New System.Drawing.Size(72, 24)
        Me.Inf2.TabIndex = 1
        Me.Inf2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Inf1
        '
        Me.Inf1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Inf1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Inf1.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Inf1.Location = New System.Drawing.Point(0, 0)
        Me.Inf1.Name = "Inf1"
        Me.Inf1.Size = New System.Drawing.Size(72, 24)
        Me.Inf1.TabIndex = 0
        Me.Inf1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'VKR_Periods
        '
        Me.VKR_Periods.Controls.Add(Me.VKRPe_List)
        Me.VKR_Periods.Controls.Add(Me.VKRPe_Panel)
        Me.VKR_Periods.Controls.Add(Me.Splitter4)
        Me.VKR_Periods.Controls.Add(Me.Panel6)
        Me.VKR_Periods.DockPadding.All = 2
        Me.VKR_Periods.Location = New System.Drawing.Point(4, 22)
        Me.VKR_Periods.Name = "VKR_Periods"
        Me.VKR_Periods.Size = New System.Drawing.Size(723, 487)
        Me.VKR_Periods.TabIndex = 6
        Me.VKR_Periods.Text = "Periody"
        '
        'VKRPe_List
        '
        Me.VKRPe_List.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19})
        Me.VKRPe_List.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VKRPe_List.FullRowSelect = True
        Me.VKRPe_List.GridLines = True
        Me.VKRPe_List.HideSelection = False
        Me.VKRPe_List.Location = New System.Drawing.Point(205, 2)
        Me.VKRPe_List.MultiSelect = False
        Me.VKRPe_List.Name = "VKRPe_List"
        Me.VKRPe_List.Size = New System.Drawing.Size(516, 379)
        Me.VKRPe_List.TabIndex = 2
        Me.VKRPe_List.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Od"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Do"
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Identita"
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Vklad"
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Po"
        Me.ColumnHeader11.Width = 32
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Ut"
        Me.ColumnHeader12.Width = 32
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "St"
        Me.ColumnHeader13.Width = 32
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Čt"
        Me.ColumnHeader14.Width = 32
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Pá"
        Me.ColumnHeader15.Width = 32
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "So"
        Me.ColumnHeader16.Width = 32
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Ne"
        Me.ColumnHeader17.Width = 32
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Čas od"
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Čas do"
        '
        'VKRPe_Panel
        '
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Button)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_TimeFrom)
        Me.VKRPe_Panel.Controls.Add(Me.Label43)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Mo)
        Me.VKRPe_Panel.Controls.Add(Me.Label41)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_DateFrom)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_DateTo)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Tu)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_We)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Th)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Fr)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Sa)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_Su)
        Me.VKRPe_Panel.Controls.Add(Me.VKRPe_TimeTo)
        Me.VKRPe_Panel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.VKRPe_Panel.Enabled = False
        Me.VKRPe_Panel.Location = New System.Drawing.Point(205, 381)
        Me.VKRPe_Panel.Name = "VKRPe_Panel"
        Me.VKRPe_Panel.Size = New System.Drawing.Size(516, 104)
        Me.VKRPe_Panel.TabIndex = 3
        '
        'VKRPe_Button
        '
        Me.VKRPe_Button.Location = New System.Drawing.Point(320, 72)
        Me.VKRPe_Button.Name = "VKRPe_Button"
        Me.VKRPe_Button.TabIndex = 6
        Me.VKRPe_Button.Text = "Aktualizovat"
        '
        'VKRPe_TimeFrom
        '
        Me.VKRPe_TimeFrom.CustomFormat = "H:mm"
        Me.VKRPe_TimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.VKRPe_TimeFrom.Location = New System.Drawing.Point(64, 72)
        Me.VKRPe_TimeFrom.Name = "VKRPe_TimeFrom"
        Me.VKRPe_TimeFrom.Size = New System.Drawing.Size(64, 20)
        Me.VKRPe_TimeFrom.TabIndex = 5
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(8, 76)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(56, 16)
        Me.Label43.TabIndex = 4
        Me.Label43.Text = "Denní filtr"
        '
        'VKRPe_Mo
        '
        Me.VKRPe_Mo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_Mo.Location = New System.Drawing.Point(56, 40)
        Me.VKRPe_Mo.Name = "VKRPe_Mo"
        Me.VKRPe_Mo.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_Mo.TabIndex = 2
        Me.VKRPe_Mo.Text = "Po"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(8, 12)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(48, 16)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "Platnost"
        '
        'VKRPe_DateFrom
        '
        Me.VKRPe_DateFrom.CustomFormat = "d.MMMM yyyy   H:mm:ss"
        Me.VKRPe_DateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.VKRPe_DateFrom.Location = New System.Drawing.Point(56, 8)
        Me.VKRPe_DateFrom.MaxDate = New Date(2100, 1, 1, 0, 0, 0, 0)
        Me.VKRPe_DateFrom.MinDate = New Date(2006, 1, 1, 0, 0, 0, 0)
        Me.VKRPe_DateFrom.Name = "VKRPe_DateFrom"
        Me.VKRPe_DateFrom.Size = New System.Drawing.Size(168, 20)
        Me.VKRPe_DateFrom.TabIndex = 0
        '
        'VKRPe_DateTo
        '
        Me.VKRPe_DateTo.CustomFormat = "d.MMMM yyyy   H:mm:ss"
        Me.VKRPe_DateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.VKRPe_DateTo.Location = New System.Drawing.Point(232, 8)
        Me.VKRPe_DateTo.MaxDate = New Date(2100, 1, 1, 0, 0, 0, 0)
        Me.VKRPe_DateTo.MinDate = New Date(2006, 1, 1, 0, 0, 0, 0)
        Me.VKRPe_DateTo.Name = "VKRPe_DateTo"
        Me.VKRPe_DateTo.Size = New System.Drawing.Size(168, 20)
        Me.VKRPe_DateTo.TabIndex = 0
        '
        'VKRPe_Tu
        '
        Me.VKRPe_Tu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_Tu.Location = New System.Drawing.Point(96, 40)
        Me.VKRPe_Tu.Name = "VKRPe_Tu"
        Me.VKRPe_Tu.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_Tu.TabIndex = 2
        Me.VKRPe_Tu.Text = "Út"
        '
        'VKRPe_We
        '
        Me.VKRPe_We.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_We.Location = New System.Drawing.Point(136, 40)
        Me.VKRPe_We.Name = "VKRPe_We"
        Me.VKRPe_We.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_We.TabIndex = 2
        Me.VKRPe_We.Text = "St"
        '
        'VKRPe_Th
        '
        Me.VKRPe_Th.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_Th.Location = New System.Drawing.Point(176, 40)
        Me.VKRPe_Th.Name = "VKRPe_Th"
        Me.VKRPe_Th.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_Th.TabIndex = 2
        Me.VKRPe_Th.Text = "Čt"
        '
        'VKRPe_Fr
        '
        Me.VKRPe_Fr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_Fr.Location = New System.Drawing.Point(216, 40)
        Me.VKRPe_Fr.Name = "VKRPe_Fr"
        Me.VKRPe_Fr.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_Fr.TabIndex = 2
        Me.VKRPe_Fr.Text = "Pá"
        '
        'VKRPe_Sa
        '
        Me.VKRPe_Sa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_Sa.Location = New System.Drawing.Point(256, 40)
        Me.VKRPe_Sa.Name = "VKRPe_Sa"
        Me.VKRPe_Sa.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_Sa.TabIndex = 2
        Me.VKRPe_Sa.Text = "So"
        '
        'VKRPe_Su
        '
        Me.VKRPe_Su.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.VKRPe_Su.Location = New System.Drawing.Point(296, 40)
        Me.VKRPe_Su.Name = "VKRPe_Su"
        Me.VKRPe_Su.Size = New System.Drawing.Size(40, 16)
        Me.VKRPe_Su.TabIndex = 2
        Me.VKRPe_Su.Text = "Ne"
        '
        'VKRPe_TimeTo
        '
        Me.VKRPe_TimeTo.CustomFormat = "H:mm"
        Me.VKRPe_TimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.VKRPe_TimeTo.Location = New System.Drawing.Point(136, 72)
        Me.VKRPe_TimeTo.Name = "VKRPe_TimeTo"
        Me.VKRPe_TimeTo.Size = New System.Drawing.Size(64, 20)
        Me.VKRPe_TimeTo.TabIndex = 5
        '
        'Splitter4
        '
        Me.Splitter4.Location = New System.Drawing.Point(202, 2)
        Me.Splitter4.Name = "Splitter4"
        Me.Splitter4.Size = New System.Drawing.Size(3, 483)
        Me.Splitter4.TabIndex = 1
        Me.Splitter4.TabStop = False
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.VKRPe_FI)
        Me.Panel6.Controls.Add(Me.Splitter5)
        Me.Panel6.Controls.Add(Me.VKRPe_TV)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel6.Location = New System.Drawing.Point(2, 2)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(200, 483)
        Me.Panel6.TabIndex = 4
        '
        'VKRPe_FI
        '
        Me.VKRPe_FI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VKRPe_FI.HideSelection = False
        Me.VKRPe_FI.ImageIndex = -1
        Me.VKRPe_FI.Location = New System.Drawing.Point(0, 46)
        Me.VKRPe_FI.Name = "VKRPe_FI"
        Me.VKRPe_FI.SelectedImageIndex = -1
        Me.VKRPe_FI.Size = New System.Drawing.Size(200, 437)
        Me.VKRPe_FI.TabIndex = 3
        '
        'Splitter5
        '
        Me.Splitter5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter5.Location = New System.Drawing.Point(0, 43)
        Me.Splitter5.Name = "Splitter5"
        Me.Splitter5.Size = New System.Drawing.Size(200, 3)
        Me.Splitter5.TabIndex = 1
        Me.Splitter5.TabStop = False
        '
        'VKRPe_TV
        '
        Me.VKRPe_TV.Dock = System.Windows.Forms.DockStyle.Top
        Me.VKRPe_TV.Location = New System.Drawing.Point(0, 0)
        Me.VKRPe_TV.Name = "VKRPe_TV"
        Me.VKRPe_TV.Size = New System.Drawing.Size(200, 43)
        Me.VKRPe_TV.TabIndex = 2
        '
        'Splitter6
        '
        Me.Splitter6.Location = New System.Drawing.Point(188, 0)
        Me.Splitter6.Name = "Splitter6"
        Me.Splitter6.Size = New System.Drawing.Size(3, 513)
        Me.Splitter6.TabIndex = 12
        Me.Splitter6.TabStop = False
        '
        'DeVkTV
        '
        Me.DeVkTV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DeVkTV.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DeVkTV.HideSelection = False
        Me.DeVkTV.ImageIndex = -1
        Me.DeVkTV.Location = New System.Drawing.Point(0, 0)
        Me.DeVkTV.Name = "DeVkTV"
        Me.DeVkTV.SelectedImageIndex = -1
        Me.DeVkTV.Size = New System.Drawing.Size(188, 513)
        Me.DeVkTV.TabIndex = 0
        '
        'DeVK_Info
        '
        Me.DeVK_Info.Dock = System.Windows.Forms.DockStyle.Top
        Me.DeVK_Info.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.DeVK_Info.Location = New System.Drawing.Point(2, 2)
        Me.DeVK_Info.Name = "DeVK_Info"
        Me.DeVK_Info.Size = New System.Drawing.Size(922, 36)
        Me.DeVK_Info.TabIndex = 9
        Me.DeVK_Info.Visible = False
        '
        'TPM_RIG
        '
        Me.TPM_RIG.BackColor = System.Drawing.SystemColors.Control
        Me.TPM_RIG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TPM_RIG.Controls.Add(Me.TCUU)
        Me.TPM_RIG.DockPadding.All = 2
        Me.TPM_RIG.Location = New System.Drawing.Point(4, 25)
        Me.TPM_RIG.Name = "TPM_RIG"
        Me.TPM_RIG.Size = New System.Drawing.Size(940, 588)
        Me.TPM_RIG.TabIndex = 3
        Me.TPM_RIG.Text = "Uživatelské účty"
        '
        'TCUU
        '
        Me.TCUU.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TCUU.Controls.Add(Me.TPuu_PGRI)
        Me.TCUU.Controls.Add(Me.TPuu_OtSe)
        Me.TCUU.Controls.Add(Me.TPuu_VkRI)
        Me.TCUU.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TCUU.Location = New System.Drawing.Point(2, 2)
        Me.TCUU.Name = "TCUU"
        Me.TCUU.SelectedIndex = 0
        Me.TCUU.Size = New System.Drawing.Size(934, 582)
        Me.TCUU.TabIndex = 0
        '
        'TPuu_PGRI
        '
        Me.TPuu_PGRI.DockPadding.All = 2
        Me.TPuu_PGRI.Location = New System.Drawing.Point(4, 25)
        Me.TPuu_PGRI.Name = "TPuu_PGRI"
        Me.TPuu_PGRI.Size = New System.Drawing.Size(926, 553)
        Me.TPuu_PGRI.TabIndex = 0
        Me.TPuu_PGRI.Text = "Stránky ve vysílání"
        '
        'TPuu_OtSe
        '
        Me.TPuu_OtSe.DockPadding.All = 2
        Me.TPuu_OtSe.Location = New System.Drawing.Point(4, 25)
        Me.TPuu_OtSe.Name = "TPuu_OtSe"
        Me.TPuu_OtSe.Size = New System.Drawing.Size(926, 553)
        Me.TPuu_OtSe.TabIndex = 2
        Me.TPuu_OtSe.Text = "Jiná nastavení"
        '
        'TPuu_VkRI
        '
        Me.TPuu_VkRI.Controls.Add(Me.Panel5)
        Me.TPuu_VkRI.Controls.Add(Me.Panel2)
        Me.TPuu_VkRI.DockPadding.All = 2
        Me.TPuu_VkRI.Location = New System.Drawing.Point(4, 25)
        Me.TPuu_VkRI.Name = "TPuu_VkRI"
        Me.TPuu_VkRI.Size = New System.Drawing.Size(926, 553)
        Me.TPuu_VkRI.TabIndex = 1
        Me.TPuu_VkRI.Text = "Uživatelská práva"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TreeView1)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.DockPadding.Left = 40
        Me.Panel5.DockPadding.Top = 8
        Me.Panel5.Location = New System.Drawing.Point(446, 2)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(192, 549)
        Me.Panel5.TabIndex = 4
        Me.Panel5.Visible = False
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.Location = New System.Drawing.Point(40, 8)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(152, 541)
        Me.TreeView1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.URVkRi_Tree)
        Me.Panel2.Controls.Add(Me.URVkRi_Users)
        Me.Panel2.Controls.Add(Me.URVKRi_Rights)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.DockPadding.Top = 8
        Me.Panel2.Location = New System.Drawing.Point(2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(444, 549)
        Me.Panel2.TabIndex = 3
        '
        'URVkRi_Tree
        '
        Me.URVkRi_Tree.CheckBoxes = True
        Me.URVkRi_Tree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.URVkRi_Tree.FullRowSelect = True
        Me.URVkRi_Tree.ImageIndex = -1
        Me.URVkRi_Tree.Location = New System.Drawing.Point(144, 8)
        Me.URVkRi_Tree.Name = "URVkRi_Tree"
        Me.URVkRi_Tree.SelectedImageIndex = -1
        Me.URVkRi_Tree.ShowLines = False
        Me.URVkRi_Tree.ShowPlusMinus = False
        Me.URVkRi_Tree.ShowRootLines = False
        Me.URVkRi_Tree.Size = New System.Drawing.Size(300, 413)
        Me.URVkRi_Tree.TabIndex = 2
        '
        'URVkRi_Users
        '
        Me.URVkRi_Users.Dock = System.Windows.Forms.DockStyle.Left
        Me.URVkRi_Users.Location = New System.Drawing.Point(0, 8)
        Me.URVkRi_Users.Name = "URVkRi_Users"
        Me.URVkRi_Users.Size = New System.Drawing.Size(144, 413)
        Me.URVkRi_Users.TabIndex = 0
        '
        'URVKRi_Rights
        '
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_IV_Edit)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_IDUnlock)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_IDLock)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_LockedInfo)
        Me.URVKRi_Rights.Controls.Add(Me.Label35)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_ChangePass)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRI_TTXop)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_Editor)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_PV_Show)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_PV_Edit)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_ID_Edit)
        Me.URVKRi_Rights.Controls.Add(Me.URVkRi_FI_Edit)
        Me.URVKRi_Rights.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.URVKRi_Rights.Enabled = False
        Me.URVKRi_Rights.Location = New System.Drawing.Point(0, 421)
        Me.URVKRi_Rights.Name = "URVKRi_Rights"
        Me.URVKRi_Rights.Size = New System.Drawing.Size(444, 128)
        Me.URVKRi_Rights.TabIndex = 4
        Me.URVKRi_Rights.TabStop = False
        Me.URVKRi_Rights.Text = "Uživatelská práva"
        '
        'URVkRi_IV_Edit
        '
        Me.URVkRi_IV_Edit.Location = New System.Drawing.Point(8, 104)
        Me.URVkRi_IV_Edit.Name = "URVkRi_IV_Edit"
        Me.URVkRi_IV_Edit.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_IV_Edit.TabIndex = 9
        Me.URVkRi_IV_Edit.Text = "Editace implicitních vkladů"
        '
        'URVkRi_IDUnlock
        '
        Me.URVkRi_IDUnlock.Location = New System.Drawing.Point(328, 56)
        Me.URVkRi_IDUnlock.Name = "URVkRi_IDUnlock"
        Me.URVkRi_IDUnlock.Size = New System.Drawing.Size(72, 24)
        Me.URVkRi_IDUnlock.TabIndex = 8
        Me.URVkRi_IDUnlock.Text = "Uvolnit"
        '
        'URVkRi_IDLock
        '
        Me.URVkRi_IDLock.Location = New System.Drawing.Point(256, 56)
        Me.URVkRi_IDLock.Name = "URVkRi_IDLock"
        Me.URVkRi_IDLock.Size = New System.Drawing.Size(72, 24)
        Me.URVkRi_IDLock.TabIndex = 8
        Me.URVkRi_IDLock.Text = "Uzamknout"
        '
        'URVkRi_LockedInfo
        '
        Me.URVkRi_LockedInfo.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.URVkRi_LockedInfo.Location = New System.Drawing.Point(232, 32)
        Me.URVkRi_LockedInfo.Name = "URVkRi_LockedInfo"
        ' 17 px, not 16: Mono draws no text in a label lower than its font's line (17 px for
        ' Verdana's fallback).
        Me.URVkRi_LockedInfo.Size = New System.Drawing.Size(200, 17)
        Me.URVkRi_LockedInfo.TabIndex = 7
        Me.URVkRi_LockedInfo.Text = "Funkce vypnuta"
        Me.URVkRi_LockedInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label35.Location = New System.Drawing.Point(224, 16)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(208, 16)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "Přihlašovací účet uzamčen do:"
        '
        'URVkRi_ChangePass
        '
        Me.URVkRi_ChangePass.Location = New System.Drawing.Point(8, 48)
        Me.URVkRi_ChangePass.Name = "URVkRi_ChangePass"
        Me.URVkRi_ChangePass.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_ChangePass.TabIndex = 5
        Me.URVkRi_ChangePass.Text = "Povolena změna hesla"
        '
        'URVkRI_TTXop
        '
        Me.URVkRI_TTXop.Location = New System.Drawing.Point(8, 32)
        Me.URVkRI_TTXop.Name = "URVkRI_TTXop"
        Me.URVkRI_TTXop.Size = New System.Drawing.Size(184, 16)
        Me.URVkRI_TTXop.TabIndex = 4
        Me.URVkRI_TTXop.Text = "Teletextový operátor"
        '
        'URVkRi_Editor
        '
        Me.URVkRi_Editor.Location = New System.Drawing.Point(8, 16)
        Me.URVkRi_Editor.Name = "URVkRi_Editor"
        Me.URVkRi_Editor.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_Editor.TabIndex = 3
        Me.URVkRi_Editor.Text = "Instalátor Teletextového editoru"
        '
        'URVkRi_PV_Show
        '
        Me.URVkRi_PV_Show.Location = New System.Drawing.Point(8, 72)
        Me.URVkRi_PV_Show.Name = "URVkRi_PV_Show"
        Me.URVkRi_PV_Show.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_PV_Show.TabIndex = 9
        Me.URVkRi_PV_Show.Text = "Zobrazení plánu vkladů"
        '
        'URVkRi_PV_Edit
        '
        Me.URVkRi_PV_Edit.Location = New System.Drawing.Point(8, 88)
        Me.URVkRi_PV_Edit.Name = "URVkRi_PV_Edit"
        Me.URVkRi_PV_Edit.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_PV_Edit.TabIndex = 9
        Me.URVkRi_PV_Edit.Text = "Editace plánu vkladů"
        '
        'URVkRi_ID_Edit
        '
        Me.URVkRi_ID_Edit.Location = New System.Drawing.Point(200, 88)
        Me.URVkRi_ID_Edit.Name = "URVkRi_ID_Edit"
        Me.URVkRi_ID_Edit.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_ID_Edit.TabIndex = 9
        Me.URVkRi_ID_Edit.Text = "Editace identit"
        '
        'URVkRi_FI_Edit
        '
        Me.URVkRi_FI_Edit.Location = New System.Drawing.Point(200, 104)
        Me.URVkRi_FI_Edit.Name = "URVkRi_FI_Edit"
        Me.URVkRi_FI_Edit.Size = New System.Drawing.Size(184, 16)
        Me.URVkRi_FI_Edit.TabIndex = 9
        Me.URVkRi_FI_Edit.Text = "Editace definic vkladů"
        '
        'CM_Sch_old
        '
        Me.CM_Sch_old.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIS_Plan, Me.MIS_1, Me.MIS_CreateEmpty, Me.MIS_CreateCopy, Me.MIS_Remove})
        '
        'MIS_Plan
        '
        Me.MIS_Plan.DefaultItem = True
        Me.MIS_Plan.Index = 0
        Me.MIS_Plan.Text = "Úprava vysílacího plánu"
        Me.MIS_Plan.Visible = False
        '
        'MIS_1
        '
        Me.MIS_1.Index = 1
        Me.MIS_1.Text = "-"
        Me.MIS_1.Visible = False
        '
        'MIS_CreateEmpty
        '
        Me.MIS_CreateEmpty.Index = 2
        Me.MIS_CreateEmpty.Text = "Založit prázdné schéma"
        '
        'MIS_CreateCopy
        '
        Me.MIS_CreateCopy.Index = 3
        Me.MIS_CreateCopy.Text = "Založit identickou kopii aktivního schématu"
        '
        'MIS_Remove
        '
        Me.MIS_Remove.Index = 4
        Me.MIS_Remove.Text = "Odstranit aktivní schéma"
        '
        'MIP_Remove
        '
        Me.MIP_Remove.Index = 2
        Me.MIP_Remove.Text = "Smazat všechny rotace"
        '
        'MIM_NewPG
        '
        Me.MIM_NewPG.Enabled = False
        Me.MIM_NewPG.Index = 0
        Me.MIM_NewPG.Text = "Vytvořit nové stránky"
        '
        'MI1_Fields
        '
        Me.MI1_Fields.Index = 1
        Me.MI1_Fields.Text = "Definice vkladů stránky"
        '
        'MI1_NewPG
        '
        Me.MI1_NewPG.Index = 3
        Me.MI1_NewPG.Text = "Vytvořit novou stránku / rotaci"
        '
        'CM_PG1
        '
        Me.CM_PG1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MI1_Properties, Me.MI1_Fields, Me.MI1_1, Me.MI1_NewPG, Me.MI1_Remove})
        '
        'MI1_Properties
        '
        Me.MI1_Properties.DefaultItem = True
        Me.MI1_Properties.Index = 0
        Me.MI1_Properties.Text = "Vlastnosti"
        '
        'MI1_1
        '
        Me.MI1_1.Index = 2
        Me.MI1_1.Text = "-"
        '
        'MI1_Remove
        '
        Me.MI1_Remove.Index = 4
        Me.MI1_Remove.Text = "Smazat stránku / rotaci"
        '
        'MIP_Prop
        '
        Me.MIP_Prop.DefaultItem = True
        Me.MIP_Prop.Index = 0
        Me.MIP_Prop.Text = "Vlastnosti"
        '
        'CM_Empty
        '
        Me.CM_Empty.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIE_NewPG})
        '
        'MIE_NewPG
        '
        Me.MIE_NewPG.DefaultItem = True
        Me.MIE_NewPG.Index = 0
        Me.MIE_NewPG.Text = "Vytvořit novou stránku"
        '
        'MIM_Remove
        '
        Me.MIM_Remove.Index = 4
        Me.MIM_Remove.Text = "Hromadné odstranění stránek"
        '
        'CM_MultiPG
        '
        Me.CM_MultiPG.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIP_Prop, Me.MIP_NewPG, Me.MIP_Remove})
        '
        'MIP_NewPG
        '
        Me.MIP_NewPG.Index = 1
        Me.MIP_NewPG.Text = "Vytvořit nové rotace"
        '
        'TimStore
        '
        Me.TimStore.Enabled = True
        Me.TimStore.Interval = 1000
        '
        'TT
        '
        Me.TT.ShowAlways = True
        '
        'TimBlink
        '
        Me.TimBlink.Interval = 500
        '
        'CM_Mag
        '
        Me.CM_Mag.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIM_NewPG, Me.MIM_Import, Me.MIM_Export, Me.MenuItem1, Me.MIM_Remove})
        '
        'MIM_Import
        '
        Me.MIM_Import.Index = 1
        Me.MIM_Import.Text = "Import stránek"
        '
        'MIM_Export
        '
        Me.MIM_Export.Index = 2
        Me.MIM_Export.Text = "Export stránek"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "-"
        '
        'TTT
        '
        Me.TTT.Interval = 500
        '
        'VKP_Timer
        '
        Me.VKP_Timer.Interval = 500
        '
        'Win
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(952, 621)
        Me.Controls.Add(Me.MainTC)
        Me.DockPadding.All = 2
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Win"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Administrace teletextu"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.MainTC.ResumeLayout(False)
        Me.TPM_VP.ResumeLayout(False)
        Me.TPM_SCH.ResumeLayout(False)
        Me.TCR.ResumeLayout(False)
        Me.TP_Prop.ResumeLayout(False)
        Me.P_red.ResumeLayout(False)
        Me.P_green.ResumeLayout(False)
        Me.P_yellow.ResumeLayout(False)
        Me.P_blue.ResumeLayout(False)
        Me.TP_Fields.ResumeLayout(False)
        Me.FI_Position.ResumeLayout(False)
        Me.TP_Prev.ResumeLayout(False)
        Me.TP_NewPG.ResumeLayout(False)
        Me.NP_Psub.ResumeLayout(False)
        CType(Me.NP_PGsub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NP_Pnum.ResumeLayout(False)
        CType(Me.NP_PGnum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NP_PR.ResumeLayout(False)
        Me.TP_Copy.ResumeLayout(False)
        Me.TP_Remove.ResumeLayout(False)
        Me.TPM_VK.ResumeLayout(False)
        Me.TCVK.ResumeLayout(False)
        Me.TP_DeId.ResumeLayout(False)
        CType(Me.DI_IdeDG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_DeVk.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TCVKR.ResumeLayout(False)
        Me.VKR_Preview.ResumeLayout(False)
        Me.VKR_Define.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.VKR_Import.ResumeLayout(False)
        Me.VKR_IV.ResumeLayout(False)
        Me.VKR_PVS.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.VKR_PV_Main.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.VKR_Periods.ResumeLayout(False)
        Me.VKRPe_Panel.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.TPM_RIG.ResumeLayout(False)
        Me.TCUU.ResumeLayout(False)
        Me.TPuu_VkRI.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.URVKRi_Rights.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
