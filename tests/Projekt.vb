''' <summary>Save, load and leave.</summary>
Public Class Projekt
    <Fact>
    Sub Speichern_Verlassen_Laden()
        Dim f = Starten()
        Objekt(f, "Zahl", "Variable")
        Anweisung(f, 2, {"SETCONTENT", "VAR=Zahl", "NUM=5"})
        Druecken(Element(f, 2))
        ' The answer after the bar is the button pressed in the save dialog.
        Menue(f, "DateiSpeichernMenue", Path.Combine(Projekte, "Demo") & "|Save")
        Assert.Equal("Demo", Feld(f, "projektname"))

        Menue(f, "ProjektBeendenToolStripMenuItem", "No")
        Assert.Equal({"Save As", "Save?"}, Gesagt)
        ' The files are sorted by ordinal comparison so that the order of the expected names does
        ' not depend on the file system or culture.
        Assert.Equal({"Demo-0-3.ALKA", "Demo-0.ALKP", "Demo.ALKM"}, Directory.GetFiles(Projekte).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d, StringComparer.Ordinal))
        f = Zeigen()
        ' Loading after this asks "Moechten Sie speichern?", which the "No" given to the load menu
        ' answers.
        Anweisung(f, 2)
        Menue(f, "DateiLadenMenue", "Demo.ALKM|Open", "No")
        Assert.Contains("Demo.ALKM", Gelistet)
        Assert.Equal({"Open", "Moechten Sie speichern?"}, Gesagt)
        Assert.Equal("Demo", Feld(f, "projektname"))
        Assert.Equal({0L, 9L, 10L, 1L}, Typen(f))
        Druecken(Element(f, 3))
        Assert.Equal({"=1", "f(x)=SETCONTENT", "VAR=Zahl", "NUM=5"}, Definition(f).Take(4))
        ' The three queued answers cover the close in order: save, the save-as dialog, and the
        ' message that Demo.ALKM already exists.
        Antworten.Enqueue("Yes")
        Antworten.Enqueue("Demo|Save")
        Antworten.Enqueue("OK")
        f.Close()
        Assert.Equal({"Save?", "Save As"}, Gesagt.Skip(2).Take(2))
        Assert.Contains("Demo.ALKM"" already exists", Gesagt.Last())


        Assert.False(File.Exists(Path.Combine(Projekte, "Demo.ALKMT")))
        f = Zeigen()
        Kuerzen(Path.Combine(Projekte, "Demo-0.ALKP"))
        Menue(f, "DateiLadenMenue", "Demo.ALKM|Open")
        Assert.Equal("Demo", Feld(f, "projektname"))
        ' After the .ALKP file goes through Kuerzen, loading still works and shows one element
        ' type fewer.
        Assert.Equal({0L, 9L, 10L}, Typen(f))
        Beenden(f)
    End Sub
End Class
