' Manages the grid of element symbols shown in Panel1 and what happens when one is clicked. Each
' element index owns one PictureBox in boxen. boxhinzu creates it hidden, and boxenordnen later
' places it using the shared elementzeile, elementspalte, elementtyp and elementstorno arrays,
' scaled by zoom and offset by the panel's scroll position. Clicking a box runs
' maustastefeststellen, which first saves the editor contents of the previously selected element,
' then updates the selection and loads the editor that fits the new element's type from a
' per-project file. PictureBox1 acts as a drag handle: its mouse events set mausschalter and call
' verschieber, and its Move handler lays out Panel1 to Panel4 and ComboBox1 around it.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Grows boxen so that its upper bound equals elementanzahl, so elementanzahl must already hold
    ''' the new element's index; the box stays hidden until boxenordnen or Boxenzeigen places and
    ''' shows it.
    ''' </summary>
    Private Sub boxhinzu(ByVal bzeile, ByVal bspalte, ByVal btyp)

        ReDim Preserve boxen(elementanzahl)

        boxen(elementanzahl) = New PictureBox
        ' Str puts a leading space before positive numbers, so 5 becomes " 5";
        ' maustastefeststellen reads it back with Val, which skips that space.
        boxen(elementanzahl).Tag = Str(elementanzahl)
        boxen(elementanzahl).Image = symbol(btyp).Image
        boxen(elementanzahl).Width = zoom
        boxen(elementanzahl).Height = zoom
        boxen(elementanzahl).SizeMode = PictureBoxSizeMode.StretchImage
        boxen(elementanzahl).Visible = False
        Panel1.Controls.Add(boxen(elementanzahl))
        ' Every box shares this one MouseDown handler, which finds the clicked element through the
        ' Tag set above.
        AddHandler boxen(elementanzahl).MouseDown, AddressOf maustastefeststellen


    End Sub

    ''' <summary>
    ''' Recomputes the position, image and visibility of every box from the element arrays, starting
    ''' at index 1, so index 0 is never placed.
    ''' </summary>
    Private Sub boxenordnen()

        Dim typ
        Dim lage

        Dim zeile
        Dim spalte

        Dim box

        For box = 1 To elementanzahl

            If elementstorno(box) = 0 Then
                spalte = elementspalte(box)
                zeile = elementzeile(box)

                ' AutoScrollPosition is zero or negative once the panel is scrolled, so adding it
                ' shifts boxes into view: column 3 with zoom 40 and a horizontal scroll of 50
                ' gives X = 120 - 50 = 70.
                lage = New Point(spalte * zoom + Panel1.AutoScrollPosition.X, zeile * zoom + Panel1.AutoScrollPosition.Y)

                typ = elementtyp(box)

                ' When ComboBox1 is on any entry other than the first, types 9 and 10 are drawn
                ' with the symbols at 29 and 30, while elementtyp itself keeps 9 or 10.
                If typ = 9 And ComboBox1.SelectedIndex <> 0 Then typ = 29
                If typ = 10 And ComboBox1.SelectedIndex <> 0 Then typ = 30

                boxen(box).Image = symbol(typ).Image


                boxen(box).Location = lage
                boxen(box).Visible = True
            Else
                ' Cancelled elements, where elementstorno is non-zero, keep their box, but it is
                ' hidden.
                boxen(box).Visible = False
            End If


        Next box

    End Sub

    ''' <summary>
    ''' Only shows non-cancelled boxes; unlike boxenordnen, it neither moves them nor changes their
    ''' image.
    ''' </summary>
    Private Sub Boxenzeigen()

        Dim box

        For box = 1 To elementanzahl

            If elementstorno(box) = 0 Then
                boxen(box).Visible = True
            End If


        Next box

    End Sub

    Private Sub boxenloeschen()

        Dim box

        ' Starts at 0, so a box at index 0 is removed as well; the controls are detached from
        ' Panel1, not disposed, and boxen keeps its entries.
        For box = 0 To elementanzahl
            Panel1.Controls.Remove(boxen(box))
        Next box

        Panel1.Refresh()

    End Sub

    Private Sub PictureBox1_MouseDown1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        ' Records the screen position where the drag starts, only on the first press; mausschalter
        ' stays 1 until MouseUp, and while it is 1, MouseMove keeps calling verschieber.
        If mausschalter = 0 Then
            merkx = MousePosition.X
            merky = MousePosition.Y
            mausschalter = 1
        Else

        End If

    End Sub

    Private Sub PictureBox1_MouseEnter1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter

        Dim bild As Image = Image.FromFile(installationspfad + "/symbols/rubber2.bmp", True)
        ' The previous image is disposed before it is replaced, so each swap between the two
        ' rubber images releases the old one.
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = bild
    End Sub


    Private Sub PictureBox1_MouseLeave1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave

        Dim bild As Image = Image.FromFile(installationspfad + "/symbols/rubber.bmp", True)
        If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = bild
    End Sub

    Private Sub PictureBox1_MouseMove1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        If mausschalter = 1 Then
            verschieber()
        End If

    End Sub

    Private Sub PictureBox1_MouseUp1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        mausschalter = 0

    End Sub

    ''' <summary>
    ''' Lays out the four panels and ComboBox1 around PictureBox1. Panel1 ends at PictureBox1's left
    ''' and top edges, Panel2 lies to its right, Panel3 below it and Panel4 at the bottom right, so
    ''' moving the handle resizes all four areas.
    ''' </summary>
    Private Sub PictureBox1_Move1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Move

        Dim pkt As Point
        pkt = New Point

        pkt.X = Location.X + 10
        ' Leaves room for the menu line and for ComboBox1, which is placed directly above Panel1
        ' further down.
        pkt.Y = Location.Y + menuezeilenabstand + ComboBox1.Height
        Panel1.Location = pkt


        Panel1.Width = PictureBox1.Location.X - pkt.X
        Panel1.Height = PictureBox1.Location.Y - pkt.Y


        pkt.X = PictureBox1.Location.X + PictureBox1.Width
        pkt.Y = Location.Y + menuezeilenabstand
        Panel2.Location = pkt

        Panel2.Width = Me.Width - PictureBox1.Location.X - 50
        Panel2.Height = Panel1.Height + ComboBox1.Height

        pkt.X = Location.X + 10
        pkt.Y = PictureBox1.Location.Y + PictureBox1.Height
        Panel3.Location = pkt

        Panel3.Width = Panel1.Width
        Panel3.Height = Me.Height - PictureBox1.Location.Y - 70

        pkt.X = PictureBox1.Location.X + PictureBox1.Width
        pkt.Y = PictureBox1.Location.Y + PictureBox1.Height
        Panel4.Location = pkt

        Panel4.Width = Panel2.Width
        Panel4.Height = Panel3.Height


        pkt.X = Panel1.Location.X
        pkt.Y = Panel1.Location.Y - ComboBox1.Height
        ComboBox1.Location = pkt
        ComboBox1.Width = Panel1.Width

        pkt.X = ComboBox1.Location.X + ComboBox1.Width + 2
        pkt.Y = ComboBox1.Location.Y

    End Sub

    ''' <summary>
    ''' The order of steps matters here: the previous element's editor contents must be saved before
    ''' the editor controls are cleared and refilled for the clicked element.
    ''' </summary>
    Private Sub maustastefeststellen(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim merkauswahl
        Dim alt As String
        Dim box As PictureBox
        Dim tag
        Dim lage As Point
        Dim zeile
        Dim spalte
        Dim typ
        Dim art

        Dim ok
        Dim ok2

        Dim Bindex

        Dim i, k, kz, x

        merkauswahl = auswahlelement


        box = CType(sender, PictureBox)
        tag = box.Tag
        ' Val turns the Tag text back into the element index, ignoring the leading space that Str
        ' added.
        aktuellebox = Val(tag)

        auswahlelement = aktuellebox

        art = elementtyp(merkauswahl)
        ' Saving happens only when a different element was selected before and subwechsel is 0;
        ' otherwise subwechsel is reset, so a non-zero subwechsel suppresses the save for this one
        ' click only.
        If merkauswahl <> 0 And merkauswahl <> auswahlelement And subwechsel = 0 Then
            If art = 1 Then
                For kz = 1 To anzbox
                    ' A type-1 definition is written only if at least one box with defboxkz 2
                    ' holds text, and Exit For makes it happen at most once.
                    If defboxkz(kz) = 2 And defbox(kz).Text <> "" Then
                        definitionspeichern("ALKAT", merkauswahl)
                        Exit For
                    End If
                Next kz
            Else
                If art = 2 Or art = 4 Then
                    If tbBedingung1.Text <> "" Or tbBedingung2.Text <> "" Then
                        bedingungspeichern("ALKBT", merkauswahl)
                    End If
                End If
            End If

        Else
            subwechsel = 0
        End If

        Bindex = e.Button

        Text = Str(auswahlelement) + "-" + Str(Bindex) + "-" + Str(elementtyp(auswahlelement)) + "- " + "Line" + Str(elementzeile(auswahlelement)) + "- " + "Row" + Str(elementspalte(auswahlelement)) + " ** " +
             projektname + " **"


        ' A middle click and a plain click both replace the selection with the clicked box; only a
        ' non-middle click with Ctrl held adds to it.
        If Bindex = MouseButtons.Middle Then
            invertierung_aufheben()
            Markierte_Elemente.Items.Clear()
            Markierte_Elemente.Items.Add(aktuellebox)
            boxinvertieren()
        Else
            ' The high bit &H8000 of GetAsyncKeyState means the key is down right now. With either
            ' Ctrl key down the click adds to the selection instead of replacing it.
            If (GetAsyncKeyState(strglinks) And &H8000) = &H8000 Or (GetAsyncKeyState(strgrechts) And &H8000) = &H8000 Then

                boxinvertieren()

                ' Recomputes the box's position the same way boxenordnen does, from its column,
                ' row, zoom and the scroll offset.
                lage = New Point(elementspalte(auswahlelement) * zoom + Panel1.AutoScrollPosition.X, elementzeile(auswahlelement) * zoom + Panel1.AutoScrollPosition.Y)

                boxen(aktuellebox).Location = lage

                Markierte_Elemente.Items.Add(auswahlelement)

            Else
                invertierung_aufheben()
                Markierte_Elemente.Items.Clear()
                Markierte_Elemente.Items.Add(aktuellebox)
                boxinvertieren()
            End If
        End If

        ' Detaches the previous editor's definition boxes and their headings from Panel2; the
        ' type-1 branch below rebuilds them.
        For i = 1 To anzbox
            Panel2.Controls.Remove(defbox(i))
            Panel2.Controls.Remove(boxueberschrift(i))
        Next i

        tbBedingung1.Visible = False
        tbBedingung2.Visible = False
        cbVergleich.Visible = False
        btBedingung1.Visible = False
        btBedingung2.Visible = False
        ltruefalse.Visible = False
        cbsubwahl.Visible = False
        btsubanzeigen.Visible = False

        x = 0
        k = 0

        ' Resets the whole 999 by 99 helper table before a type-1 editor may rebuild it with
        ' hilfstabaufbau.
        For i = 1 To 999
            For zeile = 1 To 99
                hilfstab(i, zeile) = 0
            Next zeile
        Next i

        typ = elementtyp(auswahlelement)

        Select Case typ
            Case 1
                alt = installationspfad + "\projects\" + projektname
                ok = Trim(Str(ComboBox1.SelectedIndex))
                ok2 = Trim(Str(auswahlelement))
                ' The file name joins the project, the ComboBox1 index and the element index, and
                ' Trim drops Str's leading spaces: project p, entry 0 and element 12 give
                ' projects\p-0-12.ALKAT under installationspfad.
                alt = alt + ("-") + ok + ("-") + ok2 + ("." + "ALKAT")
                ok = (System.IO.File.Exists(alt))
                If ok Then
                    alkaladen(alt)
                Else
                    ' Without a saved file, a fresh editor with 20 definition boxes is built.
                    anzbox = 20
                    boxeninitialisieren()
                    hilfstabaufbau()
                    boxenaufbau()
                    Panel2.Refresh()
                End If

            Case 2, 4
                alt = installationspfad + "\projects\" + projektname
                ok = Trim(Str(ComboBox1.SelectedIndex))
                ok2 = Trim(Str(auswahlelement))
                alt = alt + ("-") + ok + ("-") + ok2 + ("." + "ALKBT")
                ok = (System.IO.File.Exists(alt))
                If ok Then
                    bedingungladen(alt)
                Else
                    tbBedingung1.Text = ""
                    tbBedingung2.Text = ""
                    ' With no saved condition, both texts are blanked and the comparison list is
                    ' set to its second entry.
                    cbVergleich.SelectedIndex = 1
                End If
                tbBedingung1.Visible = True
                tbBedingung2.Visible = True
                cbVergleich.Visible = True
                btBedingung1.Visible = True
                btBedingung2.Visible = True
                ltruefalse.Visible = True

            Case 28
                cbsubwahl.SelectedIndex = -1
                spalte = 0
                ' Finds the first program-table row whose column 1 holds the element index and
                ' takes its column 4. That value is 1-based, so 3 selects list entry 2, while 0 or
                ' no matching row leaves the list without a selection.
                For zeile = 1 To prgzeilenanzahl
                    art = prgtabelle(zeile, 1)
                    art = Val(art)
                    If auswahlelement = art Then
                        spalte = prgtabelle(zeile, 4)
                        Exit For
                    End If
                Next zeile

                If spalte > 0 Then
                    spalte = spalte - 1
                    cbsubwahl.SelectedIndex = spalte
                End If

                cbsubwahl.Visible = True
                btsubanzeigen.Visible = True


        End Select

    End Sub

End Class
