<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.pnl_Intervallum = New System.Windows.Forms.Panel()
        Me.rdo_SzamlasorszamSzerint = New System.Windows.Forms.RadioButton()
        Me.pnl_SzamlasorszamSzerint = New System.Windows.Forms.Panel()
        Me.nud_BefejezoSzamlasorszam = New System.Windows.Forms.NumericUpDown()
        Me.nud_KezdoSzamlasorszam = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rdo_IdoszakSzerint = New System.Windows.Forms.RadioButton()
        Me.pnl_IdoszakSzerint = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtp_Tol = New System.Windows.Forms.DateTimePicker()
        Me.dtp_Ig = New System.Windows.Forms.DateTimePicker()
        Me.lnk_UresFileLetrahozasa = New System.Windows.Forms.LinkLabel()
        Me.pnl_PT = New System.Windows.Forms.Panel()
        Me.lbl_BizonylatTomb = New System.Windows.Forms.Label()
        Me.cmb_SzamlasorszamPrefix = New System.Windows.Forms.ComboBox()
        Me.cmb_BizonylatTomb = New System.Windows.Forms.ComboBox()
        Me.lbl_SzamlasorszamPrefix = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_XmlFileNeve = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_ForrasrendszerNeve = New System.Windows.Forms.TextBox()
        Me.lbl_ForrasRendszer = New System.Windows.Forms.Label()
        Me.txt_Adatbazis = New System.Windows.Forms.TextBox()
        Me.lbl_Adatbazis = New System.Windows.Forms.Label()
        Me.lnk_Talloz = New System.Windows.Forms.LinkLabel()
        Me.lnk_ForrasFileKivalasztasa = New System.Windows.Forms.LinkLabel()
        Me.cmd_Megsem = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.lbl_Folyamatban = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmd_rendben = New System.Windows.Forms.Button()
        Me.tmr_Load = New System.Windows.Forms.Timer(Me.components)
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip_BuborekTipp = New System.Windows.Forms.ToolTip(Me.components)
        Me.pct_Key = New System.Windows.Forms.PictureBox()
        Me.pnl_Nyelv = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_DatumMezoNeve = New System.Windows.Forms.Label()
        Me.cmb_DatumMezoNeve = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.pnl_Intervallum.SuspendLayout()
        Me.pnl_SzamlasorszamSzerint.SuspendLayout()
        CType(Me.nud_BefejezoSzamlasorszam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nud_KezdoSzamlasorszam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_IdoszakSzerint.SuspendLayout()
        Me.pnl_PT.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pct_Key, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_Nyelv.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.pnl_Intervallum)
        Me.GroupBox1.Controls.Add(Me.lnk_UresFileLetrahozasa)
        Me.GroupBox1.Controls.Add(Me.pnl_PT)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txt_XmlFileNeve)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.txt_ForrasrendszerNeve)
        Me.GroupBox1.Controls.Add(Me.lbl_ForrasRendszer)
        Me.GroupBox1.Controls.Add(Me.txt_Adatbazis)
        Me.GroupBox1.Controls.Add(Me.lbl_Adatbazis)
        Me.GroupBox1.Controls.Add(Me.lnk_Talloz)
        Me.GroupBox1.Controls.Add(Me.lnk_ForrasFileKivalasztasa)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(558, 490)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'pnl_Intervallum
        '
        Me.pnl_Intervallum.Controls.Add(Me.cmb_DatumMezoNeve)
        Me.pnl_Intervallum.Controls.Add(Me.lbl_DatumMezoNeve)
        Me.pnl_Intervallum.Controls.Add(Me.rdo_SzamlasorszamSzerint)
        Me.pnl_Intervallum.Controls.Add(Me.pnl_SzamlasorszamSzerint)
        Me.pnl_Intervallum.Controls.Add(Me.rdo_IdoszakSzerint)
        Me.pnl_Intervallum.Controls.Add(Me.pnl_IdoszakSzerint)
        Me.pnl_Intervallum.Location = New System.Drawing.Point(24, 232)
        Me.pnl_Intervallum.Name = "pnl_Intervallum"
        Me.pnl_Intervallum.Size = New System.Drawing.Size(512, 144)
        Me.pnl_Intervallum.TabIndex = 27
        '
        'rdo_SzamlasorszamSzerint
        '
        Me.rdo_SzamlasorszamSzerint.AutoSize = True
        Me.rdo_SzamlasorszamSzerint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rdo_SzamlasorszamSzerint.Location = New System.Drawing.Point(0, 0)
        Me.rdo_SzamlasorszamSzerint.Name = "rdo_SzamlasorszamSzerint"
        Me.rdo_SzamlasorszamSzerint.Size = New System.Drawing.Size(151, 17)
        Me.rdo_SzamlasorszamSzerint.TabIndex = 6
        Me.rdo_SzamlasorszamSzerint.TabStop = True
        Me.rdo_SzamlasorszamSzerint.Text = "Számlasorszám szerint"
        Me.rdo_SzamlasorszamSzerint.UseVisualStyleBackColor = True
        '
        'pnl_SzamlasorszamSzerint
        '
        Me.pnl_SzamlasorszamSzerint.Controls.Add(Me.nud_BefejezoSzamlasorszam)
        Me.pnl_SzamlasorszamSzerint.Controls.Add(Me.nud_KezdoSzamlasorszam)
        Me.pnl_SzamlasorszamSzerint.Controls.Add(Me.Label4)
        Me.pnl_SzamlasorszamSzerint.Enabled = False
        Me.pnl_SzamlasorszamSzerint.Location = New System.Drawing.Point(16, 24)
        Me.pnl_SzamlasorszamSzerint.Name = "pnl_SzamlasorszamSzerint"
        Me.pnl_SzamlasorszamSzerint.Size = New System.Drawing.Size(232, 40)
        Me.pnl_SzamlasorszamSzerint.TabIndex = 19
        '
        'nud_BefejezoSzamlasorszam
        '
        Me.nud_BefejezoSzamlasorszam.Location = New System.Drawing.Point(112, 16)
        Me.nud_BefejezoSzamlasorszam.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.nud_BefejezoSzamlasorszam.Name = "nud_BefejezoSzamlasorszam"
        Me.nud_BefejezoSzamlasorszam.Size = New System.Drawing.Size(104, 20)
        Me.nud_BefejezoSzamlasorszam.TabIndex = 12
        '
        'nud_KezdoSzamlasorszam
        '
        Me.nud_KezdoSzamlasorszam.Location = New System.Drawing.Point(0, 16)
        Me.nud_KezdoSzamlasorszam.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.nud_KezdoSzamlasorszam.Name = "nud_KezdoSzamlasorszam"
        Me.nud_KezdoSzamlasorszam.Size = New System.Drawing.Size(104, 20)
        Me.nud_KezdoSzamlasorszam.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Kezdő és befejező sorszám:"
        '
        'rdo_IdoszakSzerint
        '
        Me.rdo_IdoszakSzerint.AutoSize = True
        Me.rdo_IdoszakSzerint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rdo_IdoszakSzerint.Location = New System.Drawing.Point(0, 72)
        Me.rdo_IdoszakSzerint.Name = "rdo_IdoszakSzerint"
        Me.rdo_IdoszakSzerint.Size = New System.Drawing.Size(110, 17)
        Me.rdo_IdoszakSzerint.TabIndex = 7
        Me.rdo_IdoszakSzerint.TabStop = True
        Me.rdo_IdoszakSzerint.Text = "Időszak szerint"
        Me.rdo_IdoszakSzerint.UseVisualStyleBackColor = True
        '
        'pnl_IdoszakSzerint
        '
        Me.pnl_IdoszakSzerint.Controls.Add(Me.Label6)
        Me.pnl_IdoszakSzerint.Controls.Add(Me.dtp_Tol)
        Me.pnl_IdoszakSzerint.Controls.Add(Me.dtp_Ig)
        Me.pnl_IdoszakSzerint.Enabled = False
        Me.pnl_IdoszakSzerint.Location = New System.Drawing.Point(16, 96)
        Me.pnl_IdoszakSzerint.Name = "pnl_IdoszakSzerint"
        Me.pnl_IdoszakSzerint.Size = New System.Drawing.Size(232, 40)
        Me.pnl_IdoszakSzerint.TabIndex = 20
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Kezdő és befejező dátum:"
        '
        'dtp_Tol
        '
        Me.dtp_Tol.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Tol.Location = New System.Drawing.Point(0, 16)
        Me.dtp_Tol.Name = "dtp_Tol"
        Me.dtp_Tol.Size = New System.Drawing.Size(104, 20)
        Me.dtp_Tol.TabIndex = 13
        '
        'dtp_Ig
        '
        Me.dtp_Ig.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtp_Ig.Location = New System.Drawing.Point(112, 16)
        Me.dtp_Ig.Name = "dtp_Ig"
        Me.dtp_Ig.Size = New System.Drawing.Size(104, 20)
        Me.dtp_Ig.TabIndex = 15
        '
        'lnk_UresFileLetrahozasa
        '
        Me.lnk_UresFileLetrahozasa.Location = New System.Drawing.Point(368, 112)
        Me.lnk_UresFileLetrahozasa.Name = "lnk_UresFileLetrahozasa"
        Me.lnk_UresFileLetrahozasa.Size = New System.Drawing.Size(164, 16)
        Me.lnk_UresFileLetrahozasa.TabIndex = 26
        Me.lnk_UresFileLetrahozasa.TabStop = True
        Me.lnk_UresFileLetrahozasa.Tag = "Create empty file"
        Me.lnk_UresFileLetrahozasa.Text = "Üres fájl létrehozása"
        Me.lnk_UresFileLetrahozasa.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lnk_UresFileLetrahozasa.Visible = False
        '
        'pnl_PT
        '
        Me.pnl_PT.Controls.Add(Me.lbl_BizonylatTomb)
        Me.pnl_PT.Controls.Add(Me.cmb_SzamlasorszamPrefix)
        Me.pnl_PT.Controls.Add(Me.cmb_BizonylatTomb)
        Me.pnl_PT.Controls.Add(Me.lbl_SzamlasorszamPrefix)
        Me.pnl_PT.Location = New System.Drawing.Point(24, 136)
        Me.pnl_PT.Name = "pnl_PT"
        Me.pnl_PT.Size = New System.Drawing.Size(512, 88)
        Me.pnl_PT.TabIndex = 25
        '
        'lbl_BizonylatTomb
        '
        Me.lbl_BizonylatTomb.AutoSize = True
        Me.lbl_BizonylatTomb.Location = New System.Drawing.Point(0, 0)
        Me.lbl_BizonylatTomb.Name = "lbl_BizonylatTomb"
        Me.lbl_BizonylatTomb.Size = New System.Drawing.Size(233, 13)
        Me.lbl_BizonylatTomb.TabIndex = 4
        Me.lbl_BizonylatTomb.Text = "Bizonylattömb (ZaldaVik MOST esetében):"
        '
        'cmb_SzamlasorszamPrefix
        '
        Me.cmb_SzamlasorszamPrefix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_SzamlasorszamPrefix.FormattingEnabled = True
        Me.cmb_SzamlasorszamPrefix.Location = New System.Drawing.Point(0, 64)
        Me.cmb_SzamlasorszamPrefix.Name = "cmb_SzamlasorszamPrefix"
        Me.cmb_SzamlasorszamPrefix.Size = New System.Drawing.Size(504, 21)
        Me.cmb_SzamlasorszamPrefix.TabIndex = 23
        '
        'cmb_BizonylatTomb
        '
        Me.cmb_BizonylatTomb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_BizonylatTomb.FormattingEnabled = True
        Me.cmb_BizonylatTomb.Location = New System.Drawing.Point(0, 16)
        Me.cmb_BizonylatTomb.Name = "cmb_BizonylatTomb"
        Me.cmb_BizonylatTomb.Size = New System.Drawing.Size(504, 21)
        Me.cmb_BizonylatTomb.TabIndex = 5
        '
        'lbl_SzamlasorszamPrefix
        '
        Me.lbl_SzamlasorszamPrefix.AutoSize = True
        Me.lbl_SzamlasorszamPrefix.Location = New System.Drawing.Point(0, 48)
        Me.lbl_SzamlasorszamPrefix.Name = "lbl_SzamlasorszamPrefix"
        Me.lbl_SzamlasorszamPrefix.Size = New System.Drawing.Size(362, 13)
        Me.lbl_SzamlasorszamPrefix.TabIndex = 22
        Me.lbl_SzamlasorszamPrefix.Text = "Sorszám prefix (ZaldaVik Számlázó és házipénztár program esetében):"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 424)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(504, 24)
        Me.Label3.TabIndex = 21
        Me.Label3.Tag = "The XML file will be create in this folder."
        Me.Label3.Text = "Az XML fájl ebben a könyvtárban és a megadott néven lesz létrehozva."
        '
        'txt_XmlFileNeve
        '
        Me.txt_XmlFileNeve.Location = New System.Drawing.Point(24, 400)
        Me.txt_XmlFileNeve.Name = "txt_XmlFileNeve"
        Me.txt_XmlFileNeve.Size = New System.Drawing.Size(504, 20)
        Me.txt_XmlFileNeve.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 384)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Tag = "Save as:"
        Me.Label5.Text = "Célállomány neve:"
        '
        'txt_ForrasrendszerNeve
        '
        Me.txt_ForrasrendszerNeve.Location = New System.Drawing.Point(24, 40)
        Me.txt_ForrasrendszerNeve.Name = "txt_ForrasrendszerNeve"
        Me.txt_ForrasrendszerNeve.ReadOnly = True
        Me.txt_ForrasrendszerNeve.Size = New System.Drawing.Size(504, 20)
        Me.txt_ForrasrendszerNeve.TabIndex = 3
        Me.txt_ForrasrendszerNeve.TabStop = False
        '
        'lbl_ForrasRendszer
        '
        Me.lbl_ForrasRendszer.AutoSize = True
        Me.lbl_ForrasRendszer.Location = New System.Drawing.Point(24, 24)
        Me.lbl_ForrasRendszer.Name = "lbl_ForrasRendszer"
        Me.lbl_ForrasRendszer.Size = New System.Drawing.Size(82, 13)
        Me.lbl_ForrasRendszer.TabIndex = 2
        Me.lbl_ForrasRendszer.Tag = "Source:"
        Me.lbl_ForrasRendszer.Text = "Forrás rendszer:"
        '
        'txt_Adatbazis
        '
        Me.txt_Adatbazis.Location = New System.Drawing.Point(24, 88)
        Me.txt_Adatbazis.Name = "txt_Adatbazis"
        Me.txt_Adatbazis.ReadOnly = True
        Me.txt_Adatbazis.Size = New System.Drawing.Size(504, 20)
        Me.txt_Adatbazis.TabIndex = 1
        Me.txt_Adatbazis.TabStop = False
        '
        'lbl_Adatbazis
        '
        Me.lbl_Adatbazis.AutoSize = True
        Me.lbl_Adatbazis.Location = New System.Drawing.Point(24, 72)
        Me.lbl_Adatbazis.Name = "lbl_Adatbazis"
        Me.lbl_Adatbazis.Size = New System.Drawing.Size(56, 13)
        Me.lbl_Adatbazis.TabIndex = 0
        Me.lbl_Adatbazis.Tag = "Database:"
        Me.lbl_Adatbazis.Text = "Adatbázis:"
        '
        'lnk_Talloz
        '
        Me.lnk_Talloz.Location = New System.Drawing.Point(424, 384)
        Me.lnk_Talloz.Name = "lnk_Talloz"
        Me.lnk_Talloz.Size = New System.Drawing.Size(100, 16)
        Me.lnk_Talloz.TabIndex = 18
        Me.lnk_Talloz.TabStop = True
        Me.lnk_Talloz.Tag = "Browse"
        Me.lnk_Talloz.Text = "Tallóz"
        Me.lnk_Talloz.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'lnk_ForrasFileKivalasztasa
        '
        Me.lnk_ForrasFileKivalasztasa.Location = New System.Drawing.Point(432, 72)
        Me.lnk_ForrasFileKivalasztasa.Name = "lnk_ForrasFileKivalasztasa"
        Me.lnk_ForrasFileKivalasztasa.Size = New System.Drawing.Size(100, 23)
        Me.lnk_ForrasFileKivalasztasa.TabIndex = 24
        Me.lnk_ForrasFileKivalasztasa.TabStop = True
        Me.lnk_ForrasFileKivalasztasa.Tag = "Select"
        Me.lnk_ForrasFileKivalasztasa.Text = "Kiválaszt"
        Me.lnk_ForrasFileKivalasztasa.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lnk_ForrasFileKivalasztasa.Visible = False
        '
        'cmd_Megsem
        '
        Me.cmd_Megsem.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmd_Megsem.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmd_Megsem.Location = New System.Drawing.Point(16, 522)
        Me.cmd_Megsem.Name = "cmd_Megsem"
        Me.cmd_Megsem.Size = New System.Drawing.Size(128, 48)
        Me.cmd_Megsem.TabIndex = 1
        Me.cmd_Megsem.Tag = "Exit"
        Me.cmd_Megsem.Text = "Kilépés"
        Me.cmd_Megsem.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.lbl_Folyamatban, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 588)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(590, 22)
        Me.StatusStrip1.TabIndex = 2
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Step = 1
        '
        'lbl_Folyamatban
        '
        Me.lbl_Folyamatban.Name = "lbl_Folyamatban"
        Me.lbl_Folyamatban.Size = New System.Drawing.Size(350, 17)
        Me.lbl_Folyamatban.Spring = True
        Me.lbl_Folyamatban.Text = "..."
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.IsLink = True
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(123, 17)
        Me.ToolStripStatusLabel1.Text = "www.vendor.example"
        Me.ToolStripStatusLabel1.ToolTipText = "Támogató webhely megnyitása."
        '
        'cmd_rendben
        '
        Me.cmd_rendben.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_rendben.Location = New System.Drawing.Point(447, 522)
        Me.cmd_rendben.Name = "cmd_rendben"
        Me.cmd_rendben.Size = New System.Drawing.Size(128, 48)
        Me.cmd_rendben.TabIndex = 3
        Me.cmd_rendben.Tag = "Save"
        Me.cmd_rendben.Text = "Export"
        Me.cmd_rendben.UseVisualStyleBackColor = True
        '
        'tmr_Load
        '
        Me.tmr_Load.Interval = 10
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'pct_Key
        '
        Me.pct_Key.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pct_Key.Image = CType(resources.GetObject("pct_Key.Image"), System.Drawing.Image)
        Me.pct_Key.Location = New System.Drawing.Point(400, 528)
        Me.pct_Key.Name = "pct_Key"
        Me.pct_Key.Size = New System.Drawing.Size(32, 32)
        Me.pct_Key.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pct_Key.TabIndex = 5
        Me.pct_Key.TabStop = False
        Me.ToolTip_BuborekTipp.SetToolTip(Me.pct_Key, "Kulcs generálás (Csak fejlesztésben)")
        Me.pct_Key.Visible = False
        '
        'pnl_Nyelv
        '
        Me.pnl_Nyelv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnl_Nyelv.Controls.Add(Me.Label1)
        Me.pnl_Nyelv.Controls.Add(Me.PictureBox2)
        Me.pnl_Nyelv.Controls.Add(Me.PictureBox1)
        Me.pnl_Nyelv.Location = New System.Drawing.Point(152, 520)
        Me.pnl_Nyelv.Name = "pnl_Nyelv"
        Me.pnl_Nyelv.Size = New System.Drawing.Size(128, 48)
        Me.pnl_Nyelv.TabIndex = 4
        Me.pnl_Nyelv.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Nyelv/Language:"
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(40, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(22, 11)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 11)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lbl_DatumMezoNeve
        '
        Me.lbl_DatumMezoNeve.AutoSize = True
        Me.lbl_DatumMezoNeve.Location = New System.Drawing.Point(264, 96)
        Me.lbl_DatumMezoNeve.Name = "lbl_DatumMezoNeve"
        Me.lbl_DatumMezoNeve.Size = New System.Drawing.Size(69, 13)
        Me.lbl_DatumMezoNeve.TabIndex = 21
        Me.lbl_DatumMezoNeve.Text = "Dátum mező:"
        '
        'cmb_DatumMezoNeve
        '
        Me.cmb_DatumMezoNeve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_DatumMezoNeve.FormattingEnabled = True
        Me.cmb_DatumMezoNeve.Items.AddRange(New Object() {"Kelt", "Teljesítés dátuma", "Kifizetetés dátuma"})
        Me.cmb_DatumMezoNeve.Location = New System.Drawing.Point(264, 112)
        Me.cmb_DatumMezoNeve.Name = "cmb_DatumMezoNeve"
        Me.cmb_DatumMezoNeve.Size = New System.Drawing.Size(208, 21)
        Me.cmb_DatumMezoNeve.TabIndex = 22
        '
        'Form1
        '
        Me.AcceptButton = Me.cmd_rendben
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmd_Megsem
        Me.ClientSize = New System.Drawing.Size(590, 610)
        Me.Controls.Add(Me.pct_Key)
        Me.Controls.Add(Me.pnl_Nyelv)
        Me.Controls.Add(Me.cmd_rendben)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.cmd_Megsem)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.pnl_Intervallum.ResumeLayout(False)
        Me.pnl_Intervallum.PerformLayout()
        Me.pnl_SzamlasorszamSzerint.ResumeLayout(False)
        Me.pnl_SzamlasorszamSzerint.PerformLayout()
        CType(Me.nud_BefejezoSzamlasorszam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nud_KezdoSzamlasorszam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_IdoszakSzerint.ResumeLayout(False)
        Me.pnl_IdoszakSzerint.PerformLayout()
        Me.pnl_PT.ResumeLayout(False)
        Me.pnl_PT.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pct_Key, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_Nyelv.ResumeLayout(False)
        Me.pnl_Nyelv.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_Megsem As System.Windows.Forms.Button
    Friend WithEvents txt_XmlFileNeve As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtp_Ig As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtp_Tol As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdo_IdoszakSzerint As System.Windows.Forms.RadioButton
    Friend WithEvents rdo_SzamlasorszamSzerint As System.Windows.Forms.RadioButton
    Friend WithEvents cmb_BizonylatTomb As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_BizonylatTomb As System.Windows.Forms.Label
    Friend WithEvents txt_ForrasrendszerNeve As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ForrasRendszer As System.Windows.Forms.Label
    Friend WithEvents txt_Adatbazis As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Adatbazis As System.Windows.Forms.Label
    Friend WithEvents lnk_Talloz As System.Windows.Forms.LinkLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cmd_rendben As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmr_Load As System.Windows.Forms.Timer
    Friend WithEvents pnl_IdoszakSzerint As System.Windows.Forms.Panel
    Friend WithEvents pnl_SzamlasorszamSzerint As System.Windows.Forms.Panel
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip_BuborekTipp As System.Windows.Forms.ToolTip
    Friend WithEvents lbl_Folyamatban As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents nud_BefejezoSzamlasorszam As System.Windows.Forms.NumericUpDown
    Friend WithEvents nud_KezdoSzamlasorszam As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmb_SzamlasorszamPrefix As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_SzamlasorszamPrefix As System.Windows.Forms.Label
    Friend WithEvents lnk_ForrasFileKivalasztasa As System.Windows.Forms.LinkLabel
    Friend WithEvents pnl_PT As System.Windows.Forms.Panel
    Friend WithEvents lnk_UresFileLetrahozasa As System.Windows.Forms.LinkLabel
    Friend WithEvents pnl_Nyelv As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnl_Intervallum As System.Windows.Forms.Panel
    Friend WithEvents pct_Key As System.Windows.Forms.PictureBox
    Friend WithEvents cmb_DatumMezoNeve As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_DatumMezoNeve As System.Windows.Forms.Label

End Class
