<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormKonfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButWskazKatalogTransmisjiZKolektorem As System.Windows.Forms.Button
    Friend WithEvents TextKatalogTransmisjiZKolektorem As System.Windows.Forms.TextBox
    Friend WithEvents CheckUsuniete As System.Windows.Forms.CheckBox
    Friend WithEvents ButWskazBaze As System.Windows.Forms.Button
    Friend WithEvents TextBazaKCFirma As System.Windows.Forms.TextBox
    Friend WithEvents GroupOpcje As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBezEAN As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumerCom8400Bt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents NumerCom8400VCom As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumerCom8300Dok As System.Windows.Forms.NumericUpDown
    Friend WithEvents RadioCom8300RS As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8300Dok As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8400Bt As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8400VCom As System.Windows.Forms.RadioButton
    Friend WithEvents CheckKasujBezPytania As System.Windows.Forms.CheckBox
    Friend WithEvents ButAnuluj As System.Windows.Forms.Button
    Friend WithEvents ButZapisz As System.Windows.Forms.Button
    Friend WithEvents GroupCom As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButTestCom As System.Windows.Forms.Button
    Friend WithEvents SerialPortCom As System.IO.Ports.SerialPort
    Friend WithEvents NumerCom8300RS As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextUser As System.Windows.Forms.TextBox
    Friend WithEvents PanelGrupy As System.Windows.Forms.Panel
    Friend WithEvents PanelGora As System.Windows.Forms.Panel
    Friend WithEvents PanelDol As System.Windows.Forms.Panel
    Friend WithEvents CheckedListaGrup As System.Windows.Forms.CheckedListBox
    Friend WithEvents RadioTowZGrup As System.Windows.Forms.RadioButton
    Friend WithEvents RadioTowWszyst As System.Windows.Forms.RadioButton
    Friend WithEvents CheckKodyDod As System.Windows.Forms.CheckBox
    Friend WithEvents CheckKodyKrotkie As System.Windows.Forms.CheckBox
    Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
    Friend WithEvents TextPass As System.Windows.Forms.TextBox
    Friend WithEvents ButWskazKatalogPlikow As System.Windows.Forms.Button
    Friend WithEvents TextKatalogDlaPlikow As System.Windows.Forms.TextBox
    Friend WithEvents GroupKatalog As System.Windows.Forms.GroupBox
    Friend WithEvents CheckKompTransmis As System.Windows.Forms.CheckBox
    Friend WithEvents ButTest As System.Windows.Forms.Button
    Friend WithEvents GroupWysylajKody As System.Windows.Forms.GroupBox
    Friend WithEvents LabelUser As System.Windows.Forms.Label
    Friend WithEvents LabelPass As System.Windows.Forms.Label
    Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckLSP As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormKonfig))
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.ButZapisz = New System.Windows.Forms.Button()
        Me.TextUser = New System.Windows.Forms.TextBox()
        Me.GroupDB = New System.Windows.Forms.GroupBox()
        Me.ButWskazBaze = New System.Windows.Forms.Button()
        Me.TextBazaKCFirma = New System.Windows.Forms.TextBox()
        Me.LabelUser = New System.Windows.Forms.Label()
        Me.LabelPass = New System.Windows.Forms.Label()
        Me.TextPass = New System.Windows.Forms.TextBox()
        Me.GroupKatalog = New System.Windows.Forms.GroupBox()
        Me.ButWskazKatalogPlikow = New System.Windows.Forms.Button()
        Me.TextKatalogDlaPlikow = New System.Windows.Forms.TextBox()
        Me.CheckKompTransmis = New System.Windows.Forms.CheckBox()
        Me.CheckKasujBezPytania = New System.Windows.Forms.CheckBox()
        Me.CheckUsuniete = New System.Windows.Forms.CheckBox()
        Me.ButTest = New System.Windows.Forms.Button()
        Me.GroupWysylajKody = New System.Windows.Forms.GroupBox()
        Me.RadioTowZGrup = New System.Windows.Forms.RadioButton()
        Me.RadioTowWszyst = New System.Windows.Forms.RadioButton()
        Me.CheckKodyDod = New System.Windows.Forms.CheckBox()
        Me.CheckKodyKrotkie = New System.Windows.Forms.CheckBox()
        Me.CheckBezEAN = New System.Windows.Forms.CheckBox()
        Me.PanelGrupy = New System.Windows.Forms.Panel()
        Me.CheckedListaGrup = New System.Windows.Forms.CheckedListBox()
        Me.PanelGora = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButWskazKatalogTransmisjiZKolektorem = New System.Windows.Forms.Button()
        Me.TextKatalogTransmisjiZKolektorem = New System.Windows.Forms.TextBox()
        Me.GroupCom = New System.Windows.Forms.GroupBox()
        Me.RadioCom8300RS = New System.Windows.Forms.RadioButton()
        Me.RadioCom8300Dok = New System.Windows.Forms.RadioButton()
        Me.RadioCom8400Bt = New System.Windows.Forms.RadioButton()
        Me.RadioCom8400VCom = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumerCom8400Bt = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.NumerCom8400VCom = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumerCom8300Dok = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumerCom8300RS = New System.Windows.Forms.NumericUpDown()
        Me.GroupOpcje = New System.Windows.Forms.GroupBox()
        Me.PanelDol = New System.Windows.Forms.Panel()
        Me.ButTestCom = New System.Windows.Forms.Button()
        Me.LblProszeCzekac = New System.Windows.Forms.Label()
        Me.SerialPortCom = New System.IO.Ports.SerialPort(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckLSP = New System.Windows.Forms.CheckBox()
        Me.GroupDB.SuspendLayout()
        Me.GroupKatalog.SuspendLayout()
        Me.GroupWysylajKody.SuspendLayout()
        Me.PanelGrupy.SuspendLayout()
        Me.PanelGora.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupCom.SuspendLayout()
        CType(Me.NumerCom8400Bt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumerCom8400VCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumerCom8300Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumerCom8300RS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupOpcje.SuspendLayout()
        Me.PanelDol.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.Location = New System.Drawing.Point(808, 8)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 3
        Me.ButAnuluj.Text = "Anuluj"
        '
        'ButZapisz
        '
        Me.ButZapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButZapisz.Location = New System.Drawing.Point(720, 8)
        Me.ButZapisz.Name = "ButZapisz"
        Me.ButZapisz.Size = New System.Drawing.Size(75, 23)
        Me.ButZapisz.TabIndex = 2
        Me.ButZapisz.Text = "Zapisz"
        '
        'TextUser
        '
        Me.TextUser.Location = New System.Drawing.Point(95, 69)
        Me.TextUser.Name = "TextUser"
        Me.TextUser.Size = New System.Drawing.Size(133, 20)
        Me.TextUser.TabIndex = 3
        Me.TextUser.Text = "Admin"
        '
        'GroupDB
        '
        Me.GroupDB.Controls.Add(Me.ButWskazBaze)
        Me.GroupDB.Controls.Add(Me.TextBazaKCFirma)
        Me.GroupDB.Controls.Add(Me.LabelUser)
        Me.GroupDB.Controls.Add(Me.LabelPass)
        Me.GroupDB.Controls.Add(Me.TextPass)
        Me.GroupDB.Controls.Add(Me.TextUser)
        Me.GroupDB.Location = New System.Drawing.Point(3, 106)
        Me.GroupDB.Name = "GroupDB"
        Me.GroupDB.Size = New System.Drawing.Size(455, 101)
        Me.GroupDB.TabIndex = 2
        Me.GroupDB.TabStop = False
        Me.GroupDB.Text = "&Lokalizacja bazy danych:"
        '
        'ButWskazBaze
        '
        Me.ButWskazBaze.BackColor = System.Drawing.Color.White
        Me.ButWskazBaze.Image = CType(resources.GetObject("ButWskazBaze.Image"), System.Drawing.Image)
        Me.ButWskazBaze.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWskazBaze.Location = New System.Drawing.Point(342, 19)
        Me.ButWskazBaze.Name = "ButWskazBaze"
        Me.ButWskazBaze.Size = New System.Drawing.Size(80, 40)
        Me.ButWskazBaze.TabIndex = 1
        Me.ButWskazBaze.Text = "Wskaż"
        Me.ButWskazBaze.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButWskazBaze.UseVisualStyleBackColor = False
        '
        'TextBazaKCFirma
        '
        Me.TextBazaKCFirma.Location = New System.Drawing.Point(24, 28)
        Me.TextBazaKCFirma.Name = "TextBazaKCFirma"
        Me.TextBazaKCFirma.Size = New System.Drawing.Size(310, 20)
        Me.TextBazaKCFirma.TabIndex = 0
        '
        'LabelUser
        '
        Me.LabelUser.AutoSize = True
        Me.LabelUser.Location = New System.Drawing.Point(27, 72)
        Me.LabelUser.Name = "LabelUser"
        Me.LabelUser.Size = New System.Drawing.Size(62, 13)
        Me.LabelUser.TabIndex = 2
        Me.LabelUser.Text = "Użytkownik"
        '
        'LabelPass
        '
        Me.LabelPass.AutoSize = True
        Me.LabelPass.Location = New System.Drawing.Point(261, 72)
        Me.LabelPass.Name = "LabelPass"
        Me.LabelPass.Size = New System.Drawing.Size(36, 13)
        Me.LabelPass.TabIndex = 4
        Me.LabelPass.Text = "Hasło"
        '
        'TextPass
        '
        Me.TextPass.Location = New System.Drawing.Point(303, 69)
        Me.TextPass.Name = "TextPass"
        Me.TextPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPass.Size = New System.Drawing.Size(133, 20)
        Me.TextPass.TabIndex = 5
        '
        'GroupKatalog
        '
        Me.GroupKatalog.Controls.Add(Me.ButWskazKatalogPlikow)
        Me.GroupKatalog.Controls.Add(Me.TextKatalogDlaPlikow)
        Me.GroupKatalog.Location = New System.Drawing.Point(3, 3)
        Me.GroupKatalog.Name = "GroupKatalog"
        Me.GroupKatalog.Size = New System.Drawing.Size(455, 56)
        Me.GroupKatalog.TabIndex = 0
        Me.GroupKatalog.TabStop = False
        Me.GroupKatalog.Text = "Sieciowy katalog dla plików z inwentaryzatora"
        '
        'ButWskazKatalogPlikow
        '
        Me.ButWskazKatalogPlikow.BackColor = System.Drawing.Color.White
        Me.ButWskazKatalogPlikow.Image = CType(resources.GetObject("ButWskazKatalogPlikow.Image"), System.Drawing.Image)
        Me.ButWskazKatalogPlikow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWskazKatalogPlikow.Location = New System.Drawing.Point(342, 11)
        Me.ButWskazKatalogPlikow.Name = "ButWskazKatalogPlikow"
        Me.ButWskazKatalogPlikow.Size = New System.Drawing.Size(80, 40)
        Me.ButWskazKatalogPlikow.TabIndex = 1
        Me.ButWskazKatalogPlikow.Text = "Wskaż"
        Me.ButWskazKatalogPlikow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButWskazKatalogPlikow.UseVisualStyleBackColor = False
        '
        'TextKatalogDlaPlikow
        '
        Me.TextKatalogDlaPlikow.Location = New System.Drawing.Point(24, 20)
        Me.TextKatalogDlaPlikow.Name = "TextKatalogDlaPlikow"
        Me.TextKatalogDlaPlikow.Size = New System.Drawing.Size(310, 20)
        Me.TextKatalogDlaPlikow.TabIndex = 0
        '
        'CheckKompTransmis
        '
        Me.CheckKompTransmis.Location = New System.Drawing.Point(30, 60)
        Me.CheckKompTransmis.Name = "CheckKompTransmis"
        Me.CheckKompTransmis.Size = New System.Drawing.Size(376, 40)
        Me.CheckKompTransmis.TabIndex = 1
        Me.CheckKompTransmis.Text = "Do tego komputera podłączony jest fizycznie kolektor i z tego komputera wykonywan" & _
    "e są transmisje do/z kolektora"
        '
        'CheckKasujBezPytania
        '
        Me.CheckKasujBezPytania.AutoSize = True
        Me.CheckKasujBezPytania.Location = New System.Drawing.Point(16, 19)
        Me.CheckKasujBezPytania.Name = "CheckKasujBezPytania"
        Me.CheckKasujBezPytania.Size = New System.Drawing.Size(159, 30)
        Me.CheckKasujBezPytania.TabIndex = 2
        Me.CheckKasujBezPytania.Text = "Kasuj odczytane dokumenty" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "bez pytania"
        Me.CheckKasujBezPytania.UseVisualStyleBackColor = True
        '
        'CheckUsuniete
        '
        Me.CheckUsuniete.AutoSize = True
        Me.CheckUsuniete.Location = New System.Drawing.Point(122, 74)
        Me.CheckUsuniete.Name = "CheckUsuniete"
        Me.CheckUsuniete.Size = New System.Drawing.Size(95, 17)
        Me.CheckUsuniete.TabIndex = 5
        Me.CheckUsuniete.Text = "także usunięte"
        Me.CheckUsuniete.UseVisualStyleBackColor = True
        '
        'ButTest
        '
        Me.ButTest.Location = New System.Drawing.Point(19, 8)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(179, 23)
        Me.ButTest.TabIndex = 0
        Me.ButTest.Text = "Test połączenia z bazą danych"
        '
        'GroupWysylajKody
        '
        Me.GroupWysylajKody.Controls.Add(Me.RadioTowZGrup)
        Me.GroupWysylajKody.Controls.Add(Me.CheckUsuniete)
        Me.GroupWysylajKody.Controls.Add(Me.RadioTowWszyst)
        Me.GroupWysylajKody.Controls.Add(Me.CheckKodyDod)
        Me.GroupWysylajKody.Controls.Add(Me.CheckKodyKrotkie)
        Me.GroupWysylajKody.Controls.Add(Me.CheckBezEAN)
        Me.GroupWysylajKody.Location = New System.Drawing.Point(204, 347)
        Me.GroupWysylajKody.Name = "GroupWysylajKody"
        Me.GroupWysylajKody.Size = New System.Drawing.Size(254, 105)
        Me.GroupWysylajKody.TabIndex = 6
        Me.GroupWysylajKody.TabStop = False
        Me.GroupWysylajKody.Text = "Wysyłaj towary/kody"
        Me.ToolTip1.SetToolTip(Me.GroupWysylajKody, "Zawsze wysyłane są kody kreskowe o długości dłuższej niż 7 cyfr")
        '
        'RadioTowZGrup
        '
        Me.RadioTowZGrup.AutoSize = True
        Me.RadioTowZGrup.Location = New System.Drawing.Point(122, 49)
        Me.RadioTowZGrup.Name = "RadioTowZGrup"
        Me.RadioTowZGrup.Size = New System.Drawing.Size(108, 17)
        Me.RadioTowZGrup.TabIndex = 4
        Me.RadioTowZGrup.TabStop = True
        Me.RadioTowZGrup.Text = "z wybranych grup"
        Me.RadioTowZGrup.UseVisualStyleBackColor = True
        '
        'RadioTowWszyst
        '
        Me.RadioTowWszyst.AutoSize = True
        Me.RadioTowWszyst.Location = New System.Drawing.Point(122, 25)
        Me.RadioTowWszyst.Name = "RadioTowWszyst"
        Me.RadioTowWszyst.Size = New System.Drawing.Size(108, 17)
        Me.RadioTowWszyst.TabIndex = 3
        Me.RadioTowWszyst.TabStop = True
        Me.RadioTowWszyst.Text = "z wszystkich grup"
        Me.RadioTowWszyst.UseVisualStyleBackColor = True
        '
        'CheckKodyDod
        '
        Me.CheckKodyDod.AutoSize = True
        Me.CheckKodyDod.Location = New System.Drawing.Point(14, 50)
        Me.CheckKodyDod.Name = "CheckKodyDod"
        Me.CheckKodyDod.Size = New System.Drawing.Size(79, 17)
        Me.CheckKodyDod.TabIndex = 1
        Me.CheckKodyDod.Text = "dodatkowe"
        Me.CheckKodyDod.UseVisualStyleBackColor = True
        '
        'CheckKodyKrotkie
        '
        Me.CheckKodyKrotkie.AutoSize = True
        Me.CheckKodyKrotkie.Location = New System.Drawing.Point(14, 26)
        Me.CheckKodyKrotkie.Name = "CheckKodyKrotkie"
        Me.CheckKodyKrotkie.Size = New System.Drawing.Size(58, 17)
        Me.CheckKodyKrotkie.TabIndex = 0
        Me.CheckKodyKrotkie.Text = "krótkie"
        Me.ToolTip1.SetToolTip(Me.CheckKodyKrotkie, "Wyślij także kody krótsze niż 8 cyfr")
        Me.CheckKodyKrotkie.UseVisualStyleBackColor = True
        '
        'CheckBezEAN
        '
        Me.CheckBezEAN.AutoSize = True
        Me.CheckBezEAN.Location = New System.Drawing.Point(14, 74)
        Me.CheckBezEAN.Name = "CheckBezEAN"
        Me.CheckBezEAN.Size = New System.Drawing.Size(68, 17)
        Me.CheckBezEAN.TabIndex = 2
        Me.CheckBezEAN.Text = "bez EAN"
        Me.ToolTip1.SetToolTip(Me.CheckBezEAN, "Wyślij towary bez kodu kreskowego i użyj kodu towaru")
        Me.CheckBezEAN.UseVisualStyleBackColor = True
        '
        'PanelGrupy
        '
        Me.PanelGrupy.Controls.Add(Me.CheckedListaGrup)
        Me.PanelGrupy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelGrupy.Location = New System.Drawing.Point(469, 8)
        Me.PanelGrupy.Name = "PanelGrupy"
        Me.PanelGrupy.Padding = New System.Windows.Forms.Padding(8)
        Me.PanelGrupy.Size = New System.Drawing.Size(441, 522)
        Me.PanelGrupy.TabIndex = 2
        '
        'CheckedListaGrup
        '
        Me.CheckedListaGrup.CheckOnClick = True
        Me.CheckedListaGrup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CheckedListaGrup.FormattingEnabled = True
        Me.CheckedListaGrup.HorizontalScrollbar = True
        Me.CheckedListaGrup.Location = New System.Drawing.Point(8, 8)
        Me.CheckedListaGrup.MultiColumn = True
        Me.CheckedListaGrup.Name = "CheckedListaGrup"
        Me.CheckedListaGrup.Size = New System.Drawing.Size(425, 506)
        Me.CheckedListaGrup.Sorted = True
        Me.CheckedListaGrup.TabIndex = 0
        '
        'PanelGora
        '
        Me.PanelGora.Controls.Add(Me.GroupBox1)
        Me.PanelGora.Controls.Add(Me.GroupKatalog)
        Me.PanelGora.Controls.Add(Me.GroupWysylajKody)
        Me.PanelGora.Controls.Add(Me.GroupCom)
        Me.PanelGora.Controls.Add(Me.GroupDB)
        Me.PanelGora.Controls.Add(Me.GroupBox2)
        Me.PanelGora.Controls.Add(Me.GroupOpcje)
        Me.PanelGora.Controls.Add(Me.CheckKompTransmis)
        Me.PanelGora.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelGora.Location = New System.Drawing.Point(8, 8)
        Me.PanelGora.Name = "PanelGora"
        Me.PanelGora.Size = New System.Drawing.Size(461, 522)
        Me.PanelGora.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButWskazKatalogTransmisjiZKolektorem)
        Me.GroupBox1.Controls.Add(Me.TextKatalogTransmisjiZKolektorem)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 213)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(455, 56)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Katalog transmisji z kolektorem danych (Terminal)"
        '
        'ButWskazKatalogTransmisjiZKolektorem
        '
        Me.ButWskazKatalogTransmisjiZKolektorem.BackColor = System.Drawing.Color.White
        Me.ButWskazKatalogTransmisjiZKolektorem.Image = CType(resources.GetObject("ButWskazKatalogTransmisjiZKolektorem.Image"), System.Drawing.Image)
        Me.ButWskazKatalogTransmisjiZKolektorem.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWskazKatalogTransmisjiZKolektorem.Location = New System.Drawing.Point(342, 11)
        Me.ButWskazKatalogTransmisjiZKolektorem.Name = "ButWskazKatalogTransmisjiZKolektorem"
        Me.ButWskazKatalogTransmisjiZKolektorem.Size = New System.Drawing.Size(80, 40)
        Me.ButWskazKatalogTransmisjiZKolektorem.TabIndex = 1
        Me.ButWskazKatalogTransmisjiZKolektorem.Text = "Wskaż"
        Me.ButWskazKatalogTransmisjiZKolektorem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButWskazKatalogTransmisjiZKolektorem.UseVisualStyleBackColor = False
        '
        'TextKatalogTransmisjiZKolektorem
        '
        Me.TextKatalogTransmisjiZKolektorem.Location = New System.Drawing.Point(24, 20)
        Me.TextKatalogTransmisjiZKolektorem.Name = "TextKatalogTransmisjiZKolektorem"
        Me.TextKatalogTransmisjiZKolektorem.Size = New System.Drawing.Size(310, 20)
        Me.TextKatalogTransmisjiZKolektorem.TabIndex = 0
        '
        'GroupCom
        '
        Me.GroupCom.Controls.Add(Me.RadioCom8300RS)
        Me.GroupCom.Controls.Add(Me.RadioCom8300Dok)
        Me.GroupCom.Controls.Add(Me.RadioCom8400Bt)
        Me.GroupCom.Controls.Add(Me.RadioCom8400VCom)
        Me.GroupCom.Controls.Add(Me.Label5)
        Me.GroupCom.Controls.Add(Me.NumerCom8400Bt)
        Me.GroupCom.Controls.Add(Me.Label4)
        Me.GroupCom.Controls.Add(Me.NumerCom8400VCom)
        Me.GroupCom.Controls.Add(Me.Label2)
        Me.GroupCom.Controls.Add(Me.NumerCom8300Dok)
        Me.GroupCom.Controls.Add(Me.Label1)
        Me.GroupCom.Controls.Add(Me.NumerCom8300RS)
        Me.GroupCom.Location = New System.Drawing.Point(3, 275)
        Me.GroupCom.Name = "GroupCom"
        Me.GroupCom.Size = New System.Drawing.Size(455, 66)
        Me.GroupCom.TabIndex = 4
        Me.GroupCom.TabStop = False
        Me.GroupCom.Text = "Numery portów COM oraz domyślne urządzenie:"
        '
        'RadioCom8300RS
        '
        Me.RadioCom8300RS.AutoSize = True
        Me.RadioCom8300RS.Location = New System.Drawing.Point(14, 38)
        Me.RadioCom8300RS.Name = "RadioCom8300RS"
        Me.RadioCom8300RS.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8300RS.TabIndex = 1
        Me.RadioCom8300RS.UseVisualStyleBackColor = True
        '
        'RadioCom8300Dok
        '
        Me.RadioCom8300Dok.AutoSize = True
        Me.RadioCom8300Dok.Location = New System.Drawing.Point(129, 37)
        Me.RadioCom8300Dok.Name = "RadioCom8300Dok"
        Me.RadioCom8300Dok.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8300Dok.TabIndex = 4
        Me.RadioCom8300Dok.UseVisualStyleBackColor = True
        '
        'RadioCom8400Bt
        '
        Me.RadioCom8400Bt.AutoSize = True
        Me.RadioCom8400Bt.Location = New System.Drawing.Point(244, 38)
        Me.RadioCom8400Bt.Name = "RadioCom8400Bt"
        Me.RadioCom8400Bt.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8400Bt.TabIndex = 7
        Me.RadioCom8400Bt.UseVisualStyleBackColor = True
        '
        'RadioCom8400VCom
        '
        Me.RadioCom8400VCom.AutoSize = True
        Me.RadioCom8400VCom.Checked = True
        Me.RadioCom8400VCom.Location = New System.Drawing.Point(359, 37)
        Me.RadioCom8400VCom.Name = "RadioCom8400VCom"
        Me.RadioCom8400VCom.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8400VCom.TabIndex = 10
        Me.RadioCom8400VCom.TabStop = True
        Me.RadioCom8400VCom.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(230, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "CPT-8400 Bluetooth"
        '
        'NumerCom8400Bt
        '
        Me.NumerCom8400Bt.Location = New System.Drawing.Point(262, 35)
        Me.NumerCom8400Bt.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumerCom8400Bt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumerCom8400Bt.Name = "NumerCom8400Bt"
        Me.NumerCom8400Bt.Size = New System.Drawing.Size(59, 20)
        Me.NumerCom8400Bt.TabIndex = 8
        Me.NumerCom8400Bt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumerCom8400Bt.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(350, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "CPT-8400 VCOM"
        '
        'NumerCom8400VCom
        '
        Me.NumerCom8400VCom.Location = New System.Drawing.Point(377, 34)
        Me.NumerCom8400VCom.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumerCom8400VCom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumerCom8400VCom.Name = "NumerCom8400VCom"
        Me.NumerCom8400VCom.Size = New System.Drawing.Size(59, 20)
        Me.NumerCom8400VCom.TabIndex = 11
        Me.NumerCom8400VCom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumerCom8400VCom.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(118, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "CPT-8300 DOK-IR"
        '
        'NumerCom8300Dok
        '
        Me.NumerCom8300Dok.Location = New System.Drawing.Point(147, 34)
        Me.NumerCom8300Dok.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumerCom8300Dok.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumerCom8300Dok.Name = "NumerCom8300Dok"
        Me.NumerCom8300Dok.Size = New System.Drawing.Size(59, 20)
        Me.NumerCom8300Dok.TabIndex = 5
        Me.NumerCom8300Dok.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumerCom8300Dok.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "CPT-8300 RS-232"
        '
        'NumerCom8300RS
        '
        Me.NumerCom8300RS.Location = New System.Drawing.Point(32, 35)
        Me.NumerCom8300RS.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumerCom8300RS.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumerCom8300RS.Name = "NumerCom8300RS"
        Me.NumerCom8300RS.Size = New System.Drawing.Size(59, 20)
        Me.NumerCom8300RS.TabIndex = 2
        Me.NumerCom8300RS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumerCom8300RS.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupOpcje
        '
        Me.GroupOpcje.Controls.Add(Me.CheckKasujBezPytania)
        Me.GroupOpcje.Location = New System.Drawing.Point(3, 347)
        Me.GroupOpcje.Name = "GroupOpcje"
        Me.GroupOpcje.Size = New System.Drawing.Size(195, 55)
        Me.GroupOpcje.TabIndex = 5
        Me.GroupOpcje.TabStop = False
        Me.GroupOpcje.Text = "Opcje dodatkowe"
        '
        'PanelDol
        '
        Me.PanelDol.Controls.Add(Me.ButTestCom)
        Me.PanelDol.Controls.Add(Me.ButTest)
        Me.PanelDol.Controls.Add(Me.LblProszeCzekac)
        Me.PanelDol.Controls.Add(Me.ButZapisz)
        Me.PanelDol.Controls.Add(Me.ButAnuluj)
        Me.PanelDol.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelDol.Location = New System.Drawing.Point(8, 530)
        Me.PanelDol.Name = "PanelDol"
        Me.PanelDol.Size = New System.Drawing.Size(902, 34)
        Me.PanelDol.TabIndex = 1
        '
        'ButTestCom
        '
        Me.ButTestCom.Location = New System.Drawing.Point(204, 8)
        Me.ButTestCom.Name = "ButTestCom"
        Me.ButTestCom.Size = New System.Drawing.Size(174, 23)
        Me.ButTestCom.TabIndex = 1
        Me.ButTestCom.Text = "Test połączenia z kolektorem"
        '
        'LblProszeCzekac
        '
        Me.LblProszeCzekac.AutoSize = True
        Me.LblProszeCzekac.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblProszeCzekac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblProszeCzekac.Location = New System.Drawing.Point(429, 10)
        Me.LblProszeCzekac.Name = "LblProszeCzekac"
        Me.LblProszeCzekac.Size = New System.Drawing.Size(111, 15)
        Me.LblProszeCzekac.TabIndex = 2
        Me.LblProszeCzekac.Text = "Proszę czekać..."
        Me.LblProszeCzekac.Visible = False
        '
        'SerialPortCom
        '
        Me.SerialPortCom.BaudRate = 115200
        Me.SerialPortCom.RtsEnable = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckLSP)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 408)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(195, 44)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Opcje niestandardowe"
        '
        'CheckLSP
        '
        Me.CheckLSP.AutoSize = True
        Me.CheckLSP.Location = New System.Drawing.Point(16, 19)
        Me.CheckLSP.Name = "CheckLSP"
        Me.CheckLSP.Size = New System.Drawing.Size(151, 17)
        Me.CheckLSP.TabIndex = 2
        Me.CheckLSP.Text = "L/S/P zamiast producenta"
        Me.CheckLSP.UseVisualStyleBackColor = True
        '
        'FormKonfig
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.AutoScrollMinSize = New System.Drawing.Size(640, 480)
        Me.ClientSize = New System.Drawing.Size(918, 572)
        Me.Controls.Add(Me.PanelGrupy)
        Me.Controls.Add(Me.PanelGora)
        Me.Controls.Add(Me.PanelDol)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormKonfig"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Text = "Konfiguracja"
        Me.GroupDB.ResumeLayout(False)
        Me.GroupDB.PerformLayout()
        Me.GroupKatalog.ResumeLayout(False)
        Me.GroupKatalog.PerformLayout()
        Me.GroupWysylajKody.ResumeLayout(False)
        Me.GroupWysylajKody.PerformLayout()
        Me.PanelGrupy.ResumeLayout(False)
        Me.PanelGora.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupCom.ResumeLayout(False)
        Me.GroupCom.PerformLayout()
        CType(Me.NumerCom8400Bt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumerCom8400VCom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumerCom8300Dok, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumerCom8300RS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupOpcje.ResumeLayout(False)
        Me.GroupOpcje.PerformLayout()
        Me.PanelDol.ResumeLayout(False)
        Me.PanelDol.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
