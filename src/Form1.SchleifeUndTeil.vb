' Inserts loop heads, loop ends and function blocks into the flowchart and keeps the program table
' in step with it. schleifenendeeinfuegen and subeinfuegen either convert a selected type-11
' element in place, or move every element at or below the selected row down one row and fill the
' freed cell; the boxes and the matrix are then rebuilt. The program table prgtabelle holds five
' columns per row for rows 1 to prgzeilenanzahl. The prgtab routines splice a matching row into it
' directly before the row whose column 1 equals the selected element. A loop end can only be
' placed while Schleifenkopfoffen is non-zero, and placing it resets that flag to 0.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Programmtabelle Kontrollfelder einfügen und schleife einfügen und unterprogramm einfügen"

    ''' <summary>
    ''' Adds a "SCHLEIFE" row before the selected element's row and moves that row and every row
    ''' below it down by one.
    ''' </summary>
    Private Sub prgtabschleifenkopfeinfuegen()
        ' A snapshot is needed because the ReDim below empties prgtabelle; every kept entry is
        ' copied back from here.
        Dim objectholder(,) As Object
        ReDim objectholder(prgzeilenanzahl, 5)
        Dim elmcode As Object, zeile As Object
        For zeile = 1 To prgzeilenanzahl
            objectholder(zeile, 1) = prgtabelle(zeile, 1)
            objectholder(zeile, 2) = prgtabelle(zeile, 2)
            objectholder(zeile, 3) = prgtabelle(zeile, 3)
            objectholder(zeile, 4) = prgtabelle(zeile, 4)
            objectholder(zeile, 5) = prgtabelle(zeile, 5)
        Next zeile
        Dim endzeile1, startzeile, startzeile1 As Object, code As Object, zeilenmerker As Object
        endzeile1 = prgzeilenanzahl
        prgzeilenanzahl = prgzeilenanzahl + 1
        ReDim prgtabelle(prgzeilenanzahl, 5)
        elmcode = Val(auswahlelement)
        ' Only the first row whose column 1 matches is used, because Exit For ends the search.
        For zeile = 1 To endzeile1
            code = objectholder(zeile, 1)
            code = Val(code)
            If elmcode = code Then
                zeilenmerker = prgzeilenanzahl
                startzeile = zeile
                ' The copy runs bottom-up into a row index one higher. Example: with 5 rows and a
                ' match in row 3, old rows 5, 4 and 3 land in rows 6, 5 and 4, which leaves row 3
                ' free.
                For startzeile1 = endzeile1 To startzeile Step -1
                    prgtabelle(zeilenmerker, 1) = objectholder(startzeile1, 1)
                    prgtabelle(zeilenmerker, 2) = objectholder(startzeile1, 2)
                    prgtabelle(zeilenmerker, 3) = objectholder(startzeile1, 3)
                    prgtabelle(zeilenmerker, 4) = objectholder(startzeile1, 4)
                    prgtabelle(zeilenmerker, 5) = objectholder(startzeile1, 5)
                    zeilenmerker = zeilenmerker - 1
                Next startzeile1
                ' The new row gets elementanzahl in column 1 and the loop counter schleifenzaehler
                ' in column 5.
                prgtabelle(startzeile, 1) = elementanzahl
                prgtabelle(startzeile, 2) = "SCHLEIFE"
                prgtabelle(startzeile, 3) = 0
                prgtabelle(startzeile, 4) = 0
                prgtabelle(startzeile, 5) = schleifenzaehler
                'notwendig einfügezeile muss nachriicken

                For startzeile1 = startzeile - 1 To 1 Step -1
                    prgtabelle(startzeile1, 1) = objectholder(startzeile1, 1)
                    prgtabelle(startzeile1, 2) = objectholder(startzeile1, 2)
                    prgtabelle(startzeile1, 3) = objectholder(startzeile1, 3)
                    prgtabelle(startzeile1, 4) = objectholder(startzeile1, 4)
                    prgtabelle(startzeile1, 5) = objectholder(startzeile1, 5)
                Next startzeile1
                ' Column 3 forms a chain. The new row takes over the successor of the row above
                ' it, and that row now points to elementanzahl, so the new element sits between
                ' them. A match in row 1 reads and writes array row 0 here.
                prgtabelle(startzeile, 3) = prgtabelle(startzeile - 1, 3)
                prgtabelle(startzeile - 1, 3) = elementanzahl
                Exit For
            End If
        Next zeile
        ' If nothing matched, nothing was copied and row 1 is still Nothing, so the snapshot and
        ' the old row count come back. prgtabpruefen runs in either case.
        If prgtabelle(1, 1) Is Nothing Then prgtabelle = objectholder : prgzeilenanzahl = endzeile1
        prgtabpruefen()
    End Sub

    ''' <summary>
    ''' Places a loop end (type 4) only under an open loop head in the same column, then adds a
    ''' program-table row that is linked to that head.
    ''' </summary>
    Private Sub schleifenendeeinfuegen()
        Dim schleifenkopfelm As Object, korrekt, ele, summe_anzahl_verzweigungen
        If Schleifenkopfoffen <> 0 Then
            Schleifenspalte = 0
            Dim zeile1, zweigelement, Verzweigung, VZWLEVEL, schleifenlevel
            zeile1 = elementzeile(auswahlelement)
            zweigelement = 0
            schleifenlevel = 0
            ' Scans upward in the selected column. Type 2 raises schleifenlevel and type 12 lowers
            ' it, so both types must balance between the cursor and the head. A type 3 stops the
            ' scan by setting Schleifenspalte; a type 4 or going past row 1 also stops it.
            Do
                zeile1 = zeile1 - 1
                zweigelement = matrix(zeile1, elementspalte(auswahlelement))
                If elementtyp(zweigelement) = 3 Then
                    Schleifenspalte = elementspalte(auswahlelement)
                End If
                If elementtyp(zweigelement) = 2 Then
                    schleifenlevel = schleifenlevel + 1
                End If
                If elementtyp(zweigelement) = 12 Then
                    schleifenlevel = schleifenlevel - 1
                End If
            Loop Until zeile1 < 1 Or elementtyp(zweigelement) = 4 Or elementspalte(auswahlelement) = Schleifenspalte
            ' A non-zero level means unequal counts of type 2 and type 12 elements were passed.
            If schleifenlevel <> 0 Then
                korrekt = MsgBox("Insert not possible! Insert only under the end of the branch!", , "Insert loop")
                Exit Sub
            End If
            ' Schleifenspalte still differs only when no type 3 was reached, for example when the
            ' scan hit a type 4 or the top.
            If elementspalte(auswahlelement) <> Schleifenspalte Then
                korrekt = MsgBox("Insert not possible! Insert only under the head of the branch!", , "Insert loop")

            Else

                ' The head is used up, so a further loop end needs a new loop head first.
                Schleifenkopfoffen = 0
                Markierte_Elemente.Items.Clear()
                boxenloeschen()
                ' A type-11 element is converted in place. No rows move and no row is spliced;
                ' prgtabaendern updates its existing entry with schleifenzaehler.
                If elementtyp(auswahlelement) = 11 Then
                    elementtyp(auswahlelement) = 4
                    prgtabaendern(auswahlelement, elementtyp(auswahlelement), schleifenzaehler)
                    '7te anpassung prgtabelle muss um einen Parameter erweitert werden sonst können die subs nicht durchnummeriert werden
                    initialboxen()
                    boxenordnen()
                    boxaendern(auswahlelement, 4)
                    Boxenzeigen()
                    matrixaufbau()
                Else
                    zeile1 = elementzeile(auswahlelement)
                    ' Example: the selected element is in row 7. It and everything below it move
                    ' down one, so the selected element is now in row 8, and the loop end is
                    ' filled into row 7 of the same column, above it.
                    endezeile = endezeile + 1
                    'schleifenkopfeinfügeposition um eins nach unten verschieben
                    For ele = 1 To elementanzahl
                        If elementzeile(ele) >= zeile1 Then elementzeile(ele) = elementzeile(ele) + 1
                    Next ele
                    elementfuellen(elementzeile(auswahlelement) - 1, elementspalte(auswahlelement), 4)
                    initialboxen()
                    boxenordnen()
                    Boxenzeigen()
                    matrixaufbau()

                    ' zweigelement still holds the last element read by the scan, which on this
                    ' path is the type-3 head. After the splice, ausbesserzeile repairs the new
                    ' row and the display is rebuilt a second time.
                    prgtabschleifenendeinfuegen(zweigelement)
                    boxenloeschen()
                    ausbesserzeile(elementzeile(auswahlelement) - 1)
                    initialboxen()
                    boxenordnen()
                    Boxenzeigen()
                    matrixaufbau()

                End If
                Exit Sub
            End If
        Else
            korrekt = MsgBox("There is no head for the loop! Please insert first the loophead!!", , "Insert loop")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same splice as prgtabschleifenkopfeinfuegen but marks the row "SCHLEIFE?".
    ''' </summary>
    Private Sub prgtabschleifenendeinfuegen(ByVal schleifenkopfelm As Object)
        Dim objectholder(,) As Object
        ReDim objectholder(prgzeilenanzahl, 5)
        Dim elmcode As Object, zeile As Object
        For zeile = 1 To prgzeilenanzahl
            objectholder(zeile, 1) = prgtabelle(zeile, 1)
            objectholder(zeile, 2) = prgtabelle(zeile, 2)
            objectholder(zeile, 3) = prgtabelle(zeile, 3)
            objectholder(zeile, 4) = prgtabelle(zeile, 4)
            objectholder(zeile, 5) = prgtabelle(zeile, 5)
        Next zeile
        Dim endzeile1, startzeile, startzeile1 As Object, code As Object, zeilenmerker As Object
        endzeile1 = prgzeilenanzahl
        prgzeilenanzahl = prgzeilenanzahl + 1
        ReDim prgtabelle(prgzeilenanzahl, 5)
        elmcode = Val(auswahlelement)
        For zeile = 1 To endzeile1
            code = objectholder(zeile, 1)
            code = Val(code)
            If elmcode = code Then
                zeilenmerker = prgzeilenanzahl
                startzeile = zeile
                For startzeile1 = endzeile1 To startzeile Step -1
                    prgtabelle(zeilenmerker, 1) = objectholder(startzeile1, 1)
                    prgtabelle(zeilenmerker, 2) = objectholder(startzeile1, 2)
                    prgtabelle(zeilenmerker, 3) = objectholder(startzeile1, 3)
                    prgtabelle(zeilenmerker, 4) = objectholder(startzeile1, 4)
                    prgtabelle(zeilenmerker, 5) = objectholder(startzeile1, 5)
                    zeilenmerker = zeilenmerker - 1
                Next startzeile1
                prgtabelle(startzeile, 1) = elementanzahl
                prgtabelle(startzeile, 2) = "SCHLEIFE?"
                prgtabelle(startzeile, 3) = 0
                prgtabelle(startzeile, 4) = 0
                prgtabelle(startzeile, 5) = schleifenzaehler
                For startzeile1 = startzeile - 1 To 1 Step -1
                    prgtabelle(startzeile1, 1) = objectholder(startzeile1, 1)
                    prgtabelle(startzeile1, 2) = objectholder(startzeile1, 2)
                    prgtabelle(startzeile1, 3) = objectholder(startzeile1, 3)
                    prgtabelle(startzeile1, 4) = objectholder(startzeile1, 4)
                    prgtabelle(startzeile1, 5) = objectholder(startzeile1, 5)
                Next startzeile1
                prgtabelle(startzeile, 3) = prgtabelle(startzeile - 1, 3)
                prgtabelle(startzeile - 1, 3) = elementanzahl
                ' Overwrites the 0 written above, so column 4 links this loop end to its head
                ' element.
                prgtabelle(startzeile, 4) = schleifenkopfelm
                Exit For
            End If
        Next zeile
        If prgtabelle(1, 1) Is Nothing Then prgtabelle = objectholder : prgzeilenanzahl = endzeile1
        prgtabpruefen()
    End Sub

    ''' <summary>
    ''' Inserts a function block (type 28) and refuses selections of type 9, 13, 15 or 16.
    ''' </summary>
    Private Sub subeinfuegen()
        Dim korrekt
        If elementtyp(auswahlelement) = 9 Or elementtyp(auswahlelement) = 15 Or elementtyp(auswahlelement) = 16 Or elementtyp(auswahlelement) = 13 Then
            korrekt = MsgBox("Insert not allowed!", , "Insert functionblock")
            Exit Sub
        End If

        ' The counter advances only after the type check, so a refused attempt does not use up a
        ' number; on the in-place path the new value goes to prgtabaendern.
        prgsubzaehler = prgsubzaehler + 1
        Markierte_Elemente.Items.Clear()
        boxenloeschen()
        ' As with the loop end, a type-11 element becomes type 28 in place without moving any
        ' rows.
        If elementtyp(auswahlelement) = 11 Then
            elementtyp(auswahlelement) = 28
            prgtabaendern(auswahlelement, elementtyp(auswahlelement), prgsubzaehler)
            initialboxen()
            boxenordnen()
            boxaendern(auswahlelement, 28)
            Boxenzeigen()
            matrixaufbau()
        Else
            Dim ele, zeile1
            zeile1 = elementzeile(auswahlelement)
            endezeile = endezeile + 1
            'subeinfügeposition um eins nach unten verschieben
            For ele = 1 To elementanzahl
                If elementzeile(ele) >= zeile1 Then elementzeile(ele) = elementzeile(ele) + 1
            Next ele
            ' After the shift, the selected element sits one row lower, so the block fills its old
            ' row in the same column.
            elementfuellen(elementzeile(auswahlelement) - 1, elementspalte(auswahlelement), 28)
            initialboxen()
            boxenordnen()
            Boxenzeigen()
            matrixaufbau()

            ' prgtabsubeinfuegen adds the matching table row; then the new flowchart row is
            ' repaired and the display is rebuilt again.
            prgtabsubeinfuegen()
            boxenloeschen()
            ausbesserzeile(elementzeile(auswahlelement) - 1)
            initialboxen()
            boxenordnen()
            Boxenzeigen()
            matrixaufbau()
        End If

    End Sub
#End Region


End Class
