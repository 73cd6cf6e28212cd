Partial Class Form1
    Inherits System.Windows.Forms.Form

    'REQUIRED by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.JapISOPath = New System.Windows.Forms.TextBox()
        Me.EngISOPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UserPath = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.LowerCLUT = New System.Windows.Forms.CheckBox()
        Me.Force4bit = New System.Windows.Forms.CheckBox()
        Me.ImgShow = New System.Windows.Forms.Button()
        Me.Show16bit = New System.Windows.Forms.Button()
        Me.ClutShift = New System.Windows.Forms.NumericUpDown()
        Me.CLUTid = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CLUTs = New System.Windows.Forms.Label()
        Me.SortedFileList = New System.Windows.Forms.ListBox()
        Me.ShowSorted = New System.Windows.Forms.Button()
        Me.decodeOnSearch = New System.Windows.Forms.CheckBox()
        Me.SearchHexPattern = New System.Windows.Forms.Button()
        Me.HexPatternBox = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.imp16bit = New System.Windows.Forms.RadioButton()
        Me.Imp8bit = New System.Windows.Forms.RadioButton()
        Me.imp4bit = New System.Windows.Forms.RadioButton()
        Me.PNGimport = New System.Windows.Forms.Button()
        Me.IgnoreGaps = New System.Windows.Forms.CheckBox()
        Me.ForceRle = New System.Windows.Forms.CheckBox()
        Me.getFreeSector = New System.Windows.Forms.Button()
        Me.importToBin = New System.Windows.Forms.Button()
        Me.notEncodeTorle = New System.Windows.Forms.RadioButton()
        Me.encodeTOrle = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.importSector = New System.Windows.Forms.TextBox()
        Me.SelBinFiles = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.alpha0 = New System.Windows.Forms.CheckBox()
        Me.PngExport = New System.Windows.Forms.Button()
        Me.MakePointers = New System.Windows.Forms.Button()
        Me.CreateBinDirCheck = New System.Windows.Forms.CheckBox()
        Me.ExportUnrleFile = New System.Windows.Forms.Button()
        Me.ExportRaw = New System.Windows.Forms.RadioButton()
        Me.ExportRLEDec = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Savedlbl = New System.Windows.Forms.Label()
        Me.ExportBinPath = New System.Windows.Forms.TextBox()
        Me.FilnamLabel = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.NotDeconstr = New System.Windows.Forms.CheckBox()
        Me.Mode2352 = New System.Windows.Forms.CheckBox()
        Me.UpdateSizeTable = New System.Windows.Forms.CheckBox()
        Me.ExpMainExe = New System.Windows.Forms.Button()
        Me.ImportCode = New System.Windows.Forms.Button()
        Me.importRAWtoSel = New System.Windows.Forms.Button()
        Me.exportBinfiletoBIN = New System.Windows.Forms.Button()
        Me.OPenBinBtn = New System.Windows.Forms.Button()
        Me.CDFileList = New System.Windows.Forms.ListBox()
        Me.ReadCDFileTable = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.japRadio = New System.Windows.Forms.RadioButton()
        Me.EngRadio = New System.Windows.Forms.RadioButton()
        Me.UserRadio = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.makeTreeTest = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.encodeID = New System.Windows.Forms.TextBox()
        Me.RLEdecode = New System.Windows.Forms.Button()
        Me.Unrle_Btn = New System.Windows.Forms.Button()
        Me.unRLEfileOpen = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.unRLEfile = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.PatchCytyTextCoords = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.DialLeftSpaceWr = New System.Windows.Forms.Button()
        Me.coordMultiAsmWr = New System.Windows.Forms.Button()
        Me.WriteFontWide1 = New System.Windows.Forms.Button()
        Me.DialLeftSpaceRd = New System.Windows.Forms.Button()
        Me.coordMultiAsmRd = New System.Windows.Forms.Button()
        Me.ReadFontWide1 = New System.Windows.Forms.Button()
        Me.DialLeftSpaceText = New System.Windows.Forms.TextBox()
        Me.TextCharSpacer = New System.Windows.Forms.TextBox()
        Me.FontWide1 = New System.Windows.Forms.TextBox()
        Me.ConvertTo12x12 = New System.Windows.Forms.Button()
        Me.ModifyFont = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Convert_Summon = New System.Windows.Forms.Button()
        Me.Summon_Export = New System.Windows.Forms.Button()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.ConvertContactScript = New System.Windows.Forms.Button()
        Me.ExportContact = New System.Windows.Forms.Button()
        Me.ExportDUNGScripts = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SceneryImport = New System.Windows.Forms.Button()
        Me.OffsetEditorBtn = New System.Windows.Forms.Button()
        Me.Export1112RUS = New System.Windows.Forms.Button()
        Me.Export181RUS = New System.Windows.Forms.Button()
        Me.ScriptView = New System.Windows.Forms.Button()
        Me.Export181577 = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.SecondMenuSegment = New System.Windows.Forms.CheckBox()
        Me.ConfigMenuTxt = New System.Windows.Forms.Button()
        Me.addRLEheader = New System.Windows.Forms.CheckBox()
        Me.MenuTXTConvert = New System.Windows.Forms.Button()
        Me.ShowOverloads = New System.Windows.Forms.CheckBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.NewTextMODE = New System.Windows.Forms.CheckBox()
        Me.ImportTXT = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.SelExportCript = New System.Windows.Forms.Button()
        Me.ExportBtn = New System.Windows.Forms.Button()
        Me.UseEnglish = New System.Windows.Forms.CheckBox()
        Me.InputEfile = New System.Windows.Forms.TextBox()
        Me.InputJfile = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.SaveTit = New System.Windows.Forms.Button()
        Me.LoadTitles = New System.Windows.Forms.Button()
        Me.TGrid = New System.Windows.Forms.DataGridView()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SaveTitles = New System.Windows.Forms.Button()
        Me.TitlesLoad = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.RadioSort2 = New System.Windows.Forms.RadioButton()
        Me.RadioSort1 = New System.Windows.Forms.RadioButton()
        Me.SortCDFiles = New System.Windows.Forms.Button()
        Me.CDLoadSortedFiles = New System.Windows.Forms.Button()
        Me.CDGrid = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.JAP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SizeB = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Eng = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EndSec = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Gap = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.PSP_UNPACK_EVENT_BIN = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RawSectorImport = New System.Windows.Forms.TextBox()
        Me.RawToSectorImport = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.WorkDir = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.tstBtn = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CDFreeSpaceLabel = New System.Windows.Forms.Label()
        Me.SaveShadowDisc = New System.Windows.Forms.Button()
        Me.LastSectorLbl = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.conv3D = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.ClutShift, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CLUTid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.TGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.CDGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'JapISOPath
        '
        Me.JapISOPath.Location = New System.Drawing.Point(12, 22)
        Me.JapISOPath.Name = "JapISOPath"
        Me.JapISOPath.Size = New System.Drawing.Size(300, 20)
        Me.JapISOPath.TabIndex = 0
        Me.JapISOPath.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Persona 2 - Innocent Sin.bin"
        '
        'EngISOPath
        '
        Me.EngISOPath.Location = New System.Drawing.Point(12, 60)
        Me.EngISOPath.Name = "EngISOPath"
        Me.EngISOPath.Size = New System.Drawing.Size(300, 20)
        Me.EngISOPath.TabIndex = 0
        Me.EngISOPath.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Persona 2 - Innocent Sin ENG.bin"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Japan Innocent Sin CD Image .BIN"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(227, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "English (Patched) Innocent Sin CD Image .BIN"
        '
        'UserPath
        '
        Me.UserPath.Location = New System.Drawing.Point(334, 21)
        Me.UserPath.Name = "UserPath"
        Me.UserPath.Size = New System.Drawing.Size(300, 20)
        Me.UserPath.TabIndex = 0
        Me.UserPath.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Persona 2 - Innocent Sin USER.bin"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(334, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(102, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "User (Modified) .BIN"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(334, 60)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(300, 20)
        Me.TextBox2.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(334, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Backup .BIN"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Location = New System.Drawing.Point(12, 98)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1147, 647)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Silver
        Me.TabPage1.Controls.Add(Me.GroupBox11)
        Me.TabPage1.Controls.Add(Me.SortedFileList)
        Me.TabPage1.Controls.Add(Me.ShowSorted)
        Me.TabPage1.Controls.Add(Me.decodeOnSearch)
        Me.TabPage1.Controls.Add(Me.SearchHexPattern)
        Me.TabPage1.Controls.Add(Me.HexPatternBox)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.SelBinFiles)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.FilnamLabel)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ISO < > files"
        '
        'GroupBox11
        '
        Me.GroupBox11.BackColor = System.Drawing.Color.PaleGreen
        Me.GroupBox11.Controls.Add(Me.LowerCLUT)
        Me.GroupBox11.Controls.Add(Me.Force4bit)
        Me.GroupBox11.Controls.Add(Me.ImgShow)
        Me.GroupBox11.Controls.Add(Me.Show16bit)
        Me.GroupBox11.Controls.Add(Me.ClutShift)
        Me.GroupBox11.Controls.Add(Me.CLUTid)
        Me.GroupBox11.Controls.Add(Me.Label21)
        Me.GroupBox11.Controls.Add(Me.CLUTs)
        Me.GroupBox11.Location = New System.Drawing.Point(922, 11)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(204, 161)
        Me.GroupBox11.TabIndex = 16
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Show Image --->"
        '
        'LowerCLUT
        '
        Me.LowerCLUT.AutoSize = True
        Me.LowerCLUT.Location = New System.Drawing.Point(6, 59)
        Me.LowerCLUT.Name = "LowerCLUT"
        Me.LowerCLUT.Size = New System.Drawing.Size(86, 17)
        Me.LowerCLUT.TabIndex = 16
        Me.LowerCLUT.Text = "Lower CLUT"
        Me.LowerCLUT.UseVisualStyleBackColor = True
        '
        'Force4bit
        '
        Me.Force4bit.AutoSize = True
        Me.Force4bit.Location = New System.Drawing.Point(5, 38)
        Me.Force4bit.Name = "Force4bit"
        Me.Force4bit.Size = New System.Drawing.Size(70, 17)
        Me.Force4bit.TabIndex = 15
        Me.Force4bit.Text = "Force4bit"
        Me.Force4bit.UseVisualStyleBackColor = True
        '
        'ImgShow
        '
        Me.ImgShow.Location = New System.Drawing.Point(94, 34)
        Me.ImgShow.Name = "ImgShow"
        Me.ImgShow.Size = New System.Drawing.Size(103, 23)
        Me.ImgShow.TabIndex = 13
        Me.ImgShow.Text = "Show Image --->"
        Me.ImgShow.UseVisualStyleBackColor = True
        '
        'Show16bit
        '
        Me.Show16bit.Location = New System.Drawing.Point(49, 132)
        Me.Show16bit.Name = "Show16bit"
        Me.Show16bit.Size = New System.Drawing.Size(148, 23)
        Me.Show16bit.TabIndex = 14
        Me.Show16bit.Text = "Show16Bit img / CLUT -->"
        Me.Show16bit.UseVisualStyleBackColor = True
        '
        'ClutShift
        '
        Me.ClutShift.Location = New System.Drawing.Point(162, 84)
        Me.ClutShift.Name = "ClutShift"
        Me.ClutShift.Size = New System.Drawing.Size(35, 20)
        Me.ClutShift.TabIndex = 11
        '
        'CLUTid
        '
        Me.CLUTid.Location = New System.Drawing.Point(163, 60)
        Me.CLUTid.Name = "CLUTid"
        Me.CLUTid.Size = New System.Drawing.Size(35, 20)
        Me.CLUTid.TabIndex = 11
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(96, 87)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(86, 14)
        Me.Label21.TabIndex = 12
        Me.Label21.Text = "CLUT shift"
        '
        'CLUTs
        '
        Me.CLUTs.Location = New System.Drawing.Point(92, 62)
        Me.CLUTs.Name = "CLUTs"
        Me.CLUTs.Size = New System.Drawing.Size(86, 14)
        Me.CLUTs.TabIndex = 12
        Me.CLUTs.Text = "CLUTs Num:"
        '
        'SortedFileList
        '
        Me.SortedFileList.FormattingEnabled = True
        Me.SortedFileList.HorizontalScrollbar = True
        Me.SortedFileList.Location = New System.Drawing.Point(923, 241)
        Me.SortedFileList.Name = "SortedFileList"
        Me.SortedFileList.Size = New System.Drawing.Size(197, 368)
        Me.SortedFileList.TabIndex = 10
        '
        'ShowSorted
        '
        Me.ShowSorted.Location = New System.Drawing.Point(922, 212)
        Me.ShowSorted.Name = "ShowSorted"
        Me.ShowSorted.Size = New System.Drawing.Size(197, 23)
        Me.ShowSorted.TabIndex = 9
        Me.ShowSorted.Text = "Show SectorSortedFileList"
        Me.ShowSorted.UseVisualStyleBackColor = True
        '
        'decodeOnSearch
        '
        Me.decodeOnSearch.AutoSize = True
        Me.decodeOnSearch.Checked = True
        Me.decodeOnSearch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.decodeOnSearch.Location = New System.Drawing.Point(290, 580)
        Me.decodeOnSearch.Name = "decodeOnSearch"
        Me.decodeOnSearch.Size = New System.Drawing.Size(105, 17)
        Me.decodeOnSearch.TabIndex = 2
        Me.decodeOnSearch.Text = "decode each file"
        Me.decodeOnSearch.UseVisualStyleBackColor = True
        '
        'SearchHexPattern
        '
        Me.SearchHexPattern.Location = New System.Drawing.Point(401, 579)
        Me.SearchHexPattern.Name = "SearchHexPattern"
        Me.SearchHexPattern.Size = New System.Drawing.Size(118, 23)
        Me.SearchHexPattern.TabIndex = 8
        Me.SearchHexPattern.Text = "Search HEX Pattern"
        Me.SearchHexPattern.UseVisualStyleBackColor = True
        '
        'HexPatternBox
        '
        Me.HexPatternBox.Location = New System.Drawing.Point(287, 553)
        Me.HexPatternBox.Name = "HexPatternBox"
        Me.HexPatternBox.Size = New System.Drawing.Size(232, 20)
        Me.HexPatternBox.TabIndex = 7
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.SkyBlue
        Me.GroupBox3.Controls.Add(Me.GroupBox10)
        Me.GroupBox3.Controls.Add(Me.IgnoreGaps)
        Me.GroupBox3.Controls.Add(Me.ForceRle)
        Me.GroupBox3.Controls.Add(Me.getFreeSector)
        Me.GroupBox3.Controls.Add(Me.importToBin)
        Me.GroupBox3.Controls.Add(Me.notEncodeTorle)
        Me.GroupBox3.Controls.Add(Me.encodeTOrle)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.importSector)
        Me.GroupBox3.Location = New System.Drawing.Point(624, 297)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(259, 300)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Import"
        '
        'GroupBox10
        '
        Me.GroupBox10.BackColor = System.Drawing.Color.LightGreen
        Me.GroupBox10.Controls.Add(Me.imp16bit)
        Me.GroupBox10.Controls.Add(Me.Imp8bit)
        Me.GroupBox10.Controls.Add(Me.imp4bit)
        Me.GroupBox10.Controls.Add(Me.PNGimport)
        Me.GroupBox10.Location = New System.Drawing.Point(7, 200)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(247, 100)
        Me.GroupBox10.TabIndex = 12
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "IMG IMPORT"
        '
        'imp16bit
        '
        Me.imp16bit.AutoSize = True
        Me.imp16bit.Location = New System.Drawing.Point(57, 42)
        Me.imp16bit.Name = "imp16bit"
        Me.imp16bit.Size = New System.Drawing.Size(125, 17)
        Me.imp16bit.TabIndex = 11
        Me.imp16bit.Text = "16bit mode(TrueCols)"
        Me.imp16bit.UseVisualStyleBackColor = True
        '
        'Imp8bit
        '
        Me.Imp8bit.AutoSize = True
        Me.Imp8bit.Location = New System.Drawing.Point(121, 19)
        Me.Imp8bit.Name = "Imp8bit"
        Me.Imp8bit.Size = New System.Drawing.Size(114, 17)
        Me.Imp8bit.TabIndex = 10
        Me.Imp8bit.Text = "8bit mode(256cols)"
        Me.Imp8bit.UseVisualStyleBackColor = True
        '
        'imp4bit
        '
        Me.imp4bit.AutoSize = True
        Me.imp4bit.Checked = True
        Me.imp4bit.Location = New System.Drawing.Point(7, 19)
        Me.imp4bit.Name = "imp4bit"
        Me.imp4bit.Size = New System.Drawing.Size(108, 17)
        Me.imp4bit.TabIndex = 0
        Me.imp4bit.TabStop = True
        Me.imp4bit.Text = "4bit mode(16cols)"
        Me.imp4bit.UseVisualStyleBackColor = True
        '
        'PNGimport
        '
        Me.PNGimport.Location = New System.Drawing.Point(5, 71)
        Me.PNGimport.Name = "PNGimport"
        Me.PNGimport.Size = New System.Drawing.Size(236, 23)
        Me.PNGimport.TabIndex = 9
        Me.PNGimport.Text = "Import PNG to selected w/ source compr."
        Me.PNGimport.UseVisualStyleBackColor = True
        '
        'IgnoreGaps
        '
        Me.IgnoreGaps.AutoSize = True
        Me.IgnoreGaps.Location = New System.Drawing.Point(10, 62)
        Me.IgnoreGaps.Name = "IgnoreGaps"
        Me.IgnoreGaps.Size = New System.Drawing.Size(112, 17)
        Me.IgnoreGaps.TabIndex = 11
        Me.IgnoreGaps.Text = "IgnoreSectorGaps"
        Me.IgnoreGaps.UseVisualStyleBackColor = True
        '
        'ForceRle
        '
        Me.ForceRle.AutoSize = True
        Me.ForceRle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ForceRle.Location = New System.Drawing.Point(150, 19)
        Me.ForceRle.Name = "ForceRle"
        Me.ForceRle.Size = New System.Drawing.Size(104, 17)
        Me.ForceRle.TabIndex = 10
        Me.ForceRle.Text = "<<< ForceRLE(!)"
        Me.ForceRle.UseVisualStyleBackColor = True
        '
        'getFreeSector
        '
        Me.getFreeSector.Location = New System.Drawing.Point(122, 73)
        Me.getFreeSector.Name = "getFreeSector"
        Me.getFreeSector.Size = New System.Drawing.Size(131, 39)
        Me.getFreeSector.TabIndex = 8
        Me.getFreeSector.Text = "Get New Free Sector"
        Me.getFreeSector.UseVisualStyleBackColor = True
        '
        'importToBin
        '
        Me.importToBin.Location = New System.Drawing.Point(6, 145)
        Me.importToBin.Name = "importToBin"
        Me.importToBin.Size = New System.Drawing.Size(247, 49)
        Me.importToBin.TabIndex = 1
        Me.importToBin.Text = "Select File and import To Selected Bin"
        Me.importToBin.UseVisualStyleBackColor = True
        '
        'notEncodeTorle
        '
        Me.notEncodeTorle.AutoSize = True
        Me.notEncodeTorle.Location = New System.Drawing.Point(10, 39)
        Me.notEncodeTorle.Name = "notEncodeTorle"
        Me.notEncodeTorle.Size = New System.Drawing.Size(139, 17)
        Me.notEncodeTorle.TabIndex = 0
        Me.notEncodeTorle.Text = "RAW Import (Tim, etc...)"
        Me.notEncodeTorle.UseVisualStyleBackColor = True
        '
        'encodeTOrle
        '
        Me.encodeTOrle.AutoSize = True
        Me.encodeTOrle.Checked = True
        Me.encodeTOrle.Location = New System.Drawing.Point(11, 17)
        Me.encodeTOrle.Name = "encodeTOrle"
        Me.encodeTOrle.Size = New System.Drawing.Size(122, 17)
        Me.encodeTOrle.TabIndex = 0
        Me.encodeTOrle.TabStop = True
        Me.encodeTOrle.Text = "Source Compression"
        Me.encodeTOrle.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 26)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Import Sector Address"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'importSector
        '
        Me.importSector.Location = New System.Drawing.Point(6, 119)
        Me.importSector.Name = "importSector"
        Me.importSector.Size = New System.Drawing.Size(247, 20)
        Me.importSector.TabIndex = 6
        Me.importSector.Text = "280000"
        '
        'SelBinFiles
        '
        Me.SelBinFiles.FormattingEnabled = True
        Me.SelBinFiles.HorizontalScrollbar = True
        Me.SelBinFiles.Location = New System.Drawing.Point(287, 53)
        Me.SelBinFiles.Name = "SelBinFiles"
        Me.SelBinFiles.Size = New System.Drawing.Size(331, 485)
        Me.SelBinFiles.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Thistle
        Me.GroupBox2.Controls.Add(Me.alpha0)
        Me.GroupBox2.Controls.Add(Me.PngExport)
        Me.GroupBox2.Controls.Add(Me.MakePointers)
        Me.GroupBox2.Controls.Add(Me.CreateBinDirCheck)
        Me.GroupBox2.Controls.Add(Me.ExportUnrleFile)
        Me.GroupBox2.Controls.Add(Me.ExportRaw)
        Me.GroupBox2.Controls.Add(Me.ExportRLEDec)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Savedlbl)
        Me.GroupBox2.Controls.Add(Me.ExportBinPath)
        Me.GroupBox2.Location = New System.Drawing.Point(624, 52)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(259, 226)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Export"
        '
        'alpha0
        '
        Me.alpha0.AutoSize = True
        Me.alpha0.Checked = True
        Me.alpha0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.alpha0.Location = New System.Drawing.Point(178, 41)
        Me.alpha0.Name = "alpha0"
        Me.alpha0.Size = New System.Drawing.Size(75, 17)
        Me.alpha0.TabIndex = 7
        Me.alpha0.Text = "0 as alpha"
        Me.alpha0.UseVisualStyleBackColor = True
        '
        'PngExport
        '
        Me.PngExport.Location = New System.Drawing.Point(178, 13)
        Me.PngExport.Name = "PngExport"
        Me.PngExport.Size = New System.Drawing.Size(75, 23)
        Me.PngExport.TabIndex = 6
        Me.PngExport.Text = "ExportPng"
        Me.PngExport.UseVisualStyleBackColor = True
        '
        'MakePointers
        '
        Me.MakePointers.Location = New System.Drawing.Point(150, 197)
        Me.MakePointers.Name = "MakePointers"
        Me.MakePointers.Size = New System.Drawing.Size(90, 23)
        Me.MakePointers.TabIndex = 5
        Me.MakePointers.Text = "MkPointersFile"
        Me.MakePointers.UseVisualStyleBackColor = True
        '
        'CreateBinDirCheck
        '
        Me.CreateBinDirCheck.AutoSize = True
        Me.CreateBinDirCheck.Checked = True
        Me.CreateBinDirCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CreateBinDirCheck.Location = New System.Drawing.Point(6, 81)
        Me.CreateBinDirCheck.Name = "CreateBinDirCheck"
        Me.CreateBinDirCheck.Size = New System.Drawing.Size(96, 17)
        Me.CreateBinDirCheck.TabIndex = 2
        Me.CreateBinDirCheck.Text = "Create bin DIR"
        Me.CreateBinDirCheck.UseVisualStyleBackColor = True
        '
        'ExportUnrleFile
        '
        Me.ExportUnrleFile.Location = New System.Drawing.Point(6, 197)
        Me.ExportUnrleFile.Name = "ExportUnrleFile"
        Me.ExportUnrleFile.Size = New System.Drawing.Size(128, 23)
        Me.ExportUnrleFile.TabIndex = 1
        Me.ExportUnrleFile.Text = "Export selected (E key)"
        Me.ExportUnrleFile.UseVisualStyleBackColor = True
        '
        'ExportRaw
        '
        Me.ExportRaw.AutoSize = True
        Me.ExportRaw.Location = New System.Drawing.Point(6, 43)
        Me.ExportRaw.Name = "ExportRaw"
        Me.ExportRaw.Size = New System.Drawing.Size(63, 17)
        Me.ExportRaw.TabIndex = 0
        Me.ExportRaw.Text = "Raw file"
        Me.ExportRaw.UseVisualStyleBackColor = True
        '
        'ExportRLEDec
        '
        Me.ExportRLEDec.AutoSize = True
        Me.ExportRLEDec.Checked = True
        Me.ExportRLEDec.Location = New System.Drawing.Point(6, 19)
        Me.ExportRLEDec.Name = "ExportRLEDec"
        Me.ExportRLEDec.Size = New System.Drawing.Size(85, 17)
        Me.ExportRLEDec.TabIndex = 0
        Me.ExportRLEDec.TabStop = True
        Me.ExportRLEDec.Text = "RLE decode"
        Me.ExportRLEDec.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(134, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 20)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "path"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Savedlbl
        '
        Me.Savedlbl.ForeColor = System.Drawing.Color.Lime
        Me.Savedlbl.Location = New System.Drawing.Point(9, 159)
        Me.Savedlbl.Name = "Savedlbl"
        Me.Savedlbl.Size = New System.Drawing.Size(231, 61)
        Me.Savedlbl.TabIndex = 4
        Me.Savedlbl.Text = "---"
        Me.Savedlbl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ExportBinPath
        '
        Me.ExportBinPath.Location = New System.Drawing.Point(12, 104)
        Me.ExportBinPath.Multiline = True
        Me.ExportBinPath.Name = "ExportBinPath"
        Me.ExportBinPath.Size = New System.Drawing.Size(228, 52)
        Me.ExportBinPath.TabIndex = 0
        '
        'FilnamLabel
        '
        Me.FilnamLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.FilnamLabel.ForeColor = System.Drawing.Color.DarkCyan
        Me.FilnamLabel.Location = New System.Drawing.Point(287, 18)
        Me.FilnamLabel.Name = "FilnamLabel"
        Me.FilnamLabel.Size = New System.Drawing.Size(596, 27)
        Me.FilnamLabel.TabIndex = 1
        Me.FilnamLabel.Text = "What's inside file???"
        Me.FilnamLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.NotDeconstr)
        Me.GroupBox1.Controls.Add(Me.Mode2352)
        Me.GroupBox1.Controls.Add(Me.UpdateSizeTable)
        Me.GroupBox1.Controls.Add(Me.ExpMainExe)
        Me.GroupBox1.Controls.Add(Me.ImportCode)
        Me.GroupBox1.Controls.Add(Me.importRAWtoSel)
        Me.GroupBox1.Controls.Add(Me.exportBinfiletoBIN)
        Me.GroupBox1.Controls.Add(Me.OPenBinBtn)
        Me.GroupBox1.Controls.Add(Me.CDFileList)
        Me.GroupBox1.Controls.Add(Me.ReadCDFileTable)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.japRadio)
        Me.GroupBox1.Controls.Add(Me.EngRadio)
        Me.GroupBox1.Controls.Add(Me.UserRadio)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 18)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(266, 591)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "filetableRead"
        '
        'NotDeconstr
        '
        Me.NotDeconstr.AutoSize = True
        Me.NotDeconstr.Location = New System.Drawing.Point(148, 100)
        Me.NotDeconstr.Name = "NotDeconstr"
        Me.NotDeconstr.Size = New System.Drawing.Size(112, 17)
        Me.NotDeconstr.TabIndex = 9
        Me.NotDeconstr.Text = "Don't Deconstruct"
        Me.NotDeconstr.UseVisualStyleBackColor = True
        '
        'Mode2352
        '
        Me.Mode2352.AutoSize = True
        Me.Mode2352.Location = New System.Drawing.Point(132, 539)
        Me.Mode2352.Name = "Mode2352"
        Me.Mode2352.Size = New System.Drawing.Size(113, 17)
        Me.Mode2352.TabIndex = 8
        Me.Mode2352.Text = "2352Mode (Video)"
        Me.Mode2352.UseVisualStyleBackColor = True
        '
        'UpdateSizeTable
        '
        Me.UpdateSizeTable.AutoSize = True
        Me.UpdateSizeTable.Location = New System.Drawing.Point(7, 539)
        Me.UpdateSizeTable.Name = "UpdateSizeTable"
        Me.UpdateSizeTable.Size = New System.Drawing.Size(108, 17)
        Me.UpdateSizeTable.TabIndex = 7
        Me.UpdateSizeTable.Text = "UpdateSizeTable"
        Me.UpdateSizeTable.UseVisualStyleBackColor = True
        '
        'ExpMainExe
        '
        Me.ExpMainExe.Location = New System.Drawing.Point(132, 562)
        Me.ExpMainExe.Name = "ExpMainExe"
        Me.ExpMainExe.Size = New System.Drawing.Size(128, 23)
        Me.ExpMainExe.TabIndex = 6
        Me.ExpMainExe.Text = "Export SLPS_021.00"
        Me.ExpMainExe.UseVisualStyleBackColor = True
        '
        'ImportCode
        '
        Me.ImportCode.Location = New System.Drawing.Point(6, 562)
        Me.ImportCode.Name = "ImportCode"
        Me.ImportCode.Size = New System.Drawing.Size(120, 23)
        Me.ImportCode.TabIndex = 5
        Me.ImportCode.Text = "IMPORT MAIN EXE"
        Me.ImportCode.UseVisualStyleBackColor = True
        '
        'importRAWtoSel
        '
        Me.importRAWtoSel.Location = New System.Drawing.Point(6, 513)
        Me.importRAWtoSel.Name = "importRAWtoSel"
        Me.importRAWtoSel.Size = New System.Drawing.Size(120, 23)
        Me.importRAWtoSel.TabIndex = 4
        Me.importRAWtoSel.Text = "Import RAW to sel."
        Me.importRAWtoSel.UseVisualStyleBackColor = True
        '
        'exportBinfiletoBIN
        '
        Me.exportBinfiletoBIN.Location = New System.Drawing.Point(132, 513)
        Me.exportBinfiletoBIN.Name = "exportBinfiletoBIN"
        Me.exportBinfiletoBIN.Size = New System.Drawing.Size(128, 23)
        Me.exportBinfiletoBIN.TabIndex = 3
        Me.exportBinfiletoBIN.Text = "Export Selected To bin"
        Me.exportBinfiletoBIN.UseVisualStyleBackColor = True
        '
        'OPenBinBtn
        '
        Me.OPenBinBtn.Location = New System.Drawing.Point(132, 39)
        Me.OPenBinBtn.Name = "OPenBinBtn"
        Me.OPenBinBtn.Size = New System.Drawing.Size(128, 23)
        Me.OPenBinBtn.TabIndex = 1
        Me.OPenBinBtn.Text = "Select .bin File"
        Me.OPenBinBtn.UseVisualStyleBackColor = True
        '
        'CDFileList
        '
        Me.CDFileList.FormattingEnabled = True
        Me.CDFileList.Location = New System.Drawing.Point(6, 126)
        Me.CDFileList.Name = "CDFileList"
        Me.CDFileList.Size = New System.Drawing.Size(254, 381)
        Me.CDFileList.TabIndex = 2
        '
        'ReadCDFileTable
        '
        Me.ReadCDFileTable.Location = New System.Drawing.Point(0, 88)
        Me.ReadCDFileTable.Name = "ReadCDFileTable"
        Me.ReadCDFileTable.Size = New System.Drawing.Size(110, 23)
        Me.ReadCDFileTable.TabIndex = 1
        Me.ReadCDFileTable.Text = "Read brinoTor Filetable"
        Me.ReadCDFileTable.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(132, 15)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "OR user Fxxx.Bin file"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'japRadio
        '
        Me.japRadio.AutoSize = True
        Me.japRadio.Location = New System.Drawing.Point(6, 19)
        Me.japRadio.Name = "japRadio"
        Me.japRadio.Size = New System.Drawing.Size(65, 17)
        Me.japRadio.TabIndex = 0
        Me.japRadio.Text = "JAP ISO"
        Me.japRadio.UseVisualStyleBackColor = True
        '
        'EngRadio
        '
        Me.EngRadio.AutoSize = True
        Me.EngRadio.Location = New System.Drawing.Point(6, 42)
        Me.EngRadio.Name = "EngRadio"
        Me.EngRadio.Size = New System.Drawing.Size(69, 17)
        Me.EngRadio.TabIndex = 0
        Me.EngRadio.Text = "ENG ISO"
        Me.EngRadio.UseVisualStyleBackColor = True
        '
        'UserRadio
        '
        Me.UserRadio.AutoSize = True
        Me.UserRadio.Checked = True
        Me.UserRadio.Location = New System.Drawing.Point(6, 65)
        Me.UserRadio.Name = "UserRadio"
        Me.UserRadio.Size = New System.Drawing.Size(76, 17)
        Me.UserRadio.TabIndex = 0
        Me.UserRadio.TabStop = True
        Me.UserRadio.Text = "USER ISO"
        Me.UserRadio.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.makeTreeTest)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.encodeID)
        Me.TabPage2.Controls.Add(Me.RLEdecode)
        Me.TabPage2.Controls.Add(Me.Unrle_Btn)
        Me.TabPage2.Controls.Add(Me.unRLEfileOpen)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.unRLEfile)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "RLE file decode / encode"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'makeTreeTest
        '
        Me.makeTreeTest.Location = New System.Drawing.Point(869, 54)
        Me.makeTreeTest.Name = "makeTreeTest"
        Me.makeTreeTest.Size = New System.Drawing.Size(138, 32)
        Me.makeTreeTest.TabIndex = 5
        Me.makeTreeTest.Text = "MakeTreeTest"
        Me.makeTreeTest.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(315, 87)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 13)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "ID in packet"
        '
        'encodeID
        '
        Me.encodeID.Location = New System.Drawing.Point(416, 84)
        Me.encodeID.Name = "encodeID"
        Me.encodeID.Size = New System.Drawing.Size(30, 20)
        Me.encodeID.TabIndex = 3
        Me.encodeID.Text = "8"
        '
        'RLEdecode
        '
        Me.RLEdecode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.RLEdecode.Location = New System.Drawing.Point(318, 110)
        Me.RLEdecode.Name = "RLEdecode"
        Me.RLEdecode.Size = New System.Drawing.Size(128, 45)
        Me.RLEdecode.TabIndex = 2
        Me.RLEdecode.Text = "encodeRLE and save"
        Me.RLEdecode.UseVisualStyleBackColor = True
        '
        'Unrle_Btn
        '
        Me.Unrle_Btn.Location = New System.Drawing.Point(128, 80)
        Me.Unrle_Btn.Name = "Unrle_Btn"
        Me.Unrle_Btn.Size = New System.Drawing.Size(128, 20)
        Me.Unrle_Btn.TabIndex = 2
        Me.Unrle_Btn.Text = "UNRLE and save"
        Me.Unrle_Btn.UseVisualStyleBackColor = True
        '
        'unRLEfileOpen
        '
        Me.unRLEfileOpen.Location = New System.Drawing.Point(318, 54)
        Me.unRLEfileOpen.Name = "unRLEfileOpen"
        Me.unRLEfileOpen.Size = New System.Drawing.Size(128, 20)
        Me.unRLEfileOpen.TabIndex = 2
        Me.unRLEfileOpen.Text = "Select"
        Me.unRLEfileOpen.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Working file"
        '
        'unRLEfile
        '
        Me.unRLEfile.Location = New System.Drawing.Point(6, 54)
        Me.unRLEfile.Name = "unRLEfile"
        Me.unRLEfile.Size = New System.Drawing.Size(300, 20)
        Me.unRLEfile.TabIndex = 0
        Me.unRLEfile.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\JapFont_Converted_Full_64k.bin"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.PatchCytyTextCoords)
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        Me.TabPage3.Controls.Add(Me.DialLeftSpaceWr)
        Me.TabPage3.Controls.Add(Me.coordMultiAsmWr)
        Me.TabPage3.Controls.Add(Me.WriteFontWide1)
        Me.TabPage3.Controls.Add(Me.DialLeftSpaceRd)
        Me.TabPage3.Controls.Add(Me.coordMultiAsmRd)
        Me.TabPage3.Controls.Add(Me.ReadFontWide1)
        Me.TabPage3.Controls.Add(Me.DialLeftSpaceText)
        Me.TabPage3.Controls.Add(Me.TextCharSpacer)
        Me.TabPage3.Controls.Add(Me.FontWide1)
        Me.TabPage3.Controls.Add(Me.ConvertTo12x12)
        Me.TabPage3.Controls.Add(Me.ModifyFont)
        Me.TabPage3.Controls.Add(Me.Label19)
        Me.TabPage3.Controls.Add(Me.Label18)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.TextBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Font Conv/textView"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'PatchCytyTextCoords
        '
        Me.PatchCytyTextCoords.Location = New System.Drawing.Point(801, 268)
        Me.PatchCytyTextCoords.Name = "PatchCytyTextCoords"
        Me.PatchCytyTextCoords.Size = New System.Drawing.Size(162, 23)
        Me.PatchCytyTextCoords.TabIndex = 8
        Me.PatchCytyTextCoords.Text = "Patch City Text Coords (6x12)"
        Me.PatchCytyTextCoords.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.TextBox5)
        Me.GroupBox7.Controls.Add(Me.Label16)
        Me.GroupBox7.Location = New System.Drawing.Point(18, 351)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(957, 258)
        Me.GroupBox7.TabIndex = 7
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Persona2 JapTextViewer"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(3, 32)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(949, 220)
        Me.TextBox5.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(835, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(116, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Enter HEX Codes Here"
        '
        'DialLeftSpaceWr
        '
        Me.DialLeftSpaceWr.Location = New System.Drawing.Point(888, 198)
        Me.DialLeftSpaceWr.Name = "DialLeftSpaceWr"
        Me.DialLeftSpaceWr.Size = New System.Drawing.Size(75, 23)
        Me.DialLeftSpaceWr.TabIndex = 6
        Me.DialLeftSpaceWr.Text = "WRITE"
        Me.DialLeftSpaceWr.UseVisualStyleBackColor = True
        '
        'coordMultiAsmWr
        '
        Me.coordMultiAsmWr.Location = New System.Drawing.Point(882, 122)
        Me.coordMultiAsmWr.Name = "coordMultiAsmWr"
        Me.coordMultiAsmWr.Size = New System.Drawing.Size(75, 23)
        Me.coordMultiAsmWr.TabIndex = 6
        Me.coordMultiAsmWr.Text = "WRITE"
        Me.coordMultiAsmWr.UseVisualStyleBackColor = True
        '
        'WriteFontWide1
        '
        Me.WriteFontWide1.Location = New System.Drawing.Point(888, 53)
        Me.WriteFontWide1.Name = "WriteFontWide1"
        Me.WriteFontWide1.Size = New System.Drawing.Size(75, 23)
        Me.WriteFontWide1.TabIndex = 6
        Me.WriteFontWide1.Text = "WRITE"
        Me.WriteFontWide1.UseVisualStyleBackColor = True
        '
        'DialLeftSpaceRd
        '
        Me.DialLeftSpaceRd.Location = New System.Drawing.Point(807, 198)
        Me.DialLeftSpaceRd.Name = "DialLeftSpaceRd"
        Me.DialLeftSpaceRd.Size = New System.Drawing.Size(75, 23)
        Me.DialLeftSpaceRd.TabIndex = 6
        Me.DialLeftSpaceRd.Text = "READ"
        Me.DialLeftSpaceRd.UseVisualStyleBackColor = True
        '
        'coordMultiAsmRd
        '
        Me.coordMultiAsmRd.Location = New System.Drawing.Point(801, 122)
        Me.coordMultiAsmRd.Name = "coordMultiAsmRd"
        Me.coordMultiAsmRd.Size = New System.Drawing.Size(75, 23)
        Me.coordMultiAsmRd.TabIndex = 6
        Me.coordMultiAsmRd.Text = "READ"
        Me.coordMultiAsmRd.UseVisualStyleBackColor = True
        '
        'ReadFontWide1
        '
        Me.ReadFontWide1.Location = New System.Drawing.Point(807, 53)
        Me.ReadFontWide1.Name = "ReadFontWide1"
        Me.ReadFontWide1.Size = New System.Drawing.Size(75, 23)
        Me.ReadFontWide1.TabIndex = 6
        Me.ReadFontWide1.Text = "READ"
        Me.ReadFontWide1.UseVisualStyleBackColor = True
        '
        'DialLeftSpaceText
        '
        Me.DialLeftSpaceText.Location = New System.Drawing.Point(807, 172)
        Me.DialLeftSpaceText.Name = "DialLeftSpaceText"
        Me.DialLeftSpaceText.Size = New System.Drawing.Size(156, 20)
        Me.DialLeftSpaceText.TabIndex = 5
        '
        'TextCharSpacer
        '
        Me.TextCharSpacer.Location = New System.Drawing.Point(801, 96)
        Me.TextCharSpacer.Name = "TextCharSpacer"
        Me.TextCharSpacer.Size = New System.Drawing.Size(156, 20)
        Me.TextCharSpacer.TabIndex = 5
        '
        'FontWide1
        '
        Me.FontWide1.Location = New System.Drawing.Point(806, 27)
        Me.FontWide1.Name = "FontWide1"
        Me.FontWide1.Size = New System.Drawing.Size(156, 20)
        Me.FontWide1.TabIndex = 5
        '
        'ConvertTo12x12
        '
        Me.ConvertTo12x12.Location = New System.Drawing.Point(58, 96)
        Me.ConvertTo12x12.Name = "ConvertTo12x12"
        Me.ConvertTo12x12.Size = New System.Drawing.Size(347, 20)
        Me.ConvertTo12x12.TabIndex = 4
        Me.ConvertTo12x12.Text = "Save 16x16 from WatchMyFont to 12x12 JapFont.bin (from byte 480h)"
        Me.ConvertTo12x12.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ConvertTo12x12.UseVisualStyleBackColor = True
        '
        'ModifyFont
        '
        Me.ModifyFont.Location = New System.Drawing.Point(102, 70)
        Me.ModifyFont.Name = "ModifyFont"
        Me.ModifyFont.Size = New System.Drawing.Size(303, 20)
        Me.ModifyFont.TabIndex = 4
        Me.ModifyFont.Text = "Save 16x16 For pattern edit (outputfile - WhatchMyFont.bin)"
        Me.ModifyFont.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ModifyFont.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(768, 156)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(184, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Dialog Space in Left (Pixels) (571965)"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(733, 80)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(243, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Complex Lines Coords Multiplier asm(Byte 119472)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(763, 11)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(195, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Patch font wide ingame 1 (byte 111972)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(231, 122)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(174, 13)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Font 2?? from 0059 (Convert Need)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(318, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Font 1 from 0059"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(3, 44)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(402, 20)
        Me.TextBox3.TabIndex = 3
        Me.TextBox3.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\JapFont.bin"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label20)
        Me.TabPage6.Controls.Add(Me.GroupBox9)
        Me.TabPage6.Controls.Add(Me.GroupBox8)
        Me.TabPage6.Controls.Add(Me.ExportDUNGScripts)
        Me.TabPage6.Controls.Add(Me.Button1)
        Me.TabPage6.Controls.Add(Me.SceneryImport)
        Me.TabPage6.Controls.Add(Me.OffsetEditorBtn)
        Me.TabPage6.Controls.Add(Me.Export1112RUS)
        Me.TabPage6.Controls.Add(Me.Export181RUS)
        Me.TabPage6.Controls.Add(Me.ScriptView)
        Me.TabPage6.Controls.Add(Me.Export181577)
        Me.TabPage6.Controls.Add(Me.GroupBox6)
        Me.TabPage6.Controls.Add(Me.ShowOverloads)
        Me.TabPage6.Controls.Add(Me.TextBox1)
        Me.TabPage6.Controls.Add(Me.GroupBox5)
        Me.TabPage6.Controls.Add(Me.GroupBox4)
        Me.TabPage6.Controls.Add(Me.TextBox4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "ScriptExport<>Import (+TEXT)"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Thistle
        Me.Label20.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(884, 185)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(248, 251)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = vbCrLf + "  Text Reimport Memo:" + vbCrLf + vbCrLf + "0004 - Battle Talk" + vbCrLf + "0077 - Summo" &
    "ns" + vbCrLf + "0090 - Dungeon Talks" + vbCrLf + "0181-0577 - SCENARIO" + vbCrLf + "1075 - " &
    "Battle Contacts" + vbCrLf + "1112-1117 - City"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Convert_Summon)
        Me.GroupBox9.Controls.Add(Me.Summon_Export)
        Me.GroupBox9.Location = New System.Drawing.Point(448, 442)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox9.TabIndex = 17
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Personas Summon Texts"
        '
        'Convert_Summon
        '
        Me.Convert_Summon.Location = New System.Drawing.Point(7, 62)
        Me.Convert_Summon.Name = "Convert_Summon"
        Me.Convert_Summon.Size = New System.Drawing.Size(181, 23)
        Me.Convert_Summon.TabIndex = 1
        Me.Convert_Summon.Text = "Convert All Summon Scripts"
        Me.Convert_Summon.UseVisualStyleBackColor = True
        '
        'Summon_Export
        '
        Me.Summon_Export.Location = New System.Drawing.Point(7, 20)
        Me.Summon_Export.Name = "Summon_Export"
        Me.Summon_Export.Size = New System.Drawing.Size(181, 23)
        Me.Summon_Export.TabIndex = 0
        Me.Summon_Export.Text = "Export All Summon"
        Me.Summon_Export.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.ConvertContactScript)
        Me.GroupBox8.Controls.Add(Me.ExportContact)
        Me.GroupBox8.Location = New System.Drawing.Point(442, 303)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(200, 133)
        Me.GroupBox8.TabIndex = 16
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Contact Scripts"
        '
        'ConvertContactScript
        '
        Me.ConvertContactScript.Location = New System.Drawing.Point(6, 74)
        Me.ConvertContactScript.Name = "ConvertContactScript"
        Me.ConvertContactScript.Size = New System.Drawing.Size(188, 49)
        Me.ConvertContactScript.TabIndex = 16
        Me.ConvertContactScript.Text = "Select and convert!"
        Me.ConvertContactScript.UseVisualStyleBackColor = True
        '
        'ExportContact
        '
        Me.ExportContact.Location = New System.Drawing.Point(6, 20)
        Me.ExportContact.Name = "ExportContact"
        Me.ExportContact.Size = New System.Drawing.Size(188, 33)
        Me.ExportContact.TabIndex = 15
        Me.ExportContact.Text = "Convert All Contact Scrtipts"
        Me.ExportContact.UseVisualStyleBackColor = True
        '
        'ExportDUNGScripts
        '
        Me.ExportDUNGScripts.Location = New System.Drawing.Point(674, 47)
        Me.ExportDUNGScripts.Name = "ExportDUNGScripts"
        Me.ExportDUNGScripts.Size = New System.Drawing.Size(113, 38)
        Me.ExportDUNGScripts.TabIndex = 14
        Me.ExportDUNGScripts.Text = "Export DUNG Scripts in 0092"
        Me.ExportDUNGScripts.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(674, 265)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(204, 47)
        Me.Button1.TabIndex = 13
        Me.Button1.Text = "Show Dungeons Editor"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'SceneryImport
        '
        Me.SceneryImport.Location = New System.Drawing.Point(442, 109)
        Me.SceneryImport.Name = "SceneryImport"
        Me.SceneryImport.Size = New System.Drawing.Size(149, 35)
        Me.SceneryImport.TabIndex = 12
        Me.SceneryImport.Text = "Mass RAW import for scenery"
        Me.SceneryImport.UseVisualStyleBackColor = True
        '
        'OffsetEditorBtn
        '
        Me.OffsetEditorBtn.Location = New System.Drawing.Point(674, 225)
        Me.OffsetEditorBtn.Name = "OffsetEditorBtn"
        Me.OffsetEditorBtn.Size = New System.Drawing.Size(204, 34)
        Me.OffsetEditorBtn.TabIndex = 7
        Me.OffsetEditorBtn.Text = "Show offset Text Editor"
        Me.OffsetEditorBtn.UseVisualStyleBackColor = True
        '
        'Export1112RUS
        '
        Me.Export1112RUS.Location = New System.Drawing.Point(442, 176)
        Me.Export1112RUS.Name = "Export1112RUS"
        Me.Export1112RUS.Size = New System.Drawing.Size(149, 34)
        Me.Export1112RUS.TabIndex = 11
        Me.Export1112RUS.Text = "make Packs 1112-1117 with new scenery"
        Me.Export1112RUS.UseVisualStyleBackColor = True
        '
        'Export181RUS
        '
        Me.Export181RUS.Location = New System.Drawing.Point(442, 71)
        Me.Export181RUS.Name = "Export181RUS"
        Me.Export181RUS.Size = New System.Drawing.Size(149, 34)
        Me.Export181RUS.TabIndex = 11
        Me.Export181RUS.Text = "make Packs 181-577 with new scenery"
        Me.Export181RUS.UseVisualStyleBackColor = True
        '
        'ScriptView
        '
        Me.ScriptView.Location = New System.Drawing.Point(674, 186)
        Me.ScriptView.Name = "ScriptView"
        Me.ScriptView.Size = New System.Drawing.Size(204, 33)
        Me.ScriptView.TabIndex = 6
        Me.ScriptView.Text = "Show Script Viewer"
        Me.ScriptView.UseVisualStyleBackColor = True
        '
        'Export181577
        '
        Me.Export181577.Location = New System.Drawing.Point(442, 47)
        Me.Export181577.Name = "Export181577"
        Me.Export181577.Size = New System.Drawing.Size(149, 23)
        Me.Export181577.TabIndex = 9
        Me.Export181577.Text = "Export All Scenery 181-577"
        Me.Export181577.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.SecondMenuSegment)
        Me.GroupBox6.Controls.Add(Me.ConfigMenuTxt)
        Me.GroupBox6.Controls.Add(Me.addRLEheader)
        Me.GroupBox6.Controls.Add(Me.MenuTXTConvert)
        Me.GroupBox6.Location = New System.Drawing.Point(19, 291)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(411, 289)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Create Menu File From TXT"
        '
        'SecondMenuSegment
        '
        Me.SecondMenuSegment.AutoSize = True
        Me.SecondMenuSegment.Location = New System.Drawing.Point(143, 128)
        Me.SecondMenuSegment.Name = "SecondMenuSegment"
        Me.SecondMenuSegment.Size = New System.Drawing.Size(224, 17)
        Me.SecondMenuSegment.TabIndex = 3
        Me.SecondMenuSegment.Text = "2nd menu segment 1096 / 1102 memcard"
        Me.SecondMenuSegment.UseVisualStyleBackColor = True
        '
        'ConfigMenuTxt
        '
        Me.ConfigMenuTxt.Location = New System.Drawing.Point(194, 74)
        Me.ConfigMenuTxt.Name = "ConfigMenuTxt"
        Me.ConfigMenuTxt.Size = New System.Drawing.Size(173, 48)
        Me.ConfigMenuTxt.TabIndex = 2
        Me.ConfigMenuTxt.Text = "ConfigMenu / memcard Convert"
        Me.ConfigMenuTxt.UseVisualStyleBackColor = True
        '
        'addRLEheader
        '
        Me.addRLEheader.Checked = True
        Me.addRLEheader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.addRLEheader.Location = New System.Drawing.Point(46, 12)
        Me.addRLEheader.Name = "addRLEheader"
        Me.addRLEheader.Size = New System.Drawing.Size(142, 56)
        Me.addRLEheader.TabIndex = 1
        Me.addRLEheader.Text = "Add RLE Header(1084) (uncheck if 1108 memCardMenu)"
        Me.addRLEheader.UseVisualStyleBackColor = True
        '
        'MenuTXTConvert
        '
        Me.MenuTXTConvert.Location = New System.Drawing.Point(194, 19)
        Me.MenuTXTConvert.Name = "MenuTXTConvert"
        Me.MenuTXTConvert.Size = New System.Drawing.Size(173, 40)
        Me.MenuTXTConvert.TabIndex = 0
        Me.MenuTXTConvert.Text = "1084/1108 Select TXT file for convert"
        Me.MenuTXTConvert.UseVisualStyleBackColor = True
        '
        'ShowOverloads
        '
        Me.ShowOverloads.AutoSize = True
        Me.ShowOverloads.Enabled = False
        Me.ShowOverloads.Location = New System.Drawing.Point(821, 133)
        Me.ShowOverloads.Name = "ShowOverloads"
        Me.ShowOverloads.Size = New System.Drawing.Size(150, 17)
        Me.ShowOverloads.TabIndex = 3
        Me.ShowOverloads.Text = "Show overloads (for 0090)"
        Me.ShowOverloads.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(448, 548)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(287, 20)
        Me.TextBox1.TabIndex = 4
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.NewTextMODE)
        Me.GroupBox5.Controls.Add(Me.ImportTXT)
        Me.GroupBox5.Location = New System.Drawing.Point(793, 28)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(204, 100)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Import TXT and construct script"
        '
        'NewTextMODE
        '
        Me.NewTextMODE.AutoSize = True
        Me.NewTextMODE.Checked = True
        Me.NewTextMODE.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NewTextMODE.Location = New System.Drawing.Point(6, 74)
        Me.NewTextMODE.Name = "NewTextMODE"
        Me.NewTextMODE.Size = New System.Drawing.Size(181, 17)
        Me.NewTextMODE.TabIndex = 4
        Me.NewTextMODE.Text = "new 2CODE+1ByteMode Export!"
        Me.NewTextMODE.UseVisualStyleBackColor = True
        '
        'ImportTXT
        '
        Me.ImportTXT.Location = New System.Drawing.Point(6, 19)
        Me.ImportTXT.Name = "ImportTXT"
        Me.ImportTXT.Size = New System.Drawing.Size(181, 49)
        Me.ImportTXT.TabIndex = 2
        Me.ImportTXT.Text = "Select and convert!"
        Me.ImportTXT.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SelExportCript)
        Me.GroupBox4.Controls.Add(Me.ExportBtn)
        Me.GroupBox4.Controls.Add(Me.UseEnglish)
        Me.GroupBox4.Controls.Add(Me.InputEfile)
        Me.GroupBox4.Controls.Add(Me.InputJfile)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 28)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(433, 160)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Converting resource script file to TXT"
        '
        'SelExportCript
        '
        Me.SelExportCript.Location = New System.Drawing.Point(271, 19)
        Me.SelExportCript.Name = "SelExportCript"
        Me.SelExportCript.Size = New System.Drawing.Size(156, 23)
        Me.SelExportCript.TabIndex = 3
        Me.SelExportCript.Text = "Select Export Script"
        Me.SelExportCript.UseVisualStyleBackColor = True
        '
        'ExportBtn
        '
        Me.ExportBtn.Enabled = False
        Me.ExportBtn.Location = New System.Drawing.Point(15, 129)
        Me.ExportBtn.Name = "ExportBtn"
        Me.ExportBtn.Size = New System.Drawing.Size(155, 23)
        Me.ExportBtn.TabIndex = 2
        Me.ExportBtn.Text = "EXPORT"
        Me.ExportBtn.UseVisualStyleBackColor = True
        '
        'UseEnglish
        '
        Me.UseEnglish.AutoSize = True
        Me.UseEnglish.Checked = True
        Me.UseEnglish.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UseEnglish.Enabled = False
        Me.UseEnglish.Location = New System.Drawing.Point(15, 80)
        Me.UseEnglish.Name = "UseEnglish"
        Me.UseEnglish.Size = New System.Drawing.Size(208, 17)
        Me.UseEnglish.TabIndex = 1
        Me.UseEnglish.Text = "Use english file near for translated help"
        Me.UseEnglish.UseVisualStyleBackColor = True
        '
        'InputEfile
        '
        Me.InputEfile.Enabled = False
        Me.InputEfile.Location = New System.Drawing.Point(15, 103)
        Me.InputEfile.Name = "InputEfile"
        Me.InputEfile.Size = New System.Drawing.Size(411, 20)
        Me.InputEfile.TabIndex = 0
        Me.InputEfile.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\0182_0_8_E"
        '
        'InputJfile
        '
        Me.InputJfile.Enabled = False
        Me.InputJfile.Location = New System.Drawing.Point(15, 54)
        Me.InputJfile.Name = "InputJfile"
        Me.InputJfile.Size = New System.Drawing.Size(411, 20)
        Me.InputJfile.TabIndex = 0
        Me.InputJfile.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\0182_0_8_J"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(448, 574)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(280, 20)
        Me.TextBox4.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.SaveTit)
        Me.TabPage4.Controls.Add(Me.LoadTitles)
        Me.TabPage4.Controls.Add(Me.TGrid)
        Me.TabPage4.Controls.Add(Me.SaveTitles)
        Me.TabPage4.Controls.Add(Me.TitlesLoad)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Titles Editor"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'SaveTit
        '
        Me.SaveTit.Location = New System.Drawing.Point(913, 6)
        Me.SaveTit.Name = "SaveTit"
        Me.SaveTit.Size = New System.Drawing.Size(212, 23)
        Me.SaveTit.TabIndex = 13
        Me.SaveTit.Text = "Save To File"
        Me.SaveTit.UseVisualStyleBackColor = True
        '
        'LoadTitles
        '
        Me.LoadTitles.Location = New System.Drawing.Point(677, 6)
        Me.LoadTitles.Name = "LoadTitles"
        Me.LoadTitles.Size = New System.Drawing.Size(212, 23)
        Me.LoadTitles.TabIndex = 13
        Me.LoadTitles.Text = "Load from File"
        Me.LoadTitles.UseVisualStyleBackColor = True
        '
        'TGrid
        '
        Me.TGrid.AllowUserToAddRows = False
        Me.TGrid.AllowUserToDeleteRows = False
        Me.TGrid.AllowUserToResizeRows = False
        Me.TGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.TGrid.BackgroundColor = System.Drawing.Color.Gray
        Me.TGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.TGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID})
        Me.TGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.TGrid.Location = New System.Drawing.Point(170, 35)
        Me.TGrid.Name = "TGrid"
        Me.TGrid.RowHeadersVisible = False
        Me.TGrid.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.Black
        Me.TGrid.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TGrid.Size = New System.Drawing.Size(517, 565)
        Me.TGrid.TabIndex = 12
        '
        'ID
        '
        Me.ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Montserrat", 8.249999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ID.DefaultCellStyle = DataGridViewCellStyle1
        Me.ID.FillWeight = 20.0!
        Me.ID.HeaderText = "TXT"
        Me.ID.Name = "ID"
        '
        'SaveTitles
        '
        Me.SaveTitles.Location = New System.Drawing.Point(332, 6)
        Me.SaveTitles.Name = "SaveTitles"
        Me.SaveTitles.Size = New System.Drawing.Size(286, 23)
        Me.SaveTitles.TabIndex = 0
        Me.SaveTitles.Text = "Save Titles"
        Me.SaveTitles.UseVisualStyleBackColor = True
        '
        'TitlesLoad
        '
        Me.TitlesLoad.Location = New System.Drawing.Point(54, 6)
        Me.TitlesLoad.Name = "TitlesLoad"
        Me.TitlesLoad.Size = New System.Drawing.Size(228, 23)
        Me.TitlesLoad.TabIndex = 0
        Me.TitlesLoad.Text = "Load Titles"
        Me.TitlesLoad.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.RadioSort2)
        Me.TabPage5.Controls.Add(Me.RadioSort1)
        Me.TabPage5.Controls.Add(Me.SortCDFiles)
        Me.TabPage5.Controls.Add(Me.CDLoadSortedFiles)
        Me.TabPage5.Controls.Add(Me.CDGrid)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "CD File Manage / Sort"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'RadioSort2
        '
        Me.RadioSort2.AutoSize = True
        Me.RadioSort2.Location = New System.Drawing.Point(763, 133)
        Me.RadioSort2.Name = "RadioSort2"
        Me.RadioSort2.Size = New System.Drawing.Size(76, 17)
        Me.RadioSort2.TabIndex = 15
        Me.RadioSort2.Text = "0161-1143"
        Me.RadioSort2.UseVisualStyleBackColor = True
        '
        'RadioSort1
        '
        Me.RadioSort1.AutoSize = True
        Me.RadioSort1.Checked = True
        Me.RadioSort1.Location = New System.Drawing.Point(763, 110)
        Me.RadioSort1.Name = "RadioSort1"
        Me.RadioSort1.Size = New System.Drawing.Size(76, 17)
        Me.RadioSort1.TabIndex = 15
        Me.RadioSort1.TabStop = True
        Me.RadioSort1.Text = "0001-0141"
        Me.RadioSort1.UseVisualStyleBackColor = True
        '
        'SortCDFiles
        '
        Me.SortCDFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SortCDFiles.Location = New System.Drawing.Point(763, 181)
        Me.SortCDFiles.Name = "SortCDFiles"
        Me.SortCDFiles.Size = New System.Drawing.Size(205, 23)
        Me.SortCDFiles.TabIndex = 14
        Me.SortCDFiles.Text = "SORT"
        Me.SortCDFiles.UseVisualStyleBackColor = True
        '
        'CDLoadSortedFiles
        '
        Me.CDLoadSortedFiles.Location = New System.Drawing.Point(763, 53)
        Me.CDLoadSortedFiles.Name = "CDLoadSortedFiles"
        Me.CDLoadSortedFiles.Size = New System.Drawing.Size(205, 23)
        Me.CDLoadSortedFiles.TabIndex = 13
        Me.CDLoadSortedFiles.Text = "Load Sorted Files"
        Me.CDLoadSortedFiles.UseVisualStyleBackColor = True
        '
        'CDGrid
        '
        Me.CDGrid.AllowUserToAddRows = False
        Me.CDGrid.AllowUserToDeleteRows = False
        Me.CDGrid.AllowUserToResizeRows = False
        Me.CDGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.CDGrid.BackgroundColor = System.Drawing.Color.Gray
        Me.CDGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CDGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.JAP, Me.SizeB, Me.Eng, Me.EndSec, Me.Gap})
        Me.CDGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.CDGrid.Location = New System.Drawing.Point(117, 35)
        Me.CDGrid.Name = "CDGrid"
        Me.CDGrid.RowHeadersVisible = False
        Me.CDGrid.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CDGrid.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CDGrid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CDGrid.Size = New System.Drawing.Size(586, 580)
        Me.CDGrid.TabIndex = 12
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.FillWeight = 30.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "ID"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'JAP
        '
        Me.JAP.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.JAP.FillWeight = 50.0!
        Me.JAP.HeaderText = "Start Sector"
        Me.JAP.Name = "JAP"
        Me.JAP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SizeB
        '
        Me.SizeB.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.SizeB.FillWeight = 50.0!
        Me.SizeB.HeaderText = "Size (bytes)"
        Me.SizeB.Name = "SizeB"
        '
        'Eng
        '
        Me.Eng.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Eng.FillWeight = 50.0!
        Me.Eng.HeaderText = "Size (Sectors)"
        Me.Eng.Name = "Eng"
        Me.Eng.ReadOnly = True
        '
        'EndSec
        '
        Me.EndSec.HeaderText = "End Sector"
        Me.EndSec.Name = "EndSec"
        '
        'Gap
        '
        Me.Gap.HeaderText = "Gap (Sectors)"
        Me.Gap.Name = "Gap"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.PSP_UNPACK_EVENT_BIN)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(1139, 621)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "PSP_Unpack"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'PSP_UNPACK_EVENT_BIN
        '
        Me.PSP_UNPACK_EVENT_BIN.Location = New System.Drawing.Point(259, 61)
        Me.PSP_UNPACK_EVENT_BIN.Name = "PSP_UNPACK_EVENT_BIN"
        Me.PSP_UNPACK_EVENT_BIN.Size = New System.Drawing.Size(200, 38)
        Me.PSP_UNPACK_EVENT_BIN.TabIndex = 0
        Me.PSP_UNPACK_EVENT_BIN.Text = "Unpack event.bin"
        Me.PSP_UNPACK_EVENT_BIN.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.ErrorImage = Nothing
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(1165, 120)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(713, 554)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'RawSectorImport
        '
        Me.RawSectorImport.Enabled = False
        Me.RawSectorImport.Location = New System.Drawing.Point(1032, 21)
        Me.RawSectorImport.Name = "RawSectorImport"
        Me.RawSectorImport.Size = New System.Drawing.Size(113, 20)
        Me.RawSectorImport.TabIndex = 6
        Me.RawSectorImport.Visible = False
        '
        'RawToSectorImport
        '
        Me.RawToSectorImport.Enabled = False
        Me.RawToSectorImport.Location = New System.Drawing.Point(1077, 69)
        Me.RawToSectorImport.Name = "RawToSectorImport"
        Me.RawToSectorImport.Size = New System.Drawing.Size(71, 23)
        Me.RawToSectorImport.TabIndex = 5
        Me.RawToSectorImport.Text = "RealocateDown!"
        Me.RawToSectorImport.UseVisualStyleBackColor = True
        Me.RawToSectorImport.Visible = False
        '
        'Label13
        '
        Me.Label13.Enabled = False
        Me.Label13.Location = New System.Drawing.Point(1044, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 20)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "SectorsCount"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label13.Visible = False
        '
        'Label12
        '
        Me.Label12.Enabled = False
        Me.Label12.ForeColor = System.Drawing.Color.DarkRed
        Me.Label12.Location = New System.Drawing.Point(1047, 27)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(104, 53)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "REALLOCATE FILES TEST! (From selected +1)"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label12.Visible = False
        '
        'WorkDir
        '
        Me.WorkDir.Location = New System.Drawing.Point(650, 22)
        Me.WorkDir.Name = "WorkDir"
        Me.WorkDir.Size = New System.Drawing.Size(363, 20)
        Me.WorkDir.TabIndex = 0
        Me.WorkDir.Text = "D:\Games\PSX\Persona.2.Innocent.Sin\Export\UnRLE\"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(650, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Working DIR"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "File to unRLE | *.*"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "bin"
        Me.SaveFileDialog1.FileName = "unrle_.bin"
        '
        'tstBtn
        '
        Me.tstBtn.Enabled = False
        Me.tstBtn.Location = New System.Drawing.Point(938, 48)
        Me.tstBtn.Name = "tstBtn"
        Me.tstBtn.Size = New System.Drawing.Size(75, 23)
        Me.tstBtn.TabIndex = 3
        Me.tstBtn.Text = "TEst"
        Me.tstBtn.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(31, 746)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(83, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "CD Free Space:"
        '
        'CDFreeSpaceLabel
        '
        Me.CDFreeSpaceLabel.AutoSize = True
        Me.CDFreeSpaceLabel.Location = New System.Drawing.Point(129, 746)
        Me.CDFreeSpaceLabel.Name = "CDFreeSpaceLabel"
        Me.CDFreeSpaceLabel.Size = New System.Drawing.Size(16, 13)
        Me.CDFreeSpaceLabel.TabIndex = 5
        Me.CDFreeSpaceLabel.Text = "---"
        '
        'SaveShadowDisc
        '
        Me.SaveShadowDisc.Location = New System.Drawing.Point(31, 780)
        Me.SaveShadowDisc.Name = "SaveShadowDisc"
        Me.SaveShadowDisc.Size = New System.Drawing.Size(146, 23)
        Me.SaveShadowDisc.TabIndex = 9
        Me.SaveShadowDisc.Text = "ExportShadowDiscEnd"
        Me.SaveShadowDisc.UseVisualStyleBackColor = True
        '
        'LastSectorLbl
        '
        Me.LastSectorLbl.AutoSize = True
        Me.LastSectorLbl.Location = New System.Drawing.Point(31, 764)
        Me.LastSectorLbl.Name = "LastSectorLbl"
        Me.LastSectorLbl.Size = New System.Drawing.Size(93, 13)
        Me.LastSectorLbl.TabIndex = 10
        Me.LastSectorLbl.Text = "Last Sector Label:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(303, 754)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(856, 23)
        Me.ProgressBar1.TabIndex = 11
        '
        'conv3D
        '
        Me.conv3D.Location = New System.Drawing.Point(777, 48)
        Me.conv3D.Name = "conv3D"
        Me.conv3D.Size = New System.Drawing.Size(142, 23)
        Me.conv3D.TabIndex = 12
        Me.conv3D.Text = "Open 3d converter"
        Me.conv3D.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.ClientSize = New System.Drawing.Size(1923, 796)
        Me.Controls.Add(Me.conv3D)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LastSectorLbl)
        Me.Controls.Add(Me.SaveShadowDisc)
        Me.Controls.Add(Me.CDFreeSpaceLabel)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.RawToSectorImport)
        Me.Controls.Add(Me.RawSectorImport)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.tstBtn)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.WorkDir)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.UserPath)
        Me.Controls.Add(Me.EngISOPath)
        Me.Controls.Add(Me.JapISOPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "InnocentSinPSX Toolkit"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.ClutShift, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CLUTid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.TGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        CType(Me.CDGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
