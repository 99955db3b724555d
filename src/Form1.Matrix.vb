' Keeps a grid of element numbers in step with parallel per-element arrays and with the
' five-column table prgtabelle. matrixaufbau rebuilds matrix from elementspalte, elementzeile and
' elementstorno. After elementfuellen appends an element, the grid shows it only once matrixaufbau
' runs again, which is why ausbesserspalte calls the two in that order before it reads the new
' cell's neighbours. ausbesserspalte passes those neighbouring element numbers to the
' program-table routines. prgtabanweinfuegen inserts an ANWEISUNG row into prgtabelle by
' snapshotting the table and rebuilding it one row longer.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '--------------------------------------------------------------------------------------------------------'
    ''' <summary>
    ''' Walks one column top to bottom and fills each empty cell with a type-13 connector when the
    ''' cell to its right holds a type 13, 16, 18, 2 or 12 element, then records the connector in
    ''' the program table.
    ''' </summary>
    Private Sub ausbesserspalte(ByVal suchspalte)
        '--------------------------------------------------------------------------------------------------------'
        Dim i
        Dim t
        Dim a
        Dim b
        Dim c
        Dim s
        Dim element

        ' t is set to 1 or 2 only inside cases 18 and 2 and is reset to 0 right after, so every
        ' other call receives 0.
        c = 0
        t = 0
        a = 0

        ' Rows are scanned from 1, so row 0 of matrix is never visited.
        For i = 1 To endezeile

            If matrix(i, suchspalte) = 0 Then

                ' In the last column there is no right neighbour, so c falls back to 0 and the
                ' type test reads elementtyp(0).
                If suchspalte + 1 > endespalte Then
                    c = 0
                Else
                    c = matrix(i, suchspalte + 1)
                End If



                If elementtyp(c) = 13 Or elementtyp(c) = 16 Or elementtyp(c) = 18 Or elementtyp(c) = 2 Or elementtyp(c) = 12 Then

                    ' After the connector is appended, the grid is rebuilt so the new element's
                    ' number sits at (i, suchspalte), where the case 13 walk starts reading.
                    elementfuellen(i, suchspalte, 13)
                    matrixaufbau()
                    Select Case elementtyp(c)
                        Case 13
                            b = i
                            s = suchspalte
                            element = 0
                            ' Starts at the new connector and steps right along row i until the
                            ' first element of type 16 or 18; only that type matters afterwards.
                            ' Example: new connector in column 3, type 13 in column 4, type 18 in
                            ' column 5, so the walk reads columns 3, 4 and 5, stops at the 18 and
                            ' inserts with 1.
                            Do
                                element = matrix(b, s)
                                s = s + 1
                            Loop Until elementtyp(element) = 16 Or elementtyp(element) = 18
                            If elementtyp(element) = 16 Then
                                a = matrix(i, suchspalte + 1)
                                prgtabweitereinfuegen(a, t)
                            Else
                                a = matrix(i, suchspalte + 1)
                                prgtabweitereinfuegen(a, 1)
                            End If

                        Case 18


                            t = 1
                            a = matrix(i, suchspalte + 1)
                            prgtabweitereinfuegen(a, t)
                            t = 0


                        Case 2

                            t = 2
                            a = matrix(i, suchspalte + 1)
                            ' For a type-2 neighbour, that neighbour's head entry is repaired with
                            ' the new element's number, and the insertion then uses the left
                            ' neighbour with flag 2 instead of the right one.
                            prgtabkopfreparieren(a, elementanzahl)
                            a = matrix(i, suchspalte - 1)
                            prgtabweitereinfuegen(a, t)
                            t = 0
                        ' Types 16 and 12 land here and insert the right neighbour with t, which
                        ' is 0 at this point.
                        Case Else

                            a = matrix(i, suchspalte + 1)
                            prgtabweitereinfuegen(a, t)

                    End Select
                End If

            End If
        Next
    End Sub
    '--------------------------------------------------------------------------------------------------------'
    Private Sub matrixaufbau()
        '--------------------------------------------------------------------------------------------------------'
        Dim element
        Dim suchspalte
        Dim suchzeile

        ' ReDim without Preserve clears the grid, so positions with no live element compare equal
        ' to 0, which is how ausbesserspalte finds empty cells.
        ReDim matrix(0 To endezeile, 0 To endespalte)


        For element = 1 To elementanzahl

            If elementstorno(element) = 0 Then
                suchspalte = elementspalte(element)
                suchzeile = elementzeile(element)
                ' If two live elements share a position, the higher-numbered one wins because it
                ' is written last.
                matrix(suchzeile, suchspalte) = element
            Else

            End If

        Next element

    End Sub

    '--------------------------------------------------------------------------------------------------------'
    Private Sub elementfuellen(ByVal neuzeile, ByVal neuspalte, ByVal neutyp)
        '--------------------------------------------------------------------------------------------------------'
        ' The new element's number is the new count; all parallel arrays grow together, and its
        ' elementstorno entry starts at 0.
        elementanzahl = elementanzahl + 1

        ReDim Preserve elementspalte(elementanzahl), elementzeile(elementanzahl), elementtyp(elementanzahl), elementstorno(elementanzahl)
        elementspalte(elementanzahl) = neuspalte
        elementzeile(elementanzahl) = neuzeile
        elementtyp(elementanzahl) = neutyp
        ' matrix is not touched here, so callers run matrixaufbau afterwards, as ausbesserspalte
        ' does.
        boxhinzu(neuzeile, neuspalte, neutyp)
    End Sub
    '--------------------------------------------------------------------------------------------------------'

    Private Sub prgtabanweinfuegen()
        '--------------------------------------------------------------------------------------------------------'
        Dim i
        Dim zeilenelement As Object
        Dim auswahlnummer As Object
        Dim z
        Dim a As Object   'Anfang
        Dim e As Object  'Ende
        Dim ganzeanweisungen As Object
        Dim altezeilenanzahl
        Dim zielzeile
        Dim einfuegezeile
        ' Snapshot of rows 1 to prgzeilenanzahl, columns 1 to 5, because prgtabelle is
        ' redimensioned below without Preserve and loses its contents.
        Dim zwischentabelle(prgzeilenanzahl, 5)

        For z = 1 To prgzeilenanzahl


            zwischentabelle(z, 1) = prgtabelle(z, 1)
            zwischentabelle(z, 2) = prgtabelle(z, 2)
            zwischentabelle(z, 3) = prgtabelle(z, 3)
            zwischentabelle(z, 4) = prgtabelle(z, 4)
            zwischentabelle(z, 5) = prgtabelle(z, 5)


        Next z

        altezeilenanzahl = prgzeilenanzahl
        prgzeilenanzahl = prgzeilenanzahl + 1
        ReDim prgtabelle(prgzeilenanzahl, 5)


        ' Val makes the comparison numeric, so column-1 values such as "5" and 5 match alike.
        auswahlnummer = Val(auswahlelement)

        ' Without a matching row the table is left as it was.
        For z = 1 To altezeilenanzahl

            zeilenelement = zwischentabelle(z, 1)
            zeilenelement = Val(zeilenelement)
            ' Only the first matching row is used; Exit For ends the search.
            If auswahlnummer = zeilenelement Then
                'verschieben'
                zielzeile = prgzeilenanzahl
                einfuegezeile = z
                ' Shifts rows einfuegezeile..altezeilenanzahl down by one, from the bottom up.
                ' Example: with 4 rows and a match at z = 2, rows 2..4 move to 3..5 and the new
                ' statement takes row 2.
                For i = altezeilenanzahl To einfuegezeile Step -1


                    prgtabelle(zielzeile, 1) = zwischentabelle(i, 1)
                    prgtabelle(zielzeile, 2) = zwischentabelle(i, 2)
                    prgtabelle(zielzeile, 3) = zwischentabelle(i, 3)
                    prgtabelle(zielzeile, 4) = zwischentabelle(i, 4)
                    prgtabelle(zielzeile, 5) = zwischentabelle(i, 5)
                    zielzeile = zielzeile - 1
                Next i

                prgtabelle(einfuegezeile, 1) = elementanzahl
                prgtabelle(einfuegezeile, 2) = "ANWEISUNG"
                prgtabelle(einfuegezeile, 3) = 0
                prgtabelle(einfuegezeile, 4) = 0
                prgtabelle(einfuegezeile, 5) = anweisungszaehler

                ' Rows above the insertion point keep their positions.
                For i = einfuegezeile - 1 To 1 Step -1
                    prgtabelle(i, 1) = zwischentabelle(i, 1)
                    prgtabelle(i, 2) = zwischentabelle(i, 2)
                    prgtabelle(i, 3) = zwischentabelle(i, 3)
                    prgtabelle(i, 4) = zwischentabelle(i, 4)
                    prgtabelle(i, 5) = zwischentabelle(i, 5)
                Next i


                ' The new row takes over the column-3 value of the row above it, and that row's
                ' column 3 becomes the new element's number. Example: row 1 column 3 holds 7 and
                ' element 9 is inserted at row 2, so row 2 column 3 becomes 7 and row 1 column 3
                ' becomes 9.
                prgtabelle(einfuegezeile, 3) = prgtabelle(einfuegezeile - 1, 3)
                prgtabelle(einfuegezeile - 1, 3) = elementanzahl

                Exit For
                '----------------------------------------------------
            End If
        Next
        ' Relies on a successful insert having filled row 1 column 1, either with the copied first
        ' row or with the new statement; otherwise the snapshot and the old count are restored.
        If prgtabelle(1, 1) Is Nothing Then prgtabelle = zwischentabelle : prgzeilenanzahl = altezeilenanzahl
        ' prgtabpruefen runs whether or not a row was inserted.
        prgtabpruefen()
    End Sub
    '--------------------------------------------------------------------------------------------------------'
    '--------------------------------------------------------------------------------------------------------'
End Class
