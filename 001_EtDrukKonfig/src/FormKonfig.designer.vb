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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormKonfig))
        Me.ButAnuluj = New System.Windows.Forms.Button()
        Me.ButZapisz = New System.Windows.Forms.Button()
        Me.GroupKatalog = New System.Windows.Forms.GroupBox()
        Me.ButWskazKatalogPlikow = New System.Windows.Forms.Button()
        Me.TextKatalogDlaPlikow = New System.Windows.Forms.TextBox()
        Me.CheckKompTransmis = New System.Windows.Forms.CheckBox()
        Me.CheckKasujBezPytania = New System.Windows.Forms.CheckBox()
        Me.ButTest = New System.Windows.Forms.Button()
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
        Me.LinkLabelOpcjonalnePolaPoEan = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelObowiazkowePolaPoEan = New System.Windows.Forms.LinkLabel()
        Me.RadioSyncZmianyIstotneEtyk = New System.Windows.Forms.RadioButton()
        Me.RadioSyncZmianyPozaStanem = New System.Windows.Forms.RadioButton()
        Me.RadioSyncWszystZmiany = New System.Windows.Forms.RadioButton()
        Me.GroupDB = New System.Windows.Forms.GroupBox()
        Me.LabelInfoOHasle = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioDsn = New System.Windows.Forms.RadioButton()
        Me.RadioTrust = New System.Windows.Forms.RadioButton()
        Me.RadioAuth = New System.Windows.Forms.RadioButton()
        Me.TextPass = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextUser = New System.Windows.Forms.TextBox()
        Me.ComboName = New System.Windows.Forms.ComboBox()
        Me.RadioODBCuser = New System.Windows.Forms.RadioButton()
        Me.RadioODBCsys = New System.Windows.Forms.RadioButton()
        Me.RadioConnectionString = New System.Windows.Forms.RadioButton()
        Me.LabelNazwaODBCConStr = New System.Windows.Forms.Label()
        Me.GroupSQL = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextSQL = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextProgramMag = New System.Windows.Forms.TextBox()
        Me.GroupKatalog.SuspendLayout()
        Me.GroupCom.SuspendLayout()
        CType(Me.NumerCom8400Bt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumerCom8400VCom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumerCom8300Dok, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumerCom8300RS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupOpcje.SuspendLayout()
        Me.PanelDol.SuspendLayout()
        Me.GroupDB.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupSQL.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButAnuluj
        '
        Me.ButAnuluj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButAnuluj.Location = New System.Drawing.Point(638, 8)
        Me.ButAnuluj.Name = "ButAnuluj"
        Me.ButAnuluj.Size = New System.Drawing.Size(75, 23)
        Me.ButAnuluj.TabIndex = 4
        Me.ButAnuluj.Text = "Anuluj"
        '
        'ButZapisz
        '
        Me.ButZapisz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButZapisz.Location = New System.Drawing.Point(550, 8)
        Me.ButZapisz.Name = "ButZapisz"
        Me.ButZapisz.Size = New System.Drawing.Size(75, 23)
        Me.ButZapisz.TabIndex = 3
        Me.ButZapisz.Text = "Zapisz"
        '
        'GroupKatalog
        '
        Me.GroupKatalog.Controls.Add(Me.ButWskazKatalogPlikow)
        Me.GroupKatalog.Controls.Add(Me.TextKatalogDlaPlikow)
        Me.GroupKatalog.Location = New System.Drawing.Point(26, 11)
        Me.GroupKatalog.Name = "GroupKatalog"
        Me.GroupKatalog.Size = New System.Drawing.Size(692, 56)
        Me.GroupKatalog.TabIndex = 0
        Me.GroupKatalog.TabStop = False
        Me.GroupKatalog.Text = "Sieciowy katalog dla plików z inwentaryzatora"
        '
        'ButWskazKatalogPlikow
        '
        Me.ButWskazKatalogPlikow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButWskazKatalogPlikow.BackColor = System.Drawing.Color.White
        Me.ButWskazKatalogPlikow.Image = CType(resources.GetObject("ButWskazKatalogPlikow.Image"), System.Drawing.Image)
        Me.ButWskazKatalogPlikow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButWskazKatalogPlikow.Location = New System.Drawing.Point(601, 11)
        Me.ButWskazKatalogPlikow.Name = "ButWskazKatalogPlikow"
        Me.ButWskazKatalogPlikow.Size = New System.Drawing.Size(80, 40)
        Me.ButWskazKatalogPlikow.TabIndex = 1
        Me.ButWskazKatalogPlikow.Text = "Wskaż"
        Me.ButWskazKatalogPlikow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButWskazKatalogPlikow.UseVisualStyleBackColor = False
        '
        'TextKatalogDlaPlikow
        '
        Me.TextKatalogDlaPlikow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextKatalogDlaPlikow.Location = New System.Drawing.Point(18, 20)
        Me.TextKatalogDlaPlikow.Name = "TextKatalogDlaPlikow"
        Me.TextKatalogDlaPlikow.Size = New System.Drawing.Size(571, 20)
        Me.TextKatalogDlaPlikow.TabIndex = 0
        '
        'CheckKompTransmis
        '
        Me.CheckKompTransmis.Location = New System.Drawing.Point(46, 73)
        Me.CheckKompTransmis.Name = "CheckKompTransmis"
        Me.CheckKompTransmis.Size = New System.Drawing.Size(376, 40)
        Me.CheckKompTransmis.TabIndex = 1
        Me.CheckKompTransmis.Text = "Do tego komputera podłączony jest fizycznie kolektor" & vbCrLf & "i z tego komputera wykonywane są transmisje do/z kolektora"
        '
        'CheckKasujBezPytania
        '
        Me.CheckKasujBezPytania.AutoSize = True
        Me.CheckKasujBezPytania.Location = New System.Drawing.Point(19, 21)
        Me.CheckKasujBezPytania.Name = "CheckKasujBezPytania"
        Me.CheckKasujBezPytania.Size = New System.Drawing.Size(159, 30)
        Me.CheckKasujBezPytania.TabIndex = 0
        Me.CheckKasujBezPytania.Text = "Kasuj odczytane dokumenty" & vbCrLf & "bez pytania"
        Me.CheckKasujBezPytania.UseVisualStyleBackColor = True
        '
        'ButTest
        '
        Me.ButTest.Location = New System.Drawing.Point(19, 8)
        Me.ButTest.Name = "ButTest"
        Me.ButTest.Size = New System.Drawing.Size(179, 23)
        Me.ButTest.TabIndex = 0
        Me.ButTest.Text = "Test połączenia z bazą danych"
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
        Me.GroupCom.Location = New System.Drawing.Point(26, 167)
        Me.GroupCom.Name = "GroupCom"
        Me.GroupCom.Size = New System.Drawing.Size(478, 66)
        Me.GroupCom.TabIndex = 5
        Me.GroupCom.TabStop = False
        Me.GroupCom.Text = "Numery portów COM oraz domyślne urządzenie:"
        '
        'RadioCom8300RS
        '
        Me.RadioCom8300RS.AutoSize = True
        Me.RadioCom8300RS.Location = New System.Drawing.Point(20, 38)
        Me.RadioCom8300RS.Name = "RadioCom8300RS"
        Me.RadioCom8300RS.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8300RS.TabIndex = 1
        Me.RadioCom8300RS.UseVisualStyleBackColor = True
        '
        'RadioCom8300Dok
        '
        Me.RadioCom8300Dok.AutoSize = True
        Me.RadioCom8300Dok.Location = New System.Drawing.Point(135, 37)
        Me.RadioCom8300Dok.Name = "RadioCom8300Dok"
        Me.RadioCom8300Dok.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8300Dok.TabIndex = 4
        Me.RadioCom8300Dok.UseVisualStyleBackColor = True
        '
        'RadioCom8400Bt
        '
        Me.RadioCom8400Bt.AutoSize = True
        Me.RadioCom8400Bt.Location = New System.Drawing.Point(250, 38)
        Me.RadioCom8400Bt.Name = "RadioCom8400Bt"
        Me.RadioCom8400Bt.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8400Bt.TabIndex = 7
        Me.RadioCom8400Bt.UseVisualStyleBackColor = True
        '
        'RadioCom8400VCom
        '
        Me.RadioCom8400VCom.AutoSize = True
        Me.RadioCom8400VCom.Checked = True
        Me.RadioCom8400VCom.Location = New System.Drawing.Point(365, 37)
        Me.RadioCom8400VCom.Name = "RadioCom8400VCom"
        Me.RadioCom8400VCom.Size = New System.Drawing.Size(14, 13)
        Me.RadioCom8400VCom.TabIndex = 10
        Me.RadioCom8400VCom.TabStop = True
        Me.RadioCom8400VCom.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(240, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "CPT-8400 Bluetooth"
        '
        'NumerCom8400Bt
        '
        Me.NumerCom8400Bt.Location = New System.Drawing.Point(268, 35)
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
        Me.Label4.Location = New System.Drawing.Point(360, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "CPT-8400 VCOM"
        '
        'NumerCom8400VCom
        '
        Me.NumerCom8400VCom.Location = New System.Drawing.Point(383, 34)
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
        Me.Label2.Location = New System.Drawing.Point(124, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "CPT-8300 DOK-IR"
        '
        'NumerCom8300Dok
        '
        Me.NumerCom8300Dok.Location = New System.Drawing.Point(153, 34)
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
        Me.Label1.Location = New System.Drawing.Point(13, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "CPT-8300 RS-232"
        '
        'NumerCom8300RS
        '
        Me.NumerCom8300RS.Location = New System.Drawing.Point(38, 35)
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
        Me.GroupOpcje.Location = New System.Drawing.Point(523, 168)
        Me.GroupOpcje.Name = "GroupOpcje"
        Me.GroupOpcje.Size = New System.Drawing.Size(195, 66)
        Me.GroupOpcje.TabIndex = 6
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
        Me.PanelDol.Location = New System.Drawing.Point(8, 661)
        Me.PanelDol.Name = "PanelDol"
        Me.PanelDol.Size = New System.Drawing.Size(732, 34)
        Me.PanelDol.TabIndex = 9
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
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'LinkLabelOpcjonalnePolaPoEan
        '
        Me.LinkLabelOpcjonalnePolaPoEan.ActiveLinkColor = System.Drawing.Color.Blue
        Me.LinkLabelOpcjonalnePolaPoEan.AutoSize = True
        Me.LinkLabelOpcjonalnePolaPoEan.Location = New System.Drawing.Point(9, 40)
        Me.LinkLabelOpcjonalnePolaPoEan.Name = "LinkLabelOpcjonalnePolaPoEan"
        Me.LinkLabelOpcjonalnePolaPoEan.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.LinkLabelOpcjonalnePolaPoEan.Size = New System.Drawing.Size(134, 19)
        Me.LinkLabelOpcjonalnePolaPoEan.TabIndex = 2
        Me.LinkLabelOpcjonalnePolaPoEan.TabStop = True
        Me.LinkLabelOpcjonalnePolaPoEan.Text = "Opcjonalne pola wynikowe"
        Me.ToolTip1.SetToolTip(Me.LinkLabelOpcjonalnePolaPoEan, resources.GetString("LinkLabelOpcjonalnePolaPoEan.ToolTip"))
        '
        'LinkLabelObowiazkowePolaPoEan
        '
        Me.LinkLabelObowiazkowePolaPoEan.ActiveLinkColor = System.Drawing.Color.Blue
        Me.LinkLabelObowiazkowePolaPoEan.AutoSize = True
        Me.LinkLabelObowiazkowePolaPoEan.Location = New System.Drawing.Point(9, 20)
        Me.LinkLabelObowiazkowePolaPoEan.Name = "LinkLabelObowiazkowePolaPoEan"
        Me.LinkLabelObowiazkowePolaPoEan.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.LinkLabelObowiazkowePolaPoEan.Size = New System.Drawing.Size(147, 19)
        Me.LinkLabelObowiazkowePolaPoEan.TabIndex = 0
        Me.LinkLabelObowiazkowePolaPoEan.TabStop = True
        Me.LinkLabelObowiazkowePolaPoEan.Text = "Obowiązkowe pola wynikowe"
        Me.ToolTip1.SetToolTip(Me.LinkLabelObowiazkowePolaPoEan, resources.GetString("LinkLabelObowiazkowePolaPoEan.ToolTip"))
        '
        'RadioSyncZmianyIstotneEtyk
        '
        Me.RadioSyncZmianyIstotneEtyk.AutoSize = True
        Me.RadioSyncZmianyIstotneEtyk.Checked = True
        Me.RadioSyncZmianyIstotneEtyk.Location = New System.Drawing.Point(15, 61)
        Me.RadioSyncZmianyIstotneEtyk.Name = "RadioSyncZmianyIstotneEtyk"
        Me.RadioSyncZmianyIstotneEtyk.Size = New System.Drawing.Size(190, 17)
        Me.RadioSyncZmianyIstotneEtyk.TabIndex = 2
        Me.RadioSyncZmianyIstotneEtyk.TabStop = True
        Me.RadioSyncZmianyIstotneEtyk.Text = "zmiany istotne dla wydruku etykiety"
        Me.ToolTip1.SetToolTip(Me.RadioSyncZmianyIstotneEtyk, resources.GetString("RadioSyncZmianyIstotneEtyk.ToolTip"))
        Me.RadioSyncZmianyIstotneEtyk.UseVisualStyleBackColor = True
        '
        'RadioSyncZmianyPozaStanem
        '
        Me.RadioSyncZmianyPozaStanem.AutoSize = True
        Me.RadioSyncZmianyPozaStanem.Location = New System.Drawing.Point(15, 40)
        Me.RadioSyncZmianyPozaStanem.Name = "RadioSyncZmianyPozaStanem"
        Me.RadioSyncZmianyPozaStanem.Size = New System.Drawing.Size(219, 17)
        Me.RadioSyncZmianyPozaStanem.TabIndex = 1
        Me.RadioSyncZmianyPozaStanem.Text = "wszystkie zmiany poza stanem magazynu"
        Me.ToolTip1.SetToolTip(Me.RadioSyncZmianyPozaStanem, resources.GetString("RadioSyncZmianyPozaStanem.ToolTip"))
        Me.RadioSyncZmianyPozaStanem.UseVisualStyleBackColor = True
        '
        'RadioSyncWszystZmiany
        '
        Me.RadioSyncWszystZmiany.AutoSize = True
        Me.RadioSyncWszystZmiany.Location = New System.Drawing.Point(15, 19)
        Me.RadioSyncWszystZmiany.Name = "RadioSyncWszystZmiany"
        Me.RadioSyncWszystZmiany.Size = New System.Drawing.Size(105, 17)
        Me.RadioSyncWszystZmiany.TabIndex = 0
        Me.RadioSyncWszystZmiany.Text = "wszystkie zmiany"
        Me.ToolTip1.SetToolTip(Me.RadioSyncWszystZmiany, "Aktualizacja nastąpi w przypadku zmiany" & vbCrLf & "w dowolnym polu przesyłanym z bazy danych.")
        Me.RadioSyncWszystZmiany.UseVisualStyleBackColor = True
        '
        'GroupDB
        '
        Me.GroupDB.Controls.Add(Me.LabelInfoOHasle)
        Me.GroupDB.Controls.Add(Me.GroupBox2)
        Me.GroupDB.Controls.Add(Me.ComboName)
        Me.GroupDB.Controls.Add(Me.RadioODBCuser)
        Me.GroupDB.Controls.Add(Me.RadioODBCsys)
        Me.GroupDB.Controls.Add(Me.RadioConnectionString)
        Me.GroupDB.Controls.Add(Me.LabelNazwaODBCConStr)
        Me.GroupDB.Location = New System.Drawing.Point(26, 240)
        Me.GroupDB.Name = "GroupDB"
        Me.GroupDB.Size = New System.Drawing.Size(692, 139)
        Me.GroupDB.TabIndex = 7
        Me.GroupDB.TabStop = False
        Me.GroupDB.Text = "&Typ połączenia z bazą danych"
        '
        'LabelInfoOHasle
        '
        Me.LabelInfoOHasle.AutoSize = True
        Me.LabelInfoOHasle.Location = New System.Drawing.Point(170, 113)
        Me.LabelInfoOHasle.Name = "LabelInfoOHasle"
        Me.LabelInfoOHasle.Size = New System.Drawing.Size(300, 13)
        Me.LabelInfoOHasle.TabIndex = 6
        Me.LabelInfoOHasle.Text = "Hasło w postaci ukrytej jest dostępne jako parametr %%pass%"
        Me.LabelInfoOHasle.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioDsn)
        Me.GroupBox2.Controls.Add(Me.RadioTrust)
        Me.GroupBox2.Controls.Add(Me.RadioAuth)
        Me.GroupBox2.Controls.Add(Me.TextPass)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TextUser)
        Me.GroupBox2.Location = New System.Drawing.Point(213, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(467, 70)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Autoryzacja"
        '
        'RadioDsn
        '
        Me.RadioDsn.AutoSize = True
        Me.RadioDsn.Location = New System.Drawing.Point(18, 32)
        Me.RadioDsn.Name = "RadioDsn"
        Me.RadioDsn.Size = New System.Drawing.Size(213, 17)
        Me.RadioDsn.TabIndex = 1
        Me.RadioDsn.TabStop = True
        Me.RadioDsn.Text = "Użytkownik i hasło z konfiguracji &ODBC"
        Me.RadioDsn.UseVisualStyleBackColor = True
        '
        'RadioTrust
        '
        Me.RadioTrust.AutoSize = True
        Me.RadioTrust.Location = New System.Drawing.Point(18, 16)
        Me.RadioTrust.Name = "RadioTrust"
        Me.RadioTrust.Size = New System.Drawing.Size(120, 17)
        Me.RadioTrust.TabIndex = 0
        Me.RadioTrust.TabStop = True
        Me.RadioTrust.Text = "Połączenie &zaufane"
        Me.RadioTrust.UseVisualStyleBackColor = True
        '
        'RadioAuth
        '
        Me.RadioAuth.AutoSize = True
        Me.RadioAuth.Location = New System.Drawing.Point(18, 48)
        Me.RadioAuth.Name = "RadioAuth"
        Me.RadioAuth.Size = New System.Drawing.Size(177, 17)
        Me.RadioAuth.TabIndex = 2
        Me.RadioAuth.TabStop = True
        Me.RadioAuth.Text = "&Użytkownik i hasło podane tutaj"
        Me.RadioAuth.UseVisualStyleBackColor = True
        '
        'TextPass
        '
        Me.TextPass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextPass.Location = New System.Drawing.Point(351, 42)
        Me.TextPass.MaxLength = 128
        Me.TextPass.Name = "TextPass"
        Me.TextPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPass.Size = New System.Drawing.Size(100, 20)
        Me.TextPass.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(278, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "&Użytkownik"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(278, 45)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "&Hasło"
        '
        'TextUser
        '
        Me.TextUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextUser.Location = New System.Drawing.Point(351, 16)
        Me.TextUser.MaxLength = 64
        Me.TextUser.Name = "TextUser"
        Me.TextUser.Size = New System.Drawing.Size(100, 20)
        Me.TextUser.TabIndex = 4
        '
        'ComboName
        '
        Me.ComboName.FormattingEnabled = True
        Me.ComboName.Location = New System.Drawing.Point(151, 89)
        Me.ComboName.MaxDropDownItems = 16
        Me.ComboName.Name = "ComboName"
        Me.ComboName.Size = New System.Drawing.Size(529, 21)
        Me.ComboName.TabIndex = 4
        '
        'RadioODBCuser
        '
        Me.RadioODBCuser.AutoSize = True
        Me.RadioODBCuser.Location = New System.Drawing.Point(31, 16)
        Me.RadioODBCuser.Name = "RadioODBCuser"
        Me.RadioODBCuser.Size = New System.Drawing.Size(117, 17)
        Me.RadioODBCuser.TabIndex = 0
        Me.RadioODBCuser.Text = "ODBC &użytkownika"
        Me.RadioODBCuser.UseVisualStyleBackColor = True
        '
        'RadioODBCsys
        '
        Me.RadioODBCsys.AutoSize = True
        Me.RadioODBCsys.Checked = True
        Me.RadioODBCsys.Location = New System.Drawing.Point(31, 41)
        Me.RadioODBCsys.Name = "RadioODBCsys"
        Me.RadioODBCsys.Size = New System.Drawing.Size(110, 17)
        Me.RadioODBCsys.TabIndex = 1
        Me.RadioODBCsys.TabStop = True
        Me.RadioODBCsys.Text = "ODBC &systemowe"
        Me.RadioODBCsys.UseVisualStyleBackColor = True
        '
        'RadioConnectionString
        '
        Me.RadioConnectionString.AutoSize = True
        Me.RadioConnectionString.Location = New System.Drawing.Point(31, 66)
        Me.RadioConnectionString.Name = "RadioConnectionString"
        Me.RadioConnectionString.Size = New System.Drawing.Size(107, 17)
        Me.RadioConnectionString.TabIndex = 2
        Me.RadioConnectionString.Text = "&Connection string"
        Me.RadioConnectionString.UseVisualStyleBackColor = True
        '
        'LabelNazwaODBCConStr
        '
        Me.LabelNazwaODBCConStr.AutoSize = True
        Me.LabelNazwaODBCConStr.Location = New System.Drawing.Point(13, 94)
        Me.LabelNazwaODBCConStr.Name = "LabelNazwaODBCConStr"
        Me.LabelNazwaODBCConStr.Size = New System.Drawing.Size(129, 13)
        Me.LabelNazwaODBCConStr.TabIndex = 3
        Me.LabelNazwaODBCConStr.Text = "&Nazwa połączenia ODBC"
        '
        'GroupSQL
        '
        Me.GroupSQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupSQL.Controls.Add(Me.Label11)
        Me.GroupSQL.Controls.Add(Me.Label9)
        Me.GroupSQL.Controls.Add(Me.LinkLabelOpcjonalnePolaPoEan)
        Me.GroupSQL.Controls.Add(Me.LinkLabelObowiazkowePolaPoEan)
        Me.GroupSQL.Controls.Add(Me.TextSQL)
        Me.GroupSQL.Location = New System.Drawing.Point(26, 385)
        Me.GroupSQL.Name = "GroupSQL"
        Me.GroupSQL.Size = New System.Drawing.Size(692, 270)
        Me.GroupSQL.TabIndex = 8
        Me.GroupSQL.TabStop = False
        Me.GroupSQL.Text = "Zapytanie SQL"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(141, 40)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.Label11.Size = New System.Drawing.Size(512, 19)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "(aliasy) to: CenaZak, Stan, StawkaVAT, Jednostka, Przelicznik, JednostkaPrzelicz, DataZmiany, Producent"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(154, 20)
        Me.Label9.Margin = New System.Windows.Forms.Padding(0)
        Me.Label9.Name = "Label9"
        Me.Label9.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.Label9.Size = New System.Drawing.Size(203, 19)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "(aliasy) to: Kod, Nazwa i CenaDet, Indeks"
        '
        'TextSQL
        '
        Me.TextSQL.AcceptsReturn = True
        Me.TextSQL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextSQL.Location = New System.Drawing.Point(11, 70)
        Me.TextSQL.Multiline = True
        Me.TextSQL.Name = "TextSQL"
        Me.TextSQL.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextSQL.Size = New System.Drawing.Size(671, 190)
        Me.TextSQL.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioSyncZmianyIstotneEtyk)
        Me.GroupBox3.Controls.Add(Me.RadioSyncZmianyPozaStanem)
        Me.GroupBox3.Controls.Add(Me.RadioSyncWszystZmiany)
        Me.GroupBox3.Location = New System.Drawing.Point(476, 75)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(242, 87)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Metoda synchronizacji (wysyłania zmian)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(43, 122)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(113, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Program magazynowy:"
        '
        'TextProgramMag
        '
        Me.TextProgramMag.Location = New System.Drawing.Point(162, 119)
        Me.TextProgramMag.MaxLength = 20
        Me.TextProgramMag.Name = "TextProgramMag"
        Me.TextProgramMag.Size = New System.Drawing.Size(136, 20)
        Me.TextProgramMag.TabIndex = 3
        '
        'FormKonfig
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.AutoScrollMinSize = New System.Drawing.Size(640, 480)
        Me.ClientSize = New System.Drawing.Size(748, 703)
        Me.Controls.Add(Me.TextProgramMag)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupSQL)
        Me.Controls.Add(Me.GroupDB)
        Me.Controls.Add(Me.GroupOpcje)
        Me.Controls.Add(Me.GroupCom)
        Me.Controls.Add(Me.GroupKatalog)
        Me.Controls.Add(Me.PanelDol)
        Me.Controls.Add(Me.CheckKompTransmis)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(764, 600)
        Me.Name = "FormKonfig"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Text = "Konfiguracja"
        Me.GroupKatalog.ResumeLayout(False)
        Me.GroupKatalog.PerformLayout()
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
        Me.GroupDB.ResumeLayout(False)
        Me.GroupDB.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupSQL.ResumeLayout(False)
        Me.GroupSQL.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextProgramMag As System.Windows.Forms.TextBox
    Friend WithEvents RadioSyncZmianyIstotneEtyk As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSyncZmianyPozaStanem As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSyncWszystZmiany As System.Windows.Forms.RadioButton
    Friend WithEvents LblProszeCzekac As System.Windows.Forms.Label
    Friend WithEvents GroupDB As System.Windows.Forms.GroupBox
    Friend WithEvents LabelInfoOHasle As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioDsn As System.Windows.Forms.RadioButton
    Friend WithEvents RadioTrust As System.Windows.Forms.RadioButton
    Friend WithEvents RadioAuth As System.Windows.Forms.RadioButton
    Friend WithEvents TextPass As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextUser As System.Windows.Forms.TextBox
    Friend WithEvents ComboName As System.Windows.Forms.ComboBox
    Friend WithEvents RadioODBCuser As System.Windows.Forms.RadioButton
    Friend WithEvents RadioODBCsys As System.Windows.Forms.RadioButton
    Friend WithEvents RadioConnectionString As System.Windows.Forms.RadioButton
    Friend WithEvents LabelNazwaODBCConStr As System.Windows.Forms.Label
    Friend WithEvents GroupSQL As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LinkLabelOpcjonalnePolaPoEan As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelObowiazkowePolaPoEan As System.Windows.Forms.LinkLabel
    Friend WithEvents TextSQL As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupOpcje As System.Windows.Forms.GroupBox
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
    Friend WithEvents PanelDol As System.Windows.Forms.Panel
    Friend WithEvents ButWskazKatalogPlikow As System.Windows.Forms.Button
    Friend WithEvents TextKatalogDlaPlikow As System.Windows.Forms.TextBox
    Friend WithEvents GroupKatalog As System.Windows.Forms.GroupBox
    Friend WithEvents CheckKompTransmis As System.Windows.Forms.CheckBox
    Friend WithEvents ButTest As System.Windows.Forms.Button
End Class
