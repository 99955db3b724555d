''' <summary>The chart, its elements and its parts.</summary>
Public Class Ablaufplan
    ''' <summary>
    ''' A fresh start shows only the START part, the library's functions and the object kinds, and
    ''' then creates its project files. Starten empties the projects folder but Zeigen does not, so
    ''' the second start sees the first run's files and picks a different project name that ends in
    ''' "-2".
    ''' </summary>
    <Fact>
    Sub Start_LiestBibliothekenUndLegtNummeriertesProjektAn()
        Dim f = Starten()
        ' Typen reads from index 0 up to elementanzahl, so three entries mean the chart holds
        ' elements 1 and 2 only.
        Assert.Equal({0L, 9L, 10L}, Typen(f))
        Assert.Equal({"START"}, Eintraege(Auswahl(f, "ComboBox1")))
        ' The close entry is padded with spaces, and the comparison is exact, so its spacing must
        ' match the program's text.
        Assert.Equal({"Close            X", "SHOWSURF", "SHOWOBJ", "SETCONTENT", "SUBTRACT", "ADD"}, Eintraege(Liste(f, "ListBox2")))
        Assert.Equal({"Surface", "Button", "Textbox", "Label", "Variable"}, Eintraege(Auswahl(f, "cbObjektart")))
        Assert.True(Element(f, 1).Visible AndAlso Element(f, 2).Visible)
        Dim erster = CStr(Feld(f, "projektname"))
        Assert.True(File.Exists(Datei(f, ".ALKMT")))
        ' This file is written before the restart so that the second start finds it beside the
        ' first project's files.
        File.WriteAllText(Datei(f, ".ALKM"), "0" & vbLf & "0" & vbLf)
        Beenden(f)
        f = Zeigen()
        Assert.NotEqual(erster, CStr(Feld(f, "projektname")))
        Assert.EndsWith("-2", CStr(Feld(f, "projektname")))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Saving under the name "autostart" makes the next start open that project instead of a new
    ''' one. Antworten_Tick answers the save dialog by typing the name into its editable combo box
    ''' and pressing Save.
    ''' </summary>
    <Fact>
    Sub Start_OeffnetAutostartProjekt()
        Dim f = Starten()
        Anweisung(f, 2, {"SHOWSURF", "Name=Fenster1"})
        ' Pressing another element leaves the statement, which stores its definition before the
        ' project is saved.
        Druecken(Element(f, 2))
        Menue(f, "DateiSpeichernMenue", "autostart|Save")
        Beenden(f)
        f = Zeigen()
        Assert.Equal("autostart", Feld(f, "projektname"))
        Assert.Equal({0L, 9L, 10L, 1L}, Typen(f))
        ' Selecting the reloaded statement fills the definition boxes again, and box 2 holds its
        ' function.
        Druecken(Element(f, 3))
        Assert.Equal("SHOWSURF", Boxen(f)(2).Text)
        Beenden(f)
        ' Kuerzen keeps only the first 11 lines, so the reopened project has just START and STOP.
        Kuerzen(Path.Combine(Projekte, "autostart-0.ALKP"))
        f = Zeigen()
        Assert.Equal("autostart", Feld(f, "projektname"))
        Assert.Equal({0L, 9L, 10L}, Typen(f))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Each element kind opens its own editor. By insertion order, element 3 is the statement,
    ''' elements 4 to 9 are the question, and element 10 is the part call.
    ''' </summary>
    <Fact>
    Sub Klick_WaehltElementUndOeffnetSeineFelder()
        Dim f = Starten()
        NeuerTeil(f, "Rechnen")
        ' NeuerTeil leaves the new part selected, so index 0 switches back to the START chart
        ' before anything is inserted.
        Auswahl(f, "ComboBox1").SelectedIndex = 0
        Anweisung(f, 2)
        Einfuegen(f, 2, "btFrageeinfügen")
        Einfuegen(f, 2, "btParteinfügen")
        Druecken(Element(f, 3))
        Assert.Equal({"3"}, Eintraege(Liste(f, "Markierte_Elemente")))
        Assert.Equal(20, CInt(Feld(f, "anzbox")))
        Assert.True(Boxen(f)(2).Visible)
        Druecken(Element(f, 4))
        Assert.True(Kasten(f, "tbBedingung1").Visible)
        ' While a question is selected, the definition boxes are taken off the form, not only
        ' hidden.
        Assert.Null(Boxen(f)(2).Parent)

        Druecken(Element(f, 10))
        Assert.True(Auswahl(f, "cbsubwahl").Visible)
        Assert.False(Kasten(f, "tbBedingung1").Visible)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' xdotool holds the real left Control key on the X server, so the program's modifier check
    ''' sees it during the press. Marked elements are listed in click order, a plain click replaces
    ''' the marking, and a click on the chart background empties it.
    ''' </summary>
    <Fact>
    Sub StrgKlick_ErgaenztMarkierung_KlickInsLeereHebtSieAuf()
        Dim f = Starten()
        Anweisung(f, 2)
        Druecken(Element(f, 3))
        Ausfuehren("xdotool", "keydown Control_L")
        Druecken(Element(f, 2))
        Ausfuehren("xdotool", "keyup Control_L")
        Assert.Equal({"3", "2"}, Eintraege(Liste(f, "Markierte_Elemente")))
        Druecken(Element(f, 1))
        Assert.Equal({"1"}, Eintraege(Liste(f, "Markierte_Elemente")))
        Rufen(Feld(f, "Panel1"), "OnClick", EventArgs.Empty)
        Assert.Empty(Eintraege(Liste(f, "Markierte_Elemente")))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' The event arguments always carry 5,5, so the handle's 40 by 20 move can only come from the
    ''' change in Cursor.Position. Panel1 must end exactly where the handle begins, and Panel2 must
    ''' start where it ends.
    ''' </summary>
    <Fact>
    Sub Griff_OrdnetDieFelderNeu()
        Dim f = Starten()
        Dim griff = CType(Feld(f, "PictureBox1"), PictureBox)
        Dim plan = CType(Feld(f, "Panel1"), Panel)
        Dim vorher = griff.Location
        Cursor.Position = New Point(300, 300)
        Rufen(griff, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Cursor.Position = New Point(340, 320)
        Rufen(griff, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 5, 5, 0))
        Rufen(griff, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Equal(vorher + New Size(40, 20), griff.Location)
        Assert.Equal(griff.Left, plan.Right)
        Assert.Equal(griff.Top, plan.Bottom)
        Assert.Equal(griff.Right, CType(Feld(f, "Panel2"), Panel).Left)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' The statement takes the next free number, 3, but sits between START and STOP in row order,
    ''' so Zeilen reads 1, 3, 2. Inserting above START is refused, and the element count stays 3.
    ''' </summary>
    <Fact>
    Sub Anweisung_WirdUeberDemElementEingefuegt_NichtUeberStart()
        Dim f = Starten()
        Einfuegen(f, 2, "BTanweinfügen")
        Assert.Equal({0L, 9L, 10L, 1L}, Typen(f))
        Assert.Equal({0L, 1L, 3L, 2L}, Zeilen(f))
        Assert.Equal({"1 START 3 0", "3 ANWEISUNG 2 0", "2 STOP 0 0"}, Tabelle(f))
        Einfuegen(f, 1, "BTanweinfügen", "OK")
        Assert.Equal({"Insert not allowed!"}, Gesagt)
        Assert.Equal(3, CInt(Feld(f, "elementanzahl")))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' A question adds six elements, 3 to 8. FRAGE-START branches to 5 and 7, and both branch ends
    ''' lead to FRAGE-ENDE 4 and on to STOP. An empty Gesagt means no modal window opened.
    ''' </summary>
    <Fact>
    Sub Frage_BekommtJaUndNeinZweig()
        Dim f = Starten()
        Einfuegen(f, 2, "btFrageeinfügen")
        Assert.Equal({0L, 9L, 10L, 2L, 12L, 16L, 18L, 15L, 17L}, Typen(f))
        Assert.Equal({"1 START 3 0", "3 FRAGE-START 5 7", "5 JA-START 6 0", "6 JA-ENDE 4 0", "7 NEIN-START 8 0",
                      "8 NEIN-ENDE 4 0", "4 FRAGE-ENDE 2 0", "2 STOP 0 0"}, Tabelle(f))
        Assert.Empty(Gesagt)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' A head above START is refused, and a second head is refused while the first still lacks a
    ''' base. The base's row points on to STOP and back to head 3. A base with no open head is
    ''' refused as well.
    ''' </summary>
    <Fact>
    Sub Schleife_KopfUndFuss_ZweiterKopfAbgewiesen()
        Dim f = Starten()
        Einfuegen(f, 1, "btSchleifenkopfeinfügen", "OK")
        Einfuegen(f, 2, "btSchleifenkopfeinfügen")
        Einfuegen(f, 2, "btSchleifenkopfeinfügen", "OK")
        Assert.Equal({"Insert not allowed!", "There is already a head! Please insert first a base!"}, Gesagt)
        Einfuegen(f, 2, "btSchleifenfusseinfügen")
        Assert.Equal({0L, 9L, 10L, 3L, 4L}, Typen(f))
        Assert.Equal({"1 START 3 0", "3 SCHLEIFE 4 0", "4 SCHLEIFE? 2 3", "2 STOP 0 0"}, Tabelle(f))
        Einfuegen(f, 2, "btSchleifenfusseinfügen", "OK")
        Assert.Equal("There is no head for the loop! Please insert first the loophead!!", Gesagt.Last())
        Beenden(f)
    End Sub

    ''' <summary>
    ''' The SUB row's last column stays 0 until a part is chosen. "Malen" is entry 2 of ComboBox1's
    ''' list (START, Rechnen, Malen), and 2 is the value the row takes.
    ''' </summary>
    <Fact>
    Sub Teilaufruf_WaehltTeilUndZeigtIhn()
        Dim f = Starten()
        NeuerTeil(f, "Rechnen")
        NeuerTeil(f, "Malen")
        Auswahl(f, "ComboBox1").SelectedIndex = 0
        Einfuegen(f, 2, "btParteinfügen")
        Assert.Equal({"1 START 3 0", "3 SUB 2 0", "2 STOP 0 0"}, Tabelle(f))
        Druecken(Element(f, 3))
        Waehlen(Auswahl(f, "cbsubwahl"), "Malen")
        Assert.Equal("3 SUB 2 2", Tabelle(f)(1))
        Klick(f, "btsubanzeigen")
        Assert.Equal("Malen", Auswahl(f, "ComboBox1").SelectedItem)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Answering No leaves the storno mark at 0. Answering Yes hides element 3, links the row after
    ''' START straight to STOP, and writes the STORNO record to the chart file. START and STOP
    ''' cannot be deleted.
    ''' </summary>
    <Fact>
    Sub Loeschen_NachRueckfrage_StartUndStopAbgewiesen()
        Dim f = Starten()
        Anweisung(f, 2)
        Einfuegen(f, 3, "btelmlöschen", "No")
        Assert.Equal(0L, CType(Feld(f, "elementstorno"), Long())(3))
        Einfuegen(f, 3, "btelmlöschen", "Yes")
        Assert.Equal({"Functionblock ist deleted! Are you sure?", "Functionblock ist deleted! Are you sure?"}, Gesagt)
        Assert.False(Element(f, 3).Visible)
        Assert.Equal(2L, Zeilen(f)(2))
        Assert.Contains("3 STORNO 2 0", Tabelle(f))
        ' The line endings are normalised so that either style matches. A lone LF becomes CRLF,
        ' and an existing CRLF first becomes CR CR LF, which the second Replace turns back into
        ' CRLF.
        Assert.Contains($"3{vbCrLf}STORNO", File.ReadAllText(Datei(f, "-0.ALKPT")).Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf))
        Gesagt.Clear()
        Einfuegen(f, 1, "btelmlöschen", "OK")
        Einfuegen(f, 2, "btelmlöschen", "OK")
        Assert.Equal({"Del not possible!", "Del not possible!"}, Gesagt)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Undo restores the element's type, row position, visibility and table row. The single message
    ''' is the delete confirmation, because undo itself asks nothing.
    ''' </summary>
    <Fact>
    Sub Rueckgaengig_HoltGeloeschteAnweisungZurueck()
        Dim f = Starten()
        Anweisung(f, 2)
        Einfuegen(f, 3, "btelmlöschen", "Yes")
        Menue(f, "RueckgaengigStornoToolStripMenuItem")
        Assert.Equal({0L, 9L, 10L, 1L}, Typen(f))
        Assert.Equal({0L, 1L, 3L, 2L}, Zeilen(f))
        Assert.True(Element(f, 3).Visible)
        Assert.Equal({"1 START 3 0", "3 ANWEISUNG 2 0", "2 STOP 0 0"}, Tabelle(f))
        Assert.Single(Gesagt)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' After the question's start element is restored, stepping must follow the yes branch: 1, 3,
    ''' 5, 6, 4 and then STOP. The loop head and base become elements 9 and 10. After the head is
    ''' deleted and restored, the base still points back to 9, and the head can be deleted again,
    ''' which makes the third confirmation.
    ''' </summary>
    <Fact>
    Sub Rueckgaengig_NachFrageUndSchleife_BleibtDerPlanBedienbar()
        Dim f = Starten()
        Einfuegen(f, 2, "btFrageeinfügen")
        Einfuegen(f, 3, "btelmlöschen", "Yes")
        Menue(f, "RueckgaengigStornoToolStripMenuItem")
        Assert.Equal({0L, 9L, 10L, 2L, 12L, 16L, 18L, 15L, 17L}, Typen(f))
        Assert.Equal({1, 3, 5, 6, 4, 2}, Schritte(f, 6))
        ' The stepping run begun by Schritte is stopped before the chart is edited.
        Menue(f, "AblaufStoppen")
        Einfuegen(f, 2, "btSchleifenkopfeinfügen")
        Einfuegen(f, 2, "btSchleifenfusseinfügen")
        Einfuegen(f, 9, "btelmlöschen", "Yes")
        Menue(f, "RueckgaengigStornoToolStripMenuItem")
        Assert.Contains("10 SCHLEIFE? 2 9", Tabelle(f))
        Einfuegen(f, 9, "btelmlöschen", "Yes")
        Assert.Equal(3, Gesagt.Count)
        Assert.NotEqual(0L, CType(Feld(f, "elementstorno"), Long())(9))

        Beenden(f)
    End Sub

    ''' <summary>
    ''' With nothing deleted, undo only reports it, and a first step still reaches START.
    ''' </summary>
    <Fact>
    Sub Rueckgaengig_OhneLoeschung_MeldetEsUndLaesstDateinummerFrei()

        Dim f = Starten()
        Menue(f, "RueckgaengigStornoToolStripMenuItem", "OK")
        Assert.Equal({"No existing cancel!"}, Gesagt)
        Assert.Equal(1, Schritte(f, 1).Single())
        Beenden(f)
    End Sub

    ''' <summary>
    ''' The pasted copy is a new element 4 of the same kind, with the same definition rows and one
    ''' empty row below. START cannot be copied.
    ''' </summary>
    <Fact>
    Sub Kopieren_FuegtAnweisungMitDefinitionEin()
        Dim f = Starten()
        Anweisung(f, 2, {"SHOWSURF", "Name=Fenster1"})
        Klick(f, "btelmkopieren")
        Druecken(Element(f, 2))
        Klick(f, "btelmeinfügen")
        Assert.Equal({0L, 9L, 10L, 1L, 1L}, Typen(f))
        Druecken(Element(f, 4))
        Assert.Equal({"=1", "f(x)=SHOWSURF", "Name=Fenster1", "=2", "f(x)=", "=", "=", "="}, Definition(f))
        Druecken(Element(f, 1))
        Klick(f, "btelmkopieren", "OK")
        Assert.Equal({"This itemtype cannot be copied!"}, Gesagt)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Parts are named either freely or as object.event. Knopf, a Button object, offers only the
    ''' Klick event. Each switch of ComboBox1 reloads the chosen part's chart.
    ''' </summary>
    <Fact>
    Sub Teile_NachNameOderEreignis_WechselSpeichertUndLaedt()
        Dim f = Starten()
        Objekt(f, "Knopf", "Button")
        NeuerTeil(f, "Rechnen")
        Anweisung(f, 2)
        ' NeuerTeil passes no answers, so the OK for the duplicate-name message is queued here in
        ' advance.
        Antworten.Enqueue("OK")
        NeuerTeil(f, "Rechnen")
        Assert.Equal({"Name exists already!"}, Gesagt)
        Waehlen(Auswahl(f, "cbObjektWahl"), "Knopf")
        Assert.Equal({"Klick"}, Eintraege(Auswahl(f, "cbEreigniswahl")))
        Auswahl(f, "cbEreigniswahl").SelectedItem = "Klick"
        Klick(f, "btneuesSUBspeichern")
        Assert.Equal({"START", "Rechnen", "Knopf.Klick"}, Eintraege(Auswahl(f, "ComboBox1")))
        Assert.Equal(2, Auswahl(f, "ComboBox1").SelectedIndex)
        Assert.Equal({0L, 9L, 10L}, Typen(f))
        Auswahl(f, "ComboBox1").SelectedIndex = 1
        Assert.Equal({0L, 9L, 10L, 1L}, Typen(f))
        Auswahl(f, "ComboBox1").SelectedIndex = 0
        Assert.Equal({0L, 9L, 10L}, Typen(f))
        ' START is selected while Rechnen's file is cut short, and reselecting index 1 then reads
        ' that shortened file.
        Kuerzen(Datei(f, "-1.ALKPT"))
        Auswahl(f, "ComboBox1").SelectedIndex = 1
        Assert.Equal({0L, 9L, 10L}, Typen(f))
        Beenden(f)
    End Sub
End Class
