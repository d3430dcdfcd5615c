Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.BtnPrint = New System.Windows.Forms.Button()
        Me.TboxFM = New System.Windows.Forms.Label()
        Me.BtnReset = New System.Windows.Forms.Button()
        Me.lblState = New System.Windows.Forms.Label()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureSL = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.st_LogFile = New System.Windows.Forms.ToolStripStatusLabel()
        Me.st_CfgFile = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Bar_FileStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Bar_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_File_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_File_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_File_Close = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.Bar_File_Print = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_File_Preview = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_File_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.Bar_File_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_SCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_SCR_Reset = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Item_Alert = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Item_Cont = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Item_EXT = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Item_Relay = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Color = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Color_Mes = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Color_pH = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Color_AL = New System.Windows.Forms.ToolStripMenuItem()
        Me.Bar_Color_Def = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label_UnderArrow = New System.Windows.Forms.Label()
        Me.TboxST = New System.Windows.Forms.TextBox()
        Me.ScaleComboBox = New System.Windows.Forms.ComboBox()
        Me.TboxSD = New System.Windows.Forms.TextBox()
        Me.GB_ViewArea = New System.Windows.Forms.GroupBox()
        Me.Label表示幅 = New System.Windows.Forms.Label()
        Me.Label開始時 = New System.Windows.Forms.Label()
        Me.Label開始日 = New System.Windows.Forms.Label()
        Me.ChkScale = New System.Windows.Forms.CheckBox()
        Me.Label表示下限単位 = New System.Windows.Forms.Label()
        Me.Label表示上限単位 = New System.Windows.Forms.Label()
        Me.Label表示下限 = New System.Windows.Forms.Label()
        Me.Label表示上限 = New System.Windows.Forms.Label()
        Me.OffsetBox = New System.Windows.Forms.TextBox()
        Me.FullScaleBox = New System.Windows.Forms.TextBox()
        Me.BtnUndo = New System.Windows.Forms.Button()
        Me.LblFS = New System.Windows.Forms.Label()
        Me.LblCont = New System.Windows.Forms.Label()
        Me.LblLine = New System.Windows.Forms.Label()
        Me.Labelフルスケール = New System.Windows.Forms.Label()
        Me.Label制御目標 = New System.Windows.Forms.Label()
        Me.Labelフルスケール単位 = New System.Windows.Forms.Label()
        Me.Label制御目標値単位 = New System.Windows.Forms.Label()
        Me.Labelログ数単位 = New System.Windows.Forms.Label()
        Me.GB_LogSetting = New System.Windows.Forms.GroupBox()
        Me.Label下限警報単位 = New System.Windows.Forms.Label()
        Me.Label上限警報単位 = New System.Windows.Forms.Label()
        Me.LblAL2 = New System.Windows.Forms.Label()
        Me.LblAL1 = New System.Windows.Forms.Label()
        Me.Label下限警報 = New System.Windows.Forms.Label()
        Me.Label上限警報 = New System.Windows.Forms.Label()
        Me.Labelオフセット単位 = New System.Windows.Forms.Label()
        Me.LblOffset = New System.Windows.Forms.Label()
        Me.Label制御幅単位 = New System.Windows.Forms.Label()
        Me.LblBand = New System.Windows.Forms.Label()
        Me.Labelログ周期単位 = New System.Windows.Forms.Label()
        Me.LblLogTime = New System.Windows.Forms.Label()
        Me.Labelログ周期 = New System.Windows.Forms.Label()
        Me.Labelログ数 = New System.Windows.Forms.Label()
        Me.Labelオフセット = New System.Windows.Forms.Label()
        Me.Label制御幅 = New System.Windows.Forms.Label()
        Me.BtnCopy = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.BtnAL = New System.Windows.Forms.CheckBox()
        Me.BtnRedo = New System.Windows.Forms.Button()
        Me.LblUndo = New System.Windows.Forms.Label()
        Me.BtnPreview = New System.Windows.Forms.Button()
        Me.BtnPH = New System.Windows.Forms.CheckBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.BtnAlert = New System.Windows.Forms.CheckBox()
        Me.BtnCont = New System.Windows.Forms.CheckBox()
        Me.BG_ViewControl = New System.Windows.Forms.GroupBox()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureSL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GB_ViewArea.SuspendLayout()
        Me.GB_LogSetting.SuspendLayout()
        Me.BG_ViewControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnPrint
        '
        Me.BtnPrint.BackColor = System.Drawing.SystemColors.Control
        Me.BtnPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnPrint.Image = Global.GRGraph.My.Resources.Resources.Printer
        Me.BtnPrint.Location = New System.Drawing.Point(587, 62)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnPrint.Size = New System.Drawing.Size(37, 25)
        Me.BtnPrint.TabIndex = 23
        Me.BtnPrint.TabStop = False
        Me.BtnPrint.UseVisualStyleBackColor = True
        '
        'TboxFM
        '
        Me.TboxFM.BackColor = System.Drawing.Color.Transparent
        Me.TboxFM.Cursor = System.Windows.Forms.Cursors.Default
        Me.TboxFM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TboxFM.Location = New System.Drawing.Point(278, 169)
        Me.TboxFM.Name = "TboxFM"
        Me.TboxFM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TboxFM.Size = New System.Drawing.Size(200, 12)
        Me.TboxFM.TabIndex = 22
        Me.TboxFM.Text = "ここにログファイルをドロップして下さい。"
        '
        'BtnReset
        '
        Me.BtnReset.BackColor = System.Drawing.SystemColors.Control
        Me.BtnReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnReset.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnReset.Location = New System.Drawing.Point(635, 36)
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnReset.Size = New System.Drawing.Size(127, 25)
        Me.BtnReset.TabIndex = 21
        Me.BtnReset.TabStop = False
        Me.BtnReset.Text = "表示リセット"
        Me.BtnReset.UseVisualStyleBackColor = False
        '
        'lblState
        '
        Me.lblState.BackColor = System.Drawing.Color.Transparent
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Location = New System.Drawing.Point(6, 523)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(465, 16)
        Me.lblState.TabIndex = 20
        Me.lblState.Text = "測定日時 : 測定値"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Margin = New System.Windows.Forms.Padding(0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(772, 368)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Picture1.TabIndex = 18
        Me.Picture1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.TboxFM)
        Me.Panel1.Controls.Add(Me.Picture1)
        Me.Panel1.Controls.Add(Me.PictureSL)
        Me.Panel1.Location = New System.Drawing.Point(6, 150)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(772, 368)
        Me.Panel1.TabIndex = 26
        '
        'PictureSL
        '
        Me.PictureSL.BackColor = System.Drawing.Color.Transparent
        Me.PictureSL.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureSL.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureSL.Enabled = False
        Me.PictureSL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PictureSL.Location = New System.Drawing.Point(0, 0)
        Me.PictureSL.Margin = New System.Windows.Forms.Padding(0)
        Me.PictureSL.Name = "PictureSL"
        Me.PictureSL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureSL.Size = New System.Drawing.Size(772, 368)
        Me.PictureSL.TabIndex = 27
        Me.PictureSL.TabStop = False
        Me.PictureSL.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.st_LogFile, Me.st_CfgFile, Me.Bar_FileStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 540)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(784, 22)
        Me.StatusStrip1.TabIndex = 24
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'st_LogFile
        '
        Me.st_LogFile.Name = "st_LogFile"
        Me.st_LogFile.Size = New System.Drawing.Size(0, 17)
        '
        'st_CfgFile
        '
        Me.st_CfgFile.Name = "st_CfgFile"
        Me.st_CfgFile.Size = New System.Drawing.Size(0, 17)
        '
        'Bar_FileStatus
        '
        Me.Bar_FileStatus.Name = "Bar_FileStatus"
        Me.Bar_FileStatus.Size = New System.Drawing.Size(100, 16)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Bar_File, Me.Bar_SCR})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.MenuStrip1.Size = New System.Drawing.Size(784, 24)
        Me.MenuStrip1.TabIndex = 27
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Bar_File
        '
        Me.Bar_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Bar_File_Open, Me.Bar_File_Save, Me.Bar_File_Close, Me.ToolStripSeparator1, Me.Bar_File_Print, Me.Bar_File_Preview, Me.Bar_File_Copy, Me.ToolStripSeparator2, Me.Bar_File_Exit})
        Me.Bar_File.Name = "Bar_File"
        Me.Bar_File.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Bar_File.ShortcutKeyDisplayString = ""
        Me.Bar_File.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.Bar_File.Size = New System.Drawing.Size(66, 20)
        Me.Bar_File.Text = "ファイル(&F)"
        '
        'Bar_File_Open
        '
        Me.Bar_File_Open.Name = "Bar_File_Open"
        Me.Bar_File_Open.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.Bar_File_Open.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Open.Text = "開く(&O)"
        '
        'Bar_File_Save
        '
        Me.Bar_File_Save.Name = "Bar_File_Save"
        Me.Bar_File_Save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.Bar_File_Save.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Save.Text = "分割保存する"
        '
        'Bar_File_Close
        '
        Me.Bar_File_Close.Name = "Bar_File_Close"
        Me.Bar_File_Close.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.Bar_File_Close.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Close.Text = "閉じる(&Q)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(189, 6)
        '
        'Bar_File_Print
        '
        Me.Bar_File_Print.Name = "Bar_File_Print"
        Me.Bar_File_Print.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.Bar_File_Print.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Print.Text = "印刷(&P)"
        '
        'Bar_File_Preview
        '
        Me.Bar_File_Preview.Name = "Bar_File_Preview"
        Me.Bar_File_Preview.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.Bar_File_Preview.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Preview.Text = "印刷プレビュー(&V)"
        '
        'Bar_File_Copy
        '
        Me.Bar_File_Copy.Name = "Bar_File_Copy"
        Me.Bar_File_Copy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.Bar_File_Copy.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Copy.Text = "コピー(&C)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(189, 6)
        '
        'Bar_File_Exit
        '
        Me.Bar_File_Exit.Name = "Bar_File_Exit"
        Me.Bar_File_Exit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.Bar_File_Exit.Size = New System.Drawing.Size(192, 22)
        Me.Bar_File_Exit.Text = "終了(&Z)"
        '
        'Bar_SCR
        '
        Me.Bar_SCR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Bar_SCR_Reset, Me.Bar_Item, Me.Bar_Color})
        Me.Bar_SCR.Name = "Bar_SCR"
        Me.Bar_SCR.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.Bar_SCR.Size = New System.Drawing.Size(57, 20)
        Me.Bar_SCR.Text = "表示(&V)"
        '
        'Bar_SCR_Reset
        '
        Me.Bar_SCR_Reset.Name = "Bar_SCR_Reset"
        Me.Bar_SCR_Reset.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.Bar_SCR_Reset.Size = New System.Drawing.Size(162, 22)
        Me.Bar_SCR_Reset.Text = "リセット(&R)"
        '
        'Bar_Item
        '
        Me.Bar_Item.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Bar_Item_Alert, Me.Bar_Item_Cont, Me.Bar_Item_EXT, Me.Bar_Item_Relay})
        Me.Bar_Item.Name = "Bar_Item"
        Me.Bar_Item.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.Bar_Item.Size = New System.Drawing.Size(162, 22)
        Me.Bar_Item.Text = "表示項目(&I)"
        '
        'Bar_Item_Alert
        '
        Me.Bar_Item_Alert.Name = "Bar_Item_Alert"
        Me.Bar_Item_Alert.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.Bar_Item_Alert.Size = New System.Drawing.Size(172, 22)
        Me.Bar_Item_Alert.Text = "警報設定(&A)"
        '
        'Bar_Item_Cont
        '
        Me.Bar_Item_Cont.Name = "Bar_Item_Cont"
        Me.Bar_Item_Cont.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.Bar_Item_Cont.Size = New System.Drawing.Size(172, 22)
        Me.Bar_Item_Cont.Text = "制御設定(&B)"
        '
        'Bar_Item_EXT
        '
        Me.Bar_Item_EXT.Name = "Bar_Item_EXT"
        Me.Bar_Item_EXT.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.Bar_Item_EXT.Size = New System.Drawing.Size(172, 22)
        Me.Bar_Item_EXT.Text = "EXT表示(&E)"
        '
        'Bar_Item_Relay
        '
        Me.Bar_Item_Relay.Name = "Bar_Item_Relay"
        Me.Bar_Item_Relay.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.Bar_Item_Relay.Size = New System.Drawing.Size(172, 22)
        Me.Bar_Item_Relay.Text = "接点表示(&D)"
        '
        'Bar_Color
        '
        Me.Bar_Color.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Bar_Color_Mes, Me.Bar_Color_pH, Me.Bar_Color_AL, Me.Bar_Color_Def})
        Me.Bar_Color.Name = "Bar_Color"
        Me.Bar_Color.Size = New System.Drawing.Size(162, 22)
        Me.Bar_Color.Text = "表示色"
        '
        'Bar_Color_Mes
        '
        Me.Bar_Color_Mes.BackColor = System.Drawing.SystemColors.Control
        Me.Bar_Color_Mes.Name = "Bar_Color_Mes"
        Me.Bar_Color_Mes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Bar_Color_Mes.Size = New System.Drawing.Size(149, 22)
        Me.Bar_Color_Mes.Tag = ""
        Me.Bar_Color_Mes.Text = "残留塩素濃度"
        '
        'Bar_Color_pH
        '
        Me.Bar_Color_pH.Name = "Bar_Color_pH"
        Me.Bar_Color_pH.Size = New System.Drawing.Size(149, 22)
        Me.Bar_Color_pH.Text = "EXT 入力"
        '
        'Bar_Color_AL
        '
        Me.Bar_Color_AL.Name = "Bar_Color_AL"
        Me.Bar_Color_AL.Size = New System.Drawing.Size(149, 22)
        Me.Bar_Color_AL.Text = "AL1,AL2接点"
        '
        'Bar_Color_Def
        '
        Me.Bar_Color_Def.Name = "Bar_Color_Def"
        Me.Bar_Color_Def.Size = New System.Drawing.Size(149, 22)
        Me.Bar_Color_Def.Text = "標準配色に戻す"
        '
        'Label_UnderArrow
        '
        Me.Label_UnderArrow.AutoSize = True
        Me.Label_UnderArrow.Location = New System.Drawing.Point(73, 69)
        Me.Label_UnderArrow.Name = "Label_UnderArrow"
        Me.Label_UnderArrow.Size = New System.Drawing.Size(17, 12)
        Me.Label_UnderArrow.TabIndex = 30
        Me.Label_UnderArrow.Text = "▼"
        '
        'TboxST
        '
        Me.TboxST.BackColor = System.Drawing.SystemColors.Window
        Me.TboxST.Cursor = System.Windows.Forms.Cursors.Default
        Me.TboxST.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TboxST.Location = New System.Drawing.Point(48, 46)
        Me.TboxST.Name = "TboxST"
        Me.TboxST.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TboxST.Size = New System.Drawing.Size(68, 19)
        Me.TboxST.TabIndex = 2
        Me.TboxST.TabStop = False
        Me.TboxST.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ScaleComboBox
        '
        Me.ScaleComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ScaleComboBox.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ScaleComboBox.FormattingEnabled = True
        Me.ScaleComboBox.Location = New System.Drawing.Point(48, 84)
        Me.ScaleComboBox.Name = "ScaleComboBox"
        Me.ScaleComboBox.Size = New System.Drawing.Size(68, 20)
        Me.ScaleComboBox.TabIndex = 3
        Me.ScaleComboBox.TabStop = False
        '
        'TboxSD
        '
        Me.TboxSD.BackColor = System.Drawing.SystemColors.Window
        Me.TboxSD.Cursor = System.Windows.Forms.Cursors.Default
        Me.TboxSD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TboxSD.Location = New System.Drawing.Point(48, 24)
        Me.TboxSD.Name = "TboxSD"
        Me.TboxSD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TboxSD.Size = New System.Drawing.Size(68, 19)
        Me.TboxSD.TabIndex = 1
        Me.TboxSD.TabStop = False
        Me.TboxSD.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GB_ViewArea
        '
        Me.GB_ViewArea.BackColor = System.Drawing.SystemColors.Control
        Me.GB_ViewArea.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GB_ViewArea.Controls.Add(Me.Label表示幅)
        Me.GB_ViewArea.Controls.Add(Me.Label開始時)
        Me.GB_ViewArea.Controls.Add(Me.Label開始日)
        Me.GB_ViewArea.Controls.Add(Me.ChkScale)
        Me.GB_ViewArea.Controls.Add(Me.Label表示下限単位)
        Me.GB_ViewArea.Controls.Add(Me.Label表示上限単位)
        Me.GB_ViewArea.Controls.Add(Me.Label表示下限)
        Me.GB_ViewArea.Controls.Add(Me.Label表示上限)
        Me.GB_ViewArea.Controls.Add(Me.OffsetBox)
        Me.GB_ViewArea.Controls.Add(Me.FullScaleBox)
        Me.GB_ViewArea.Controls.Add(Me.ScaleComboBox)
        Me.GB_ViewArea.Controls.Add(Me.TboxSD)
        Me.GB_ViewArea.Controls.Add(Me.Label_UnderArrow)
        Me.GB_ViewArea.Controls.Add(Me.TboxST)
        Me.GB_ViewArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GB_ViewArea.Location = New System.Drawing.Point(298, 30)
        Me.GB_ViewArea.Name = "GB_ViewArea"
        Me.GB_ViewArea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GB_ViewArea.Size = New System.Drawing.Size(244, 114)
        Me.GB_ViewArea.TabIndex = 18
        Me.GB_ViewArea.TabStop = False
        Me.GB_ViewArea.Text = "表示範囲"
        '
        'Label表示幅
        '
        Me.Label表示幅.AutoSize = True
        Me.Label表示幅.Location = New System.Drawing.Point(6, 87)
        Me.Label表示幅.Name = "Label表示幅"
        Me.Label表示幅.Size = New System.Drawing.Size(41, 12)
        Me.Label表示幅.TabIndex = 41
        Me.Label表示幅.Text = "表示幅"
        '
        'Label開始時
        '
        Me.Label開始時.AutoSize = True
        Me.Label開始時.Location = New System.Drawing.Point(6, 49)
        Me.Label開始時.Name = "Label開始時"
        Me.Label開始時.Size = New System.Drawing.Size(29, 12)
        Me.Label開始時.TabIndex = 40
        Me.Label開始時.Text = "時間"
        '
        'Label開始日
        '
        Me.Label開始日.AutoSize = True
        Me.Label開始日.Location = New System.Drawing.Point(6, 27)
        Me.Label開始日.Name = "Label開始日"
        Me.Label開始日.Size = New System.Drawing.Size(41, 12)
        Me.Label開始日.TabIndex = 39
        Me.Label開始日.Text = "開始日"
        '
        'ChkScale
        '
        Me.ChkScale.AutoSize = True
        Me.ChkScale.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ChkScale.Location = New System.Drawing.Point(143, 70)
        Me.ChkScale.Name = "ChkScale"
        Me.ChkScale.Size = New System.Drawing.Size(102, 17)
        Me.ChkScale.TabIndex = 6
        Me.ChkScale.TabStop = False
        Me.ChkScale.Text = "濃度範囲有効"
        Me.ChkScale.UseVisualStyleBackColor = True
        '
        'Label表示下限単位
        '
        Me.Label表示下限単位.Location = New System.Drawing.Point(200, 49)
        Me.Label表示下限単位.Name = "Label表示下限単位"
        Me.Label表示下限単位.Size = New System.Drawing.Size(37, 15)
        Me.Label表示下限単位.TabIndex = 38
        Me.Label表示下限単位.Text = "mg/L"
        '
        'Label表示上限単位
        '
        Me.Label表示上限単位.Location = New System.Drawing.Point(200, 27)
        Me.Label表示上限単位.Name = "Label表示上限単位"
        Me.Label表示上限単位.Size = New System.Drawing.Size(37, 15)
        Me.Label表示上限単位.TabIndex = 37
        Me.Label表示上限単位.Text = "mg/L"
        '
        'Label表示下限
        '
        Me.Label表示下限.AutoSize = True
        Me.Label表示下限.Location = New System.Drawing.Point(131, 49)
        Me.Label表示下限.Name = "Label表示下限"
        Me.Label表示下限.Size = New System.Drawing.Size(29, 12)
        Me.Label表示下限.TabIndex = 35
        Me.Label表示下限.Text = "下限"
        '
        'Label表示上限
        '
        Me.Label表示上限.AutoSize = True
        Me.Label表示上限.Location = New System.Drawing.Point(131, 27)
        Me.Label表示上限.Name = "Label表示上限"
        Me.Label表示上限.Size = New System.Drawing.Size(29, 12)
        Me.Label表示上限.TabIndex = 34
        Me.Label表示上限.Text = "上限"
        '
        'OffsetBox
        '
        Me.OffsetBox.BackColor = System.Drawing.SystemColors.Window
        Me.OffsetBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.OffsetBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OffsetBox.Location = New System.Drawing.Point(160, 46)
        Me.OffsetBox.Name = "OffsetBox"
        Me.OffsetBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OffsetBox.Size = New System.Drawing.Size(40, 19)
        Me.OffsetBox.TabIndex = 5
        Me.OffsetBox.TabStop = False
        Me.OffsetBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'FullScaleBox
        '
        Me.FullScaleBox.BackColor = System.Drawing.SystemColors.Window
        Me.FullScaleBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.FullScaleBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FullScaleBox.Location = New System.Drawing.Point(160, 24)
        Me.FullScaleBox.Name = "FullScaleBox"
        Me.FullScaleBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FullScaleBox.Size = New System.Drawing.Size(40, 19)
        Me.FullScaleBox.TabIndex = 4
        Me.FullScaleBox.TabStop = False
        Me.FullScaleBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtnUndo
        '
        Me.BtnUndo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnUndo.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnUndo.Location = New System.Drawing.Point(550, 117)
        Me.BtnUndo.Name = "BtnUndo"
        Me.BtnUndo.Size = New System.Drawing.Size(28, 25)
        Me.BtnUndo.TabIndex = 42
        Me.BtnUndo.TabStop = False
        Me.BtnUndo.Text = "⇦"
        Me.BtnUndo.UseVisualStyleBackColor = True
        '
        'LblFS
        '
        Me.LblFS.BackColor = System.Drawing.SystemColors.Control
        Me.LblFS.Location = New System.Drawing.Point(68, 22)
        Me.LblFS.Name = "LblFS"
        Me.LblFS.Size = New System.Drawing.Size(32, 15)
        Me.LblFS.TabIndex = 30
        Me.LblFS.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblCont
        '
        Me.LblCont.BackColor = System.Drawing.SystemColors.Control
        Me.LblCont.Location = New System.Drawing.Point(68, 40)
        Me.LblCont.Name = "LblCont"
        Me.LblCont.Size = New System.Drawing.Size(32, 15)
        Me.LblCont.TabIndex = 31
        Me.LblCont.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblLine
        '
        Me.LblLine.BackColor = System.Drawing.SystemColors.Control
        Me.LblLine.Location = New System.Drawing.Point(140, 94)
        Me.LblLine.Name = "LblLine"
        Me.LblLine.Size = New System.Drawing.Size(103, 15)
        Me.LblLine.TabIndex = 32
        Me.LblLine.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Labelフルスケール
        '
        Me.Labelフルスケール.Location = New System.Drawing.Point(6, 22)
        Me.Labelフルスケール.Name = "Labelフルスケール"
        Me.Labelフルスケール.Size = New System.Drawing.Size(62, 15)
        Me.Labelフルスケール.TabIndex = 33
        Me.Labelフルスケール.Text = "フルスケール"
        '
        'Label制御目標
        '
        Me.Label制御目標.Location = New System.Drawing.Point(6, 40)
        Me.Label制御目標.Name = "Label制御目標"
        Me.Label制御目標.Size = New System.Drawing.Size(62, 15)
        Me.Label制御目標.TabIndex = 34
        Me.Label制御目標.Text = "制御目標値"
        '
        'Labelフルスケール単位
        '
        Me.Labelフルスケール単位.Location = New System.Drawing.Point(98, 22)
        Me.Labelフルスケール単位.Name = "Labelフルスケール単位"
        Me.Labelフルスケール単位.Size = New System.Drawing.Size(37, 15)
        Me.Labelフルスケール単位.TabIndex = 36
        Me.Labelフルスケール単位.Text = "mg/L"
        '
        'Label制御目標値単位
        '
        Me.Label制御目標値単位.Location = New System.Drawing.Point(98, 40)
        Me.Label制御目標値単位.Name = "Label制御目標値単位"
        Me.Label制御目標値単位.Size = New System.Drawing.Size(37, 15)
        Me.Label制御目標値単位.TabIndex = 37
        Me.Label制御目標値単位.Text = "mg/L"
        '
        'Labelログ数単位
        '
        Me.Labelログ数単位.Location = New System.Drawing.Point(240, 94)
        Me.Labelログ数単位.Name = "Labelログ数単位"
        Me.Labelログ数単位.Size = New System.Drawing.Size(37, 15)
        Me.Labelログ数単位.TabIndex = 38
        Me.Labelログ数単位.Text = "Points"
        '
        'GB_LogSetting
        '
        Me.GB_LogSetting.BackColor = System.Drawing.SystemColors.Control
        Me.GB_LogSetting.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.GB_LogSetting.Controls.Add(Me.Label下限警報単位)
        Me.GB_LogSetting.Controls.Add(Me.Label上限警報単位)
        Me.GB_LogSetting.Controls.Add(Me.LblAL2)
        Me.GB_LogSetting.Controls.Add(Me.LblAL1)
        Me.GB_LogSetting.Controls.Add(Me.Label下限警報)
        Me.GB_LogSetting.Controls.Add(Me.Label上限警報)
        Me.GB_LogSetting.Controls.Add(Me.Labelオフセット単位)
        Me.GB_LogSetting.Controls.Add(Me.LblOffset)
        Me.GB_LogSetting.Controls.Add(Me.Label制御幅単位)
        Me.GB_LogSetting.Controls.Add(Me.LblBand)
        Me.GB_LogSetting.Controls.Add(Me.Labelログ周期単位)
        Me.GB_LogSetting.Controls.Add(Me.LblLogTime)
        Me.GB_LogSetting.Controls.Add(Me.Labelログ周期)
        Me.GB_LogSetting.Controls.Add(Me.Labelログ数)
        Me.GB_LogSetting.Controls.Add(Me.Labelオフセット)
        Me.GB_LogSetting.Controls.Add(Me.Label制御幅)
        Me.GB_LogSetting.Controls.Add(Me.Labelフルスケール)
        Me.GB_LogSetting.Controls.Add(Me.Labelログ数単位)
        Me.GB_LogSetting.Controls.Add(Me.Label制御目標)
        Me.GB_LogSetting.Controls.Add(Me.Label制御目標値単位)
        Me.GB_LogSetting.Controls.Add(Me.Labelフルスケール単位)
        Me.GB_LogSetting.Controls.Add(Me.LblCont)
        Me.GB_LogSetting.Controls.Add(Me.LblLine)
        Me.GB_LogSetting.Controls.Add(Me.LblFS)
        Me.GB_LogSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GB_LogSetting.Location = New System.Drawing.Point(8, 30)
        Me.GB_LogSetting.Name = "GB_LogSetting"
        Me.GB_LogSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GB_LogSetting.Size = New System.Drawing.Size(282, 114)
        Me.GB_LogSetting.TabIndex = 39
        Me.GB_LogSetting.TabStop = False
        Me.GB_LogSetting.Text = "設定値"
        '
        'Label下限警報単位
        '
        Me.Label下限警報単位.Location = New System.Drawing.Point(240, 40)
        Me.Label下限警報単位.Name = "Label下限警報単位"
        Me.Label下限警報単位.Size = New System.Drawing.Size(37, 15)
        Me.Label下限警報単位.TabIndex = 54
        Me.Label下限警報単位.Text = "mg/L"
        '
        'Label上限警報単位
        '
        Me.Label上限警報単位.Location = New System.Drawing.Point(240, 22)
        Me.Label上限警報単位.Name = "Label上限警報単位"
        Me.Label上限警報単位.Size = New System.Drawing.Size(37, 15)
        Me.Label上限警報単位.TabIndex = 53
        Me.Label上限警報単位.Text = "mg/L"
        '
        'LblAL2
        '
        Me.LblAL2.BackColor = System.Drawing.SystemColors.Control
        Me.LblAL2.Location = New System.Drawing.Point(210, 40)
        Me.LblAL2.Name = "LblAL2"
        Me.LblAL2.Size = New System.Drawing.Size(32, 15)
        Me.LblAL2.TabIndex = 52
        Me.LblAL2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblAL1
        '
        Me.LblAL1.BackColor = System.Drawing.SystemColors.Control
        Me.LblAL1.Location = New System.Drawing.Point(210, 22)
        Me.LblAL1.Name = "LblAL1"
        Me.LblAL1.Size = New System.Drawing.Size(32, 15)
        Me.LblAL1.TabIndex = 51
        Me.LblAL1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label下限警報
        '
        Me.Label下限警報.AutoSize = True
        Me.Label下限警報.Location = New System.Drawing.Point(150, 40)
        Me.Label下限警報.Name = "Label下限警報"
        Me.Label下限警報.Size = New System.Drawing.Size(53, 12)
        Me.Label下限警報.TabIndex = 50
        Me.Label下限警報.Text = "下限警報"
        '
        'Label上限警報
        '
        Me.Label上限警報.AutoSize = True
        Me.Label上限警報.Location = New System.Drawing.Point(150, 22)
        Me.Label上限警報.Name = "Label上限警報"
        Me.Label上限警報.Size = New System.Drawing.Size(53, 12)
        Me.Label上限警報.TabIndex = 49
        Me.Label上限警報.Text = "上限警報"
        '
        'Labelオフセット単位
        '
        Me.Labelオフセット単位.Location = New System.Drawing.Point(98, 58)
        Me.Labelオフセット単位.Name = "Labelオフセット単位"
        Me.Labelオフセット単位.Size = New System.Drawing.Size(37, 15)
        Me.Labelオフセット単位.TabIndex = 48
        Me.Labelオフセット単位.Text = "mg/L"
        '
        'LblOffset
        '
        Me.LblOffset.BackColor = System.Drawing.SystemColors.Control
        Me.LblOffset.Location = New System.Drawing.Point(68, 58)
        Me.LblOffset.Name = "LblOffset"
        Me.LblOffset.Size = New System.Drawing.Size(32, 15)
        Me.LblOffset.TabIndex = 47
        Me.LblOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label制御幅単位
        '
        Me.Label制御幅単位.Location = New System.Drawing.Point(240, 58)
        Me.Label制御幅単位.Name = "Label制御幅単位"
        Me.Label制御幅単位.Size = New System.Drawing.Size(37, 15)
        Me.Label制御幅単位.TabIndex = 46
        Me.Label制御幅単位.Text = "%"
        '
        'LblBand
        '
        Me.LblBand.BackColor = System.Drawing.SystemColors.Control
        Me.LblBand.Location = New System.Drawing.Point(210, 58)
        Me.LblBand.Name = "LblBand"
        Me.LblBand.Size = New System.Drawing.Size(32, 15)
        Me.LblBand.TabIndex = 45
        Me.LblBand.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Labelログ周期単位
        '
        Me.Labelログ周期単位.Location = New System.Drawing.Point(240, 76)
        Me.Labelログ周期単位.Name = "Labelログ周期単位"
        Me.Labelログ周期単位.Size = New System.Drawing.Size(37, 15)
        Me.Labelログ周期単位.TabIndex = 44
        Me.Labelログ周期単位.Text = "秒"
        '
        'LblLogTime
        '
        Me.LblLogTime.BackColor = System.Drawing.SystemColors.Control
        Me.LblLogTime.Location = New System.Drawing.Point(210, 76)
        Me.LblLogTime.Name = "LblLogTime"
        Me.LblLogTime.Size = New System.Drawing.Size(32, 15)
        Me.LblLogTime.TabIndex = 43
        Me.LblLogTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Labelログ周期
        '
        Me.Labelログ周期.AutoSize = True
        Me.Labelログ周期.Location = New System.Drawing.Point(150, 76)
        Me.Labelログ周期.Name = "Labelログ周期"
        Me.Labelログ周期.Size = New System.Drawing.Size(47, 12)
        Me.Labelログ周期.TabIndex = 42
        Me.Labelログ周期.Text = "ログ周期"
        '
        'Labelログ数
        '
        Me.Labelログ数.AutoSize = True
        Me.Labelログ数.Location = New System.Drawing.Point(25, 94)
        Me.Labelログ数.Name = "Labelログ数"
        Me.Labelログ数.Size = New System.Drawing.Size(115, 12)
        Me.Labelログ数.TabIndex = 41
        Me.Labelログ数.Text = "表示ログ数 / 総ログ数"
        '
        'Labelオフセット
        '
        Me.Labelオフセット.AutoSize = True
        Me.Labelオフセット.Location = New System.Drawing.Point(6, 58)
        Me.Labelオフセット.Name = "Labelオフセット"
        Me.Labelオフセット.Size = New System.Drawing.Size(47, 12)
        Me.Labelオフセット.TabIndex = 40
        Me.Labelオフセット.Text = "オフセット"
        '
        'Label制御幅
        '
        Me.Label制御幅.AutoSize = True
        Me.Label制御幅.Location = New System.Drawing.Point(150, 58)
        Me.Label制御幅.Name = "Label制御幅"
        Me.Label制御幅.Size = New System.Drawing.Size(41, 12)
        Me.Label制御幅.TabIndex = 39
        Me.Label制御幅.Text = "制御幅"
        '
        'BtnCopy
        '
        Me.BtnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.BtnCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BtnCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BtnCopy.Location = New System.Drawing.Point(550, 36)
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BtnCopy.Size = New System.Drawing.Size(74, 25)
        Me.BtnCopy.TabIndex = 40
        Me.BtnCopy.TabStop = False
        Me.BtnCopy.Text = "コピー"
        Me.BtnCopy.UseVisualStyleBackColor = False
        '
        'BtnAL
        '
        Me.BtnAL.Appearance = System.Windows.Forms.Appearance.Button
        Me.BtnAL.AutoCheck = False
        Me.BtnAL.Location = New System.Drawing.Point(68, 38)
        Me.BtnAL.Name = "BtnAL"
        Me.BtnAL.Size = New System.Drawing.Size(64, 25)
        Me.BtnAL.TabIndex = 41
        Me.BtnAL.TabStop = False
        Me.BtnAL.Text = "接点表示"
        Me.BtnAL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnAL.UseVisualStyleBackColor = True
        '
        'BtnRedo
        '
        Me.BtnRedo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.BtnRedo.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnRedo.Location = New System.Drawing.Point(577, 117)
        Me.BtnRedo.Name = "BtnRedo"
        Me.BtnRedo.Size = New System.Drawing.Size(28, 25)
        Me.BtnRedo.TabIndex = 43
        Me.BtnRedo.TabStop = False
        Me.BtnRedo.Text = "⇨"
        Me.BtnRedo.UseVisualStyleBackColor = True
        '
        'LblUndo
        '
        Me.LblUndo.AutoSize = True
        Me.LblUndo.Location = New System.Drawing.Point(558, 102)
        Me.LblUndo.Name = "LblUndo"
        Me.LblUndo.Size = New System.Drawing.Size(37, 12)
        Me.LblUndo.TabIndex = 44
        Me.LblUndo.Text = "UNDO"
        '
        'BtnPreview
        '
        Me.BtnPreview.Image = Global.GRGraph.My.Resources.Resources.PrintPreview_16x
        Me.BtnPreview.Location = New System.Drawing.Point(550, 62)
        Me.BtnPreview.Name = "BtnPreview"
        Me.BtnPreview.Size = New System.Drawing.Size(37, 25)
        Me.BtnPreview.TabIndex = 45
        Me.BtnPreview.TabStop = False
        Me.BtnPreview.UseVisualStyleBackColor = True
        '
        'BtnPH
        '
        Me.BtnPH.Appearance = System.Windows.Forms.Appearance.Button
        Me.BtnPH.AutoCheck = False
        Me.BtnPH.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnPH.Location = New System.Drawing.Point(68, 12)
        Me.BtnPH.Name = "BtnPH"
        Me.BtnPH.Size = New System.Drawing.Size(64, 25)
        Me.BtnPH.TabIndex = 47
        Me.BtnPH.TabStop = False
        Me.BtnPH.Text = "EXT表示"
        Me.BtnPH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnPH.UseVisualStyleBackColor = True
        '
        'BtnAlert
        '
        Me.BtnAlert.Appearance = System.Windows.Forms.Appearance.Button
        Me.BtnAlert.AutoCheck = False
        Me.BtnAlert.Location = New System.Drawing.Point(5, 12)
        Me.BtnAlert.Name = "BtnAlert"
        Me.BtnAlert.Size = New System.Drawing.Size(64, 25)
        Me.BtnAlert.TabIndex = 48
        Me.BtnAlert.TabStop = False
        Me.BtnAlert.Text = "警報設定"
        Me.BtnAlert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnAlert.UseVisualStyleBackColor = True
        '
        'BtnCont
        '
        Me.BtnCont.Appearance = System.Windows.Forms.Appearance.Button
        Me.BtnCont.AutoCheck = False
        Me.BtnCont.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnCont.Location = New System.Drawing.Point(5, 38)
        Me.BtnCont.Name = "BtnCont"
        Me.BtnCont.Size = New System.Drawing.Size(64, 25)
        Me.BtnCont.TabIndex = 49
        Me.BtnCont.TabStop = False
        Me.BtnCont.Text = "制御設定"
        Me.BtnCont.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BtnCont.UseVisualStyleBackColor = True
        '
        'BG_ViewControl
        '
        Me.BG_ViewControl.Controls.Add(Me.BtnCont)
        Me.BG_ViewControl.Controls.Add(Me.BtnAlert)
        Me.BG_ViewControl.Controls.Add(Me.BtnPH)
        Me.BG_ViewControl.Controls.Add(Me.BtnAL)
        Me.BG_ViewControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.BG_ViewControl.Location = New System.Drawing.Point(630, 74)
        Me.BG_ViewControl.Name = "BG_ViewControl"
        Me.BG_ViewControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BG_ViewControl.Size = New System.Drawing.Size(137, 70)
        Me.BG_ViewControl.TabIndex = 50
        Me.BG_ViewControl.TabStop = False
        '
        'frmMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.BG_ViewControl)
        Me.Controls.Add(Me.BtnPreview)
        Me.Controls.Add(Me.LblUndo)
        Me.Controls.Add(Me.BtnRedo)
        Me.Controls.Add(Me.BtnUndo)
        Me.Controls.Add(Me.BtnCopy)
        Me.Controls.Add(Me.GB_LogSetting)
        Me.Controls.Add(Me.GB_ViewArea)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.BtnPrint)
        Me.Controls.Add(Me.BtnReset)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.StatusStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "GR Graph"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureSL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GB_ViewArea.ResumeLayout(False)
        Me.GB_ViewArea.PerformLayout()
        Me.GB_LogSetting.ResumeLayout(False)
        Me.GB_LogSetting.PerformLayout()
        Me.BG_ViewControl.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
