' Inserts new rows into the program table prgtabelle, a grid of five columns used from row 1,
' whose row count is kept in prgzeilenanzahl. Both routines take the same path. They snapshot the
' rows into a local copy, ReDim the table larger, and find the first row whose column 1
' numerically equals the search value. They then rebuild the table, moving rows after the
' insertion point down and copying earlier rows back, and rewrite the column 3 links so the new
' rows join the chain. One routine adds a six-row question block with yes and no branches, the
' other a single WEITER row, and both finish by calling prgtabpruefen.
Partial Public Class Form1
    Inherits Form


    ''' <summary>
    ''' The six arguments become the column 1 ids of the block rows, in the order head, end, yes
    ''' start, yes end, no start, no end. Every new row carries fragenzaehler in column 5, and the
    ''' search value comes from auswahlelement unless kopfausgetauscht is nonzero.
    ''' </summary>
    Private Sub prgtabfrageeinfuegen(schonkopf, schonende, schonjastart, schonjaende, schonneinstart, schonneinende)

        '*** ANFANG Struktur: Frage FRAGE-START Zeile 1 "JA-START Zeile 2 JA-ENDE Zeile 3 NEIN-START Zeile 4 NEIN-ENDE Zeile 5 FRAGE-ENDE Zeile 6


        Dim zwischentabelle(prgzeilenanzahl, 5) As Object
        Dim ganzeszeichen
        Dim tabellenzeichen
        Dim elementanzahl_schreiben
        Dim elementzeiger
        Dim i
        Dim einfuegepunkt
        Dim vorgänger_prgtab


        'prgtabelle kopieren
        For i = 1 To prgzeilenanzahl

            ' The snapshot is required because the ReDim below discards the current contents, so
            ' every later read of old rows goes to this copy.
            zwischentabelle(i, 1) = prgtabelle(i, 1)
            zwischentabelle(i, 2) = prgtabelle(i, 2)
            zwischentabelle(i, 3) = prgtabelle(i, 3)
            zwischentabelle(i, 4) = prgtabelle(i, 4)
            zwischentabelle(i, 5) = prgtabelle(i, 5)

        Next i


        'Tabellenzeiger
        vorgänger_prgtab = prgzeilenanzahl

        'prgtabelle vergrößern (6 Zeilen)
        prgzeilenanzahl = prgzeilenanzahl + 6
        ' ReDim without Preserve leaves every cell empty, so each row that should survive must be
        ' written back from the copy.
        ReDim prgtabelle(prgzeilenanzahl, 5)

        'Einzufügendes Element in Zahl wandeln
        ganzeszeichen = Val(auswahlelement)

        If kopfausgetauscht <> 0 Then

            ' A nonzero kopfausgetauscht replaces the search value and, further down, moves the
            ' insertion one row past the match.
            ganzeszeichen = Val(kopfausgetauscht)
        End If

        'Prüfung, wo das auszuwählende Element in der Tabelle steht

        For elementzeiger = 1 To prgzeilenanzahl - 6

            tabellenzeichen = zwischentabelle(elementzeiger, 1)

            tabellenzeichen = Val(tabellenzeichen)

            ' Both sides go through Val, so the comparison is numeric, and Exit For below means
            ' only the first matching row is used.
            If ganzeszeichen = tabellenzeichen Then

                elementanzahl_schreiben = prgzeilenanzahl
                einfuegepunkt = elementzeiger

                If kopfausgetauscht <> 0 Then

                    ' Example: with a match at row 2, the block normally starts at row 2 and the
                    ' matched row moves below it, but with kopfausgetauscht set the matched row
                    ' stays at 2 and the block starts at 3.
                    einfuegepunkt = einfuegepunkt + 1
                End If

                'Alle Elemente nach hinten schieben
                For i = vorgänger_prgtab To einfuegepunkt Step -1

                    ' Example: with 4 old rows and insertion point 2, old rows 4, 3 and 2 land at
                    ' 10, 9 and 8, leaving rows 2 to 7 free for the six block rows.
                    prgtabelle(elementanzahl_schreiben, 1) = zwischentabelle(i, 1)
                    prgtabelle(elementanzahl_schreiben, 2) = zwischentabelle(i, 2)
                    prgtabelle(elementanzahl_schreiben, 3) = zwischentabelle(i, 3)
                    prgtabelle(elementanzahl_schreiben, 4) = zwischentabelle(i, 4)
                    prgtabelle(elementanzahl_schreiben, 5) = zwischentabelle(i, 5)
                    elementanzahl_schreiben = elementanzahl_schreiben - 1
                Next i


                'vor Kopf können noch Daten angefügt sein! Kopf = Zeile 1

                prgtabelle(einfuegepunkt, 1) = schonkopf
                prgtabelle(einfuegepunkt, 2) = "FRAGE-START"
                prgtabelle(einfuegepunkt, 3) = 0
                prgtabelle(einfuegepunkt, 4) = 0
                prgtabelle(einfuegepunkt, 5) = fragenzaehler


                'Grundstruktur anfügen

                'JA-START Zeile 1
                prgtabelle(einfuegepunkt + 1, 1) = schonjastart
                prgtabelle(einfuegepunkt + 1, 2) = "JA-START"
                prgtabelle(einfuegepunkt + 1, 3) = 0
                prgtabelle(einfuegepunkt + 1, 4) = 0
                prgtabelle(einfuegepunkt + 1, 5) = fragenzaehler


                'JA-ENDE Zeile 2
                prgtabelle(einfuegepunkt + 2, 1) = schonjaende
                prgtabelle(einfuegepunkt + 2, 2) = "JA-ENDE"
                prgtabelle(einfuegepunkt + 2, 3) = 0
                prgtabelle(einfuegepunkt + 2, 4) = 0
                prgtabelle(einfuegepunkt + 2, 5) = fragenzaehler


                'NEIN-START Zeile 3
                prgtabelle(einfuegepunkt + 3, 1) = schonneinstart
                prgtabelle(einfuegepunkt + 3, 2) = "NEIN-START"
                prgtabelle(einfuegepunkt + 3, 3) = 0
                prgtabelle(einfuegepunkt + 3, 4) = 0
                prgtabelle(einfuegepunkt + 3, 5) = fragenzaehler


                'NEIN-ENDE Zeile 4
                prgtabelle(einfuegepunkt + 4, 1) = schonneinende
                prgtabelle(einfuegepunkt + 4, 2) = "NEIN-ENDE"
                prgtabelle(einfuegepunkt + 4, 3) = 0
                prgtabelle(einfuegepunkt + 4, 4) = 0
                prgtabelle(einfuegepunkt + 4, 5) = fragenzaehler


                'FRAGE-ENDE Zeile 5
                prgtabelle(einfuegepunkt + 5, 1) = schonende
                prgtabelle(einfuegepunkt + 5, 2) = "FRAGE-ENDE"
                prgtabelle(einfuegepunkt + 5, 3) = 0
                prgtabelle(einfuegepunkt + 5, 4) = 0
                prgtabelle(einfuegepunkt + 5, 5) = fragenzaehler


                'Elemente vor Frageblock addieren (ganze Abschnitt nach unten schieben)

                For i = einfuegepunkt - 1 To 1 Step -1

                    ' Rows before the insertion point keep their index, so nothing above the block
                    ' moves.
                    prgtabelle(i, 1) = zwischentabelle(i, 1)
                    prgtabelle(i, 2) = zwischentabelle(i, 2)
                    prgtabelle(i, 3) = zwischentabelle(i, 3)
                    prgtabelle(i, 4) = zwischentabelle(i, 4)
                    prgtabelle(i, 5) = zwischentabelle(i, 5)
                Next


                'An 6. Stelle wird alter Vorgänger gemerkt

                prgtabelle(einfuegepunkt + 5, 3) = prgtabelle(einfuegepunkt - 1, 3)
                ' This splices the block into the chain: the row before the block now points to
                ' the head, and FRAGE-ENDE inherits that row's former link. It must run after the
                ' copy loop above, which would otherwise overwrite row einfuegepunkt - 1 with its
                ' old value.
                prgtabelle(einfuegepunkt - 1, 3) = schonkopf
                ' The head holds both branch entries, the yes start in column 3 and the no start
                ' in column 4.
                prgtabelle(einfuegepunkt, 3) = schonjastart
                prgtabelle(einfuegepunkt, 4) = schonneinstart

                ' Each branch start points to its own end, and both branch ends point to
                ' schonende, so the yes and no paths rejoin at FRAGE-ENDE.
                prgtabelle(einfuegepunkt + 1, 3) = schonjaende
                prgtabelle(einfuegepunkt + 2, 3) = schonende
                prgtabelle(einfuegepunkt + 3, 3) = schonneinende
                prgtabelle(einfuegepunkt + 4, 3) = schonende

                Exit For
            End If
        Next elementzeiger


        ' The check runs on the rebuilt table whether or not a matching row was found.
        prgtabpruefen()
        '*** ENDE. Struktur ausgefüllt ********************************
        '################################################

    End Sub

    ''' <summary>
    ''' Inserts one WEITER row whose column 1 is elementanzahl, next to the first row whose column 1
    ''' numerically equals suchelement. With sonderkz 0 it goes before that row, with 1 after it,
    ''' and any other value places it like 0 but leaves the column 3 links unchanged.
    ''' </summary>
    Private Sub prgtabweitereinfuegen(suchelement, sonderkz)

        'suchelement und Eintrag in gleiche Zähleinheit bringen
        '0: Standard, Elemente werden Nach hinten geschoben.
        '1: Standard, Elemente werden Nach vorne geschoben. Anfügepunkt um eins versetzt!

        Dim einfügepunkt As Object = 0

        ' The offset shifts both the insertion index and the boundaries of the two copy loops by
        ' one row.
        If sonderkz = 1 Then

            einfügepunkt = 1
        End If

        Dim zwischentabelle(prgzeilenanzahl, 5) As Object
        Dim i
        Dim vorgänger_prgtab
        Dim elementzeiger
        Dim einfügeelementzeiger
        Dim verschieben

        Dim ganzeszeichen
        Dim tabellenzeichen

        'prgtabelle kopieren
        For i = 1 To prgzeilenanzahl

            zwischentabelle(i, 1) = prgtabelle(i, 1)
            zwischentabelle(i, 2) = prgtabelle(i, 2)
            zwischentabelle(i, 3) = prgtabelle(i, 3)
            zwischentabelle(i, 4) = prgtabelle(i, 4)
            zwischentabelle(i, 5) = prgtabelle(i, 5)

        Next i

        'Tabellenzeiger
        vorgänger_prgtab = prgzeilenanzahl

        'prgtabelle vergrößern
        prgzeilenanzahl = prgzeilenanzahl + 1

        ReDim prgtabelle(prgzeilenanzahl, 5)

        'Einzufügendes Element in Zahl wandeln

        ganzeszeichen = Val(suchelement)

        'Prüfung, wo das auszuwählende Element in der Tabelle steht

        ' Without a matching row the table is left as it was.
        For elementzeiger = 1 To vorgänger_prgtab

            tabellenzeichen = zwischentabelle(elementzeiger, 1)

            tabellenzeichen = Val(tabellenzeichen)

            If ganzeszeichen = tabellenzeichen Then

                verschieben = prgzeilenanzahl

                einfügeelementzeiger = elementzeiger

                'Alle Elemente nach hinten schieben
                For i = vorgänger_prgtab To einfügeelementzeiger + einfügepunkt Step -1

                    ' Example: with 3 old rows and a match at 2, sonderkz 0 moves rows 3 and 2 to
                    ' 4 and 3 and puts the new row at 2; sonderkz 1 moves only row 3, to 4, and
                    ' puts the new row at 3.
                    prgtabelle(verschieben, 1) = zwischentabelle(i, 1)
                    prgtabelle(verschieben, 2) = zwischentabelle(i, 2)
                    prgtabelle(verschieben, 3) = zwischentabelle(i, 3)
                    prgtabelle(verschieben, 4) = zwischentabelle(i, 4)
                    prgtabelle(verschieben, 5) = zwischentabelle(i, 5)

                    verschieben = verschieben - 1

                Next i

                prgtabelle(einfügeelementzeiger + einfügepunkt, 1) = elementanzahl
                prgtabelle(einfügeelementzeiger + einfügepunkt, 2) = "WEITER"
                prgtabelle(einfügeelementzeiger + einfügepunkt, 3) = 0
                prgtabelle(einfügeelementzeiger + einfügepunkt, 4) = 0
                prgtabelle(einfügeelementzeiger + einfügepunkt, 5) = 0


                'Alle Elemente nach unten schieben
                For i = (einfügeelementzeiger - 1) + einfügepunkt To 1 Step -1


                    ' Rows up to just before the new row are copied back at their old index.
                    prgtabelle(i, 1) = zwischentabelle(i, 1)
                    prgtabelle(i, 2) = zwischentabelle(i, 2)
                    prgtabelle(i, 3) = zwischentabelle(i, 3)
                    prgtabelle(i, 4) = zwischentabelle(i, 4)
                    prgtabelle(i, 5) = zwischentabelle(i, 5)

                Next i

                If sonderkz = 0 Then

                    ' The new row takes over the link the previous row held, and the previous row
                    ' then points to the new id, placing the new row between them in the chain.
                    prgtabelle(einfügeelementzeiger, 3) = prgtabelle(einfügeelementzeiger - 1, 3)
                    prgtabelle(einfügeelementzeiger - 1, 3) = elementanzahl

                End If


                If sonderkz = 1 Then

                    ' Here the matched row itself hands its link to the new row after it and then
                    ' points to elementanzahl.
                    prgtabelle(einfügeelementzeiger + 1, 3) = prgtabelle(einfügeelementzeiger, 3)
                    prgtabelle(einfügeelementzeiger, 3) = elementanzahl

                End If


                Exit For
            End If
        Next elementzeiger
        ' An empty first cell means the cleared table was never refilled, so the snapshot and the
        ' old row count are put back together.
        If prgtabelle(1, 1) Is Nothing Then prgtabelle = zwischentabelle : prgzeilenanzahl = vorgänger_prgtab

        ' The check runs in every case, including after a restore.
        prgtabpruefen()

    End Sub


End Class
