Option Strict On
Option Explicit On


Imports System.IO.Ports
Imports System.Data.OleDb

Partial Public Class FormWeWy
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWeWy))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CheckedListaGrup = New System.Windows.Forms.CheckedListBox()
        Me.PanelGora = New System.Windows.Forms.Panel()
        Me.PanelWysuwany = New System.Windows.Forms.Panel()
        Me.PanelWew = New System.Windows.Forms.Panel()
        Me.ButWysun = New System.Windows.Forms.Button()
        Me.ButKasujBaze = New System.Windows.Forms.Button()
        Me.ButKasujDokumenty = New System.Windows.Forms.Button()
        Me.RadioTowZGrup = New System.Windows.Forms.RadioButton()
        Me.ButWyslijZmiany = New System.Windows.Forms.Button()
        Me.ButWyslijWszystko = New System.Windows.Forms.Button()
        Me.ButSynchronizuj = New System.Windows.Forms.Button()
        Me.RadioTowWszyst = New System.Windows.Forms.RadioButton()
        Me.CheckKodyDod = New System.Windows.Forms.CheckBox()
        Me.CheckKodyKrotkie = New System.Windows.Forms.CheckBox()
        Me.CheckBezEAN = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioCom8300RS = New System.Windows.Forms.RadioButton()
        Me.RadioCom8400VCom = New System.Windows.Forms.RadioButton()
        Me.RadioCom8300Dok = New System.Windows.Forms.RadioButton()
        Me.RadioCom8400Bt = New System.Windows.Forms.RadioButton()
        Me.ButStatus = New System.Windows.Forms.Button()
        Me.ButOdbierz = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelDolny = New System.Windows.Forms.Panel()
        Me.LblRodzajTransm = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LblWersjaProgramu = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblWolnaPamiec = New System.Windows.Forms.Label()
        Me.LblIleTransakcji = New System.Windows.Forms.Label()
        Me.LblIleTowarow = New System.Windows.Forms.Label()
        Me.LblDataSystKolektora = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LblDataBazyDanychKolekt = New System.Windows.Forms.Label()
        Me.LblNumerSeryjny = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SerialPortCom = New System.IO.Ports.SerialPort(Me.components)
        Me.SplitContainerGlowny = New System.Windows.Forms.SplitContainer()
        Me.SplitContainerPromocje = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DateTimePromocjeDo = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePromocjeOd = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckTylkoAktywneProm = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DataGridViewPromocje = New System.Windows.Forms.DataGridView()
        Me.Id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Nazwa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataOd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataDo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GodzinaOd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GodzinaDo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Stan = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Wariant = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Aktywna = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ContextMenuStripTabelaPromocje = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KolumnyPromocjeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblProszeCzekac = New System.Windows.Forms.Label()
        Me.CheckOdznacz = New System.Windows.Forms.CheckBox()
        Me.CheckPotwierdzKazdaEtyk = New System.Windows.Forms.CheckBox()
        Me.DataGridViewTowary = New System.Windows.Forms.DataGridView()
        Me.GridTowaryId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridTowaryDrukuj = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GridTowaryNazwa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridTowaryCenaPromocyjna = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridTowaryKodKresk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.KodKrotki = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.JM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Przelicznik = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CenaJedn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridTowaryCenaPoPromocji = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StawkaVat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Producent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.JM2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStripTabelaTowary = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KolumnyTowaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ButDrukuj = New System.Windows.Forms.Button()
        Me.PanelGora.SuspendLayout()
        Me.PanelWysuwany.SuspendLayout()
        Me.PanelWew.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelDolny.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerGlowny, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerGlowny.Panel1.SuspendLayout()
        Me.SplitContainerGlowny.Panel2.SuspendLayout()
        Me.SplitContainerGlowny.SuspendLayout()
        CType(Me.SplitContainerPromocje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerPromocje.Panel1.SuspendLayout()
        Me.SplitContainerPromocje.Panel2.SuspendLayout()
        Me.SplitContainerPromocje.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridViewPromocje, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripTabelaPromocje.SuspendLayout()
        CType(Me.DataGridViewTowary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripTabelaTowary.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(74, 19)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(320, 16)
        Me.ProgressBar1.TabIndex = 0
        '
        'CheckedListaGrup
        '
        Me.CheckedListaGrup.CheckOnClick = True
        Me.CheckedListaGrup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListaGrup.HorizontalScrollbar = True
        Me.CheckedListaGrup.Location = New System.Drawing.Point(0, 196)
        Me.CheckedListaGrup.MultiColumn = True
        Me.CheckedListaGrup.Name = "CheckedListaGrup"
        Me.CheckedListaGrup.Size = New System.Drawing.Size(400, 292)
        Me.CheckedListaGrup.TabIndex = 1
        '
        'PanelGora
        '
        Me.PanelGora.Controls.Add(Me.PanelWysuwany)
        Me.PanelGora.Controls.Add(Me.RadioTowZGrup)
        Me.PanelGora.Controls.Add(Me.ButSynchronizuj)
        Me.PanelGora.Controls.Add(Me.RadioTowWszyst)
        Me.PanelGora.Controls.Add(Me.CheckKodyDod)
        Me.PanelGora.Controls.Add(Me.CheckKodyKrotkie)
        Me.PanelGora.Controls.Add(Me.CheckBezEAN)
        Me.PanelGora.Controls.Add(Me.Panel1)
        Me.PanelGora.Controls.Add(Me.ButStatus)
        Me.PanelGora.Controls.Add(Me.ButOdbierz)
        Me.PanelGora.Controls.Add(Me.Label2)
        Me.PanelGora.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelGora.Location = New System.Drawing.Point(0, 0)
        Me.PanelGora.Name = "PanelGora"
        Me.PanelGora.Size = New System.Drawing.Size(400, 196)
        Me.PanelGora.TabIndex = 0
        '
        'PanelWysuwany
        '
        Me.PanelWysuwany.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWysuwany.BackColor = System.Drawing.Color.Silver
        Me.PanelWysuwany.Controls.Add(Me.PanelWew)
        Me.PanelWysuwany.Location = New System.Drawing.Point(369, 6)
        Me.PanelWysuwany.Name = "PanelWysuwany"
        Me.PanelWysuwany.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelWysuwany.Size = New System.Drawing.Size(215, 186)
        Me.PanelWysuwany.TabIndex = 14
        '
        'PanelWew
        '
        Me.PanelWew.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWew.BackColor = System.Drawing.Color.White
        Me.PanelWew.Controls.Add(Me.ButWysun)
        Me.PanelWew.Controls.Add(Me.ButKasujBaze)
        Me.PanelWew.Controls.Add(Me.ButWyslijZmiany)
        Me.PanelWew.Controls.Add(Me.ButKasujDokumenty)
        Me.PanelWew.Controls.Add(Me.ButWyslijWszystko)
        Me.PanelWew.Location = New System.Drawing.Point(3, 3)
        Me.PanelWew.Name = "PanelWew"
        Me.PanelWew.Size = New System.Drawing.Size(209, 180)
        Me.PanelWew.TabIndex = 13
        '
        'ButWysun
        '
        Me.ButWysun.Location = New System.Drawing.Point(5, 70)
        Me.ButWysun.Name = "ButWysun"
        Me.ButWysun.Size = New System.Drawing.Size(15, 29)
        Me.ButWysun.TabIndex = 14
        Me.ButWysun.Text = "<"
        Me.ButWysun.UseVisualStyleBackColor = True
        '
        'ButKasujBaze
        '
        Me.ButKasujBaze.BackColor = System.Drawing.Color.Silver
        Me.ButKasujBaze.Image = CType(resources.GetObject("ButKasujBaze.Image"), System.Drawing.Image)
        Me.ButKasujBaze.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButKasujBaze.Location = New System.Drawing.Point(117, 93)
        Me.ButKasujBaze.Name = "ButKasujBaze"
        Me.ButKasujBaze.Size = New System.Drawing.Size(80, 80)
        Me.ButKasujBaze.TabIndex = 3
        Me.ButKasujBaze.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButKasujBaze.UseVisualStyleBackColor = False
        '
        'ButKasujDokumenty
        '
        Me.ButKasujDokumenty.BackColor = System.Drawing.Color.Silver
        Me.ButKasujDokumenty.Image = CType(resources.GetObject("ButKasujDokumenty.Image"), System.Drawing.Image)
        Me.ButKasujDokumenty.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButKasujDokumenty.Location = New System.Drawing.Point(31, 93)
        Me.ButKasujDokumenty.Name = "ButKasujDokumenty"
        Me.ButKasujDokumenty.Size = New System.Drawing.Size(80, 80)
        Me.ButKasujDokumenty.TabIndex = 2
        Me.ButKasujDokumenty.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButKasujDokumenty.UseVisualStyleBackColor = False
        '
        'RadioTowZGrup
        '
        Me.RadioTowZGrup.AutoSize = True
        Me.RadioTowZGrup.Location = New System.Drawing.Point(20, 144)
        Me.RadioTowZGrup.Name = "RadioTowZGrup"
        Me.RadioTowZGrup.Size = New System.Drawing.Size(108, 17)
        Me.RadioTowZGrup.TabIndex = 3
        Me.RadioTowZGrup.TabStop = True
        Me.RadioTowZGrup.Text = "z wybranych grup"
        Me.RadioTowZGrup.UseVisualStyleBackColor = True
        '
        'ButWyslijZmiany
        '
        Me.ButWyslijZmiany.BackColor = System.Drawing.Color.Silver
        Me.ButWyslijZmiany.Image = CType(resources.GetObject("ButWyslijZmiany.Image"), System.Drawing.Image)
        Me.ButWyslijZmiany.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButWyslijZmiany.Location = New System.Drawing.Point(31, 7)
        Me.ButWyslijZmiany.Name = "ButWyslijZmiany"
        Me.ButWyslijZmiany.Size = New System.Drawing.Size(80, 80)
        Me.ButWyslijZmiany.TabIndex = 0
        Me.ButWyslijZmiany.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButWyslijZmiany.UseVisualStyleBackColor = False
        '
        'ButWyslijWszystko
        '
        Me.ButWyslijWszystko.BackColor = System.Drawing.Color.Silver
        Me.ButWyslijWszystko.Image = CType(resources.GetObject("ButWyslijWszystko.Image"), System.Drawing.Image)
        Me.ButWyslijWszystko.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButWyslijWszystko.Location = New System.Drawing.Point(117, 7)
        Me.ButWyslijWszystko.Name = "ButWyslijWszystko"
        Me.ButWyslijWszystko.Size = New System.Drawing.Size(80, 80)
        Me.ButWyslijWszystko.TabIndex = 1
        Me.ButWyslijWszystko.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButWyslijWszystko.UseVisualStyleBackColor = False
        '
        'ButSynchronizuj
        '
        Me.ButSynchronizuj.BackColor = System.Drawing.Color.Silver
        Me.ButSynchronizuj.Image = CType(resources.GetObject("ButSynchronizuj.Image"), System.Drawing.Image)
        Me.ButSynchronizuj.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButSynchronizuj.Location = New System.Drawing.Point(266, 93)
        Me.ButSynchronizuj.Name = "ButSynchronizuj"
        Me.ButSynchronizuj.Size = New System.Drawing.Size(80, 80)
        Me.ButSynchronizuj.TabIndex = 2
        Me.ButSynchronizuj.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButSynchronizuj.UseVisualStyleBackColor = False
        '
        'RadioTowWszyst
        '
        Me.RadioTowWszyst.AutoSize = True
        Me.RadioTowWszyst.Location = New System.Drawing.Point(20, 124)
        Me.RadioTowWszyst.Name = "RadioTowWszyst"
        Me.RadioTowWszyst.Size = New System.Drawing.Size(108, 17)
        Me.RadioTowWszyst.TabIndex = 2
        Me.RadioTowWszyst.TabStop = True
        Me.RadioTowWszyst.Text = "z wszystkich grup"
        Me.RadioTowWszyst.UseVisualStyleBackColor = True
        '
        'CheckKodyDod
        '
        Me.CheckKodyDod.AutoSize = True
        Me.CheckKodyDod.Location = New System.Drawing.Point(159, 124)
        Me.CheckKodyDod.Name = "CheckKodyDod"
        Me.CheckKodyDod.Size = New System.Drawing.Size(79, 17)
        Me.CheckKodyDod.TabIndex = 5
        Me.CheckKodyDod.Text = "dodatkowe"
        Me.CheckKodyDod.UseVisualStyleBackColor = True
        '
        'CheckKodyKrotkie
        '
        Me.CheckKodyKrotkie.AutoSize = True
        Me.CheckKodyKrotkie.Location = New System.Drawing.Point(159, 104)
        Me.CheckKodyKrotkie.Name = "CheckKodyKrotkie"
        Me.CheckKodyKrotkie.Size = New System.Drawing.Size(58, 17)
        Me.CheckKodyKrotkie.TabIndex = 4
        Me.CheckKodyKrotkie.Text = "krótkie"
        Me.CheckKodyKrotkie.UseVisualStyleBackColor = True
        '
        'CheckBezEAN
        '
        Me.CheckBezEAN.AutoSize = True
        Me.CheckBezEAN.Location = New System.Drawing.Point(159, 144)
        Me.CheckBezEAN.Name = "CheckBezEAN"
        Me.CheckBezEAN.Size = New System.Drawing.Size(68, 17)
        Me.CheckBezEAN.TabIndex = 6
        Me.CheckBezEAN.Text = "bez EAN"
        Me.CheckBezEAN.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.RadioCom8300RS)
        Me.Panel1.Controls.Add(Me.RadioCom8400VCom)
        Me.Panel1.Controls.Add(Me.RadioCom8300Dok)
        Me.Panel1.Controls.Add(Me.RadioCom8400Bt)
        Me.Panel1.Location = New System.Drawing.Point(12, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(129, 85)
        Me.Panel1.TabIndex = 0
        '
        'RadioCom8300RS
        '
        Me.RadioCom8300RS.AutoSize = True
        Me.RadioCom8300RS.Location = New System.Drawing.Point(5, 5)
        Me.RadioCom8300RS.Name = "RadioCom8300RS"
        Me.RadioCom8300RS.Size = New System.Drawing.Size(112, 17)
        Me.RadioCom8300RS.TabIndex = 0
        Me.RadioCom8300RS.Text = "CPT-8300 RS-232"
        Me.RadioCom8300RS.UseVisualStyleBackColor = True
        '
        'RadioCom8400VCom
        '
        Me.RadioCom8400VCom.AutoSize = True
        Me.RadioCom8400VCom.Checked = True
        Me.RadioCom8400VCom.Location = New System.Drawing.Point(5, 65)
        Me.RadioCom8400VCom.Name = "RadioCom8400VCom"
        Me.RadioCom8400VCom.Size = New System.Drawing.Size(107, 17)
        Me.RadioCom8400VCom.TabIndex = 3
        Me.RadioCom8400VCom.TabStop = True
        Me.RadioCom8400VCom.Text = "CPT-8400 VCOM"
        Me.RadioCom8400VCom.UseVisualStyleBackColor = True
        '
        'RadioCom8300Dok
        '
        Me.RadioCom8300Dok.AutoSize = True
        Me.RadioCom8300Dok.Location = New System.Drawing.Point(5, 25)
        Me.RadioCom8300Dok.Name = "RadioCom8300Dok"
        Me.RadioCom8300Dok.Size = New System.Drawing.Size(113, 17)
        Me.RadioCom8300Dok.TabIndex = 1
        Me.RadioCom8300Dok.Text = "CPT-8300 DOK-IR"
        Me.RadioCom8300Dok.UseVisualStyleBackColor = True
        '
        'RadioCom8400Bt
        '
        Me.RadioCom8400Bt.AutoSize = True
        Me.RadioCom8400Bt.Location = New System.Drawing.Point(5, 45)
        Me.RadioCom8400Bt.Name = "RadioCom8400Bt"
        Me.RadioCom8400Bt.Size = New System.Drawing.Size(121, 17)
        Me.RadioCom8400Bt.TabIndex = 2
        Me.RadioCom8400Bt.Text = "CPT-8400 Bluetooth"
        Me.RadioCom8400Bt.UseVisualStyleBackColor = True
        '
        'ButStatus
        '
        Me.ButStatus.BackColor = System.Drawing.Color.Silver
        Me.ButStatus.Image = CType(resources.GetObject("ButStatus.Image"), System.Drawing.Image)
        Me.ButStatus.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButStatus.Location = New System.Drawing.Point(177, 7)
        Me.ButStatus.Name = "ButStatus"
        Me.ButStatus.Size = New System.Drawing.Size(80, 80)
        Me.ButStatus.TabIndex = 0
        Me.ButStatus.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButStatus.UseVisualStyleBackColor = False
        '
        'ButOdbierz
        '
        Me.ButOdbierz.BackColor = System.Drawing.Color.Silver
        Me.ButOdbierz.Image = CType(resources.GetObject("ButOdbierz.Image"), System.Drawing.Image)
        Me.ButOdbierz.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButOdbierz.Location = New System.Drawing.Point(266, 7)
        Me.ButOdbierz.Name = "ButOdbierz"
        Me.ButOdbierz.Size = New System.Drawing.Size(80, 80)
        Me.ButOdbierz.TabIndex = 1
        Me.ButOdbierz.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButOdbierz.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Wysyłaj kody::"
        '
        'PanelDolny
        '
        Me.PanelDolny.Controls.Add(Me.LblRodzajTransm)
        Me.PanelDolny.Controls.Add(Me.GroupBox1)
        Me.PanelDolny.Controls.Add(Me.PictureBox1)
        Me.PanelDolny.Controls.Add(Me.ProgressBar1)
        Me.PanelDolny.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDolny.Location = New System.Drawing.Point(0, 488)
        Me.PanelDolny.Name = "PanelDolny"
        Me.PanelDolny.Size = New System.Drawing.Size(400, 135)
        Me.PanelDolny.TabIndex = 2
        '
        'LblRodzajTransm
        '
        Me.LblRodzajTransm.AutoSize = True
        Me.LblRodzajTransm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblRodzajTransm.Location = New System.Drawing.Point(76, 2)
        Me.LblRodzajTransm.Name = "LblRodzajTransm"
        Me.LblRodzajTransm.Size = New System.Drawing.Size(96, 13)
        Me.LblRodzajTransm.TabIndex = 9
        Me.LblRodzajTransm.Text = "Odbieranie danych"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblWersjaProgramu)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.LblWolnaPamiec)
        Me.GroupBox1.Controls.Add(Me.LblIleTransakcji)
        Me.GroupBox1.Controls.Add(Me.LblIleTowarow)
        Me.GroupBox1.Controls.Add(Me.LblDataSystKolektora)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.LblDataBazyDanychKolekt)
        Me.GroupBox1.Controls.Add(Me.LblNumerSeryjny)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 44)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(391, 88)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Podłączony kolektor"
        '
        'LblWersjaProgramu
        '
        Me.LblWersjaProgramu.AutoSize = True
        Me.LblWersjaProgramu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblWersjaProgramu.Location = New System.Drawing.Point(103, 35)
        Me.LblWersjaProgramu.Name = "LblWersjaProgramu"
        Me.LblWersjaProgramu.Size = New System.Drawing.Size(19, 13)
        Me.LblWersjaProgramu.TabIndex = 1
        Me.LblWersjaProgramu.Text = "---"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(239, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(78, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Wolna pamięć:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(239, 50)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Liczba transakcji:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Wersja programu:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(239, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Liczba towarów:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 65)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(88, 13)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Data systemowa:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Data bazy danych:"
        '
        'LblWolnaPamiec
        '
        Me.LblWolnaPamiec.AutoSize = True
        Me.LblWolnaPamiec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblWolnaPamiec.Location = New System.Drawing.Point(329, 20)
        Me.LblWolnaPamiec.Name = "LblWolnaPamiec"
        Me.LblWolnaPamiec.Size = New System.Drawing.Size(19, 13)
        Me.LblWolnaPamiec.TabIndex = 1
        Me.LblWolnaPamiec.Text = "---"
        '
        'LblIleTransakcji
        '
        Me.LblIleTransakcji.AutoSize = True
        Me.LblIleTransakcji.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblIleTransakcji.Location = New System.Drawing.Point(329, 50)
        Me.LblIleTransakcji.Name = "LblIleTransakcji"
        Me.LblIleTransakcji.Size = New System.Drawing.Size(19, 13)
        Me.LblIleTransakcji.TabIndex = 1
        Me.LblIleTransakcji.Text = "---"
        '
        'LblIleTowarow
        '
        Me.LblIleTowarow.AutoSize = True
        Me.LblIleTowarow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblIleTowarow.Location = New System.Drawing.Point(329, 35)
        Me.LblIleTowarow.Name = "LblIleTowarow"
        Me.LblIleTowarow.Size = New System.Drawing.Size(19, 13)
        Me.LblIleTowarow.TabIndex = 1
        Me.LblIleTowarow.Text = "---"
        '
        'LblDataSystKolektora
        '
        Me.LblDataSystKolektora.AutoSize = True
        Me.LblDataSystKolektora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDataSystKolektora.Location = New System.Drawing.Point(103, 65)
        Me.LblDataSystKolektora.Name = "LblDataSystKolektora"
        Me.LblDataSystKolektora.Size = New System.Drawing.Size(19, 13)
        Me.LblDataSystKolektora.TabIndex = 1
        Me.LblDataSystKolektora.Text = "---"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Numer seryjny:"
        '
        'LblDataBazyDanychKolekt
        '
        Me.LblDataBazyDanychKolekt.AutoSize = True
        Me.LblDataBazyDanychKolekt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDataBazyDanychKolekt.Location = New System.Drawing.Point(103, 50)
        Me.LblDataBazyDanychKolekt.Name = "LblDataBazyDanychKolekt"
        Me.LblDataBazyDanychKolekt.Size = New System.Drawing.Size(19, 13)
        Me.LblDataBazyDanychKolekt.TabIndex = 1
        Me.LblDataBazyDanychKolekt.Text = "---"
        '
        'LblNumerSeryjny
        '
        Me.LblNumerSeryjny.AutoSize = True
        Me.LblNumerSeryjny.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblNumerSeryjny.Location = New System.Drawing.Point(103, 20)
        Me.LblNumerSeryjny.Name = "LblNumerSeryjny"
        Me.LblNumerSeryjny.Size = New System.Drawing.Size(19, 13)
        Me.LblNumerSeryjny.TabIndex = 1
        Me.LblNumerSeryjny.Text = "---"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'SerialPortCom
        '
        Me.SerialPortCom.BaudRate = 115200
        Me.SerialPortCom.PortName = "COM5"
        Me.SerialPortCom.RtsEnable = True
        '
        'SplitContainerGlowny
        '
        Me.SplitContainerGlowny.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerGlowny.Location = New System.Drawing.Point(12, 12)
        Me.SplitContainerGlowny.Name = "SplitContainerGlowny"
        '
        'SplitContainerGlowny.Panel1
        '
        Me.SplitContainerGlowny.Panel1.Controls.Add(Me.CheckedListaGrup)
        Me.SplitContainerGlowny.Panel1.Controls.Add(Me.PanelGora)
        Me.SplitContainerGlowny.Panel1.Controls.Add(Me.PanelDolny)
        Me.SplitContainerGlowny.Panel1MinSize = 400
        '
        'SplitContainerGlowny.Panel2
        '
        Me.SplitContainerGlowny.Panel2.Controls.Add(Me.SplitContainerPromocje)
        Me.SplitContainerGlowny.Panel2MinSize = 0
        Me.SplitContainerGlowny.Size = New System.Drawing.Size(1483, 623)
        Me.SplitContainerGlowny.SplitterDistance = 400
        Me.SplitContainerGlowny.TabIndex = 5
        '
        'SplitContainerPromocje
        '
        Me.SplitContainerPromocje.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerPromocje.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerPromocje.Name = "SplitContainerPromocje"
        '
        'SplitContainerPromocje.Panel1
        '
        Me.SplitContainerPromocje.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainerPromocje.Panel1.Controls.Add(Me.DataGridViewPromocje)
        Me.SplitContainerPromocje.Panel1MinSize = 340
        '
        'SplitContainerPromocje.Panel2
        '
        Me.SplitContainerPromocje.Panel2.Controls.Add(Me.LblProszeCzekac)
        Me.SplitContainerPromocje.Panel2.Controls.Add(Me.CheckOdznacz)
        Me.SplitContainerPromocje.Panel2.Controls.Add(Me.CheckPotwierdzKazdaEtyk)
        Me.SplitContainerPromocje.Panel2.Controls.Add(Me.DataGridViewTowary)
        Me.SplitContainerPromocje.Panel2.Controls.Add(Me.ButDrukuj)
        Me.SplitContainerPromocje.Size = New System.Drawing.Size(1079, 623)
        Me.SplitContainerPromocje.SplitterDistance = 549
        Me.SplitContainerPromocje.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DateTimePromocjeDo)
        Me.GroupBox2.Controls.Add(Me.DateTimePromocjeOd)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.CheckTylkoAktywneProm)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(314, 76)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Promocje"
        '
        'DateTimePromocjeDo
        '
        Me.DateTimePromocjeDo.Location = New System.Drawing.Point(45, 45)
        Me.DateTimePromocjeDo.Name = "DateTimePromocjeDo"
        Me.DateTimePromocjeDo.Size = New System.Drawing.Size(151, 20)
        Me.DateTimePromocjeDo.TabIndex = 3
        '
        'DateTimePromocjeOd
        '
        Me.DateTimePromocjeOd.Location = New System.Drawing.Point(45, 19)
        Me.DateTimePromocjeOd.Name = "DateTimePromocjeOd"
        Me.DateTimePromocjeOd.Size = New System.Drawing.Size(151, 20)
        Me.DateTimePromocjeOd.TabIndex = 3
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 49)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(21, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Do"
        '
        'CheckTylkoAktywneProm
        '
        Me.CheckTylkoAktywneProm.AutoSize = True
        Me.CheckTylkoAktywneProm.Location = New System.Drawing.Point(211, 31)
        Me.CheckTylkoAktywneProm.Name = "CheckTylkoAktywneProm"
        Me.CheckTylkoAktywneProm.Size = New System.Drawing.Size(95, 17)
        Me.CheckTylkoAktywneProm.TabIndex = 2
        Me.CheckTylkoAktywneProm.Text = "Tylko aktywne"
        Me.CheckTylkoAktywneProm.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Od"
        '
        'DataGridViewPromocje
        '
        Me.DataGridViewPromocje.AllowUserToAddRows = False
        Me.DataGridViewPromocje.AllowUserToDeleteRows = False
        Me.DataGridViewPromocje.AllowUserToOrderColumns = True
        Me.DataGridViewPromocje.AllowUserToResizeRows = False
        Me.DataGridViewPromocje.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewPromocje.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridViewPromocje.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewPromocje.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewPromocje.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPromocje.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Id, Me.Nazwa, Me.DataOd, Me.DataDo, Me.GodzinaOd, Me.GodzinaDo, Me.Stan, Me.Wariant, Me.Aktywna})
        Me.DataGridViewPromocje.ContextMenuStrip = Me.ContextMenuStripTabelaPromocje
        Me.DataGridViewPromocje.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridViewPromocje.Location = New System.Drawing.Point(10, 95)
        Me.DataGridViewPromocje.MultiSelect = False
        Me.DataGridViewPromocje.Name = "DataGridViewPromocje"
        Me.DataGridViewPromocje.ReadOnly = True
        Me.DataGridViewPromocje.RowHeadersVisible = False
        Me.DataGridViewPromocje.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPromocje.Size = New System.Drawing.Size(536, 525)
        Me.DataGridViewPromocje.TabIndex = 1
        '
        'Id
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Id.DefaultCellStyle = DataGridViewCellStyle8
        Me.Id.HeaderText = "Id"
        Me.Id.Name = "Id"
        Me.Id.ReadOnly = True
        Me.Id.Visible = False
        '
        'Nazwa
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Nazwa.DefaultCellStyle = DataGridViewCellStyle9
        Me.Nazwa.HeaderText = "Nazwa"
        Me.Nazwa.Name = "Nazwa"
        Me.Nazwa.ReadOnly = True
        Me.Nazwa.Width = 200
        '
        'DataOd
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataOd.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataOd.HeaderText = "Data od"
        Me.DataOd.Name = "DataOd"
        Me.DataOd.ReadOnly = True
        Me.DataOd.Width = 70
        '
        'DataDo
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataDo.DefaultCellStyle = DataGridViewCellStyle11
        Me.DataDo.HeaderText = "Data do"
        Me.DataDo.Name = "DataDo"
        Me.DataDo.ReadOnly = True
        Me.DataDo.Width = 70
        '
        'GodzinaOd
        '
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GodzinaOd.DefaultCellStyle = DataGridViewCellStyle12
        Me.GodzinaOd.HeaderText = "Godzina od"
        Me.GodzinaOd.Name = "GodzinaOd"
        Me.GodzinaOd.ReadOnly = True
        Me.GodzinaOd.Width = 50
        '
        'GodzinaDo
        '
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.GodzinaDo.DefaultCellStyle = DataGridViewCellStyle13
        Me.GodzinaDo.HeaderText = "Godzina do"
        Me.GodzinaDo.Name = "GodzinaDo"
        Me.GodzinaDo.ReadOnly = True
        Me.GodzinaDo.Width = 50
        '
        'Stan
        '
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Stan.DefaultCellStyle = DataGridViewCellStyle14
        Me.Stan.HeaderText = "Stan"
        Me.Stan.Name = "Stan"
        Me.Stan.ReadOnly = True
        Me.Stan.Width = 70
        '
        'Wariant
        '
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Wariant.DefaultCellStyle = DataGridViewCellStyle15
        Me.Wariant.HeaderText = "Wariant"
        Me.Wariant.Name = "Wariant"
        Me.Wariant.ReadOnly = True
        Me.Wariant.Width = 70
        '
        'Aktywna
        '
        Me.Aktywna.HeaderText = "Aktywna"
        Me.Aktywna.Name = "Aktywna"
        Me.Aktywna.ReadOnly = True
        Me.Aktywna.Width = 50
        '
        'ContextMenuStripTabelaPromocje
        '
        Me.ContextMenuStripTabelaPromocje.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KolumnyPromocjeToolStripMenuItem})
        Me.ContextMenuStripTabelaPromocje.Name = "ContextMenuStripTabela"
        Me.ContextMenuStripTabelaPromocje.Size = New System.Drawing.Size(123, 26)
        '
        'KolumnyPromocjeToolStripMenuItem
        '
        Me.KolumnyPromocjeToolStripMenuItem.Name = "KolumnyPromocjeToolStripMenuItem"
        Me.KolumnyPromocjeToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.KolumnyPromocjeToolStripMenuItem.Text = "Kolumny"
        '
        'LblProszeCzekac
        '
        Me.LblProszeCzekac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblProszeCzekac.AutoSize = True
        Me.LblProszeCzekac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblProszeCzekac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblProszeCzekac.Location = New System.Drawing.Point(285, 582)
        Me.LblProszeCzekac.Name = "LblProszeCzekac"
        Me.LblProszeCzekac.Size = New System.Drawing.Size(111, 15)
        Me.LblProszeCzekac.TabIndex = 4
        Me.LblProszeCzekac.Text = "Proszę czekać..."
        Me.LblProszeCzekac.Visible = False
        '
        'CheckOdznacz
        '
        Me.CheckOdznacz.AutoSize = True
        Me.CheckOdznacz.Checked = True
        Me.CheckOdznacz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckOdznacz.Location = New System.Drawing.Point(14, 12)
        Me.CheckOdznacz.Name = "CheckOdznacz"
        Me.CheckOdznacz.Size = New System.Drawing.Size(116, 17)
        Me.CheckOdznacz.TabIndex = 3
        Me.CheckOdznacz.Text = "Odznacz wszystkie"
        Me.CheckOdznacz.UseVisualStyleBackColor = True
        '
        'CheckPotwierdzKazdaEtyk
        '
        Me.CheckPotwierdzKazdaEtyk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckPotwierdzKazdaEtyk.AutoSize = True
        Me.CheckPotwierdzKazdaEtyk.Location = New System.Drawing.Point(91, 574)
        Me.CheckPotwierdzKazdaEtyk.Name = "CheckPotwierdzKazdaEtyk"
        Me.CheckPotwierdzKazdaEtyk.Size = New System.Drawing.Size(169, 30)
        Me.CheckPotwierdzKazdaEtyk.TabIndex = 2
        Me.CheckPotwierdzKazdaEtyk.Text = "Potwierdzaj każdą etykietę" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Używać p" & _
            "rzy ciągłym papierze"
        Me.CheckPotwierdzKazdaEtyk.UseVisualStyleBackColor = True
        '
        'DataGridViewTowary
        '
        Me.DataGridViewTowary.AllowUserToAddRows = False
        Me.DataGridViewTowary.AllowUserToDeleteRows = False
        Me.DataGridViewTowary.AllowUserToOrderColumns = True
        Me.DataGridViewTowary.AllowUserToResizeRows = False
        Me.DataGridViewTowary.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewTowary.BackgroundColor = System.Drawing.SystemColors.Window
        Me.DataGridViewTowary.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTowary.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTowary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTowary.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GridTowaryId, Me.GridTowaryDrukuj, Me.GridTowaryNazwa, Me.GridTowaryCenaPromocyjna, Me.GridTowaryKodKresk, Me.KodKrotki, Me.JM, Me.Przelicznik, Me.CenaJedn, Me.GridTowaryCenaPoPromocji, Me.StawkaVat, Me.Producent, Me.JM2})
        Me.DataGridViewTowary.ContextMenuStrip = Me.ContextMenuStripTabelaTowary
        Me.DataGridViewTowary.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DataGridViewTowary.Location = New System.Drawing.Point(3, 41)
        Me.DataGridViewTowary.MultiSelect = False
        Me.DataGridViewTowary.Name = "DataGridViewTowary"
        Me.DataGridViewTowary.RowHeadersVisible = False
        Me.DataGridViewTowary.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewTowary.Size = New System.Drawing.Size(520, 521)
        Me.DataGridViewTowary.TabIndex = 1
        '
        'GridTowaryId
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GridTowaryId.DefaultCellStyle = DataGridViewCellStyle3
        Me.GridTowaryId.FillWeight = 50.0!
        Me.GridTowaryId.HeaderText = "Id"
        Me.GridTowaryId.Name = "GridTowaryId"
        Me.GridTowaryId.ReadOnly = True
        Me.GridTowaryId.Visible = False
        Me.GridTowaryId.Width = 50
        '
        'GridTowaryDrukuj
        '
        Me.GridTowaryDrukuj.FillWeight = 50.0!
        Me.GridTowaryDrukuj.HeaderText = "Drukuj"
        Me.GridTowaryDrukuj.Name = "GridTowaryDrukuj"
        Me.GridTowaryDrukuj.Width = 50
        '
        'GridTowaryNazwa
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GridTowaryNazwa.DefaultCellStyle = DataGridViewCellStyle4
        Me.GridTowaryNazwa.FillWeight = 220.0!
        Me.GridTowaryNazwa.HeaderText = "Nazwa"
        Me.GridTowaryNazwa.Name = "GridTowaryNazwa"
        Me.GridTowaryNazwa.ReadOnly = True
        Me.GridTowaryNazwa.Width = 220
        '
        'GridTowaryCenaPromocyjna
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.GridTowaryCenaPromocyjna.DefaultCellStyle = DataGridViewCellStyle5
        Me.GridTowaryCenaPromocyjna.HeaderText = "Cena promocyjna"
        Me.GridTowaryCenaPromocyjna.Name = "GridTowaryCenaPromocyjna"
        Me.GridTowaryCenaPromocyjna.ReadOnly = True
        Me.GridTowaryCenaPromocyjna.Width = 80
        '
        'GridTowaryKodKresk
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.GridTowaryKodKresk.DefaultCellStyle = DataGridViewCellStyle6
        Me.GridTowaryKodKresk.HeaderText = "Kod kreskowy"
        Me.GridTowaryKodKresk.Name = "GridTowaryKodKresk"
        Me.GridTowaryKodKresk.ReadOnly = True
        '
        'KodKrotki
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.KodKrotki.DefaultCellStyle = DataGridViewCellStyle7
        Me.KodKrotki.HeaderText = "Kod krótki"
        Me.KodKrotki.Name = "KodKrotki"
        Me.KodKrotki.ReadOnly = True
        Me.KodKrotki.Width = 70
        '
        'JM
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.JM.DefaultCellStyle = DataGridViewCellStyle16
        Me.JM.HeaderText = "J.m."
        Me.JM.Name = "JM"
        Me.JM.ReadOnly = True
        Me.JM.Width = 50
        '
        'Przelicznik
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Przelicznik.DefaultCellStyle = DataGridViewCellStyle17
        Me.Przelicznik.HeaderText = "Przelicznik"
        Me.Przelicznik.Name = "Przelicznik"
        Me.Przelicznik.ReadOnly = True
        Me.Przelicznik.Width = 70
        '
        'CenaJedn
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.CenaJedn.DefaultCellStyle = DataGridViewCellStyle18
        Me.CenaJedn.HeaderText = "Cena jedn."
        Me.CenaJedn.Name = "CenaJedn"
        Me.CenaJedn.ReadOnly = True
        Me.CenaJedn.Width = 70
        '
        'GridTowaryCenaPoPromocji
        '
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.GridTowaryCenaPoPromocji.DefaultCellStyle = DataGridViewCellStyle19
        Me.GridTowaryCenaPoPromocji.HeaderText = "Cena po promocji"
        Me.GridTowaryCenaPoPromocji.Name = "GridTowaryCenaPoPromocji"
        Me.GridTowaryCenaPoPromocji.ReadOnly = True
        Me.GridTowaryCenaPoPromocji.Width = 70
        '
        'StawkaVat
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.StawkaVat.DefaultCellStyle = DataGridViewCellStyle20
        Me.StawkaVat.HeaderText = "Stawka VAT"
        Me.StawkaVat.Name = "StawkaVat"
        Me.StawkaVat.ReadOnly = True
        Me.StawkaVat.Width = 50
        '
        'Producent
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Producent.DefaultCellStyle = DataGridViewCellStyle21
        Me.Producent.HeaderText = "Producent"
        Me.Producent.Name = "Producent"
        Me.Producent.ReadOnly = True
        '
        'JM2
        '
        Me.JM2.HeaderText = "JM2"
        Me.JM2.Name = "JM2"
        Me.JM2.ReadOnly = True
        Me.JM2.Width = 50
        '
        'ContextMenuStripTabelaTowary
        '
        Me.ContextMenuStripTabelaTowary.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KolumnyTowaryToolStripMenuItem})
        Me.ContextMenuStripTabelaTowary.Name = "ContextMenuStripTabela"
        Me.ContextMenuStripTabelaTowary.Size = New System.Drawing.Size(123, 26)
        '
        'KolumnyTowaryToolStripMenuItem
        '
        Me.KolumnyTowaryToolStripMenuItem.Name = "KolumnyTowaryToolStripMenuItem"
        Me.KolumnyTowaryToolStripMenuItem.Size = New System.Drawing.Size(122, 22)
        Me.KolumnyTowaryToolStripMenuItem.Text = "Kolumny"
        '
        'ButDrukuj
        '
        Me.ButDrukuj.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButDrukuj.BackColor = System.Drawing.Color.Silver
        Me.ButDrukuj.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButDrukuj.Location = New System.Drawing.Point(14, 568)
        Me.ButDrukuj.Name = "ButDrukuj"
        Me.ButDrukuj.Size = New System.Drawing.Size(65, 42)
        Me.ButDrukuj.TabIndex = 0
        Me.ButDrukuj.Text = "Drukuj"
        Me.ButDrukuj.UseVisualStyleBackColor = False
        '
        'FormWeWy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1507, 647)
        Me.Controls.Add(Me.SplitContainerGlowny)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(450, 480)
        Me.Name = "FormWeWy"
        Me.Padding = New System.Windows.Forms.Padding(12)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Komunikacja z kolektorem"
        Me.PanelGora.ResumeLayout(False)
        Me.PanelGora.PerformLayout()
        Me.PanelWysuwany.ResumeLayout(False)
        Me.PanelWew.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelDolny.ResumeLayout(False)
        Me.PanelDolny.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerGlowny.Panel1.ResumeLayout(False)
        Me.SplitContainerGlowny.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerGlowny, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerGlowny.ResumeLayout(False)
        Me.SplitContainerPromocje.Panel1.ResumeLayout(False)
        Me.SplitContainerPromocje.Panel2.ResumeLayout(False)
        Me.SplitContainerPromocje.Panel2.PerformLayout()
        CType(Me.SplitContainerPromocje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerPromocje.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DataGridViewPromocje, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripTabelaPromocje.ResumeLayout(False)
        CType(Me.DataGridViewTowary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripTabelaTowary.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
