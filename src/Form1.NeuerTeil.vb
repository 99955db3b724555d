' Handles adding a new SUB to the current project. The button shows a panel listing the objects
' visible in the selected scope, and choosing an object reads the object library files to list its
' events. Saving builds the name either from the typed text or as object.event, rejects empty or
' duplicate names, registers the name in the SUB lists and rewrites the project file. The program
' table prgtabelle holds five columns per row. It is shared with the insert routine, which splices
' a SUB row in before a chosen element, and with the per-SUB saver, which writes it out together
' with the element counters and positions.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inserts a SUB row into prgtabelle by copying the table aside, growing it by one row and
    ''' rebuilding it around the matching row. Column 3 acts as a link to a following element
    ''' number: the new row inherits the link of the row above it, and that row is relinked to
    ''' elementanzahl. Example: rows 1..3 with the match at row 2 become row 1, SUB, old 2, old 3,
    ''' and row 1's old column 3 moves onto the SUB row.
    ''' </summary>
    Private Sub prgtabsubeinfuegen()
        Dim neuetabelle(prgzeilenanzahl, 5)
        For a As Object = 1 To prgzeilenanzahl


            neuetabelle(a, 1) = prgtabelle(a, 1)
            neuetabelle(a, 2) = prgtabelle(a, 2)
            neuetabelle(a, 3) = prgtabelle(a, 3)
            neuetabelle(a, 4) = prgtabelle(a, 4)
            neuetabelle(a, 5) = prgtabelle(a, 5)
        Next

        Dim neuezeilenanzahl As Object = prgzeilenanzahl
        prgzeilenanzahl = prgzeilenanzahl + 1
        ' ReDim without Preserve empties every cell, so every row has to be rewritten from
        ' neuetabelle below.
        ReDim prgtabelle(prgzeilenanzahl, 5)

        Dim vergleich1 As Object
        Dim vergleichsnummer As Object
        Dim element1 As Object
        ' The SUB row is placed before the first row whose column 1 matches the selected element
        ' number. Only that first match is used; without one the table is left as it was.
        vergleichsnummer = Val(auswahlelement)

        For a As Object = 1 To neuezeilenanzahl
            vergleich1 = neuetabelle(a, 1)
            vergleich1 = Val(vergleich1)

            If vergleichsnummer = vergleich1 Then
                element1 = prgzeilenanzahl

                ' Copying from the last row backwards places old rows a..n at a+1..n+1.
                For b As Object = neuezeilenanzahl To a Step -1

                    prgtabelle(element1, 1) = neuetabelle(b, 1)
                    prgtabelle(element1, 2) = neuetabelle(b, 2)
                    prgtabelle(element1, 3) = neuetabelle(b, 3)
                    prgtabelle(element1, 4) = neuetabelle(b, 4)
                    prgtabelle(element1, 5) = neuetabelle(b, 5)
                    element1 -= 1
                Next
                prgtabelle(a, 1) = elementanzahl
                prgtabelle(a, 2) = "SUB"
                prgtabelle(a, 3) = 0
                prgtabelle(a, 4) = 0
                prgtabelle(a, 5) = prgsubzaehler

                ' Rows above the match are copied back to their old positions.
                For b As Object = a - 1 To 1 Step -1


                    prgtabelle(b, 1) = neuetabelle(b, 1)
                    prgtabelle(b, 2) = neuetabelle(b, 2)
                    prgtabelle(b, 3) = neuetabelle(b, 3)
                    prgtabelle(b, 4) = neuetabelle(b, 4)
                    prgtabelle(b, 5) = neuetabelle(b, 5)
                Next

                prgtabelle(a, 3) = prgtabelle(a - 1, 3)

                prgtabelle(a - 1, 3) = elementanzahl

                Exit For
            End If

        Next
        ' Row 1 is filled only when a match was found, so an empty row 1 shows that no insertion
        ' happened, and the old array and count are put back.
        If prgtabelle(1, 1) Is Nothing Then prgtabelle = neuetabelle : prgzeilenanzahl = neuezeilenanzahl
        prgtabpruefen()
    End Sub

    Private Sub btNeuesSUB_Click(sender As Object, e As EventArgs) Handles btNeuesSUB.Click

        Me.Panel6.Visible = True
        Me.cbObjektWahl.Items.Clear()
        Me.cbEreigniswahl.Items.Clear()
        Me.cbObjektWahl.Text = "Choose Object"
        Me.cbEreigniswahl.Text = "Choose Object first"

        ' In START only global objects are offered; in any other scope the scope's own objects and
        ' the global ones are both listed.
        For choose As Object = 1 To objzaehler


            If Me.ComboBox1.SelectedItem = "START" Then
                If objbereich(choose) = "global" Then
                    Me.cbObjektWahl.Items.Add(objname(choose))

                End If

            Else

                If objbereich(choose) = Me.ComboBox1.SelectedItem Then
                    Me.cbObjektWahl.Items.Add(objname(choose))
                End If
                If objbereich(choose) = "global" Then
                    Me.cbObjektWahl.Items.Add(objname(choose))
                End If
            End If

        Next

    End Sub

    Private Sub cbObjektWahl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbObjektWahl.SelectedIndexChanged

        Dim objektsuche
        Dim typsuche

        objektsuche = Me.cbObjektWahl.SelectedItem
        typsuche = ""

        ' Setting the loop variable to objzaehler ends the For after the first name match, so
        ' typsuche holds the type of the first object with that name, or stays empty.
        For search As Object = 1 To objzaehler

            If objname(search) = objektsuche Then
                typsuche = objtyp(search)
                search = objzaehler
            End If
        Next

        ' OBJBIB.txt is read in groups of three lines (number, name, type), and the number of the
        ' entry whose name equals the object's type is kept.
        FileOpen(1, installationspfad + "\bib\OBJBIB.txt", OpenMode.Input)

        Dim allerobjnummer
        Dim allerobjname
        Dim allerobjtyp

        allerobjnummer = ""
        allerobjname = ""
        allerobjtyp = ""

        Dim objbibnummer As Object = 0
        Do

            allerobjnummer = LineInput(1)
            allerobjname = LineInput(1)
            allerobjtyp = LineInput(1)
            If allerobjname = typsuche Then
                objbibnummer = allerobjnummer

                Exit Do
            End If

        Loop Until EOF(1) = True Or objbibnummer = allerobjnummer


        FileClose(1)

        ' OBJBIBPART.txt is also read in triples (number, event name, text), and each event whose
        ' number equals the library number found above is offered. File number 1 was closed just
        ' before, so it can be reused here.
        FileOpen(1, installationspfad + "\bib\OBJBIBPART.txt", OpenMode.Input)


        Dim ereignisnummer
        Dim ereignisname
        Dim ereignistext

        ereignisnummer = ""
        ereignisname = ""
        ereignistext = ""

        Me.cbEreigniswahl.Items.Clear()

        Do
            ereignisnummer = LineInput(1)
            ereignisname = LineInput(1)
            ereignistext = LineInput(1)

            If ereignisnummer = objbibnummer Then
                Me.cbEreigniswahl.Items.Add(ereignisname)
            End If

        Loop Until EOF(1)
        FileClose(1)

    End Sub

    Private Sub btneuesSUBspeichern_Click(sender As Object, e As EventArgs) Handles btneuesSUBspeichern.Click


        Dim neueobjekt
        Dim neueereignis
        Dim neuesub
        Dim vorhanden
        Dim eintrag
        neueobjekt = Me.cbObjektWahl.SelectedItem
        neueereignis = Me.cbEreigniswahl.SelectedItem
        neuesub = ""

        ' The typed name is used unless both an object and an event are chosen, in which case the
        ' name becomes object.event, e.g. "Button1.Click".
        neuesub = Me.tbneuesSUB1.Text

        If Me.cbObjektWahl.SelectedItem <> "" And Me.cbEreigniswahl.SelectedItem <> "" Then
            neuesub = neueobjekt + "." + neueereignis
        End If


        If neuesub = "" Then
            MsgBox("Name not valid!", MsgBoxStyle.Critical, "Check Name")

        Else


            vorhanden = 0
            eintrag = 0
            ' Compares the name against every entry in ComboBox1, so a name already present
            ' anywhere in the list is refused.
            Do

                If neuesub = Me.ComboBox1.Items.Item(eintrag) Then
                    vorhanden = 1
                End If
                eintrag += 1
            Loop Until eintrag > Me.ComboBox1.Items.Count - 1
            If vorhanden = 0 Then


                ' subtext is grown with Preserve so earlier names stay, and the new name is stored
                ' at index subzaehler.
                subzaehler += 1
                ReDim Preserve subtext(subzaehler)

                Me.ComboBox1.Items.Add(neuesub)
                Me.cbsubwahl.Items.Add(neuesub)

                subtext(subzaehler) = neuesub

                alkmspeichern()

                Me.Panel6.Visible = False
                ' Selecting index subzaehler relies on ComboBox1 holding one entry before the
                ' first SUB, matching alkmspeichern, which also skips item 0.
                Me.ComboBox1.SelectedIndex = subzaehler
                Me.cbObjektBereich.Items.Add(neuesub)
            Else
                MsgBox("Name exists already!", MsgBoxStyle.Critical, "Check Name")
            End If


        End If

    End Sub

    ''' <summary>
    ''' Rewrites projektname.ALKMT in the projects folder: the SUB count and the names from
    ''' ComboBox1 items 1..subzaehler, then the object count followed by name, type and scope for
    ''' each object.
    ''' </summary>
    Private Sub alkmspeichern()
        Dim dateiname As String
        Dim geschrieben As System.IO.StreamWriter
        dateiname = installationspfad + "\projects\" + projektname
        dateiname = dateiname + ".ALKMT"
        geschrieben = New StreamWriter(dateiname)

        geschrieben.WriteLine(subzaehler)
        For a As Object = 1 To subzaehler
            geschrieben.WriteLine(Me.ComboBox1.Items.Item(a))
        Next

        geschrieben.WriteLine(objzaehler)
        For a As Object = 1 To objzaehler


            geschrieben.WriteLine(objname(a))
            geschrieben.WriteLine(objtyp(a))
            geschrieben.WriteLine(objbereich(a))

        Next


        geschrieben.Close()


    End Sub


    ''' <summary>
    ''' Writes one SUB's data to projektname-N.ALKPT. Str gives positive numbers a leading space,
    ''' which Trim removes, so 3 yields "-3.ALKPT".
    ''' </summary>
    Private Sub alkpspeichern(alkpnummer)
        Dim dateiname As String
        Dim geschrieben As System.IO.StreamWriter
        dateiname = installationspfad + "\projects\" + projektname
        Dim name
        name = Trim(Str(alkpnummer))

        dateiname = dateiname & "-" + name + "." + "ALKPT"
        geschrieben = New StreamWriter(dateiname)


        ' The header is seven lines: the counters plus the SUB's name, taken from subtext at index
        ' N.
        geschrieben.WriteLine(elmstorno)
        geschrieben.WriteLine(subtext(name))
        geschrieben.WriteLine(elementanzahl)
        geschrieben.WriteLine(anweisungszaehler)
        geschrieben.WriteLine(fragenzaehler)
        geschrieben.WriteLine(prgsubzaehler)
        geschrieben.WriteLine(schleifenzaehler)

        ' Elements marked cancelled are skipped, and each element that is written starts with its
        ' own index, so the numbering is kept even where cancelled elements are left out.
        For a As Object = 1 To elementanzahl
            If elementstorno(a) = 0 Then
                geschrieben.WriteLine(a)
                geschrieben.WriteLine(elementzeile(a))
                geschrieben.WriteLine(elementspalte(a))
                geschrieben.WriteLine(elementtyp(a))
            End If
        Next

        geschrieben.WriteLine(endezeile)
        geschrieben.WriteLine(endespalte)

        ' The row count comes first, followed by the table as five lines per row.
        geschrieben.WriteLine(prgzeilenanzahl)

        For a As Object = 1 To prgzeilenanzahl

            geschrieben.WriteLine(prgtabelle(a, 1))
            geschrieben.WriteLine(prgtabelle(a, 2))
            geschrieben.WriteLine(prgtabelle(a, 3))
            geschrieben.WriteLine(prgtabelle(a, 4))
            geschrieben.WriteLine(prgtabelle(a, 5))


        Next

        geschrieben.Close()

    End Sub


End Class
