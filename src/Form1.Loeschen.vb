Partial Public Class Form1
    Inherits Form

    'der blaue Löschen-Button (1. Button)
    Private Sub loeschen()

        'Ablauf: 
        '1. Menge aller Boxen kopieren (und keine Löschboxen oder fremde Schleifenboxen)
        'droppedbox(auswahlelement) wird immer gelöscht, da ja gerade darin geklickt wurde
        '2. Alle Boxen löschen (immer von unten nach oben)
        '3. Aber umgekehrt ausbessern (also von unten nach oben)
        'Springen und so müssen ja jetzt auch ausgebessert werden
        '3. Ausbessern() aufrufen, um von oben bis unten die Matrix zu durchwandern und zu schauen, ob noch elemente drin sind

        'Zu löschendes Element kopieren
        Dim eingabe
        ' While a loop head is counted as open, no further head may be deleted.
        If elementtyp(auswahlelement) = 4 And Schleifenkopfoffen <> 0 Then
            eingabe = MsgBox("There ist already a head! Please insert base frist!", , "Insert Loop")
            Exit Sub
        Else

            'Wenn auswahlelement Löschbox oder Produktplaner oder Schleife ist, darf nicht gelöscht werden
            Select Case elementtyp(auswahlelement)
                ' These types are refused, and nothing is marked or logged.
                Case 9, 10, 12, 15 To 18
                    eingabe = MsgBox("Del not possible!", , "Delete")

                    Exit Sub
                Case Else
                    'do nothing

            End Select
            ' This ListBox is used only as a list of element numbers. Item 0 is always the
            ' selected element.
            Dim liste As New ListBox
            Dim le As Object
            Dim i As Object
            Dim j As Object
            liste.Items.Add(auswahlelement)

            'Wenn auswahlelement die Frage ist: dann auch das Ende der Frage konvertieren in Liste
            'le = loop element. Das Loops-Element, das auswahlelement anghängt
            If elementtyp(auswahlelement) = 2 Then
                Dim auswahlnummer As Object = Val(auswahlelement)
                ' This finds the table row of the selected question. It then collects the element
                ' of each following row up to and including the "FRAGE-ENDE" row with the same
                ' column 5 value.
                For le = 1 To prgzeilenanzahl
                    Dim zeilenelement As Object = prgtabelle(le, 1)
                    zeilenelement = Val(zeilenelement)
                    If auswahlnummer = zeilenelement Then
                        Dim blocknummer = prgtabelle(le, 5)
                        Dim czeile As Object = le
                        Do
                            czeile = czeile + 1
                            liste.Items.Add(prgtabelle(czeile, 1))
                        Loop Until blocknummer = prgtabelle(czeile, 5) And prgtabelle(czeile, 2) = "FRAGE-ENDE"
                        Exit For
                    End If
                Next
            End If

            'Wenn auswahlelement Schleifenkopf ist, offene Köpfe um 1 erhöhen
            If elementtyp(auswahlelement) = 4 Then
                ' Deleting a head raises the open count. Deleting an end lowers it when it is
                ' nonzero.
                Schleifenkopfoffen = Schleifenkopfoffen + 1
            End If

            'Falls auswahlelement Schleifenende ist, checken, ob der offene Kopf geschlossen werden darf
            If elementtyp(auswahlelement) = 3 Then
                If Schleifenkopfoffen <> 0 Then
                    Schleifenkopfoffen = Schleifenkopfoffen - 1
                Else
                    'Wenn das Ende an einem Schleifenkopf angehängt ist, dann dort anfügen:
                    Dim auswahlnummer As Object = Val(auswahlelement)
                    ' The counter is zero here, so the rows after this end are collected up to the
                    ' "SCHLEIFE?" row with the same column 5 value.
                    For le = 1 To prgzeilenanzahl
                        Dim zeilenelement As Object = prgtabelle(le, 1)
                        zeilenelement = Val(zeilenelement)
                        If auswahlnummer = zeilenelement Then
                            Dim blocknummer = prgtabelle(le, 5)
                            Dim czeile As Object = le
                            Do
                                czeile = czeile + 1
                                liste.Items.Add(prgtabelle(czeile, 1))
                            Loop Until blocknummer = prgtabelle(czeile, 5) And prgtabelle(czeile, 2) = "SCHLEIFE?"
                            Exit For
                        End If
                    Next


                End If
            End If

            'Für die ganze Liste Boxen löschen         

            For i = 1 To liste.Items.Count - 1
                Dim active = liste.Items(i)
                Dim atyp As Object = elementtyp(active)
                'Frage-Ende oder Schleifen-Ende löschen---- bzw. leere Frage 
                If atyp = 9 And ComboBox1.SelectedIndex <> 0 Then atyp = 29 'wenn mouseclick im Algorithmenteil stattgefunden hat.
                If atyp = 10 And ComboBox1.SelectedIndex <> 0 Then atyp = 30 'wenn mouseclick im Algorithmenteil stattgefunden hat.Frage Antwort Pfeil hellgrün

                ' The preview uses the marked image symbol(100 + type). The restore branch maps
                ' each type back to symbol(type).
                Select Case atyp
                    Case 1
                        boxen(active).Image = symbol(101).Image
                    Case 15
                        boxen(active).Image = symbol(115).Image
                    Case 2
                        boxen(active).Image = symbol(102).Image
                    Case 3
                        boxen(active).Image = symbol(103).Image
                    Case 4
                        boxen(active).Image = symbol(104).Image

                    Case 9
                        boxen(active).Image = symbol(109).Image
                    Case 10
                        boxen(active).Image = symbol(110).Image
                    Case 16
                        boxen(active).Image = symbol(116).Image

                    Case 11
                        boxen(active).Image = symbol(111).Image
                    Case 17
                        boxen(active).Image = symbol(117).Image
                    Case 18
                        boxen(active).Image = symbol(118).Image

                    Case 12
                        boxen(active).Image = symbol(112).Image
                    Case 13
                        boxen(active).Image = symbol(113).Image

                    Case 28
                        boxen(active).Image = symbol(128).Image
                    Case 29
                        boxen(active).Image = symbol(129).Image
                    Case 30
                        boxen(active).Image = symbol(130).Image
                End Select
            Next

            Boxenzeigen()
            Panel1.Refresh()

            'Nachricht, dass sichergestellt werden soll, dass zum Löschen auch eingefügt werden kann an Ort und Stelle. 
            eingabe = MsgBox("Functionblock ist deleted! Are you sure?", MsgBoxStyle.YesNo, "Delete")

            ' Any answer other than Yes restores the original images and leaves without touching
            ' the file, the table or the counters.
            If eingabe <> vbYes Then
                For i = 0 To liste.Items.Count - 1
                    Dim active = liste.Items(i)
                    Dim atyp As Object = elementtyp(active)
                    If atyp = 9 And ComboBox1.SelectedIndex <> 0 Then atyp = 29
                    If atyp = 10 And ComboBox1.SelectedIndex <> 0 Then atyp = 30
                    Select Case atyp
                        Case 1
                            boxen(active).Image = symbol(1).Image
                        Case 15
                            boxen(active).Image = symbol(15).Image
                        Case 2
                            boxen(active).Image = symbol(2).Image
                        Case 3
                            boxen(active).Image = symbol(3).Image
                        Case 4
                            boxen(active).Image = symbol(4).Image


                        Case 9
                            boxen(active).Image = symbol(9).Image
                        Case 10
                            boxen(active).Image = symbol(10).Image
                        Case 16
                            boxen(active).Image = symbol(16).Image

                        Case 11
                            boxen(active).Image = symbol(11).Image
                        Case 17
                            boxen(active).Image = symbol(17).Image
                        Case 18
                            boxen(active).Image = symbol(18).Image

                        Case 12
                            boxen(active).Image = symbol(12).Image
                        Case 13
                            boxen(active).Image = symbol(13).Image

                        Case 28
                            boxen(active).Image = symbol(28).Image
                        Case 29
                            boxen(active).Image = symbol(29).Image
                        Case 30
                            boxen(active).Image = symbol(30).Image
                    End Select
                Next
                Boxenzeigen()
                Panel1.Refresh()
                Exit Sub

            Else


                'In Textdatei alle Elemente, die in die Löschbox kommen schreiben
                Dim pfad As String = installationspfad + "\projects\" + projektname
                ' Str puts a leading space before a positive number, and Trim removes it. For
                ' aktuellessub 3 the file is pfad & "-3.ALKS".
                Dim index As Object = Trim(Str(aktuellessub))
                Dim path As Object = pfad & "-" + index + "." + "ALKS"
                FileOpen(1, path, OpenMode.Append)

                ' This is incremented once per confirmed deletion. The "NEW" records written after
                ' the repair reuse the same number, so they are grouped with this deletion.
                elmstorno = elmstorno + 1 'so werden alle Elemente innerhalb einer Löschung gleich nummeriert
                'Löschelemente anhängen
                For i = 0 To liste.Items.Count - 1

                    Dim actives As Object = Val(liste.Items(i))
                    ' Each element is logged as five lines: the deletion number, the element
                    ' number, its type, column 3 of its table row (0 when no row matches), and
                    ' then "STORNO".
                    PrintLine(1, elmstorno)
                    PrintLine(1, actives)
                    PrintLine(1, elementtyp(actives)) 'type anhängen

                    Dim zeileninhalt As Object = 0
                    'Zugehörige Zeile suchen (durchsuchen)
                    For j = 1 To prgzeilenanzahl
                        Dim zeilenelement As Object
                        zeilenelement = prgtabelle(j, 1)
                        If zeilenelement = actives Then
                            zeileninhalt = Val(prgtabelle(j, 3))
                            Exit For
                        End If
                    Next
                    PrintLine(1, zeileninhalt)

                    'Storno-Button löschen
                    Dim inh As Object = 0
                    inh = liste.Items(i)
                    ' This runs after the type has been written, so the log keeps the original
                    ' type. Types 1 to 4, 12, 14 to 18 and 28 become 11. Type 13 keeps its type
                    ' and gets its image reset.
                    Select Case elementtyp(inh)
                        Case 1 To 4, 12, 14 To 18, 28
                            elementtyp(inh) = 11
                            boxen(inh).Image = symbol(11).Image
                        Case 13
                            elementtyp(inh) = 13
                            boxen(inh).Image = symbol(13).Image
                    End Select

                    PrintLine(1, "STORNO") 'Löschen bekommt Stornoklammer anfügen
                Next

                FileClose(1)


                'Senden der Liste an zugehörige Elemente, regeln was passiert.

                For i = 0 To liste.Items.Count - 1
                    Dim stornoelement = liste.Items(i)
                    ' Every listed element needs a deletion number. The check after trimming stops
                    ' when one is still 0.
                    elementstorno(stornoelement) = elmstorno 'so bekommt Step die Nummer des Storno-Elements, das checkt AUF was ist
                    Call prgtabaendern(stornoelement, 99, 1) 'type auf Löschfunktion setzen!


                Next

                boxenordnen()
                Boxenzeigen()
                Panel1.Refresh()

                'Nachbarn händisch ausbessern
                'Funktionsblock drin lassen, damit die Boxen nicht alle löschen
                'Ausbessern bis zu diesem Punkt. Elemente für Matrix aufbauen
                '4. Boxen löschen
                '5. Matrix leeren
                '6. Boxen einfügen wie nach 3. 
                '7. Ausbessern          
                Dim pruefspalte As Object
                Dim zeilenliste = New ListBox
                Dim spaltenliste = New ListBox
                Dim b

                'Liste der Zeilen und Spalten bilden. (Spalten und Zeilen in Listen umwandeln) 

                zeilenliste.Sorted = True
                spaltenliste.Sorted = True
                zeilenliste.Items.Clear()
                spaltenliste.Items.Clear()

                Dim zeilenzahl As Integer = 0
                Dim spaltenzahl As Integer = 0
                'Zeilen- und Spaltenzahl jeweils in Listen und in Variablen mit 0-Wert auffüllen
                For i = 0 To liste.Items.Count - 1
                    spaltenzahl = elementspalte(liste.Items(i))
                    spaltenliste.Items.Add(spaltenzahl)

                    zeilenzahl = elementzeile(liste.Items(i))
                    zeilenliste.Items.Add(zeilenzahl)
                Next

                Dim unten2 = 0
                Dim oben2 = 0
                Dim links2 = 0
                Dim rechts2 = 0

                ' The list sorts as text, so these are only seeds for the numeric scan below. For
                ' rows 9 and 10 the order is "10", "9", so unten2 starts at 10 and the scan lowers
                ' it to 9.
                unten2 = zeilenliste.Items(0)
                oben2 = zeilenliste.Items(zeilenliste.Items.Count - 1)
                links2 = spaltenliste.Items(0)
                rechts2 = spaltenliste.Items(spaltenliste.Items.Count - 1)
                'Die Listen sind nach Text sortiert, daher kleinsten und größten Wert als Zahl bestimmen
                For Each zahl As Object In zeilenliste.Items
                    If zahl < unten2 Then unten2 = zahl
                    If zahl > oben2 Then oben2 = zahl
                Next
                For Each zahl As Object In spaltenliste.Items
                    If zahl < links2 Then links2 = zahl
                    If zahl > rechts2 Then rechts2 = zahl
                Next
                'Spalten checken, leere Spalten löschen. Über die Listen
                pruefspalte = rechts2
                Dim belegt As Object = 0
                Do
                    belegt = 0
                    For b = 1 To elementanzahl
                        ' A column counts as occupied only when an element other than types 11 and
                        ' 13 sits in it. The Do loop checks rechts2 even when it equals links2.
                        If elementspalte(b) = pruefspalte Then
                            If elementtyp(b) <> 13 And elementtyp(b) <> 11 Then
                                belegt = belegt + 1
                                Exit For
                            End If
                        End If
                    Next

                    If belegt = 0 Then
                        spalteloeschen(pruefspalte)
                        'Neuen Rechts(out) Rand bestimmen: rechts - 1
                        rechts2 = rechts2 - 1
                    End If

                    pruefspalte = pruefspalte - 1
                Loop While pruefspalte >= links2
                'Boxen übersichtlich ordnen
                boxenordnen()
                Boxenzeigen()
                Panel1.Refresh()

                'Zeilen checken, leere Zeilen löschen. Über die Listen
                Dim pruefzeile
                pruefzeile = oben2
                Do
                    'mit pruefzeile auf die Liste zugreifen, welche Zahlen drin sind (zeilenzahlen). 
                    belegt = 0
                    For b = 1 To elementanzahl
                        ' Rows use the same rule as columns, walking from oben2 down to unten2.
                        ' Each removed row lowers oben2 by one.
                        If elementzeile(b) = pruefzeile Then
                            If elementtyp(b) <> 13 And elementtyp(b) <> 11 Then
                                belegt = belegt + 1
                                Exit For
                            End If
                        End If
                    Next

                    If belegt = 0 Then
                        zeileloeschen(pruefzeile)
                        oben2 = oben2 - 1
                        'Neuen Oben-Rand finden. Oben - 1.
                    End If

                    'eine Zahl runterzählen
                    pruefzeile = pruefzeile - 1
                Loop While pruefzeile >= unten2

                'Boxen übersichtlich ordnen
                boxenordnen()
                Boxenzeigen()
                Panel1.Refresh()


                'Checken, ob alle Stornoelemente eine Stornonummer haben. Wichtig
                For i = 0 To liste.Items.Count - 1
                    If elementstorno(liste.Items(i)) = 0 Then
                        Dim ohnestorno = liste.Items(i)
                        Stop
                    Else

                    End If
                Next

                'Diese Boxen alle löschen
                Call boxenloeschen()
                Panel1.Refresh()


                'Matrix leeren
                Call initialboxen()

                'Boxen übersichtlich ordnen
                boxenordnen()
                Boxenzeigen()
                Panel1.Refresh()

                'Boxen wieder aufbauen 
                Panel4.Refresh()

                For i = 1 To anzbox
                    ' This drops the box controls numbered 1 to anzbox from Panel2 before the
                    ' count is reset and the matrix is rebuilt.
                    Panel2.Controls.Remove(defbox(i))
                    Panel2.Controls.Remove(boxueberschrift(i))

                Next

                anzbox = 0

                tbBedingung1.Visible = False
                tbBedingung2.Visible = False
                cbVergleich.Visible = False
                btBedingung1.Visible = False
                btBedingung2.Visible = False
                ltruefalse.Visible = False

                Panel2.Refresh()

                matrixaufbau()

                Panel3.Refresh()

                'ausbessern
                Dim aspalte As Object = rechts2
                ' Any element numbered above this count was created by ausbesserspalte or
                ' ausbesserzeile and is logged below with the "NEW" tag.
                Dim altanzahl As Object = elementanzahl
                Do
                    ' Columns are repaired right to left, from the trimmed rechts2 down to links2.
                    ' Rows follow from oben2 down to unten2.
                    ausbesserspalte(aspalte)
                    aspalte = aspalte - 1
                Loop While aspalte >= links2
                Dim azeile As Object = oben2
                Do
                    ausbesserzeile(azeile)
                    azeile = azeile - 1
                Loop While azeile >= unten2

                If elementanzahl > altanzahl Then
                    ' File number 1 was closed before the rebuild, so it can be reopened here in
                    ' append mode.
                    FileOpen(1, path, OpenMode.Append)

                    ' New elements carry consecutive numbers above altanzahl, and each is logged
                    ' in the same five-line layout ending in "NEW".
                    For i = altanzahl + 1 To elementanzahl

                        PrintLine(1, elmstorno)
                        PrintLine(1, i)
                        PrintLine(1, elementtyp(i))

                        'Zeileninhalt muss gesucht werden.
                        Dim zeileninhalt As Object = 0
                        For j = 1 To prgzeilenanzahl

                            ' Unlike the lookup before the deletion, column 1 is compared here
                            ' without Val.
                            If prgtabelle(j, 1) = i Then
                                zeileninhalt = Val(prgtabelle(j, 3))

                                Exit For
                            End If

                        Next

                        PrintLine(1, zeileninhalt)

                        PrintLine(1, "NEW") 'Neue Elemente bekommen eine neue Klammer angefügt.

                    Next
                    FileClose(1)


                End If

                'Zum Löschen bzw. nichts soll sich im Programm ändern lassen:
                'Diese Boxen alle löschen
                Call boxenloeschen()
                Panel1.Refresh()

                'Matrix leeren
                Call initialboxen()

                'Boxen übersichtlich ordnen
                boxenordnen()
                Boxenzeigen()
                Panel1.Refresh()


            End If


        End If




    End Sub


End Class
