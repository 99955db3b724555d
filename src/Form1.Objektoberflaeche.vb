' Builds a filterable three-column object list inside Panel7 and fills it from the objname, objtyp
' and objbereich arrays. objektoberflaecheanlegen first creates one filter text box, one header
' button and one black drag handle per column. It then parses the bracketed width and title
' strings into the header buttons. The boxes and handles are laid out from those widths, and a
' grid of text boxes is created only when at least one named row exists. The exit button only
' hides Panel7.
Imports System.Drawing.Drawing2D
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub objektoberflaecheanlegen()
        objlistanzelm = 100
        objlistspaltanz = 3
        ' Each value in angle brackets is a column width. Only as many entries as objlistspaltanz
        ' are consumed, because parsing stops at the next opening bracket.
        objlistspaltbreit = "<100><100><80><20><2>"
        objlistspalttxt = "<Name><Type><Area>"


        Panel7.BorderStyle = BorderStyle.FixedSingle

        Panel7.AutoScroll = False
        Panel7.AutoSize = True


        Dim i, a
        Dim b, c
        Dim zustand

        a = 0

        c = 0

        neuerpunkt.X = 5
        neuerpunkt.Y = 220

        objFilterbutton.Text = "filter"
        objFilterbutton.Width = 100
        bemerkung.Font = objFilterbutton.Font
        bemerkung.Text = "max. 100"
        bemerkung.Width = 100
        bemerkung.Height = objFilterbutton.Height

        neuerpunkt.Y = neuerpunkt.Y + 30

        ' Arrays are sized objlistspaltanz + 1 and indexed from 1, so slot 0 stays empty.
        ReDim objspaltenfilter(objlistspaltanz)
        For i = 1 To objlistspaltanz Step 1
            objspaltenfilter(i) = New TextBox()
            objspaltenfilter(i).Width = 100
            objspaltenfilter(i).Height = 30
            ' The column number in Tag lets the shared event handlers tell which column raised the
            ' event.
            objspaltenfilter(i).Tag = i
            objspaltenfilter(i).Location = neuerpunkt
            neuerpunkt.X = neuerpunkt.X + objspaltenfilter(i).Width
            Panel7.Controls.Add(objspaltenfilter(i))
        Next
        ReDim objspaltknopf(objlistspaltanz)
        For i = 1 To objlistspaltanz Step 1
            objspaltknopf(i) = New Button()
            objspaltknopf(i).Width = 100
            objspaltknopf(i).Height = 30
            objspaltknopf(i).Tag = i
            ' Each header button first sits directly under its filter box. It is moved again once
            ' the widths from objlistspaltbreit are known.
            neuerpunkt = objspaltenfilter(i).Location
            neuerpunkt.Y = neuerpunkt.Y + objspaltenfilter(i).Height
            objspaltknopf(i).Location = neuerpunkt
            Panel7.Controls.Add(objspaltknopf(i))

            AddHandler objspaltknopf(i).Click, AddressOf objspaltknopfdrueck

        Next

        ReDim objziehknopf(objlistspaltanz)
        For i = 1 To objlistspaltanz Step 1
            objziehknopf(i) = New Button()
            objziehknopf(i).Width = 4
            objziehknopf(i).Height = 30
            objziehknopf(i).Tag = i
            objziehknopf(i).BackColor = Color.Black
            AddHandler objziehknopf(i).MouseDown, AddressOf objziehknopfein
            AddHandler objziehknopf(i).MouseHover, AddressOf objziehknopfmaus
            AddHandler objziehknopf(i).MouseUp, AddressOf objziehknopfaus

            Panel7.Controls.Add(objziehknopf(i))
        Next

        b = ""
        zustand = ""
        Dim lentxt
        Dim merktxt As Object = ""
        Dim txtzaehler As Object = 0

        lentxt = Len(objlistspaltbreit)

        Dim spaltenpos As Object = 0

        ' This is a small state machine: "<" starts a value, characters up to ">" accumulate in
        ' merktxt, and ">" applies it. For example, "<100><100><80>" gives button widths 96, 96
        ' and 76.
        For i = 1 To lentxt Step 1
            b = Mid(objlistspaltbreit, i, 1)
            If b = "<" Then
                zustand = "an"
                txtzaehler += 1
                ' On a fourth "<", the loop index jumps to the end so the remaining entries are
                ' ignored.
                If txtzaehler > objlistspaltanz Then
                    i = lentxt
                End If
            ElseIf zustand = "an" And b <> ">" Then
                merktxt += b
            End If
            If b = ">" Then
                zustand = "aus"
                ' The 4 pixels subtracted from each width leave room for a drag handle.
                objspaltknopf(txtzaehler).Width = Val(merktxt) - 4
                spaltenpos += merktxt
                merktxt = ""
            End If
        Next

        neuerpunkt = bemerkung.Location
        neuerpunkt.Y = neuerpunkt.Y + 30
        ' With the first button at X 5 and width 96, handle 1 lands at X 102.
        neuerpunkt.X = objspaltknopf(1).Location.X + objspaltknopf(1).Width + 1
        neuerpunkt.Y = objspaltknopf(1).Location.Y
        objziehknopf(1).Location = neuerpunkt

        For i = 2 To objlistspaltanz Step 1
            If i > 1 Then
                ' Each button starts 6 pixels after the previous button's right edge. Button 2
                ' lands at 5 + 96 - 1 + 7 = 107 and its handle at 107 + 96 + 1 = 204.
                neuerpunkt.X = objspaltknopf(i - 1).Location.X + objspaltknopf(i - 1).Width - 1 + 7
                neuerpunkt.Y = objspaltknopf(i - 1).Location.Y
                objspaltknopf(i).Location = neuerpunkt
                neuerpunkt.X = objspaltknopf(i).Width + neuerpunkt.X + 1
                neuerpunkt.Y = objspaltknopf(i - 1).Location.Y
                objziehknopf(i).Location = neuerpunkt
            End If
        Next

        ' The filter boxes are moved one button height above their header button and given its
        ' width, so filters line up with the final column positions.
        For i = 1 To objlistspaltanz Step 1
            neuerpunkt = objspaltknopf(i).Location
            neuerpunkt.Y = neuerpunkt.Y - objspaltknopf(i).Height
            objspaltenfilter(i).Location = neuerpunkt
            objspaltenfilter(i).Width = objspaltknopf(i).Width
            objspaltenfilter(i).Text = "*"
        Next
        txtzaehler = 0
        lentxt = Len(objlistspalttxt)
        ' The same parser reads the column titles into the header buttons' Text. merktxt is
        ' already empty here because every ">" cleared it.
        For i = 1 To lentxt Step 1
            b = Mid(objlistspalttxt, i, 1)
            If b = "<" Then
                zustand = "an"
                txtzaehler += 1
                If txtzaehler > objlistspaltanz Then
                    i = lentxt
                End If
            ElseIf zustand = "an" And b <> ">" Then
                merktxt += b
            End If
            If b = ">" Then
                zustand = "aus"
                objspaltknopf(txtzaehler).Text = merktxt
                merktxt = ""
            End If

        Next

        ' The row count comes from objzaehler, replacing the earlier 100.
        objlistanzelm = objzaehler
        For i = 1 To objzaehler Step 1
            objtab(i, 1) = objname(i)
            objtab(i, 2) = objtyp(i)
            objtab(i, 3) = objbereich(i)
        Next

        For i = 1 To objlistanzelm Step 1
            ' The first empty name ends the list, so later rows are not shown.
            If objtab(i, 1) = "" Then
                objlistanzelm = i - 1
                Exit For
            End If
        Next

        ' Without rows, neither the cell array nor the grid is created.
        If objlistanzelm = 0 Then Exit Sub

        ' One text box per cell: for example, 5 rows times 3 columns gives 15.
        objlistanzcount = objlistanzelm * objlistspaltanz
        ReDim objlistanz(objlistanzcount)
        For i = 1 To objlistanzcount Step 1
            objlistanz(i) = New TextBox()
            Panel7.Controls.Add(objlistanz(i))
        Next

        neuerpunkt = objspaltknopf(1).Location
        ' Row Y starts 10 pixels below the header buttons and grows by one cell height per row.
        neuerpunkt.Y = neuerpunkt.Y + 10
        Dim obji As Object = 1
        Dim listzeile As Object = 1
        Do
            neuerpunkt.Y = objlistanz(1).Height + neuerpunkt.Y

            For i = 1 To objlistspaltanz Step 1
                ' Cells start 1 pixel left of their header and are 4 pixels wider, so they span
                ' under the drag handle.
                neuerpunkt.X = objspaltknopf(i).Location.X - 1
                objlistanz(obji).Location = neuerpunkt
                objlistanz(obji).Width = objspaltknopf(i).Width + 4
                objlistanz(obji).Text = objtab(listzeile, i)
                obji += 1
            Next
            listzeile += 1
        Loop Until obji >= objlistanzelm * objlistspaltanz

    End Sub

    Private Sub btneuesObjektexit_Click(sender As System.Object, e As System.EventArgs) Handles btneuesObjektexit.Click
        Panel7.Visible = False
    End Sub

End Class
