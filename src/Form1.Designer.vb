Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btsubanzeigen = New System.Windows.Forms.Button()
        Me.cbsubwahl = New System.Windows.Forms.ComboBox()
        Me.btBedingung2 = New System.Windows.Forms.Button()
        Me.btBedingung1 = New System.Windows.Forms.Button()
        Me.ltruefalse = New System.Windows.Forms.Label()
        Me.cbVergleich = New System.Windows.Forms.ComboBox()
        Me.tbBedingung2 = New System.Windows.Forms.TextBox()
        Me.tbBedingung1 = New System.Windows.Forms.TextBox()
        Me.ListBoxparametertyp = New System.Windows.Forms.ListBox()
        Me.listboxparameter = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.btParteinfügen = New System.Windows.Forms.Button()
        Me.btSchleifenfusseinfügen = New System.Windows.Forms.Button()
        Me.btSchleifenkopfeinfügen = New System.Windows.Forms.Button()
        Me.btFrageeinfügen = New System.Windows.Forms.Button()
        Me.BTanweinfügen = New System.Windows.Forms.Button()
        Me.btelmeinfügen = New System.Windows.Forms.Button()
        Me.btelmkopieren = New System.Windows.Forms.Button()
        Me.btelmlöschen = New System.Windows.Forms.Button()
        Me.btobjektverwaltung = New System.Windows.Forms.Button()
        Me.btNeuesSUB = New System.Windows.Forms.Button()
        Me.btFunktionsauswahl = New System.Windows.Forms.Button()
        Me.btEinfügen = New System.Windows.Forms.Button()
        Me.btKopieren = New System.Windows.Forms.Button()
        Me.btneuerparameter = New System.Windows.Forms.Button()
        Me.btzeilenergebnis = New System.Windows.Forms.Button()
        Me.btneueZeile = New System.Windows.Forms.Button()
        Me.btLöschen = New System.Windows.Forms.Button()
        Me.btRueckgaengig = New System.Windows.Forms.Button()
        Me.btParameterauswahl = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.listlaufzeitfehler = New System.Windows.Forms.ListBox()
        Me.labelfehlermeldung = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Markierte_Elemente = New System.Windows.Forms.ListBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.MenuStrip2 = New System.Windows.Forms.MenuStrip()
        Me.DateiMenue = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateiLadenMenue = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateiSpeichernMenue = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProjektBeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AblaufWeiter = New System.Windows.Forms.ToolStripMenuItem()
        Me.AblaufStoppen = New System.Windows.Forms.ToolStripMenuItem()
        Me.RueckgaengigStornoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.cbEreigniswahl = New System.Windows.Forms.ComboBox()
        Me.cbObjektWahl = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btneuesSUBspeichern = New System.Windows.Forms.Button()
        Me.tbsubtext = New System.Windows.Forms.TextBox()
        Me.tbneuesSUB1 = New System.Windows.Forms.TextBox()
        Me.LNeuesSUB3 = New System.Windows.Forms.Label()
        Me.LNeuesSUB2 = New System.Windows.Forms.Label()
        Me.btneuesSUBexit = New System.Windows.Forms.Button()
        Me.LNeuesSUB1 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.bemerkung = New System.Windows.Forms.TextBox()
        Me.objFilterbutton = New System.Windows.Forms.Button()
        Me.btObjektlöschen = New System.Windows.Forms.Button()
        Me.btObjektanlegen = New System.Windows.Forms.Button()
        Me.cbObjektBereich = New System.Windows.Forms.ComboBox()
        Me.lbObjektbereich = New System.Windows.Forms.Label()
        Me.cbObjektart = New System.Windows.Forms.ComboBox()
        Me.lbObjektart = New System.Windows.Forms.Label()
        Me.tbobjektname = New System.Windows.Forms.TextBox()
        Me.lbObjektname = New System.Windows.Forms.Label()
        Me.btneuesObjektexit = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(62, 173)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(135, 80)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ablauffenster"
        Me.Label1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.btsubanzeigen)
        Me.Panel2.Controls.Add(Me.cbsubwahl)
        Me.Panel2.Controls.Add(Me.btBedingung2)
        Me.Panel2.Controls.Add(Me.btBedingung1)
        Me.Panel2.Controls.Add(Me.ltruefalse)
        Me.Panel2.Controls.Add(Me.cbVergleich)
        Me.Panel2.Controls.Add(Me.tbBedingung2)
        Me.Panel2.Controls.Add(Me.tbBedingung1)
        Me.Panel2.Controls.Add(Me.ListBoxparametertyp)
        Me.Panel2.Controls.Add(Me.listboxparameter)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.ListBox2)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Location = New System.Drawing.Point(98, 399)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1268, 604)
        Me.Panel2.TabIndex = 1
        '
        'btsubanzeigen
        '
        Me.btsubanzeigen.Location = New System.Drawing.Point(620, 60)
        Me.btsubanzeigen.Name = "btsubanzeigen"
        Me.btsubanzeigen.Size = New System.Drawing.Size(71, 44)
        Me.btsubanzeigen.TabIndex = 1000042
        Me.btsubanzeigen.Text = "Anzeigen"
        Me.btsubanzeigen.UseVisualStyleBackColor = True
        Me.btsubanzeigen.Visible = False
        '
        'cbsubwahl
        '
        Me.cbsubwahl.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbsubwahl.FormattingEnabled = True
        Me.cbsubwahl.Location = New System.Drawing.Point(20, 65)
        Me.cbsubwahl.Name = "cbsubwahl"
        Me.cbsubwahl.Size = New System.Drawing.Size(572, 31)
        Me.cbsubwahl.TabIndex = 1000034
        Me.cbsubwahl.Visible = False
        '
        'btBedingung2
        '
        Me.btBedingung2.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btBedingung2.Location = New System.Drawing.Point(20, 159)
        Me.btBedingung2.Name = "btBedingung2"
        Me.btBedingung2.Size = New System.Drawing.Size(78, 31)
        Me.btBedingung2.TabIndex = 1000041
        Me.btBedingung2.Text = "Inhalt"
        Me.btBedingung2.UseVisualStyleBackColor = True
        Me.btBedingung2.Visible = False
        '
        'btBedingung1
        '
        Me.btBedingung1.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btBedingung1.Location = New System.Drawing.Point(20, 65)
        Me.btBedingung1.Name = "btBedingung1"
        Me.btBedingung1.Size = New System.Drawing.Size(78, 31)
        Me.btBedingung1.TabIndex = 1000040
        Me.btBedingung1.Text = "Inhalt"
        Me.btBedingung1.UseVisualStyleBackColor = True
        Me.btBedingung1.Visible = False
        '
        'ltruefalse
        '
        Me.ltruefalse.AutoSize = True
        Me.ltruefalse.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ltruefalse.Location = New System.Drawing.Point(148, 214)
        Me.ltruefalse.Name = "ltruefalse"
        Me.ltruefalse.Size = New System.Drawing.Size(0, 23)
        Me.ltruefalse.TabIndex = 1000039
        Me.ltruefalse.Visible = False
        '
        'cbVergleich
        '
        Me.cbVergleich.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVergleich.FormattingEnabled = True
        Me.cbVergleich.Location = New System.Drawing.Point(100, 114)
        Me.cbVergleich.Name = "cbVergleich"
        Me.cbVergleich.Size = New System.Drawing.Size(781, 31)
        Me.cbVergleich.TabIndex = 1000038
        Me.cbVergleich.Visible = False
        '
        'tbBedingung2
        '
        Me.tbBedingung2.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBedingung2.Location = New System.Drawing.Point(100, 160)
        Me.tbBedingung2.Name = "tbBedingung2"
        Me.tbBedingung2.Size = New System.Drawing.Size(781, 30)
        Me.tbBedingung2.TabIndex = 1000037
        Me.tbBedingung2.Visible = False
        '
        'tbBedingung1
        '
        Me.tbBedingung1.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBedingung1.Location = New System.Drawing.Point(100, 66)
        Me.tbBedingung1.Name = "tbBedingung1"
        Me.tbBedingung1.Size = New System.Drawing.Size(781, 30)
        Me.tbBedingung1.TabIndex = 1000036
        Me.tbBedingung1.Visible = False
        '
        'ListBoxparametertyp
        '
        Me.ListBoxparametertyp.FormattingEnabled = True
        Me.ListBoxparametertyp.ItemHeight = 15
        Me.ListBoxparametertyp.Location = New System.Drawing.Point(575, 230)
        Me.ListBoxparametertyp.Name = "ListBoxparametertyp"
        Me.ListBoxparametertyp.Size = New System.Drawing.Size(116, 139)
        Me.ListBoxparametertyp.TabIndex = 1000028
        Me.ListBoxparametertyp.Visible = False
        '
        'listboxparameter
        '
        Me.listboxparameter.FormattingEnabled = True
        Me.listboxparameter.ItemHeight = 15
        Me.listboxparameter.Location = New System.Drawing.Point(697, 230)
        Me.listboxparameter.Name = "listboxparameter"
        Me.listboxparameter.Size = New System.Drawing.Size(114, 139)
        Me.listboxparameter.TabIndex = 1000027
        Me.listboxparameter.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(-59, 189)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 15)
        Me.Label4.TabIndex = 1000025
        Me.Label4.Text = "Nachricht:"
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.ItemHeight = 15
        Me.ListBox2.Location = New System.Drawing.Point(858, 230)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(93, 139)
        Me.ListBox2.TabIndex = 1000020
        Me.ListBox2.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(874, 214)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 15)
        Me.Label5.TabIndex = 1000017
        Me.Label5.Text = "Label5"
        Me.Label5.Visible = False
        '
        'Panel5
        '
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.btParteinfügen)
        Me.Panel5.Controls.Add(Me.btSchleifenfusseinfügen)
        Me.Panel5.Controls.Add(Me.btSchleifenkopfeinfügen)
        Me.Panel5.Controls.Add(Me.btFrageeinfügen)
        Me.Panel5.Controls.Add(Me.BTanweinfügen)
        Me.Panel5.Controls.Add(Me.btelmeinfügen)
        Me.Panel5.Controls.Add(Me.btelmkopieren)
        Me.Panel5.Controls.Add(Me.btelmlöschen)
        Me.Panel5.Controls.Add(Me.btobjektverwaltung)
        Me.Panel5.Controls.Add(Me.btNeuesSUB)
        Me.Panel5.Controls.Add(Me.btFunktionsauswahl)
        Me.Panel5.Controls.Add(Me.btEinfügen)
        Me.Panel5.Controls.Add(Me.btKopieren)
        Me.Panel5.Controls.Add(Me.btneuerparameter)
        Me.Panel5.Controls.Add(Me.btzeilenergebnis)
        Me.Panel5.Controls.Add(Me.btneueZeile)
        Me.Panel5.Controls.Add(Me.btLöschen)
        Me.Panel5.Controls.Add(Me.btRueckgaengig)
        Me.Panel5.Controls.Add(Me.btParameterauswahl)
        Me.Panel5.Location = New System.Drawing.Point(0, 34)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1684, 42)
        Me.Panel5.TabIndex = 1000032
        '
        'btParteinfügen
        '
        Me.btParteinfügen.BackgroundImage = CType(resources.GetObject("btParteinfügen.BackgroundImage"), System.Drawing.Image)
        Me.btParteinfügen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btParteinfügen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btParteinfügen.Location = New System.Drawing.Point(277, 5)
        Me.btParteinfügen.Name = "btParteinfügen"
        Me.btParteinfügen.Size = New System.Drawing.Size(38, 29)
        Me.btParteinfügen.TabIndex = 1000044
        Me.btParteinfügen.UseVisualStyleBackColor = True
        '
        'btSchleifenfusseinfügen
        '
        Me.btSchleifenfusseinfügen.BackgroundImage = CType(resources.GetObject("btSchleifenfusseinfügen.BackgroundImage"), System.Drawing.Image)
        Me.btSchleifenfusseinfügen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btSchleifenfusseinfügen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSchleifenfusseinfügen.Location = New System.Drawing.Point(233, 5)
        Me.btSchleifenfusseinfügen.Name = "btSchleifenfusseinfügen"
        Me.btSchleifenfusseinfügen.Size = New System.Drawing.Size(38, 29)
        Me.btSchleifenfusseinfügen.TabIndex = 1000043
        Me.btSchleifenfusseinfügen.UseVisualStyleBackColor = True
        '
        'btSchleifenkopfeinfügen
        '
        Me.btSchleifenkopfeinfügen.BackgroundImage = CType(resources.GetObject("btSchleifenkopfeinfügen.BackgroundImage"), System.Drawing.Image)
        Me.btSchleifenkopfeinfügen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btSchleifenkopfeinfügen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSchleifenkopfeinfügen.Location = New System.Drawing.Point(189, 5)
        Me.btSchleifenkopfeinfügen.Name = "btSchleifenkopfeinfügen"
        Me.btSchleifenkopfeinfügen.Size = New System.Drawing.Size(38, 29)
        Me.btSchleifenkopfeinfügen.TabIndex = 1000042
        Me.btSchleifenkopfeinfügen.UseVisualStyleBackColor = True
        '
        'btFrageeinfügen
        '
        Me.btFrageeinfügen.BackgroundImage = CType(resources.GetObject("btFrageeinfügen.BackgroundImage"), System.Drawing.Image)
        Me.btFrageeinfügen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btFrageeinfügen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFrageeinfügen.Location = New System.Drawing.Point(145, 5)
        Me.btFrageeinfügen.Name = "btFrageeinfügen"
        Me.btFrageeinfügen.Size = New System.Drawing.Size(38, 29)
        Me.btFrageeinfügen.TabIndex = 1000041
        Me.btFrageeinfügen.UseVisualStyleBackColor = True
        '
        'BTanweinfügen
        '
        Me.BTanweinfügen.BackgroundImage = CType(resources.GetObject("BTanweinfügen.BackgroundImage"), System.Drawing.Image)
        Me.BTanweinfügen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.BTanweinfügen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTanweinfügen.Location = New System.Drawing.Point(101, 5)
        Me.BTanweinfügen.Name = "BTanweinfügen"
        Me.BTanweinfügen.Size = New System.Drawing.Size(38, 29)
        Me.BTanweinfügen.TabIndex = 1000040
        Me.BTanweinfügen.UseVisualStyleBackColor = True
        '
        'btelmeinfügen
        '
        Me.btelmeinfügen.BackgroundImage = CType(resources.GetObject("btelmeinfügen.BackgroundImage"), System.Drawing.Image)
        Me.btelmeinfügen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btelmeinfügen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btelmeinfügen.Location = New System.Drawing.Point(408, 5)
        Me.btelmeinfügen.Name = "btelmeinfügen"
        Me.btelmeinfügen.Size = New System.Drawing.Size(38, 29)
        Me.btelmeinfügen.TabIndex = 1000039
        Me.btelmeinfügen.UseVisualStyleBackColor = True
        '
        'btelmkopieren
        '
        Me.btelmkopieren.BackgroundImage = CType(resources.GetObject("btelmkopieren.BackgroundImage"), System.Drawing.Image)
        Me.btelmkopieren.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btelmkopieren.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btelmkopieren.Location = New System.Drawing.Point(364, 5)
        Me.btelmkopieren.Name = "btelmkopieren"
        Me.btelmkopieren.Size = New System.Drawing.Size(38, 29)
        Me.btelmkopieren.TabIndex = 1000038
        Me.btelmkopieren.UseVisualStyleBackColor = True
        '
        'btelmlöschen
        '
        Me.btelmlöschen.BackgroundImage = CType(resources.GetObject("btelmlöschen.BackgroundImage"), System.Drawing.Image)
        Me.btelmlöschen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btelmlöschen.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btelmlöschen.Location = New System.Drawing.Point(321, 5)
        Me.btelmlöschen.Name = "btelmlöschen"
        Me.btelmlöschen.Size = New System.Drawing.Size(38, 29)
        Me.btelmlöschen.TabIndex = 1000037
        Me.btelmlöschen.UseVisualStyleBackColor = True
        '
        'btobjektverwaltung
        '
        Me.btobjektverwaltung.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btobjektverwaltung.Location = New System.Drawing.Point(593, 8)
        Me.btobjektverwaltung.Name = "btobjektverwaltung"
        Me.btobjektverwaltung.Size = New System.Drawing.Size(97, 29)
        Me.btobjektverwaltung.TabIndex = 1000036
        Me.btobjektverwaltung.Text = "Objects"
        Me.btobjektverwaltung.UseVisualStyleBackColor = True
        '
        'btNeuesSUB
        '
        Me.btNeuesSUB.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNeuesSUB.Location = New System.Drawing.Point(11, 5)
        Me.btNeuesSUB.Name = "btNeuesSUB"
        Me.btNeuesSUB.Size = New System.Drawing.Size(77, 29)
        Me.btNeuesSUB.TabIndex = 1000032
        Me.btNeuesSUB.Text = "New Part"
        Me.btNeuesSUB.UseVisualStyleBackColor = True
        '
        'btFunktionsauswahl
        '
        Me.btFunktionsauswahl.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btFunktionsauswahl.Location = New System.Drawing.Point(729, 8)
        Me.btFunktionsauswahl.Name = "btFunktionsauswahl"
        Me.btFunktionsauswahl.Size = New System.Drawing.Size(52, 29)
        Me.btFunktionsauswahl.TabIndex = 1000021
        Me.btFunktionsauswahl.Text = "f(x)"
        Me.btFunktionsauswahl.UseVisualStyleBackColor = True
        '
        'btEinfügen
        '
        Me.btEinfügen.ForeColor = System.Drawing.Color.Black
        Me.btEinfügen.Location = New System.Drawing.Point(1231, 9)
        Me.btEinfügen.Name = "btEinfügen"
        Me.btEinfügen.Size = New System.Drawing.Size(41, 25)
        Me.btEinfügen.TabIndex = 1000031
        Me.btEinfügen.Text = "INS"
        Me.btEinfügen.UseVisualStyleBackColor = True
        '
        'btKopieren
        '
        Me.btKopieren.ForeColor = System.Drawing.Color.Black
        Me.btKopieren.Location = New System.Drawing.Point(1179, 9)
        Me.btKopieren.Name = "btKopieren"
        Me.btKopieren.Size = New System.Drawing.Size(46, 25)
        Me.btKopieren.TabIndex = 1000030
        Me.btKopieren.Text = "CPY"
        Me.btKopieren.UseVisualStyleBackColor = True
        '
        'btneuerparameter
        '
        Me.btneuerparameter.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btneuerparameter.Location = New System.Drawing.Point(979, 8)
        Me.btneuerparameter.Name = "btneuerparameter"
        Me.btneuerparameter.Size = New System.Drawing.Size(95, 29)
        Me.btneuerparameter.TabIndex = 1000018
        Me.btneuerparameter.Text = "New Param"
        Me.btneuerparameter.UseVisualStyleBackColor = True
        '
        'btzeilenergebnis
        '
        Me.btzeilenergebnis.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btzeilenergebnis.Location = New System.Drawing.Point(1084, 9)
        Me.btzeilenergebnis.Name = "btzeilenergebnis"
        Me.btzeilenergebnis.Size = New System.Drawing.Size(44, 27)
        Me.btzeilenergebnis.TabIndex = 1000029
        Me.btzeilenergebnis.Text = "#"
        Me.btzeilenergebnis.UseVisualStyleBackColor = True
        '
        'btneueZeile
        '
        Me.btneueZeile.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btneueZeile.Location = New System.Drawing.Point(889, 8)
        Me.btneueZeile.Name = "btneueZeile"
        Me.btneueZeile.Size = New System.Drawing.Size(84, 29)
        Me.btneueZeile.TabIndex = 1000019
        Me.btneueZeile.Text = "New Line"
        Me.btneueZeile.UseVisualStyleBackColor = True
        '
        'btLöschen
        '
        Me.btLöschen.ForeColor = System.Drawing.Color.Red
        Me.btLöschen.Location = New System.Drawing.Point(1134, 9)
        Me.btLöschen.Name = "btLöschen"
        Me.btLöschen.Size = New System.Drawing.Size(39, 25)
        Me.btLöschen.TabIndex = 1000022
        Me.btLöschen.Text = "DEL"
        Me.btLöschen.UseVisualStyleBackColor = True
        '
        'btRueckgaengig
        '
        Me.btRueckgaengig.Location = New System.Drawing.Point(1278, 9)
        Me.btRueckgaengig.Name = "btRueckgaengig"
        Me.btRueckgaengig.Size = New System.Drawing.Size(52, 25)
        Me.btRueckgaengig.Text = "UNDO"
        Me.btRueckgaengig.UseVisualStyleBackColor = True
        '
        'btParameterauswahl
        '
        Me.btParameterauswahl.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btParameterauswahl.Location = New System.Drawing.Point(787, 8)
        Me.btParameterauswahl.Name = "btParameterauswahl"
        Me.btParameterauswahl.Size = New System.Drawing.Size(97, 29)
        Me.btParameterauswahl.TabIndex = 1000024
        Me.btParameterauswahl.Text = "PARAM f(x)"
        Me.btParameterauswahl.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.listlaufzeitfehler)
        Me.Panel3.Controls.Add(Me.labelfehlermeldung)
        Me.Panel3.Location = New System.Drawing.Point(62, 270)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(135, 112)
        Me.Panel3.TabIndex = 2
        '
        'listlaufzeitfehler
        '
        Me.listlaufzeitfehler.FormattingEnabled = True
        Me.listlaufzeitfehler.ItemHeight = 15
        Me.listlaufzeitfehler.Location = New System.Drawing.Point(3, 5)
        Me.listlaufzeitfehler.Name = "listlaufzeitfehler"
        Me.listlaufzeitfehler.Size = New System.Drawing.Size(437, 169)
        Me.listlaufzeitfehler.TabIndex = 1000027
        '
        'labelfehlermeldung
        '
        Me.labelfehlermeldung.AutoSize = True
        Me.labelfehlermeldung.ForeColor = System.Drawing.Color.Red
        Me.labelfehlermeldung.Location = New System.Drawing.Point(3, 7)
        Me.labelfehlermeldung.Name = "labelfehlermeldung"
        Me.labelfehlermeldung.Size = New System.Drawing.Size(23, 15)
        Me.labelfehlermeldung.TabIndex = 1000026
        Me.labelfehlermeldung.Text = "----"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Location = New System.Drawing.Point(213, 270)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(135, 112)
        Me.Panel4.TabIndex = 3
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(196, 253)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(19, 17)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Markierte_Elemente
        '
        Me.Markierte_Elemente.FormattingEnabled = True
        Me.Markierte_Elemente.ItemHeight = 15
        Me.Markierte_Elemente.Location = New System.Drawing.Point(409, 187)
        Me.Markierte_Elemente.Name = "Markierte_Elemente"
        Me.Markierte_Elemente.Size = New System.Drawing.Size(94, 184)
        Me.Markierte_Elemente.TabIndex = 6
        Me.Markierte_Elemente.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(62, 143)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(135, 23)
        Me.ComboBox1.TabIndex = 7
        '
        'MenuStrip2
        '
        Me.MenuStrip2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiMenue, Me.AblaufWeiter, Me.AblaufStoppen, Me.RueckgaengigStornoToolStripMenuItem})
        Me.MenuStrip2.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip2.Name = "MenuStrip2"
        Me.MenuStrip2.Size = New System.Drawing.Size(1676, 31)
        Me.MenuStrip2.TabIndex = 9
        Me.MenuStrip2.Text = "MenuStrip2"
        '
        'DateiMenue
        '
        Me.DateiMenue.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiLadenMenue, Me.DateiSpeichernMenue, Me.ProjektBeendenToolStripMenuItem})
        Me.DateiMenue.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateiMenue.Name = "DateiMenue"
        Me.DateiMenue.Size = New System.Drawing.Size(75, 27)
        Me.DateiMenue.Text = "Project"
        '
        'DateiLadenMenue
        '
        Me.DateiLadenMenue.Name = "DateiLadenMenue"
        Me.DateiLadenMenue.Size = New System.Drawing.Size(121, 28)
        Me.DateiLadenMenue.Text = "Load"
        '
        'DateiSpeichernMenue
        '
        Me.DateiSpeichernMenue.Name = "DateiSpeichernMenue"
        Me.DateiSpeichernMenue.Size = New System.Drawing.Size(121, 28)
        Me.DateiSpeichernMenue.Text = "Save"
        '
        'ProjektBeendenToolStripMenuItem
        '
        Me.ProjektBeendenToolStripMenuItem.Name = "ProjektBeendenToolStripMenuItem"
        Me.ProjektBeendenToolStripMenuItem.Size = New System.Drawing.Size(121, 28)
        Me.ProjektBeendenToolStripMenuItem.Text = "Leave"
        '
        'AblaufWeiter
        '
        Me.AblaufWeiter.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AblaufWeiter.Name = "AblaufWeiter"
        Me.AblaufWeiter.Size = New System.Drawing.Size(57, 27)
        Me.AblaufWeiter.Text = "Step"
        '
        'AblaufStoppen
        '
        Me.AblaufStoppen.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AblaufStoppen.Name = "AblaufStoppen"
        Me.AblaufStoppen.Size = New System.Drawing.Size(57, 27)
        Me.AblaufStoppen.Text = "Stop"
        '
        'RueckgaengigStornoToolStripMenuItem
        '
        Me.RueckgaengigStornoToolStripMenuItem.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RueckgaengigStornoToolStripMenuItem.Name = "RueckgaengigStornoToolStripMenuItem"
        Me.RueckgaengigStornoToolStripMenuItem.Text = "Undo"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.cbEreigniswahl)
        Me.Panel6.Controls.Add(Me.cbObjektWahl)
        Me.Panel6.Controls.Add(Me.Label8)
        Me.Panel6.Controls.Add(Me.Label6)
        Me.Panel6.Controls.Add(Me.Label7)
        Me.Panel6.Controls.Add(Me.btneuesSUBspeichern)
        Me.Panel6.Controls.Add(Me.tbsubtext)
        Me.Panel6.Controls.Add(Me.tbneuesSUB1)
        Me.Panel6.Controls.Add(Me.LNeuesSUB3)
        Me.Panel6.Controls.Add(Me.LNeuesSUB2)
        Me.Panel6.Controls.Add(Me.btneuesSUBexit)
        Me.Panel6.Controls.Add(Me.LNeuesSUB1)
        Me.Panel6.Location = New System.Drawing.Point(1232, 198)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(312, 466)
        Me.Panel6.TabIndex = 1000033
        Me.Panel6.Visible = False
        '
        'cbEreigniswahl
        '
        Me.cbEreigniswahl.FormattingEnabled = True
        Me.cbEreigniswahl.Location = New System.Drawing.Point(32, 254)
        Me.cbEreigniswahl.Name = "cbEreigniswahl"
        Me.cbEreigniswahl.Size = New System.Drawing.Size(249, 23)
        Me.cbEreigniswahl.TabIndex = 13
        Me.cbEreigniswahl.Text = "please select object first"
        '
        'cbObjektWahl
        '
        Me.cbObjektWahl.FormattingEnabled = True
        Me.cbObjektWahl.Location = New System.Drawing.Point(32, 206)
        Me.cbObjektWahl.Name = "cbObjektWahl"
        Me.cbObjektWahl.Size = New System.Drawing.Size(249, 23)
        Me.cbObjektWahl.TabIndex = 12
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(31, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 15)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "or event to"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 236)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Eventtype"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(31, 188)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 15)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Object"
        '
        'btneuesSUBspeichern
        '
        Me.btneuesSUBspeichern.Location = New System.Drawing.Point(114, 354)
        Me.btneuesSUBspeichern.Name = "btneuesSUBspeichern"
        Me.btneuesSUBspeichern.Size = New System.Drawing.Size(71, 44)
        Me.btneuesSUBspeichern.TabIndex = 6
        Me.btneuesSUBspeichern.Text = "Save"
        Me.btneuesSUBspeichern.UseVisualStyleBackColor = True
        '
        'tbsubtext
        '
        Me.tbsubtext.Location = New System.Drawing.Point(27, 111)
        Me.tbsubtext.Name = "tbsubtext"
        Me.tbsubtext.Size = New System.Drawing.Size(254, 23)
        Me.tbsubtext.TabIndex = 5
        '
        'tbneuesSUB1
        '
        Me.tbneuesSUB1.Location = New System.Drawing.Point(28, 64)
        Me.tbneuesSUB1.Name = "tbneuesSUB1"
        Me.tbneuesSUB1.Size = New System.Drawing.Size(157, 23)
        Me.tbneuesSUB1.TabIndex = 4
        '
        'LNeuesSUB3
        '
        Me.LNeuesSUB3.AutoSize = True
        Me.LNeuesSUB3.Location = New System.Drawing.Point(25, 93)
        Me.LNeuesSUB3.Name = "LNeuesSUB3"
        Me.LNeuesSUB3.Size = New System.Drawing.Size(70, 15)
        Me.LNeuesSUB3.TabIndex = 3
        Me.LNeuesSUB3.Text = "Description "
        '
        'LNeuesSUB2
        '
        Me.LNeuesSUB2.AutoSize = True
        Me.LNeuesSUB2.Location = New System.Drawing.Point(29, 45)
        Me.LNeuesSUB2.Name = "LNeuesSUB2"
        Me.LNeuesSUB2.Size = New System.Drawing.Size(36, 15)
        Me.LNeuesSUB2.TabIndex = 2
        Me.LNeuesSUB2.Text = "Name"
        '
        'btneuesSUBexit
        '
        Me.btneuesSUBexit.BackColor = System.Drawing.SystemColors.Control
        Me.btneuesSUBexit.Image = CType(resources.GetObject("btneuesSUBexit.Image"), System.Drawing.Image)
        Me.btneuesSUBexit.Location = New System.Drawing.Point(253, 3)
        Me.btneuesSUBexit.Name = "btneuesSUBexit"
        Me.btneuesSUBexit.Size = New System.Drawing.Size(54, 29)
        Me.btneuesSUBexit.TabIndex = 1
        Me.btneuesSUBexit.UseVisualStyleBackColor = False
        '
        'LNeuesSUB1
        '
        Me.LNeuesSUB1.AutoSize = True
        Me.LNeuesSUB1.Location = New System.Drawing.Point(25, 18)
        Me.LNeuesSUB1.Name = "LNeuesSUB1"
        Me.LNeuesSUB1.Size = New System.Drawing.Size(86, 15)
        Me.LNeuesSUB1.TabIndex = 0
        Me.LNeuesSUB1.Text = "Insert new Part"
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.bemerkung)
        Me.Panel7.Controls.Add(Me.objFilterbutton)
        Me.Panel7.Controls.Add(Me.btObjektlöschen)
        Me.Panel7.Controls.Add(Me.btObjektanlegen)
        Me.Panel7.Controls.Add(Me.cbObjektBereich)
        Me.Panel7.Controls.Add(Me.lbObjektbereich)
        Me.Panel7.Controls.Add(Me.cbObjektart)
        Me.Panel7.Controls.Add(Me.lbObjektart)
        Me.Panel7.Controls.Add(Me.tbobjektname)
        Me.Panel7.Controls.Add(Me.lbObjektname)
        Me.Panel7.Controls.Add(Me.btneuesObjektexit)
        Me.Panel7.Location = New System.Drawing.Point(705, 117)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(309, 605)
        Me.Panel7.TabIndex = 1000035
        '
        'bemerkung
        '
        Me.bemerkung.Location = New System.Drawing.Point(3, 218)
        Me.bemerkung.Name = "bemerkung"
        Me.bemerkung.Size = New System.Drawing.Size(100, 23)
        Me.bemerkung.TabIndex = 1000045
        '
        'objFilterbutton
        '
        Me.objFilterbutton.Location = New System.Drawing.Point(109, 217)
        Me.objFilterbutton.Name = "objFilterbutton"
        Me.objFilterbutton.Size = New System.Drawing.Size(75, 23)
        Me.objFilterbutton.TabIndex = 1000044
        Me.objFilterbutton.Text = "Button1"
        Me.objFilterbutton.UseVisualStyleBackColor = True
        '
        'btObjektlöschen
        '
        Me.btObjektlöschen.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btObjektlöschen.Location = New System.Drawing.Point(100, 543)
        Me.btObjektlöschen.Name = "btObjektlöschen"
        Me.btObjektlöschen.Size = New System.Drawing.Size(116, 44)
        Me.btObjektlöschen.TabIndex = 1000043
        Me.btObjektlöschen.Text = "Delete"
        Me.btObjektlöschen.UseVisualStyleBackColor = True
        '
        'btObjektanlegen
        '
        Me.btObjektanlegen.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btObjektanlegen.Location = New System.Drawing.Point(100, 157)
        Me.btObjektanlegen.Name = "btObjektanlegen"
        Me.btObjektanlegen.Size = New System.Drawing.Size(116, 44)
        Me.btObjektanlegen.TabIndex = 1000042
        Me.btObjektanlegen.Text = "Insert"
        Me.btObjektanlegen.UseVisualStyleBackColor = True
        '
        'cbObjektBereich
        '
        Me.cbObjektBereich.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbObjektBereich.FormattingEnabled = True
        Me.cbObjektBereich.Location = New System.Drawing.Point(74, 115)
        Me.cbObjektBereich.Name = "cbObjektBereich"
        Me.cbObjektBereich.Size = New System.Drawing.Size(225, 31)
        Me.cbObjektBereich.TabIndex = 1000041
        '
        'lbObjektbereich
        '
        Me.lbObjektbereich.AutoSize = True
        Me.lbObjektbereich.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbObjektbereich.Location = New System.Drawing.Point(3, 118)
        Me.lbObjektbereich.Name = "lbObjektbereich"
        Me.lbObjektbereich.Size = New System.Drawing.Size(46, 23)
        Me.lbObjektbereich.TabIndex = 1000040
        Me.lbObjektbereich.Text = "Area"
        '
        'cbObjektart
        '
        Me.cbObjektart.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbObjektart.FormattingEnabled = True
        Me.cbObjektart.Location = New System.Drawing.Point(74, 78)
        Me.cbObjektart.Name = "cbObjektart"
        Me.cbObjektart.Size = New System.Drawing.Size(225, 31)
        Me.cbObjektart.TabIndex = 1000039
        '
        'lbObjektart
        '
        Me.lbObjektart.AutoSize = True
        Me.lbObjektart.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbObjektart.Location = New System.Drawing.Point(3, 81)
        Me.lbObjektart.Name = "lbObjektart"
        Me.lbObjektart.Size = New System.Drawing.Size(47, 23)
        Me.lbObjektart.TabIndex = 1000038
        Me.lbObjektart.Text = "Type"
        '
        'tbobjektname
        '
        Me.tbobjektname.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbobjektname.Location = New System.Drawing.Point(74, 42)
        Me.tbobjektname.Name = "tbobjektname"
        Me.tbobjektname.Size = New System.Drawing.Size(225, 30)
        Me.tbobjektname.TabIndex = 1000037
        '
        'lbObjektname
        '
        Me.lbObjektname.AutoSize = True
        Me.lbObjektname.Font = New System.Drawing.Font("Comic Sans MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbObjektname.Location = New System.Drawing.Point(3, 45)
        Me.lbObjektname.Name = "lbObjektname"
        Me.lbObjektname.Size = New System.Drawing.Size(50, 23)
        Me.lbObjektname.TabIndex = 1000036
        Me.lbObjektname.Text = "Name"
        '
        'btneuesObjektexit
        '
        Me.btneuesObjektexit.BackColor = System.Drawing.SystemColors.Control
        Me.btneuesObjektexit.Image = CType(resources.GetObject("btneuesObjektexit.Image"), System.Drawing.Image)
        Me.btneuesObjektexit.Location = New System.Drawing.Point(245, 3)
        Me.btneuesObjektexit.Name = "btneuesObjektexit"
        Me.btneuesObjektexit.Size = New System.Drawing.Size(54, 29)
        Me.btneuesObjektexit.TabIndex = 2
        Me.btneuesObjektexit.UseVisualStyleBackColor = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1676, 1024)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Markierte_Elemente)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip2)
        Me.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "Form1"
        Me.Text = "Algolok 0.9"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip2.ResumeLayout(False)
        Me.MenuStrip2.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
