''' <summary>Stepping a program into the run window.</summary>
Public Class Lauf
    ''' <summary>
    ''' Takes the first row of Tabelle(f) that starts with the question's element number followed by
    ''' " FRAGE-START" and splits it on spaces; for q = 4 the row "4 FRAGE-START …" gives index 0
    ''' "4" and index 1 "FRAGE-START", so the callers read the branch targets at indexes 2 and 3.
    ''' First throws if no row matches.
    ''' </summary>
    Function Zweige(f As Form1, q As Integer) As String()
        Return Tabelle(f).First(Function(z) z.StartsWith(q & " FRAGE-START")).Split(" "c)
    End Function

    <Fact>
    Sub Schritte_FuehrenAnweisungenInsLauffensterAus_StopSetztZurueck()
        Dim f = Starten()
        Objekt(f, "Fenster1", "Surface")
        Objekt(f, "Box1", "Textbox")
        Objekt(f, "Zahl", "Variable")
        ' The last SETCONTENT has only one parameter; it is there to raise the "Must be exactly 2
        ' parameters" error checked below while the other three instructions still reach the run
        ' window.
        Anweisung(f, 2, {"SHOWSURF", "Name=Fenster1"}, {"SHOWOBJ", "Name=a", "Objekt=Box1"}, {"SETCONTENT", "OBJVAR=Box1.Text", "TXT=hello"}, {"SETCONTENT", "VAR=Zahl"})
        Druecken(Element(f, 2))
        Assert.Equal({1, 3}, Schritte(f, 2))
        Assert.Same(CType(Feld(f, "symbol"), PictureBox())(101).Image, Element(f, 3).Image)
        Dim fenster = Laufenster()
        Assert.True(fenster.Visible)
        Assert.Equal("Fenster1", fenster.Text)
        Assert.Equal({"hello"}, fenster.Controls.OfType(Of TextBox).Select(Function(t) t.Text))
        Assert.Contains("Must be exactly 2 parameters", Fehlerliste(f))
        ' Once the failing instruction is reached, the run stays on element 2 for both steps
        ' instead of moving on.
        Assert.Equal({2, 2}, Schritte(f, 2))
        Assert.Equal(0, CInt(Feld(f, "Debugmodus")))
        Assert.Equal({1, 3}, Schritte(f, 2))
        ' After stopping, element 3 gets image 1 back instead of 101, and the next single step
        ' starts again at element 1.
        Menue(f, "AblaufStoppen")
        Assert.Equal(0, CInt(Feld(f, "Debugmodus")))
        Assert.Same(CType(Feld(f, "symbol"), PictureBox())(1).Image, Element(f, 3).Image)
        Assert.Equal({1}, Schritte(f, 1))
        Beenden(f)
    End Sub

    <Fact>
    Sub Frage_VerzweigtNachVariable_JedeNachIhrerEigenenBedingung()
        Dim f = Starten()
        Objekt(f, "Zahl", "Variable")
        ' With Zahl at 2.4, the two questions compare it against 2.1 and 7, so one question should
        ' take its branch at index 2 and the other at index 3; a shared condition would send both
        ' the same way.
        Anweisung(f, 2, {"SETCONTENT", "VAR=Zahl", "NUM=2.4"})
        Einfuegen(f, 2, "btFrageeinfügen")
        Einfuegen(f, 2, "btFrageeinfügen")
        Druecken(Element(f, 4))
        Bedingung(f, "Zahl", 0, "2.1")
        Druecken(Element(f, 10))
        Bedingung(f, "Zahl", 0, "7")
        Druecken(Element(f, 2))
        ' Twelve steps are enough to pass both questions and get back to element 2, which the last
        ' assertion expects to be where the run ends.
        Dim folge = Schritte(f, 12)
        Assert.Equal(CInt(Zweige(f, 4)(2)), folge(Array.IndexOf(folge, 4) + 1))
        Assert.Equal(CInt(Zweige(f, 10)(3)), folge(Array.IndexOf(folge, 10) + 1))
        Assert.Equal(2, folge.Last())
        Beenden(f)
    End Sub

    <Fact>
    Sub Schleifenfuss_WiederholtBisBedingungGilt()
        Dim f = Starten()
        Objekt(f, "Zahl", "Variable")
        Einfuegen(f, 2, "btSchleifenkopfeinfügen")
        Anweisung(f, 2, {"ADD", "Value=Zahl", "Value=1"}, {"SETCONTENT", "VAR=Zahl", "REF=#1"})
        Einfuegen(f, 2, "btSchleifenfusseinfügen")
        Druecken(Element(f, 5))
        Bedingung(f, "Zahl", 1, "3")
        Druecken(Element(f, 2))
        ' The foot at element 5 jumps back to 3 until its condition holds: 3, 4, 5 runs three
        ' times before the run leaves to 2.
        Assert.Equal({1, 3, 4, 5, 3, 4, 5, 3, 4, 5, 2}, Schritte(f, 11))
        Beenden(f)
    End Sub

    <Fact>
    Sub TeilOhnePunktImNamen_HaeltDenLaufNichtAuf()
        Dim f = Starten()
        NeuerTeil(f, "Rechnen")
        Auswahl(f, "ComboBox1").SelectedIndex = 0
        ' Both the step trace and an empty Gesagt are checked, so a part name without a dot must
        ' neither break the stepping nor show a message.
        Assert.Equal({1, 2, 2, 1}, Schritte(f, 4))
        Assert.Empty(Gesagt)
        Beenden(f)
    End Sub

    <Fact>
    Sub Teilaufruf_ZeigtTeilUndLaeuftWeiterBisStop()
        Dim f = Starten()
        NeuerTeil(f, "Rechnen")
        Auswahl(f, "ComboBox1").SelectedIndex = 0
        Einfuegen(f, 2, "btParteinfügen")
        Druecken(Element(f, 3))
        Waehlen(Auswahl(f, "cbsubwahl"), "Rechnen")

        Druecken(Element(f, 1))
        ' Select is lazy: the six AblaufWeiter clicks only happen when Assert.Equal enumerates
        ' gesehen, and enumerating it a second time would click six more times.
        Dim gesehen = Enumerable.Range(1, 6).Select(Function(i)
                                                         Menue(f, "AblaufWeiter")
                                                         Return Feld(f, "debugelement") & "/" & Auswahl(f, "ComboBox1").SelectedIndex
                                                     End Function)
        ' While the call at element 3 runs, ComboBox1 switches to index 1 for one step and then
        ' back to 0 before the run moves to 2.
        Assert.Equal({"1/0", "3/0", "3/1", "3/0", "2/0", "2/0"}, gesehen)
        Beenden(f)
    End Sub

    <Fact>
    Sub KnopfImLauffenster_OeffnetSeinenKlickTeil()
        Dim f = Starten()
        Objekt(f, "Fenster1", "Surface")
        Objekt(f, "Knopf", "Button")
        Klick(f, "btNeuesSUB")
        Waehlen(Auswahl(f, "cbObjektWahl"), "Knopf")
        Auswahl(f, "cbEreigniswahl").SelectedItem = "Klick"
        Klick(f, "btneuesSUBspeichern")
        Auswahl(f, "ComboBox1").SelectedIndex = 0
        Anweisung(f, 2, {"SHOWSURF", "Name=Fenster1"}, {"SHOWOBJ", "Objekt=Knopf", "Name=k"})
        Druecken(Element(f, 2))
        Assert.Equal({1, 3, 2, 2}, Schritte(f, 4))
        Dim knopf = Laufenster().Controls.OfType(Of Button).Single()
        Dim punkt = knopf.PointToScreen(New Point(5, 5))
        ' A real mouse click is sent through the external xdotool tool at a point 5 pixels inside
        ' the button, so this test needs a display with that tool installed.
        Ausfuehren("xdotool", $"mousemove {punkt.X} {punkt.Y} click 1")
        Assert.Equal("Knopf.Klick", Auswahl(f, "ComboBox1").SelectedItem)
        Assert.Equal({1, 2}, Schritte(f, 2))
        Beenden(f)
    End Sub

    <Fact>
    Sub Zuweisung_LiestObjekteigenschaftUnterIhremTyp()
        Dim f = Starten()
        Objekt(f, "Fenster1", "Surface")
        Objekt(f, "Box1", "Textbox")
        Objekt(f, "Lab1", "Label")
        Anweisung(f, 2, {"SETCONTENT", "OBJVAR=Box1.Text", "TXT=hello"}, {"SETCONTENT", "OBJVAR=Lab1.Text", "OBJVAR=Box1.Text"},
                  {"SETCONTENT", "OBJVAR=Fenster1.Text", "TXT=Hallo"}, {"SETCONTENT", "OBJVAR=Box1.Text", "OBJVAR=Fenster1.Text"})
        Druecken(Element(f, 2))
        ' Only the two steps matter here; the returned trace is not checked.
        Schritte(f, 2)
        ' Each assignment reads its source under that object's own type: the label gets the text
        ' box's text, and the text box gets the surface's text.
        Assert.Equal("hello", CType(Feld(f, "runlabel"), Label())(1).Text)
        Assert.Equal("Hallo", CType(Feld(f, "runbox"), TextBox())(1).Text)
        Beenden(f)
    End Sub
End Class
