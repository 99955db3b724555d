' Manages an object list shown on Panel7 as a grid of TextBoxes, with one row per object and one
' column per header button in objspaltknopf. Adding an object checks it against the parallel
' arrays objname, objtyp, objbereich and objid and appends it there. It then copies those arrays
' into objtab, disposes and recreates every TextBox, lays them out under the headers and calls
' alkmspeichern. Clicking a header sorts the rows by that column's text. Dragging a column's grab
' button resizes the column and reflows headers, filters, TextBoxes and the close button, using
' the column stored by objziehknopfmaus and the start position stored by objziehknopfein. All
' arrays are read from index 1.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub btObjektanlegen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btObjektanlegen.Click
        Dim i
        Dim k
        Dim j
        Dim m
        Dim n
        Dim q
        Dim s
        Dim t
        Dim u
        ' All three inputs must be filled; otherwise the Else branch only shows a message and
        ' nothing is stored.
        If tbobjektname.Text <> "" And cbObjektart.SelectedItem <> Nothing And _
            cbObjektBereich.SelectedItem <> Nothing Then
            i = tbobjektname.Text                             ' name des objektes
            j = cbObjektart.SelectedItem                      ' objektart
            k = cbObjektBereich.SelectedItem                  ' bereich des objektes

            ' A name may repeat only as a Variable next to existing Variables in a different area.
            ' For example, an existing Variable "x" in area A still allows a Variable "x" in area
            ' B. It rejects another Variable "x" in A and any non-Variable "x".
            For m = 1 To objzaehler                           ' check of object is not allready  existing 
                If i = objname(m) And j = "Variable" And j = objtyp(m) And k = objbereich(m) Then
                    n = MsgBox("There is already a variable in this area", vbCritical, "Check object")
                    Exit Sub
                ElseIf i = objname(m) And j <> "Variable" Then
                    n = MsgBox("This objectname is already existing in this area!", vbCritical, "Check object")
                    Exit Sub
                ElseIf i = objname(m) And Not objtyp(m) = "Variable" Then
                    n = MsgBox("This objectname is already existing in this area!", vbCritical, "Check object")
                    Exit Sub
                End If
            Next
            ' Uses the TextBox count from the previous build, so it has to run before
            ' objlistanzcount is recomputed below.
            For k = 1 To objlistanzcount                                                              ' remove old textbox
                Panel7.Controls.Remove(objlistanz(k))
                objlistanz(k).Dispose()
            Next

            ' ReDim Preserve keeps all earlier entries; the new object always goes to the last
            ' index, and objid holds the combo box index rather than its text.
            objzaehler = objzaehler + 1                                                               ' expand the object listarray one element
            ReDim Preserve objname(objzaehler)
            ReDim Preserve objtyp(objzaehler)
            ReDim Preserve objbereich(objzaehler)
            ReDim Preserve objid(objzaehler)

            objname(objzaehler) = tbobjektname.Text                                                   'Store name in array
            objtyp(objzaehler) = cbObjektart.SelectedItem
            objbereich(objzaehler) = cbObjektBereich.SelectedItem
            objid(objzaehler) = cbObjektart.SelectedIndex


            objlistanzelm = objzaehler                                                 ' Tableobject (objtab) refill
            For q = 1 To objzaehler
                objtab(q, 1) = objname(q)
                objtab(q, 2) = objtyp(q)
                objtab(q, 3) = objbereich(q)
            Next
            ' The list is cut at the first row with an empty name, so any rows after it are not
            ' displayed.
            For k = 1 To objlistanzelm
                If objtab(k, 1) = "" Then
                    objlistanzelm = k - 1
                    Exit For
                End If
            Next
            ' When there are no rows, the old TextBoxes are already gone and alkmspeichern is not
            ' reached.
            If objlistanzelm = 0 Then Exit Sub
            ' One TextBox per cell, for example 4 objects and 3 columns give 12 TextBoxes.
            objlistanzcount = objlistanzelm * objlistspaltanz                                    ' maximale anzahl textboxes hinzuzufuegen

            ReDim objlistanz(objlistanzcount)                                                  'redim objektlistarray and new textbox creation and placement
            For s = 1 To objlistanzcount
                objlistanz(s) = New TextBox
                Panel7.Controls.Add(objlistanz(s))
            Next
            ' The first row sits 10 pixels plus one TextBox height below the first header; each
            ' cell starts 1 pixel left of its header and is 4 pixels wider.
            neuerpunkt = objspaltknopf(1).Location                                              ' Define start point for any object of ojbektliste
            neuerpunkt.Y = neuerpunkt.Y + 10
            t = 1
            q = 1
            Do
                neuerpunkt.Y = objlistanz(1).Height + neuerpunkt.Y
                For u = 1 To objlistspaltanz
                    neuerpunkt.X = objspaltknopf(u).Location.X - 1
                    objlistanz(t).Location = neuerpunkt
                    objlistanz(t).Width = objspaltknopf(u).Width + 4
                    objlistanz(t).Text = objtab(q, u)
                    t = t + 1
                Next
                q = q + 1
            Loop While t < objlistanzelm * objlistspaltanz                                                  'until alle objekte der objektliste zugewiesen sind
            alkmspeichern()

        Else
            n = MsgBox("No valid parameter!", vbCritical, "Check objct")
        End If

    End Sub
    Private Sub objziehknopfmaus(ByVal sender As Object, ByVal e As System.EventArgs)
        'Erhoehen objectlist spaltenbreite Schritt 1
        Dim a
        Dim ziehknopf As Button

        ziehknopf = sender
        ' The button's Tag holds its column number, which objziehknopfaus later reads from
        ' objspaltknopfgedrueckt.
        a = ziehknopf.Tag

        objziehknopf(a).Cursor = Cursors.NoMoveHoriz
        objspaltknopfgedrueckt = a
    End Sub
    Private Sub objspaltknopfdrueck(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim c As Object
        Dim spaltknopf As Button
        Dim sortierliste As New ListBox

        Dim zeichen
        Dim r
        Dim a
        Dim b
        Dim z
        Dim neuertext
        Dim i
        Dim k
        Dim textkopie() As String
        Dim spaltenzaehler
        Dim art

        spaltknopf = sender
        a = spaltknopf.Tag
        sortierliste.Items.Clear()
        objtabordnung.Items.Clear()

        spaltenzaehler = 0
        c = 1
        ' Walks the TextBoxes row by row: spaltenzaehler cycles from 1 to objlistspaltanz, and c
        ' is the row number, increased after each full row.
        For i = 1 To objlistanzcount
            spaltenzaehler = spaltenzaehler + 1
            If spaltenzaehler = a Then
                ' The row number is appended after "#" so it survives sorting; Str puts a leading
                ' space before positive numbers, as in "Pump# 2".
                sortierliste.Items.Add(objlistanz(i).Text & "#" & Str(c))
            End If
            If spaltenzaehler = objlistspaltanz Then
                spaltenzaehler = 0
                c = c + 1
            End If
        Next

        ' The ListBox sorts the entries as text, so "Item10" comes before "Item9".
        sortierliste.Sorted = True
        Refresh()
        neuertext = ""
        b = 0
        zeichen = ""
        For i = 0 To sortierliste.Items.Count - 1
            neuertext = ""
            b = Len(sortierliste.Items.Item(i))
            ' Reads backwards from the end until "#", dropping spaces. For example "Pump# 12"
            ' yields "12", which becomes the row number in objtabordnung.
            Do
                zeichen = Mid(sortierliste.Items.Item(i), b, 1)
                If zeichen <> " " And zeichen <> "#" Then
                    neuertext = zeichen + neuertext
                Else
                End If
                b = b - 1

            Loop Until zeichen = "#"
            objtabordnung.Items.Add(Val(neuertext))
        Next

        ' The rows are rewritten in place, so the texts are copied first to keep each source row
        ' readable.
        ReDim textkopie(objlistanzcount)
        For k = 1 To objlistanzcount
            textkopie(k) = objlistanz(k).Text
        Next

        r = 0
        z = 1
        neuertext = ""
        art = 0

        For i = 0 To objtabordnung.Items.Count - 1
            r = objtabordnung.Items.Item(i)
            For c = 1 To 3
                ' The index of a cell in row r. With 3 columns, r = 2 gives 6 - 3 + c, which is
                ' cells 4, 5 and 6. The offset 3 and the inner loop both assume three cells per
                ' row.
                art = Val(r * objlistspaltanz - 3 + c)
                neuertext = textkopie(art)
                objlistanz(z).Text = neuertext
                z = z + 1
            Next
        Next
    End Sub

    Private Sub objziehknopfein(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Start position of the drag; objziehknopfaus measures the horizontal movement from this
        ' X.
        objanfangmausx = Control.MousePosition.X
        objanfangmausy = Control.MousePosition.Y
    End Sub

    Private Sub objziehknopfaus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mausposx
        Dim mausposy
        Dim mausdelta
        Dim a
        Dim b
        Dim c
        Dim d
        Dim e1
        btneuesObjektexit.Visible = False

        neuerpunkt = Panel7.Location
        mausposx = Control.MousePosition.X                                                              ' Neue X-Position der Maus auslesen
        mausposy = Control.MousePosition.Y                                                              ' Neue Y-Position der Maus auslesen
        mausdelta = mausposx - objanfangmausx                                                           'Delta-positionsberechnung zwischen alter und neuer mausposition
        ' The dragged column grows by the horizontal mouse movement. A start at X 100 and a
        ' release at X 130 turn a width of 80 into 110, and a leftward drag shrinks it.
        objspaltknopf(objspaltknopfgedrueckt).Width = objspaltknopf(objspaltknopfgedrueckt).Width + mausdelta
        ' The first grab button sits 1 pixel right of the first header.
        neuerpunkt.X = objspaltknopf(1).Location.X + objspaltknopf(1).Width + 1                         ' Neue position des 2. ziehknopfes berechnen und zuweisen
        neuerpunkt.Y = objspaltknopf(1).Location.Y                                                      ' Neue position des 2. ziehknopfes berechnen und zuweisen
        objziehknopf(1).Location = neuerpunkt

        For b = 2 To objlistspaltanz                                                                   ' Neuberechnung der position aller zugehoerenden knoepfe
            If b > 1 Then                                                                               ' Bereich eingrenzung
                ' Each following header starts 6 pixels after the previous header's right edge,
                ' and its grab button sits 1 pixel after the header's own right edge.
                neuerpunkt.X = objspaltknopf(b - 1).Location.X + objspaltknopf(b - 1).Width - 1 + 7
                neuerpunkt.Y = objspaltknopf(b - 1).Location.Y
                objspaltknopf(b).Location = neuerpunkt
                neuerpunkt.X = objspaltknopf(b).Width + neuerpunkt.X + 1
                neuerpunkt.Y = objspaltknopf(b - 1).Location.Y
                objziehknopf(b).Location = neuerpunkt
            End If
        Next

        ' Each filter sits directly above its header and takes the header's width.
        For a = 1 To objlistspaltanz                                                                    ' Neuberechnung der position aller filter
            neuerpunkt = objspaltknopf(a).Location
            neuerpunkt.Y = neuerpunkt.Y - objspaltknopf(a).Height
            objspaltenfilter(a).Location = neuerpunkt
            objspaltenfilter(a).Width = objspaltknopf(a).Width
        Next
        ' Neuberechnung der Textboxlist

        neuerpunkt = objspaltknopf(1).Location                                                          ' Define start point for any object of ojbektliste
        neuerpunkt.Y = neuerpunkt.Y + 10
        c = 1
        d = 1
        ' Same layout as in btObjektanlegen_Click, but the TextBox texts stay unchanged.
        Do
            neuerpunkt.Y = objlistanz(1).Height + neuerpunkt.Y
            For e1 = 1 To objlistspaltanz
                neuerpunkt.X = objspaltknopf(e1).Location.X - 1
                objlistanz(c).Location = neuerpunkt
                objlistanz(c).Width = objspaltknopf(e1).Width + 4
                c = c + 1
            Next
            d = d + 1
        Loop While c < objlistanzelm * objlistspaltanz

        neuerpunkt = btneuesObjektexit.Location                                                         'Repositionierung button CLOSE
        ' The close button is right-aligned with the last column but never placed left of X 245.
        neuerpunkt.X = objspaltknopf(objlistspaltanz).Location.X + objspaltknopf(objlistspaltanz).Width - btneuesObjektexit.Width
        If neuerpunkt.X < 245 Then neuerpunkt.X = 245
        btneuesObjektexit.Location = neuerpunkt
        btneuesObjektexit.Visible = True

    End Sub
End Class
