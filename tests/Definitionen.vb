''' <summary>A statement's definition boxes and a condition.</summary>
Public Class Definitionen
    ''' <summary>
    ''' Box 2's picker lists the library's functions, and box 3's picker lists the parameters of the
    ''' chosen function. The definition is stored without any message when element 2 is pressed, and
    ''' it appears again when element 3 is pressed.
    ''' </summary>
    <Fact>
    Sub Definieren_MitBibliothek_WirdGespeichertUndWiedergeladen()
        Dim f = Starten()
        Anweisung(f, 2)
        Anklicken(Boxen(f)(2))
        Klick(f, "btFunktionsauswahl")
        Assert.True(Liste(f, "ListBox2").Visible)
        Waehlen(Liste(f, "ListBox2"), "SHOWOBJ")
        Anklicken(Boxen(f)(3))
        Klick(f, "btParameterauswahl")
        Assert.Equal({"Close           X", "Name", "Objekt"}, Eintraege(Liste(f, "listboxparameter")))
        Waehlen(Liste(f, "listboxparameter"), "Name")
        Boxen(f)(3).Text = "a"
        Anklicken(Boxen(f)(4))
        Klick(f, "btParameterauswahl")
        Waehlen(Liste(f, "listboxparameter"), "Objekt")
        Boxen(f)(4).Text = "Box1"
        Druecken(Element(f, 2))
        Assert.Empty(Gesagt)
        Druecken(Element(f, 3))
        Assert.Equal({"=1", "f(x)=SHOWOBJ", "Name=a", "Objekt=Box1", "=2", "f(x)=", "=", "=", "="}, Definition(f))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Choosing a parameter of kind TXT opens its value list. Picking TRUE writes the value into
    ''' the box and keeps the heading "TXT". Picking the close entry leaves the heading as it was
    ''' and hides the value list.
    ''' </summary>
    <Fact>
    Sub Parameterart_BietetIhreAuswahlAn()
        Dim f = Starten()
        Anweisung(f, 2, {"SETCONTENT"})
        Anklicken(Boxen(f)(4))
        Klick(f, "btParameterauswahl")
        Waehlen(Liste(f, "listboxparameter"), "TXT")
        Assert.Equal({"Close            X", "TRUE", "FALSE"}, Eintraege(Liste(f, "ListBoxparametertyp")))
        Waehlen(Liste(f, "ListBoxparametertyp"), "TRUE")
        Assert.Equal("TRUE", Boxen(f)(4).Text)
        Assert.Equal("TXT", Ueberschriften(f)(4).Text)
        Anklicken(Boxen(f)(4))
        Klick(f, "btParameterauswahl")
        Waehlen(Liste(f, "listboxparameter"), "Close           X")
        Assert.Equal("TXT", Ueberschriften(f)(4).Text)
        Assert.False(Liste(f, "ListBoxparametertyp").Visible)
        Beenden(f)
    End Sub

    ''' <summary>
    ''' The unknown name is upper-cased, and it is reported in the runtime error list only once
    ''' focus moves on to box 3.
    ''' </summary>
    <Fact>
    Sub UnbekannteFunktion_WirdGemeldet()
        Dim f = Starten()
        Anweisung(f, 2)
        Anklicken(Boxen(f)(2))
        Boxen(f)(2).Text = "foo"
        Anklicken(Boxen(f)(3))
        Assert.Equal("FOO", Boxen(f)(2).Text)
        Assert.Equal({"Please choose a valid function!"}, Fehlerliste(f))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Rows 1 to 4 start out with row 3 referring to #1 and row 4 to #3. The clicked box in row 3
    ''' cannot be deleted because row 4 refers to it. Deleting row 2 renumbers #3 to #2, and
    ''' inserting an empty row 2 shifts it to #4.
    ''' </summary>
    <Fact>
    Sub Zeilen_EinfuegenLoeschenRueckgaengig_HaltenVerweiseRichtig()
        Dim f = Starten()
        Anweisung(f, 2, {"ADD", "Value=1", "Value=2"}, {"ADD", "Value=5", "Value=5"}, {"ADD", "Value=#1", "Value=1"}, {"SUBTRACT", "Value=#3", "Value=1"})
        Dim vorher = Definition(f)
        Anklicken(Boxen(f)(11))
        Klick(f, "btLöschen", "OK")
        Assert.Equal({"This line cannot be deleted, because this line is a reference!"}, Gesagt)
        Anklicken(Boxen(f)(6))
        Klick(f, "btLöschen")
        Assert.Equal({"=1", "f(x)=ADD", "Value=1", "Value=2", "=", "=2", "f(x)=ADD", "Value=#1", "Value=1", "=",
                      "=3", "f(x)=SUBTRACT", "Value=#2", "Value=1", "="}, Definition(f))
        Klick(f, "btRueckgaengig")
        Assert.Equal(vorher, Definition(f))
        Anklicken(Boxen(f)(6))
        Klick(f, "btneueZeile")
        Assert.Equal({"=1", "f(x)=ADD", "Value=1", "Value=2", "=", "=2", "f(x)=", "=", "=", "=", "=3", "f(x)=ADD", "Value=5", "Value=5", "=",
                      "=4", "f(x)=ADD", "Value=#1", "Value=1", "=", "=5", "f(x)=SUBTRACT", "Value=#4", "Value=1", "="}, Definition(f))
        Anklicken(Boxen(f)(4))
        Klick(f, "btneuerparameter")
        Assert.Equal({"=1", "f(x)=ADD", "Value=1", "Value=2", "=", "="}, Definition(f).Take(6))
        Boxen(f)(5).Text = "9"
        ' The row-result button takes its row from the next box clicked, box 12 here, which yields
        ' #4.
        Anklicken(Boxen(f)(18))
        Klick(f, "btzeilenergebnis")
        Anklicken(Boxen(f)(12))
        Assert.Equal("#4", Boxen(f)(18).Text)
        Anklicken(Boxen(f)(3))
        Klick(f, "btKopieren")
        Anklicken(Boxen(f)(23))
        Klick(f, "btEinfügen")
        Assert.Equal({"=2", "f(x)=", "Value=1"}, Definition(f).Skip(6).Take(3))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' A copied row is pasted above the clicked row, and the #1 reference is left unchanged. The
    ''' final order of function names shows both later pastes landing at the top.
    ''' </summary>
    <Fact>
    Sub Zeile_KopierenUndEinfuegen()
        Dim f = Starten()
        Anweisung(f, 2, {"ADD", "Value=1", "Value=2"}, {"SUBTRACT", "Value=#1", "Value=1"})
        Anklicken(Boxen(f)(1))
        Klick(f, "btKopieren")
        Anklicken(Boxen(f)(8))
        Klick(f, "btEinfügen")
        Assert.Equal({"=1", "f(x)=ADD", "Value=1", "Value=2", "=", "=2", "f(x)=ADD", "Value=1", "Value=2", "=",
                      "=3", "f(x)=SUBTRACT", "Value=#1", "Value=1", "="}, Definition(f).Take(15))
        Anklicken(Boxen(f)(6))
        Klick(f, "btKopieren")
        Anklicken(Boxen(f)(1))
        Klick(f, "btEinfügen")
        Anklicken(Boxen(f)(1))
        Klick(f, "btEinfügen")
        Assert.Equal({"f(x)=SUBTRACT", "f(x)=SUBTRACT", "f(x)=ADD", "f(x)=ADD", "f(x)=SUBTRACT"}, Definition(f).Where(Function(d) d.StartsWith("f(x)")).Take(5))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' Real key presses arrive through the program's own message loop, so Pumpen runs it while
    ''' xdotool sends each key.
    ''' </summary>
    <Fact>
    Sub Pfeiltasten_WechselnDieBox()

        Dim f = Starten()
        Anweisung(f, 2, {"ADD", "Value=12"})
        Anklicken(Boxen(f)(3))
        ' "12" has two characters, so the caret sits at the end, and Right moves on to the next
        ' box.
        Boxen(f)(3).SelectionStart = 2
        Cursor.Position = Boxen(f)(3).PointToScreen(New Point(3, 3))
        Pumpen(Sub() Process.Start("xdotool", "key Right").WaitForExit())
        Assert.True(Boxen(f)(4).Focused)
        Pumpen(Sub() Process.Start("xdotool", "key Down").WaitForExit())
        Assert.Equal(2, CInt(Feld(f, "defaktuellezeile")))

        Beenden(f)
    End Sub

    ''' <summary>
    ''' Sixteen new rows inserted above row 1 give 17 rows in all. The box is found by its row and
    ''' column arrays, which are indexed from 1 like the boxes themselves.
    ''' </summary>
    <Fact>
    Sub VieleZeilen_VerweisNachObenUndPfeiltasten()
        Dim f = Starten()
        Anweisung(f, 2, {"ADD", "Value=1"})
        For i = 1 To 16
            Anklicken(Boxen(f)(2))
            Klick(f, "btneueZeile")
        Next
        Dim zeile = CType(Feld(f, "defboxzeile"), Object())
        Dim kz = CType(Feld(f, "defboxkz"), Object())
        Dim b = Enumerable.Range(1, CInt(Feld(f, "anzbox"))).First(Function(i) CInt(zeile(i)) = 15 AndAlso CInt(kz(i)) = 3)
        Anklicken(Boxen(f)(b))
        ' Row 15 refers to row 9, which lies above it, so no "line above" error may be listed.
        Boxen(f)(b).Text = "#9"
        Anklicken(Boxen(f)(2))
        Assert.DoesNotContain("You can only reference a line above!", Fehlerliste(f))
        Anklicken(Boxen(f)(b))
        Rufen(f, "boxkey", Boxen(f)(b), New PreviewKeyDownEventArgs(Keys.Down))
        Application.DoEvents()
        Assert.Equal(16, CInt(Feld(f, "defaktuellezeile")))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' A row with only a function must survive saving and reloading. After the empty row is
    ''' inserted, the SUBTRACT reference becomes #3. Results are indexed by row, so entries 3 and 4
    ''' hold 2.5 + 3 = 5.5 and 5.5 − 1.25 = 4.25.
    ''' </summary>
    <Fact>
    Sub ZeileOhneParameter_KommtRichtigZurueckUndLaeuft()
        Dim f = Starten()
        Anweisung(f, 2, {"SHOWSURF"}, {"ADD", "Value=2.5", "Value=3"}, {"SUBTRACT", "Value=#2", "Value=1.25"})
        Anklicken(Boxen(f).First(Function(b) b?.Text = "ADD"))
        Klick(f, "btneueZeile")
        Druecken(Element(f, 2))
        Druecken(Element(f, 3))
        Assert.Equal({"=1", "f(x)=SHOWSURF", "=2", "f(x)=", "=3", "f(x)=ADD", "Value=2.5", "Value=3",
                      "=4", "f(x)=SUBTRACT", "Value=#3", "Value=1.25"}, Definition(f).Take(12))
        Assert.Equal({1, 3}, Schritte(f, 2))
        Assert.Equal({5.5, 4.25}, CType(Feld(f, "zeilenergebnisse"), Object()).Skip(3).Take(2).Select(Function(e) CDbl(e)))
        Beenden(f)
    End Sub

    ''' <summary>
    ''' The result label is updated as soon as the comparison changes. Leaving the question stores
    ''' the left side, the comparison index and the right side as three lines in the condition file.
    ''' </summary>
    <Fact>
    Sub Bedingung_WirdGespeichertGeladenUndBewertet()
        Dim f = Starten()
        Einfuegen(f, 2, "btFrageeinfügen")
        Druecken(Element(f, 3))
        Bedingung(f, "12", 0, "7")
        Assert.Equal("WAHR! Bedingung erfuellt.", CType(Feld(f, "ltruefalse"), Label).Text)
        Auswahl(f, "cbVergleich").SelectedIndex = 2
        Assert.Equal("FALSCH! Bedingung nicht erfuellt.", CType(Feld(f, "ltruefalse"), Label).Text)
        Auswahl(f, "cbVergleich").SelectedIndex = 5
        Assert.Equal("WAHR! Bedingung erfuellt.", CType(Feld(f, "ltruefalse"), Label).Text)
        Druecken(Element(f, 2))
        Assert.Equal({"12", "5", "7"}, File.ReadAllLines(Datei(f, "-0-3.ALKBT")))
        ' The fields are cleared without leaving the element, so reselecting it must bring back
        ' the stored values.
        Bedingung(f, "", 1, "")
        Druecken(Element(f, 3))
        Assert.Equal({"12", "7"}, {Kasten(f, "tbBedingung1").Text, Kasten(f, "tbBedingung2").Text})
        Assert.Equal(5, Auswahl(f, "cbVergleich").SelectedIndex)
        Beenden(f)
    End Sub
End Class
