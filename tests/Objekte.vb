''' <summary>The Objects panel.</summary>
Public Class Objekte
    ''' <summary>
    ''' Reads the list cells 1 to objlistanzcount (index 0 is not used) as one flat array, three
    ''' cells per object: name, type and area.
    ''' </summary>
    Function Zellen(f As Form1) As String()
        Dim l = CType(Feld(f, "objlistanz"), TextBox())
        Return Enumerable.Range(1, CInt(Feld(f, "objlistanzcount"))).Select(Function(i) l(i).Text).ToArray()
    End Function

    <Fact>
    Sub Objekte_Einfuegen_Filtern_Sortieren_Verbreitern_Loeschen()
        Dim f = Starten()
        Objekt(f, "Zahl", "Variable")
        Objekt(f, "Box1", "Textbox")
        Objekt(f, "Anna", "Label", "global")
        ' Each queued "OK" answers the message that the following duplicate insert shows; neither
        ' duplicate is added to the list.
        Antworten.Enqueue("OK")
        Objekt(f, "Box1", "Label")
        Antworten.Enqueue("OK")
        Objekt(f, "Zahl", "Variable")
        Assert.Equal({"This objectname is already existing in this area!", "There is already a variable in this area"}, Gesagt)
        Assert.Equal({"Zahl", "Variable", "global", "Box1", "Textbox", "global", "Anna", "Label", "global"}, Zellen(f))
        Dim filter = CType(Feld(f, "objspaltenfilter"), TextBox())
        ' Filter 2 applies to the type column; "Text" keeps only Textbox, and "*" shows all rows
        ' again.
        filter(2).Text = "Text"
        Klick(f, "objFilterbutton")
        Assert.Equal({"Box1", "Textbox", "global"}, Zellen(f))
        filter(2).Text = "*"
        Klick(f, "objFilterbutton")
        ' Clicking the first column header sorts by name, so Anna, Box1, Zahl.
        CType(Feld(f, "objspaltknopf"), Button())(1).PerformClick()
        Assert.Equal({"Anna", "Label", "global", "Box1", "Textbox", "global", "Zahl", "Variable", "global"}, Zellen(f))
        Dim griff = CType(Feld(f, "objziehknopf"), Button())(1)
        Dim breite = CType(Feld(f, "objspaltknopf"), Button())(1).Width
        Cursor.Position = New Point(300, 300)
        ' Hover and button down come before the cursor moves 30 pixels right; on release the
        ' header grows by 30 and the cells grow by 34.
        Rufen(griff, "OnMouseHover", EventArgs.Empty)
        Rufen(griff, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Cursor.Position = New Point(330, 300)
        Rufen(griff, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Assert.Equal(breite + 30, CType(Feld(f, "objspaltknopf"), Button())(1).Width)
        Assert.Equal(breite + 34, CType(Feld(f, "objlistanz"), TextBox())(1).Width)
        Kasten(f, "tbobjektname").Text = "Box1"
        Klick(f, "btObjektlöschen")
        Assert.Equal({"Zahl", "Variable", "global", "Anna", "Label", "global"}, Zellen(f))
        ' The saved file begins with "0", with no parts, and then the object count 2 followed by
        ' one name, type, area triple for each object.
        Assert.Equal({"0", "2", "Zahl", "Variable", "global", "Anna", "Label", "global"}, File.ReadAllLines(Datei(f, ".ALKMT")))
        Kasten(f, "tbobjektname").Text = "Otto"
        Klick(f, "btObjektlöschen", "OK")
        Assert.Equal("No valid parameter!", Gesagt.Last())
        Klick(f, "btneuesObjektexit")
        Assert.False(CType(Feld(f, "Panel7"), Panel).Visible)
        Beenden(f)
    End Sub

    <Fact>
    Sub GefilterteListe_BehaeltAlleObjekteImProjekt()
        Dim f = Starten()
        Objekt(f, "Zahl", "Variable")
        Objekt(f, "Box1", "Textbox")
        CType(Feld(f, "objspaltenfilter"), TextBox())(1).Text = "Box"
        Klick(f, "objFilterbutton")
        NeuerTeil(f, "Rechnen")
        ' Box1 alone is visible after the filter, but the file written when the part is added
        ' still holds both objects, with the part count and name before the object count.
        Assert.Equal({"1", "Rechnen", "2", "Zahl", "Variable", "global", "Box1", "Textbox", "global"}, File.ReadAllLines(Datei(f, ".ALKMT")))
        Beenden(f)
    End Sub
End Class
