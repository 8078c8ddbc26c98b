<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormWeWy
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormWeWy))
        Me.SerialPortCom = New System.IO.Ports.SerialPort(Me.components)
        Me.ContextMenuStripTabelaPromocje = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KolumnyPromocjeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripTabelaTowary = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.KolumnyTowaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.PictureCipher = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PicturePelrimex = New System.Windows.Forms.PictureBox()
        Me.LblWersjaProgramu = New System.Windows.Forms.Label()
        Me.LblWolnaPamiec = New System.Windows.Forms.Label()
        Me.LblIleTransakcji = New System.Windows.Forms.Label()
        Me.LblIleTowarow = New System.Windows.Forms.Label()
        Me.LblDataSystKolektora = New System.Windows.Forms.Label()
        Me.LblDataBazyDanychKolekt = New System.Windows.Forms.Label()
        Me.LblNumerSeryjny = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LblRodzajTransm = New System.Windows.Forms.Label()
        Me.ButOdbierz = New System.Windows.Forms.Button()
        Me.ButStatus = New System.Windows.Forms.Button()
        Me.RadioCom8400Bt = New System.Windows.Forms.RadioButton()
        Me.RadioCom8300Dok = New System.Windows.Forms.RadioButton()
        Me.RadioCom8400VCom = New System.Windows.Forms.RadioButton()
        Me.RadioCom8300RS = New System.Windows.Forms.RadioButton()
        Me.ButSynchronizuj = New System.Windows.Forms.Button()
        Me.PanelWysuwany = New System.Windows.Forms.Panel()
        Me.PanelWew = New System.Windows.Forms.Panel()
        Me.ButWysun = New System.Windows.Forms.Button()
        Me.ButKasujBaze = New System.Windows.Forms.Button()
        Me.ButWyslijZmiany = New System.Windows.Forms.Button()
        Me.ButKasujDokumenty = New System.Windows.Forms.Button()
        Me.ButWyslijWszystko = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RadioSyncZmianyIstotneEtyk = New System.Windows.Forms.RadioButton()
        Me.RadioSyncZmianyPozaStanem = New System.Windows.Forms.RadioButton()
        Me.RadioSyncWszystZmiany = New System.Windows.Forms.RadioButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ContextMenuStripTabelaPromocje.SuspendLayout()
        Me.ContextMenuStripTabelaTowary.SuspendLayout()
        CType(Me.PictureCipher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PicturePelrimex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelWysuwany.SuspendLayout()
        Me.PanelWew.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPortCom
        '
        Me.SerialPortCom.BaudRate = 115200
        Me.SerialPortCom.PortName = "COM5"
        Me.SerialPortCom.RtsEnable = True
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
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(19, 238)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(359, 16)
        Me.ProgressBar1.TabIndex = 7
        '
        'PictureCipher
        '
        Me.PictureCipher.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureCipher.Image = CType(resources.GetObject("PictureCipher.Image"), System.Drawing.Image)
        Me.PictureCipher.Location = New System.Drawing.Point(287, 12)
        Me.PictureCipher.Name = "PictureCipher"
        Me.PictureCipher.Size = New System.Drawing.Size(66, 28)
        Me.PictureCipher.TabIndex = 0
        Me.PictureCipher.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.PictureCipher)
        Me.GroupBox1.Controls.Add(Me.PicturePelrimex)
        Me.GroupBox1.Controls.Add(Me.LblWersjaProgramu)
        Me.GroupBox1.Controls.Add(Me.LblWolnaPamiec)
        Me.GroupBox1.Controls.Add(Me.LblIleTransakcji)
        Me.GroupBox1.Controls.Add(Me.LblIleTowarow)
        Me.GroupBox1.Controls.Add(Me.LblDataSystKolektora)
        Me.GroupBox1.Controls.Add(Me.LblDataBazyDanychKolekt)
        Me.GroupBox1.Controls.Add(Me.LblNumerSeryjny)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 263)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(359, 166)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Podłączony kolektor"
        '
        'PicturePelrimex
        '
        Me.PicturePelrimex.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicturePelrimex.Image = CType(resources.GetObject("PicturePelrimex.Image"), System.Drawing.Image)
        Me.PicturePelrimex.Location = New System.Drawing.Point(232, 118)
        Me.PicturePelrimex.Name = "PicturePelrimex"
        Me.PicturePelrimex.Size = New System.Drawing.Size(122, 42)
        Me.PicturePelrimex.TabIndex = 0
        Me.PicturePelrimex.TabStop = False
        '
        'LblWersjaProgramu
        '
        Me.LblWersjaProgramu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblWersjaProgramu.Location = New System.Drawing.Point(122, 40)
        Me.LblWersjaProgramu.Name = "LblWersjaProgramu"
        Me.LblWersjaProgramu.Size = New System.Drawing.Size(105, 20)
        Me.LblWersjaProgramu.TabIndex = 1
        Me.LblWersjaProgramu.Text = "---"
        '
        'LblWolnaPamiec
        '
        Me.LblWolnaPamiec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblWolnaPamiec.Location = New System.Drawing.Point(122, 100)
        Me.LblWolnaPamiec.Name = "LblWolnaPamiec"
        Me.LblWolnaPamiec.Size = New System.Drawing.Size(105, 20)
        Me.LblWolnaPamiec.TabIndex = 1
        Me.LblWolnaPamiec.Text = "---"
        '
        'LblIleTransakcji
        '
        Me.LblIleTransakcji.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblIleTransakcji.Location = New System.Drawing.Point(122, 140)
        Me.LblIleTransakcji.Name = "LblIleTransakcji"
        Me.LblIleTransakcji.Size = New System.Drawing.Size(105, 20)
        Me.LblIleTransakcji.TabIndex = 1
        Me.LblIleTransakcji.Text = "---"
        '
        'LblIleTowarow
        '
        Me.LblIleTowarow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblIleTowarow.Location = New System.Drawing.Point(122, 120)
        Me.LblIleTowarow.Name = "LblIleTowarow"
        Me.LblIleTowarow.Size = New System.Drawing.Size(105, 20)
        Me.LblIleTowarow.TabIndex = 1
        Me.LblIleTowarow.Text = "---"
        '
        'LblDataSystKolektora
        '
        Me.LblDataSystKolektora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDataSystKolektora.Location = New System.Drawing.Point(122, 80)
        Me.LblDataSystKolektora.Name = "LblDataSystKolektora"
        Me.LblDataSystKolektora.Size = New System.Drawing.Size(105, 20)
        Me.LblDataSystKolektora.TabIndex = 1
        Me.LblDataSystKolektora.Text = "---"
        '
        'LblDataBazyDanychKolekt
        '
        Me.LblDataBazyDanychKolekt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblDataBazyDanychKolekt.Location = New System.Drawing.Point(122, 60)
        Me.LblDataBazyDanychKolekt.Name = "LblDataBazyDanychKolekt"
        Me.LblDataBazyDanychKolekt.Size = New System.Drawing.Size(105, 20)
        Me.LblDataBazyDanychKolekt.TabIndex = 1
        Me.LblDataBazyDanychKolekt.Text = "---"
        '
        'LblNumerSeryjny
        '
        Me.LblNumerSeryjny.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblNumerSeryjny.Location = New System.Drawing.Point(122, 20)
        Me.LblNumerSeryjny.Name = "LblNumerSeryjny"
        Me.LblNumerSeryjny.Size = New System.Drawing.Size(105, 20)
        Me.LblNumerSeryjny.TabIndex = 1
        Me.LblNumerSeryjny.Text = "---"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(21, 100)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(105, 20)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Wolna pamięć:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(21, 140)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(105, 20)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Liczba transakcji:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(21, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Wersja programu:"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(21, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 20)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Liczba towarów:"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(21, 80)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(105, 20)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Data systemowa:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(21, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 20)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Data bazy danych:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(21, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(105, 20)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Numer seryjny:"
        '
        'LblRodzajTransm
        '
        Me.LblRodzajTransm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblRodzajTransm.AutoSize = True
        Me.LblRodzajTransm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.LblRodzajTransm.Location = New System.Drawing.Point(20, 221)
        Me.LblRodzajTransm.Name = "LblRodzajTransm"
        Me.LblRodzajTransm.Size = New System.Drawing.Size(96, 13)
        Me.LblRodzajTransm.TabIndex = 6
        Me.LblRodzajTransm.Text = "Odbieranie danych"
        '
        'ButOdbierz
        '
        Me.ButOdbierz.BackColor = System.Drawing.Color.Silver
        Me.ButOdbierz.Image = CType(resources.GetObject("ButOdbierz.Image"), System.Drawing.Image)
        Me.ButOdbierz.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButOdbierz.Location = New System.Drawing.Point(271, 25)
        Me.ButOdbierz.Name = "ButOdbierz"
        Me.ButOdbierz.Size = New System.Drawing.Size(80, 80)
        Me.ButOdbierz.TabIndex = 2
        Me.ButOdbierz.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButOdbierz.UseVisualStyleBackColor = False
        '
        'ButStatus
        '
        Me.ButStatus.BackColor = System.Drawing.Color.Silver
        Me.ButStatus.Image = CType(resources.GetObject("ButStatus.Image"), System.Drawing.Image)
        Me.ButStatus.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButStatus.Location = New System.Drawing.Point(175, 25)
        Me.ButStatus.Name = "ButStatus"
        Me.ButStatus.Size = New System.Drawing.Size(80, 80)
        Me.ButStatus.TabIndex = 1
        Me.ButStatus.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButStatus.UseVisualStyleBackColor = False
        '
        'RadioCom8400Bt
        '
        Me.RadioCom8400Bt.AutoSize = True
        Me.RadioCom8400Bt.Location = New System.Drawing.Point(15, 61)
        Me.RadioCom8400Bt.Name = "RadioCom8400Bt"
        Me.RadioCom8400Bt.Size = New System.Drawing.Size(121, 17)
        Me.RadioCom8400Bt.TabIndex = 2
        Me.RadioCom8400Bt.Text = "CPT-8400 Bluetooth"
        Me.RadioCom8400Bt.UseVisualStyleBackColor = True
        '
        'RadioCom8300Dok
        '
        Me.RadioCom8300Dok.AutoSize = True
        Me.RadioCom8300Dok.Location = New System.Drawing.Point(15, 40)
        Me.RadioCom8300Dok.Name = "RadioCom8300Dok"
        Me.RadioCom8300Dok.Size = New System.Drawing.Size(113, 17)
        Me.RadioCom8300Dok.TabIndex = 1
        Me.RadioCom8300Dok.Text = "CPT-8300 DOK-IR"
        Me.RadioCom8300Dok.UseVisualStyleBackColor = True
        '
        'RadioCom8400VCom
        '
        Me.RadioCom8400VCom.AutoSize = True
        Me.RadioCom8400VCom.Checked = True
        Me.RadioCom8400VCom.Location = New System.Drawing.Point(15, 82)
        Me.RadioCom8400VCom.Name = "RadioCom8400VCom"
        Me.RadioCom8400VCom.Size = New System.Drawing.Size(107, 17)
        Me.RadioCom8400VCom.TabIndex = 3
        Me.RadioCom8400VCom.TabStop = True
        Me.RadioCom8400VCom.Text = "CPT-8400 VCOM"
        Me.RadioCom8400VCom.UseVisualStyleBackColor = True
        '
        'RadioCom8300RS
        '
        Me.RadioCom8300RS.AutoSize = True
        Me.RadioCom8300RS.Location = New System.Drawing.Point(15, 19)
        Me.RadioCom8300RS.Name = "RadioCom8300RS"
        Me.RadioCom8300RS.Size = New System.Drawing.Size(112, 17)
        Me.RadioCom8300RS.TabIndex = 0
        Me.RadioCom8300RS.Text = "CPT-8300 RS-232"
        Me.RadioCom8300RS.UseVisualStyleBackColor = True
        '
        'ButSynchronizuj
        '
        Me.ButSynchronizuj.BackColor = System.Drawing.Color.Silver
        Me.ButSynchronizuj.Image = CType(resources.GetObject("ButSynchronizuj.Image"), System.Drawing.Image)
        Me.ButSynchronizuj.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButSynchronizuj.Location = New System.Drawing.Point(271, 128)
        Me.ButSynchronizuj.Name = "ButSynchronizuj"
        Me.ButSynchronizuj.Size = New System.Drawing.Size(80, 80)
        Me.ButSynchronizuj.TabIndex = 3
        Me.ButSynchronizuj.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButSynchronizuj.UseVisualStyleBackColor = False
        '
        'PanelWysuwany
        '
        Me.PanelWysuwany.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelWysuwany.BackColor = System.Drawing.Color.Silver
        Me.PanelWysuwany.Controls.Add(Me.PanelWew)
        Me.PanelWysuwany.Location = New System.Drawing.Point(365, 10)
        Me.PanelWysuwany.Name = "PanelWysuwany"
        Me.PanelWysuwany.Padding = New System.Windows.Forms.Padding(3)
        Me.PanelWysuwany.Size = New System.Drawing.Size(215, 186)
        Me.PanelWysuwany.TabIndex = 5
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
        Me.PanelWew.TabIndex = 0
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioCom8300RS)
        Me.GroupBox2.Controls.Add(Me.RadioCom8400VCom)
        Me.GroupBox2.Controls.Add(Me.RadioCom8400Bt)
        Me.GroupBox2.Controls.Add(Me.RadioCom8300Dok)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(146, 108)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wybór połączenia"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioSyncZmianyIstotneEtyk)
        Me.GroupBox3.Controls.Add(Me.RadioSyncZmianyPozaStanem)
        Me.GroupBox3.Controls.Add(Me.RadioSyncWszystZmiany)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 122)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(240, 87)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Metoda synchronizacji (wysyłania zmian)"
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
        Me.ToolTip1.SetToolTip(Me.RadioSyncWszystZmiany, "Aktualizacja nastąpi w przypadku zmiany" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "w dowolnym polu przesyłanym z bazy danych.")
        Me.RadioSyncWszystZmiany.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 15000
        Me.ToolTip1.InitialDelay = 3000
        Me.ToolTip1.ReshowDelay = 100
        '
        'FormWeWy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(393, 444)
        Me.Controls.Add(Me.PanelWysuwany)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ButStatus)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LblRodzajTransm)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ButSynchronizuj)
        Me.Controls.Add(Me.ButOdbierz)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(380, 436)
        Me.Name = "FormWeWy"
        Me.Padding = New System.Windows.Forms.Padding(12)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Komunikacja z kolektorem"
        Me.ContextMenuStripTabelaPromocje.ResumeLayout(False)
        Me.ContextMenuStripTabelaTowary.ResumeLayout(False)
        CType(Me.PictureCipher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PicturePelrimex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelWysuwany.ResumeLayout(False)
        Me.PanelWew.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ContextMenuStripTabelaPromocje As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents KolumnyPromocjeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureCipher As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblWersjaProgramu As System.Windows.Forms.Label
    Friend WithEvents LblWolnaPamiec As System.Windows.Forms.Label
    Friend WithEvents LblIleTransakcji As System.Windows.Forms.Label
    Friend WithEvents LblIleTowarow As System.Windows.Forms.Label
    Friend WithEvents LblDataSystKolektora As System.Windows.Forms.Label
    Friend WithEvents LblDataBazyDanychKolekt As System.Windows.Forms.Label
    Friend WithEvents LblNumerSeryjny As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LblRodzajTransm As System.Windows.Forms.Label
    Friend WithEvents ButOdbierz As System.Windows.Forms.Button
    Friend WithEvents ButStatus As System.Windows.Forms.Button
    Friend WithEvents RadioCom8300RS As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8400VCom As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8300Dok As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCom8400Bt As System.Windows.Forms.RadioButton
    Friend WithEvents ButSynchronizuj As System.Windows.Forms.Button
    Friend WithEvents PanelWysuwany As System.Windows.Forms.Panel
    Friend WithEvents PanelWew As System.Windows.Forms.Panel
    Friend WithEvents ButWysun As System.Windows.Forms.Button
    Friend WithEvents ButKasujBaze As System.Windows.Forms.Button
    Friend WithEvents ButWyslijZmiany As System.Windows.Forms.Button
    Friend WithEvents ButKasujDokumenty As System.Windows.Forms.Button
    Friend WithEvents ButWyslijWszystko As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioSyncZmianyIstotneEtyk As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSyncZmianyPozaStanem As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSyncWszystZmiany As System.Windows.Forms.RadioButton
    Friend WithEvents ContextMenuStripTabelaTowary As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents KolumnyTowaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialPortCom As System.IO.Ports.SerialPort
    Friend WithEvents PicturePelrimex As PictureBox
End Class
