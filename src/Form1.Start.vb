' Reads the object and function library text files into shared arrays and combo or list boxes,
' loads the flowchart symbol images, and prepares a project when the form opens. When autostart
' leaves z1 empty, a new project named after the first unused ALGOLOK number is saved and seeded
' with a START and a STOP element. initialboxen then turns every element into a clickable
' PictureBox whose image comes from the symbol array, indexed by the element's type code. The
' order matters: the element arrays and symbol images must be filled before initialboxen and the
' layout routines run.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Panel7.Visible = False
        Dim i As Object
        Dim j, k As Object
        Dim objbibdatei As Object
        Dim z1, objbibpartdatei, objbibvardatei As Object
        objbibdatei = installationspfad + "\bib\OBJBIB.txt" 'öffne Objekt

        ' File number 1 is reused for every library file, so each FileClose must come before the
        ' next FileOpen. Records are three lines long: a key line that is discarded, a name that
        ' goes into cbObjektart and OBJBIB, and a help text that goes into OBJHILFE. EOF is only
        ' checked after a whole record, so a file whose line count is not a multiple of three
        ' makes LineInput read past the end.
        FileOpen(1, objbibdatei, OpenMode.Input, OpenAccess.Default)
        ' i is incremented before it is used, so the first record lands at index 1.
        z1 = "" : i = 0

        Do
            z1 = LineInput(1) 'schlüsselbegriff
            z1 = LineInput(1)
            i = i + 1
            cbObjektart.Items.Add(z1)
            OBJBIB(i) = z1
            z1 = LineInput(1)
            OBJHILFE(i) = z1
        Loop Until EOF(1)

        FileClose(1)

        objbibpartdatei = installationspfad + "\bib\OBJBIBPART.txt" 'öffne Objekt
        i = 0
        FileOpen(1, objbibpartdatei, OpenMode.Input, OpenAccess.Default)
        z1 = ""


        ' Same three-line records, but here the first two lines fill columns 1 and 2 of OBJBIBPART
        ' and the third line is read and thrown away.
        Do
            z1 = LineInput(1)
            i = i + 1
            OBJBIBPART(i, 1) = z1
            z1 = LineInput(1)
            OBJBIBPART(i, 2) = z1
            z1 = LineInput(1)
        Loop Until EOF(1)

        FileClose(1)


        objbibvardatei = installationspfad + "\bib\OBJBIBVAR.txt" 'öffne Objekt
        i = 0
        FileOpen(1, objbibvardatei, OpenMode.Input, OpenAccess.Default)
        z1 = ""

        ' OBJBIBVAR uses the same layout as OBJBIBPART.
        Do
            z1 = LineInput(1)
            i = i + 1
            OBJBIBVAR(i, 1) = z1
            z1 = LineInput(1)
            OBJBIBVAR(i, 2) = z1
            z1 = LineInput(1)
        Loop Until EOF(1)

        FileClose(1)

        cbObjektBereich.Items.Add("global") ' weil reihenfolge in der cb

        ' Places PictureBox1 a third of the way across the form and 200 pixels above its bottom
        ' edge. For example, a form 900 wide and 600 high puts it at (300, 400).
        neuerpunkt.X = Me.Width / 3
        neuerpunkt.Y = Me.Height - 200
        PictureBox1.Location = neuerpunkt


        Dim toolTip1 As New ToolTip()

        ' Set up the ToolTip text for the Object.
        toolTip1.SetToolTip(btelmlöschen, "Del Functionblock")
        toolTip1.SetToolTip(btelmkopieren, "Copy Functionblock")
        toolTip1.SetToolTip(btelmeinfügen, "Insert copied Functionblock")
        toolTip1.SetToolTip(BTanweinfügen, "Insert Functionblock")
        toolTip1.SetToolTip(btFrageeinfügen, "Insert Branch")
        toolTip1.SetToolTip(btSchleifenkopfeinfügen, "Insert Loophead")
        toolTip1.SetToolTip(btSchleifenfusseinfügen, "Insert Loopbase")
        toolTip1.SetToolTip(btParteinfügen, "Insert Part")


        ' z1 is cleared so that, if autostart leaves it empty, the block below creates a fresh
        ' default project.
        z1 = ""
        autostart(z1)
        If z1 = "" Then
            Dim z As Integer
            Dim quellverzeichnis As String
            z = 1
            quellverzeichnis = ""
            ' Probes ALGOLOK-1, ALGOLOK-2, and so on until a file is missing. If 1 and 2 exist,
            ' the project becomes ALGOLOK-3 and is saved at once. Trim removes the leading space
            ' that Str adds, and quellverzeichnis doubles as the "OK" exit flag.
            Do
                quellverzeichnis = installationspfad + "\projects\" + "ALGOLOK-" + Trim(Str(z)) + ".ALKM" 'Projekte
                If System.IO.File.Exists(quellverzeichnis) = True Then
                    z = z + 1
                Else
                    projektname = "ALGOLOK-" + Trim(Str(z))
                    tempprojektname = projektname
                    quellverzeichnis = "OK"
                    alkmspeichern()
                End If
            Loop Until quellverzeichnis = "OK"

            ' The default program has two elements in column 1: type 9 (the START image) in row 1
            ' and type 10 (the STOP image) in row 2. Index 0 of each array is left unused.
            elementanzahl = 2
            ReDim elementzeile(elementanzahl)
            ReDim elementspalte(elementanzahl)
            ReDim elementtyp(elementanzahl)
            ReDim elementstorno(elementanzahl)

            elementtyp(1) = 9
            elementtyp(2) = 10
            elementzeile(1) = 1
            elementzeile(2) = 2
            elementspalte(1) = 1
            elementspalte(2) = 1
            ' In the third column, START's row holds 2, which is STOP's element number, and STOP's
            ' row holds 0.
            prgtabelle(1, 1) = 1 : prgtabelle(1, 2) = "START" : prgtabelle(1, 3) = 2 : prgtabelle(1, 4) = 0 : prgtabelle(1, 5) = 0
            prgtabelle(2, 1) = 2 : prgtabelle(2, 2) = "STOP" : prgtabelle(2, 3) = 0 : prgtabelle(2, 4) = 0 : prgtabelle(2, 5) = 0
        End If

        Dim f As String
        f = "START"
        ComboBox1.Items.Add(f)

        ' Only entries 1 to 130 are sized and added to Panel1 below. Indexes with no image file
        ' stay without an Image.
        For i = 1 To 200 Step 1
            symbol(i) = New PictureBox
        Next i
        symbol(1).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/anweisung.png")
        symbol(2).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/frage.png")
        symbol(3).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Schleifenkopf.png")
        symbol(4).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Schleifenfuss.png")

        symbol(9).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Start.png")
        symbol(10).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Stop.png")


        symbol(15).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/ol.png")
        symbol(16).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/or.png")
        symbol(11).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/weiterv.png")
        symbol(13).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/weiterh.png")
        symbol(17).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/ul.png")
        symbol(18).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/ur.png")
        symbol(12).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/mitte.png")
        symbol(28).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Part.png")
        symbol(29).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Partstart.png")
        symbol(30).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/Partende.png")

        ' The invert images sit exactly 100 above their normal counterparts, for example 1 and
        ' 101, or 9 and 109.
        symbol(101).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertanweisung.png")
        symbol(102).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertfrage.png")
        symbol(103).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertschleifenkopf.png")
        symbol(104).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertschleifenfuss.png")

        symbol(109).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertstart.png")
        symbol(110).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertstop.png")


        symbol(115).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertol.png")
        symbol(116).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertor.png")
        symbol(111).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertweiterv.png")
        symbol(113).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertweiterh.png")
        symbol(117).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertul.png")
        symbol(118).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertur.png")
        symbol(112).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertmitte.png")
        symbol(128).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertpart.png")
        symbol(129).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertpartstart.png")
        symbol(130).Image = System.Drawing.Image.FromFile(installationspfad + "/symbols/invertpartende.png")


        cbVergleich.Items.Add(" >      Hat das obere Feld einen groesseren Wert?")
        cbVergleich.Items.Add(" >=     Hat das obere Feld einen groesseren oder gleichen Wert?")
        cbVergleich.Items.Add(" <      Hat das obere Feld einen kleineren Wert?")
        cbVergleich.Items.Add(" <=     Hat das obere Feld einen kleineren oder gleichen Wert?")
        cbVergleich.Items.Add(" =      Haben beide Felder den exakt gleichen Wert?")
        cbVergleich.Items.Add(" <>     Haben die Felder unterschiedliche Werte?")
        ' Index 1 preselects the second entry, ">=".
        cbVergleich.SelectedIndex = 1

        ' Each symbol becomes a hidden square zoom pixels wide, with the image stretched to fit.
        For i = 1 To 130 Step 1
            symbol(i).Width = zoom
            symbol(i).Height = zoom
            symbol(i).SizeMode = PictureBoxSizeMode.StretchImage
            symbol(i).Visible = False
            Panel1.Controls.Add(symbol(i))
        Next i
        subtext(0) = "START"
        ' einzelsubtext is a local Object array, so after this loop its 400 labels can only be
        ' reached through Panel3.Controls.
        Dim einzelsubtext(400)
        For i = 1 To 400 Step 1
            einzelsubtext(i) = New Label
            Panel3.Controls.Add(einzelsubtext(i))
        Next i

        If autostartmerk = 1 Then
            AutostartLaden(z1)

        End If


        ' initialboxen reads elementanzahl, elementtyp, elementstorno and the symbol images, so it
        ' has to follow both the default seeding and the autostart load.
        initialboxen()

        ComboBox1.SelectedIndex = 0
        boxenordnen()
        Boxenzeigen()
        matrixaufbau()
        objektoberflaecheanlegen()

        ' Input reads comma-separated fields, four per function. Because "Close X" is item 0 of
        ' ListBox2, list item i corresponds to row i of FKTBIBKOPF. anzfkt ends up equal to the
        ' number of records.
        FileOpen(1, installationspfad + "\bib\fktbibkopf.txt", OpenMode.Input, OpenAccess.Default)

        k = "" : i = 1
        anzfkt = 0
        ListBox2.Items.Add("Close            X")

        Do
            Input(1, k) 'bezeichnung
            ListBox2.Items.Add(k)
            FKTBIBKOPF(i, 1) = k
            Input(1, k) 'typ
            FKTBIBKOPF(i, 2) = k
            Input(1, k) 'ausführbar ja /nein
            FKTBIBKOPF(i, 3) = k
            Input(1, k) 'kommt kein prüfling drin vor 1 , 2 , 3 textfeld , variable , ramenart
            FKTBIBKOPF(i, 4) = k
            i = i + 1
            anzfkt = anzfkt + 1
        Loop Until EOF(1)

        FileClose(1)


        ' Four fields per record. anzbibpos is incremented once per field and is not reset here,
        ' so each record adds 4 to it.
        FileOpen(1, installationspfad + "\bib\fktbibpos.txt", OpenMode.Input, OpenAccess.Default)
        i = 1 'löschen ist nicht notwendig, da zelle markiert ist

        Do
            Input(1, k) 'bezeichnung
            anzbibpos = anzbibpos + 1
            FKTBIBPOS(i, 1) = k
            Input(1, k) 'kommt prüfling drin vor
            anzbibpos = anzbibpos + 1
            FKTBIBPOS(i, 2) = k
            Input(1, k) 'kommt wert drin vor
            anzbibpos = anzbibpos + 1
            FKTBIBPOS(i, 3) = k
            Input(1, k) 'typ
            anzbibpos = anzbibpos + 1
            FKTBIBPOS(i, 4) = k
            i = i + 1
        Loop Until EOF(1)

        FileClose(1)

        Panel5.Width = Me.Width   ' Form-Breite

        ' The nine run button, box and label triples are only instantiated here; none of them is
        ' added to a control collection in this method.
        For i = 1 To 9
            runbutton(i) = New Button
            runbox(i) = New TextBox
            runlabel(i) = New Label
        Next i

    End Sub

    ''' <summary>
    ''' Builds one PictureBox per element in boxen. Each box's image is the symbol for that
    ''' element's type code, its Tag holds the element number as Str output (for example " 3", with
    ''' a leading space), and its MouseDown event is routed to maustastefeststellen.
    ''' </summary>
    Private Sub initialboxen()
        Dim typ As Object = 0
        Dim b As Object

        ' Preserve keeps the existing boxes at the lower indexes, and the loop below gives a new
        ' PictureBox only to elements whose elementstorno is 0.
        ReDim Preserve boxen(elementanzahl)

        For b = 1 To elementanzahl
            If elementstorno(b) = 0 Then
                boxen(b) = New PictureBox
            End If
        Next b

        For b = 1 To elementanzahl
            boxen(b).Tag = Str(b)
            typ = elementtyp(b)
            ' When ComboBox1 is not on its first entry, the START and STOP types show the part
            ' images instead. For example, type 9 becomes 29 (Partstart) and type 10 becomes 30
            ' (Partende).
            If typ = 9 And Not (ComboBox1.SelectedIndex = 0) Then typ = 29
            If typ = 10 And Not (ComboBox1.SelectedIndex = 0) Then typ = 30
            boxen(b).Image = symbol(typ).Image
            boxen(b).Width = zoom
            boxen(b).Height = zoom
            boxen(b).SizeMode = PictureBoxSizeMode.StretchImage
            boxen(b).Visible = False
            Panel1.Controls.Add(boxen(b))
            AddHandler boxen(b).MouseDown, AddressOf maustastefeststellen
        Next b
    End Sub

End Class
