' Drives a grid of text boxes whose Tag holds an index into parallel form arrays: defbox for the
' box, defboxzeile and defboxspalte for its row and column, defboxkz for its kind, defboxstorno
' for a cancelled mark and boxueberschrift for the header label above it. The focus handler
' records the current row and box, and the arrow-key, click and row-reference handlers read them,
' so a box must have focus before those act on it. The text and focus-loss handlers widen a box to
' fit its text or header, then rebuild the row/column table hilfstab and lay out every box from
' it. Focus loss also runs checks chosen by the box's kind.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Right at the end of the text or Left at position 0 sends TAB or Shift+TAB, so focus follows
    ''' the TabIndex order; otherwise the caret just moves inside the box. Up and Down jump to the
    ''' box in the adjacent row whose edge lies nearest the caret.
    ''' </summary>
    Private Sub boxkey(sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        Dim quellObjekt As TextBox
        quellObjekt = sender
        Dim boxindex As Object
        boxindex = quellObjekt.Tag
        Dim i
        Dim laenge As Object = 0

        Dim cursorpos As Object


        If e.KeyCode = Keys.Right Then 'Pfeil rechts
            cursorpos = defbox(boxindex).SelectionStart
            laenge = Len(defbox(boxindex).Text)
            If cursorpos >= laenge Then
                SendKeys.Send("{TAB}")
            End If


        End If

        If e.KeyCode = Keys.Left Then 'Pfeil links
            cursorpos = defbox(boxindex).SelectionStart
            laenge = Len(defbox(boxindex).Text)
            If cursorpos = 0 Then
                SendKeys.Send("+{TAB}")
            End If


        End If

        If e.KeyCode = Keys.Up Then 'Pfeil hoch


            ' The target row comes from defaktuellezeile, which boxfocus sets, not from this box's
            ' own defboxzeile entry.
            Dim zielzeile As Object = defaktuellezeile - 1 'eins runter
            cursorpos = defbox(boxindex).SelectionStart
            Dim teilstring As Object
            teilstring = Mid(defbox(boxindex).Text, 1, cursorpos)
            ' The caret's x is the box's left edge plus the rendered width of the text before the
            ' caret. Example: a box at X 100 with 20 px of text before the caret gives cursorx
            ' 120. If the target row has boxes spanning 10–90 and 95–200, the distances are 110,
            ' 30, 25 and 80, so the second box wins.
            laenge = TextRenderer.MeasureText(teilstring, defbox(boxindex).Font).Width
            Dim cursorx As Object
            cursorx = defbox(boxindex).Location.X + laenge

            Dim linkerrand(anzbox)
            Dim rechterrand(anzbox)
            ' Only boxes in the target row get edge positions; the closest left or right edge to
            ' the caret's position cursorx decides which box receives focus. Without a target row
            ' the focus stays.
            For i = 1 To anzbox
                If defboxzeile(i) = zielzeile Then
                    linkerrand(i) = defbox(i).Location.X
                    rechterrand(i) = linkerrand(i) + defbox(i).Width
                End If

            Next

            Dim diff As Object = 0
            Dim mindiff = 99999
            Dim zielbox = boxindex

            ' The strict less-than keeps the lowest index on equal distances. mindiff starts at
            ' 99999, so the first distance in the target row always replaces it.
            For i = 1 To anzbox
                If defboxzeile(i) <> zielzeile Then Continue For
                diff = Math.Abs(cursorx - linkerrand(i))
                If diff < mindiff Then
                    mindiff = diff
                    zielbox = i

                End If


                diff = Math.Abs(cursorx - rechterrand(i))
                If diff < mindiff Then
                    mindiff = diff
                    zielbox = i

                End If

            Next
            defbox(zielbox).Select()

        End If

        If e.KeyCode = Keys.Down Then 'Pfeil runter


            ' Uses the same caret measurement and nearest-edge choice as the Up branch, aimed at
            ' the row numbered one higher.
            Dim zielzeile As Object = defaktuellezeile + 1 'eins hoch
            cursorpos = defbox(boxindex).SelectionStart
            Dim teilstring As Object
            teilstring = Mid(defbox(boxindex).Text, 1, cursorpos)
            laenge = TextRenderer.MeasureText(teilstring, defbox(boxindex).Font).Width
            Dim cursorx As Object
            cursorx = defbox(boxindex).Location.X + laenge

            Dim linkerrand(anzbox)
            Dim rechterrand(anzbox)
            For i = 1 To anzbox
                If defboxzeile(i) = zielzeile Then
                    linkerrand(i) = defbox(i).Location.X
                    rechterrand(i) = linkerrand(i) + defbox(i).Width
                End If

            Next

            Dim diff As Object = 0
            Dim mindiff = 99999
            Dim zielbox = boxindex

            For i = 1 To anzbox
                If defboxzeile(i) <> zielzeile Then Continue For
                diff = Math.Abs(cursorx - linkerrand(i))
                If diff < mindiff Then
                    mindiff = diff
                    zielbox = i

                End If


                diff = Math.Abs(cursorx - rechterrand(i))
                If diff < mindiff Then
                    mindiff = diff
                    zielbox = i

                End If

            Next
            defbox(zielbox).Select()

        End If

    End Sub

    ''' <summary>
    ''' Clicking a column-1 box highlights its row in light blue and stores that row in
    ''' angeklicktezeile. Before that, any earlier highlighted row gets its colours back: light gray
    ''' in column 1 and white after it.
    ''' </summary>
    Private Sub boxklick(sender As Object, ByVal e As System.EventArgs)
        Dim quellobjekt As TextBox
        quellobjekt = sender


        Dim zaehler

        If angeklicktezeile <> 0 Then
            For zaehler = 1 To anzbox
                If defboxzeile(zaehler) = angeklicktezeile Then
                    If defboxspalte(zaehler) = 1 Then
                        defbox(zaehler).BackColor = Color.LightGray
                    End If
                    If defboxspalte(zaehler) > 1 Then
                        defbox(zaehler).BackColor = Color.White
                    End If
                End If
            Next

            angeklicktezeile = 0
        End If

        If defboxspalte(quellobjekt.Tag) = 1 Then
            ' Walks forward from the clicked index and stops at the first box of another row. Only
            ' the run of consecutive indices sharing the row is highlighted.
            For zaehler = quellobjekt.Tag To anzbox
                If defboxzeile(zaehler) = defaktuellezeile Then
                    defbox(zaehler).BackColor = Color.LightBlue
                    angeklicktezeile = defaktuellezeile
                Else
                    Exit For
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' A non-zero zeilenreferenzbox means a box is waiting for a row reference, so the click
    ''' supplies the clicked row instead of selecting. Example: the waiting box sits in row 5. A
    ''' click in row 3 writes "#3" into it and returns focus there. A click in row 5 or below logs
    ''' an error and cancels the wait.
    ''' </summary>
    Private Sub mausklick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If zeilenreferenzbox > 0 Then
            If defaktuellezeile >= defboxzeile(zeilenreferenzbox) Then
                Fehlerlisteneintrag("You can only reference a line above!")
                zeilenreferenzbox = 0
                Exit Sub
            End If
            defbox(zeilenreferenzbox).Text = "#" & defaktuellezeile
            defbox(zeilenreferenzbox).Focus()
            defaktuellebox = zeilenreferenzbox
            zeilenreferenzbox = 0
            labelfehlermeldung.Text = ""
            Exit Sub
        End If


        Dim quellobjekt As TextBox
        quellobjekt = sender
        defaktuellebox = quellobjekt.Tag
        ' A right click on a kind-2 box opens the function selection by clicking its button.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If defboxkz(defaktuellebox) = 2 Then
                btFunktionsauswahl.PerformClick()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records the focused box and its row for the other handlers and shows both in the window
    ''' caption. For a kind-2 box, its text becomes the current function.
    ''' </summary>
    Private Sub boxfocus(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim quellobjekt As TextBox
        quellobjekt = sender
        defaktuellezeile = defboxzeile(quellobjekt.Tag)
        defaktuellebox = quellobjekt.Tag
        Text = "Zeile: " & defaktuellezeile & " Box: " & quellobjekt.Tag
        If defboxkz(defaktuellebox) = 2 Then
            aktuellefunktion = defbox(defaktuellebox).Text
        End If
    End Sub

    Private Sub boxlostfocus(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim quellobjekt As TextBox
        Dim quelltag As Object
        quellobjekt = sender
        ' A box already taken off the panel, when another element was chosen, is not checked.
        If quellobjekt.Parent Is Nothing Then Exit Sub
        quelltag = Val(quellobjekt.Tag)
        Dim breiteboxtext = 0
        Dim breiteboxueberschrift = 0

        ' Only boxes past column 2 that hold text are resized, to the wider of text and header
        ' plus 5 pixels. Label1's width after taking each text serves as the measure. Empty boxes
        ' keep their last width.
        If defbox(quellobjekt.Tag).Text <> "" And defboxspalte(quellobjekt.Tag) > 2 Then
            Label1.Text = defbox(quellobjekt.Tag).Text
            breiteboxtext = Label1.Width
            Label1.Text = boxueberschrift(quellobjekt.Tag).Text
            breiteboxueberschrift = Label1.Width
            If breiteboxtext > breiteboxueberschrift Then
                defbox(quellobjekt.Tag).Width = breiteboxtext + 5
            Else
                defbox(quellobjekt.Tag).Width = breiteboxueberschrift + 5
            End If
        End If


        ' The table and layout are rebuilt before the checks, so a changed width shifts the later
        ' boxes of the row.
        hilfstabaufbau()
        boxenaufbau()

        ' Kind-2 boxes get a function check and kind-3 boxes four parameter checks; other kinds
        ' are not checked.
        If defboxkz(quelltag) = 2 Then
            pruefenfunktion(quelltag, 0)
        End If
        If defboxkz(quelltag) = 3 Then
            pruefenZeilenverweis(quelltag)
            pruefenfesterparameter(quelltag)
            pruefenparametertyp(quelltag)
            pruefenparameterid(quelltag)
        End If


    End Sub

    ''' <summary>
    ''' Applies the same width rule on every text change. It rebuilds the table and layout only when
    ''' the width was recalculated and runs no checks, leaving those to focus loss.
    ''' </summary>
    Private Sub boxtext(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim quellobjekt As TextBox
        Dim quelltag As Object
        quellobjekt = sender
        quelltag = Val(quellobjekt.Tag)

        Dim breiteboxtext = 0
        Dim breiteboxueberschrift = 0
        If defbox(quellobjekt.Tag).Text <> "" And defboxspalte(quellobjekt.Tag) > 2 Then
            Label1.Text = defbox(quellobjekt.Tag).Text
            breiteboxtext = Label1.Width
            Label1.Text = boxueberschrift(quellobjekt.Tag).Text
            breiteboxueberschrift = Label1.Width
            If breiteboxtext > breiteboxueberschrift Then
                defbox(quellobjekt.Tag).Width = breiteboxtext + 5
            Else
                defbox(quellobjekt.Tag).Width = breiteboxueberschrift + 5
            End If


            hilfstabaufbau()
            boxenaufbau()

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds hilfstab, a 999 by 99 table of box indices by row and column, where 0 marks an
    ''' empty cell. Cancelled boxes are left out, and when two boxes share a cell the higher index
    ''' wins.
    ''' </summary>
    Private Sub hilfstabaufbau()

        Dim zeile

        Dim spalte
        Dim positionzeile = 0
        Dim positionspalte = 0

        For zeile = 1 To 999
            For spalte = 1 To 99
                hilfstab(zeile, spalte) = 0
            Next
        Next

        For zeile = 1 To anzbox
            If defboxstorno(zeile) = 0 Then
                positionzeile = defboxzeile(zeile)
                positionspalte = defboxspalte(zeile)

                hilfstab(positionzeile, positionspalte) = zeile
            Else

            End If
        Next
    End Sub

    ''' <summary>
    ''' Places boxes row by row from x 10, y 120, reading hilfstab left to right through the shared
    ''' point pos. A row ends at its first empty cell, so a box after a gap is not placed. Layout
    ''' stops at the first row whose first column is empty.
    ''' </summary>
    Private Sub boxenaufbau()
        pos.X = 10
        pos.Y = 120
        Dim boxnummer = 0
        Dim spalte
        Dim zeile

        For zeile = 1 To 999
            For spalte = 1 To 99
                boxnummer = hilfstab(zeile, spalte)
                If hilfstab(zeile, spalte) = 0 Then
                    pos.X = 10
                    Exit For

                End If
                ' Kind-1 boxes are shown without a header label.
                If defboxkz(boxnummer) = 1 Then
                    boxueberschrift(boxnummer).Visible = False
                End If
                If defboxkz(boxnummer) = 1 And defboxstorno(boxnummer) > 0 Then
                    Exit For
                End If


                If defboxstorno(boxnummer) > 0 Then
                    defbox(boxnummer).Visible = False
                    boxueberschrift(boxnummer).Visible = False
                Else

                    ' The header sits 15 pixels above its box, the next box starts 5 pixels after
                    ' this one's right edge, and each row lies 40 pixels below the previous one.
                    ' Example: widths 50 and 80 put the boxes at x 10 and 65.
                    pos.Y = pos.Y - 15
                    boxueberschrift(boxnummer).Location = pos
                    pos.Y = pos.Y + 15
                    defbox(boxnummer).Location = pos
                    pos.X = pos.X + defbox(boxnummer).Width + 5

                End If

            Next
            If hilfstab(zeile, 1) = 0 Then
                Exit For
            End If
            pos.Y = pos.Y + 40
        Next

    End Sub


    ''' <summary>
    ''' Gives boxes TabIndex values from 100 upward in the same row-then-column order, with the same
    ''' stopping rules as boxenaufbau. TAB, including the TAB steps sent for arrow keys, then moves
    ''' through the grid in reading order.
    ''' </summary>
    Private Sub tabindexaufbau()
        Dim zaehler = 100
        Dim boxnummer = 0
        Dim spalte
        Dim zeile
        For zeile = 1 To 999
            For spalte = 1 To 99
                boxnummer = hilfstab(zeile, spalte)
                If hilfstab(zeile, spalte) = 0 Then
                    Exit For
                End If
                defbox(boxnummer).TabIndex = zaehler
                zaehler = zaehler + 1

            Next
            If hilfstab(zeile, 1) = 0 Then
                Exit For
            End If
        Next
    End Sub

    Private Sub OBERFLAECHEICONS()

    End Sub

End Class
