' Inserts a decision block into the grid-based diagram around the selected element and keeps the
' grid and program table in step. frageeinfuegen reads the selected element's column and row. It
' shifts the row and column numbers of other elements to open space, then fills six cells around
' that position with typed elements. Every shift changes elementzeile or elementspalte, so
' matrixaufbau must rebuild matrix before matrix is read again. ausbesserzeile fills the gaps in a
' newly opened row. The six resulting element indices go to prgtabfrageeinfuegen.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The selected cell (r, q) becomes the type-2 head, with q-1 and q+1 as the two side columns
    ''' and row r+1 holding their ends. The grid is widened or lengthened first wherever those cells
    ''' are taken.
    ''' </summary>
    Private Sub frageeinfuegen()

        Dim ersatzende
        Dim ersatzkopf
        Dim ersatzneinstart
        Dim ersatzjastart
        Dim ersatzjaende
        Dim ersatzneinende
        Dim q, r
        Dim n, p

        ' The selected element's type must not be 9, 12, 13, 15 or 16; any of these ends the
        ' insertion before any state is changed.
        If elementtyp(auswahlelement) = 9 Or elementtyp(auswahlelement) = 15 _
        Or elementtyp(auswahlelement) = 16 Or elementtyp(auswahlelement) = 12 _
        Or elementtyp(auswahlelement) = 13 Then
            MsgBox("Insert not allowed!", MsgBoxStyle.OkOnly, "Insert functionblock")
            Exit Sub
        End If
        ersatzkopf = 0
        ersatzende = 0
        ersatzjastart = 0
        ersatzjaende = 0
        ersatzneinstart = 0
        ersatzneinende = 0

        ' The counter goes up once for each accepted insertion.
        fragenzaehler = fragenzaehler + 1

        q = elementspalte(auswahlelement)
        r = elementzeile(auswahlelement)

        ' erstens: prüfen ob dies der linkste block ist

        If q = 1 Then


            ' A block in column 1 has no column to its left for the side branch. Every element is
            ' moved one column right, so a block at (3, 1) ends up at (3, 2) and column 1 is free.
            For n = 1 To elementanzahl
                If elementspalte(n) >= q Then
                    elementspalte(n) = elementspalte(n) + 1
                End If
            Next
            q = q + 1
            endespalte = endespalte + 1

            Call matrixaufbau()


        End If

        ' zweitens: prüfen ob der zu füllende block einen eintrag


        If q = endespalte Then
            ' A block in the last column needs the grid widened so that column q+1 exists.
            endespalte = endespalte + 1
        End If


        Markierte_Elemente.Items.Clear()
        p = 0
        ' If the selected cell holds a type-11 element, it is reused later as the head. Otherwise
        ' a new row is opened at r.
        p = matrix(r, q)

        'nun wird die elementtabelle durchsucht, ob der block links leer ist. dann müsste für jedes element die zeile
        'um mindestens eins erweitern werden und die matrix neu erstellt werden

        If elementtyp(p) = 11 Then
        Else

            ' Rows at r or below move down one, so row r is left empty.
            For n = 1 To elementanzahl
                If elementzeile(n) >= r Then
                    elementzeile(n) = elementzeile(n) + 1
                End If
            Next

            endezeile = endezeile + 1
            Call matrixaufbau()
            ' matrix must be rebuilt first because ausbesserzeile reads it. It is rebuilt again
            ' afterwards because ausbesserzeile adds elements.
            Call ausbesserzeile(r)
            Call matrixaufbau()

        End If


        p = 0
        ' The same check is made for row r+1, which will hold the end elements.
        p = matrix(r + 1, q)

        'nun wird die elementtabelle durchsucht, ob der block rechts leer ist


        If elementtyp(p) = 11 Then

        Else

            For n = 1 To elementanzahl
                If elementzeile(n) >= r + 1 Then
                    elementzeile(n) = elementzeile(n) + 1
                End If
            Next
            endezeile = endezeile + 1
            Call matrixaufbau()
            Call ausbesserzeile(r + 1)
            Call matrixaufbau()

        End If
        p = 0
        ' A filled cell left of the block opens a new column at q. The block itself moves to q+1,
        ' which is why q is incremented afterwards.
        p = matrix(r, q - 1)

        'nun wird die elementtabelle durchsucht, ob der block oben leer ist


        If p = 0 Then
        Else

            For n = 1 To elementanzahl
                If elementspalte(n) >= q Then
                    elementspalte(n) = elementspalte(n) + 1
                End If
            Next
            endespalte = endespalte + 1
            Call matrixaufbau()
            Call ausbesserspalte(q)
            Call matrixaufbau()
            q = q + 1

        End If

        p = 0
        ' A filled cell right of the block opens a new column at q+1; q stays the same.
        p = matrix(r, q + 1)

        'nun wird die elementtabelle durchsucht, ob der block unten leer ist


        If p = 0 Then
        Else

            For n = 1 To elementanzahl
                If elementspalte(n) >= q + 1 Then
                    elementspalte(n) = elementspalte(n) + 1
                End If
            Next
            endespalte = endespalte + 1
            Call matrixaufbau()
            Call ausbesserspalte(q + 1)
            Call matrixaufbau()

        End If

        p = 0
        ' For the lower corners, an empty cell or a type-11 element can be reused. Any other
        ' element opens a new row at r+1.
        p = matrix(r + 1, q - 1)

        'nun wird die elementtabelle durchsucht, ob der block links unter leer ist


        If p = 0 Then
        Else


            If elementtyp(p) = 11 Then
            Else

                For n = 1 To elementanzahl
                    If elementzeile(n) >= r + 1 Then
                        elementzeile(n) = elementzeile(n) + 1
                    End If
                Next
                endezeile = endezeile + 1
                Call matrixaufbau()
                Call ausbesserzeile(r + 1)
                Call matrixaufbau()

            End If

        End If

        p = 0
        p = matrix(r + 1, q + 1)

        'nun wird die elementtabelle durchsucht, ob der block rechts unter leer ist


        If p = 0 Then
        Else


            If elementtyp(p) = 11 Then
            Else

                For n = 1 To elementanzahl
                    If elementzeile(n) >= r + 1 Then
                        elementzeile(n) = elementzeile(n) + 1
                    End If
                Next
                endezeile = endezeile + 1
                Call matrixaufbau()
                Call ausbesserzeile(r + 1)
                Call matrixaufbau()

            End If

        End If

        'matrix neu erstellen
        Call matrixaufbau()
        'elemente sortieren!
        Call boxenordnen()
        ' The boxes are re-sorted and redrawn with the cleared space before the new elements are
        ' placed.
        Panel1.Refresh()

        '-----------------------------------------------
        'neu füllen


        p = matrix(r, q)
        ' kopfausgetauscht stays 0 unless an existing type-11 element becomes the head. In that
        ' case it records the element directly above the head.
        kopfausgetauscht = 0
        ' A type-11 element in the cell is retyped and its program-table entry is cleared instead
        ' of a new element being added.
        If elementtyp(p) = 11 Then
            elementtyp(p) = 2
            Call boxaendern(p, 1)
            Call prgtabloeschen(p)
            kopfausgetauscht = matrix(r - 1, q)
            ersatzkopf = p
        Else
            ' elementfuellen adds a new element, and elementanzahl is then read as its index.
            Call elementfuellen(r, q, 2)
            ersatzkopf = elementanzahl
        End If

        ' The remaining cells are filled the same way: (r, q+1) as 16, (r+1, q+1) as 18, (r, q-1)
        ' as 15, (r+1, q-1) as 17 and (r+1, q) as 12.
        p = matrix(r, q + 1)

        If elementtyp(p) = 11 Then
            elementtyp(p) = 16
            Call boxaendern(p, 16)
            Call prgtabloeschen(p)
            ersatzjastart = p
        Else
            Call elementfuellen(r, q + 1, 16)
            ersatzjastart = elementanzahl
        End If

        p = matrix(r + 1, q + 1)

        If elementtyp(p) = 11 Then
            elementtyp(p) = 18
            Call boxaendern(p, 18)
            Call prgtabloeschen(p)
            ersatzjaende = p
        Else
            Call elementfuellen(r + 1, q + 1, 18)
            ersatzjaende = elementanzahl
        End If

        p = matrix(r, q - 1)

        If elementtyp(p) = 11 Then
            elementtyp(p) = 15
            Call boxaendern(p, 15)
            Call prgtabloeschen(p)
            ersatzneinstart = p
        Else
            Call elementfuellen(r, q - 1, 15)
            ersatzneinstart = elementanzahl
        End If

        p = matrix(r + 1, q - 1)

        If elementtyp(p) = 11 Then
            elementtyp(p) = 17
            Call boxaendern(p, 17)
            Call prgtabloeschen(p)
            ersatzneinende = p
        Else
            Call elementfuellen(r + 1, q - 1, 17)
            ersatzneinende = elementanzahl
        End If

        p = matrix(r + 1, q)

        If elementtyp(p) = 11 Then
            elementtyp(p) = 12
            Call boxaendern(p, 12)
            Call prgtabloeschen(p)
            ersatzende = p
        Else
            Call elementfuellen(r + 1, q, 12)
            ersatzende = elementanzahl
        End If



        Call matrixaufbau()
        Call boxenordnen()
        Panel1.Refresh()

        ' The program table is updated with the six indices only after the grid is final.
        Call prgtabfrageeinfuegen(ersatzkopf, ersatzende, ersatzjastart, ersatzjaende, ersatzneinstart, ersatzneinende)


    End Sub

    ''' <summary>
    ''' Fills holes in an empty row so that columns of certain element types stay connected to the
    ''' rows above.
    ''' </summary>
    Private Sub ausbesserzeile(ByVal suchzeile)

        Dim j
        Dim k
        Dim darunter = 0

        ' Only empty cells in the row are considered. The decision depends on the element directly
        ' below.
        For j = 1 To endespalte
            If matrix(suchzeile, j) = 0 Then
                darunter = matrix(suchzeile + 1, j)
                ' A type-11 filler is placed only when the element below is of type 1, 2, 3, 4,
                ' 10, 11, 17, 18 or 28.
                If elementtyp(darunter) = 17 Or elementtyp(darunter) = 18 Or elementtyp(darunter) = 11 _
                    Or elementtyp(darunter) = 1 Or elementtyp(darunter) = 2 Or elementtyp(darunter) = 3 Or elementtyp(darunter) = 4 _
                     Or elementtyp(darunter) = 10 Or elementtyp(darunter) = 28 Then

                    Call elementfuellen(suchzeile, j, 11)
                    ' The element below gets a program-table entry tied to the new filler.
                    Call prgtabweitereinfuegen(matrix(suchzeile + 1, j), 0)
                    ' The rebuild lets the next column's check see the filler just added.
                    Call matrixaufbau()
                End If
            End If
        Next
    End Sub

End Class
