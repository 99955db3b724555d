' Saves the project under a name the user picks, and edits the grid of program elements shown as
' picture boxes. Saving first stores the selected element's pending edits. It then copies the
' current project's working files (extensions ending in T) to final files under the new name,
' deletes the working files, switches projektname and makes fresh working copies from the saved
' files. Two string helpers cut a path down to a bare name or split a name at its first dot. The
' editing helpers read the shared tables elementtyp and elementzeile, set boxen images from symbol
' and rebuild the display through initialboxen, boxenordnen, Boxenzeigen and matrixaufbau.
Partial Public Class Form1
    Inherits Form


#Region "Menue"

    Private Sub DateiSpeichernMenue_Click(sender As Object, e As System.EventArgs) Handles DateiSpeichernMenue.Click
        Dim datei, name, endung, element As Object
        Dim keyword As String
        ' The dialog opens in the projects folder and proposes the current project name; all later
        ' copies work only in that folder.
        SaveFileDialog1.InitialDirectory = installationspfad + "\projects\"
        SaveFileDialog1.Filter = "Programm  (*.ALKM)|*.ALKM"
        SaveFileDialog1.FileName = projektname
        If SaveFileDialog1.ShowDialog = DialogResult.OK Then
            datei = ""
            keyword = ""
            name = ""
            endung = ""
            ' The selected element's edits are written out before copying, so they become part of
            ' the saved project; only types 1, 2 and 4 are stored here.
            element = elementtyp(auswahlelement)
            Select Case element
                Case 1
                    Call definitionspeichern("ALKAT", auswahlelement)
                Case 2
                    Call bedingungspeichern(2, auswahlelement)
                Case 4
                    Call bedingungspeichern(4, auswahlelement)
                Case Else
            End Select

            ' datei receives the chosen file name without folder and extension, e.g. C:\x\neu.ALKM
            ' gives neu; it becomes the prefix of every target file below.
            Call projektnamenfeststellen(SaveFileDialog1.FileName, datei)

            ' Each of the four loops copies one kind of working file to the same extension without
            ' the T under the new name, overwriting any existing file.
            keyword = installationspfad + "\projects\" + projektname + "*.ALKPT"
            name = Dir(keyword)
            endung = ""
            Do Until name = ""
                ' Cuts off the project name, then the six-character extension, keeping the part
                ' between them: with projektname motor, motor_3.ALKPT gives _3.ALKPT, then _3, and
                ' is copied to neu_3.ALKP.
                endung = Mid(name, Len(projektname) + 1, Len(name))
                endung = Mid(endung, 1, Len(endung) - 6)
                IO.File.Copy(installationspfad + "\projects\" + name, installationspfad + "\projects\" + datei + endung + ".ALKP", True)
                name = Dir()
            Loop

            keyword = installationspfad + "\projects\" + projektname + "*.ALKMT"
            name = Dir(keyword)
            endung = ""
            Do Until name = ""
                endung = Mid(name, Len(projektname) + 1, Len(name))
                endung = Mid(endung, 1, Len(endung) - 6)
                IO.File.Copy(installationspfad + "\projects\" + name, installationspfad + "\projects\" + datei + endung + ".ALKM", True)
                name = Dir()
            Loop

            keyword = installationspfad + "\projects\" + projektname + "*.ALKAT"
            name = Dir(keyword)
            endung = ""
            Do Until name = ""
                endung = Mid(name, Len(projektname) + 1, Len(name))
                endung = Mid(endung, 1, Len(endung) - 6)
                IO.File.Copy(installationspfad + "\projects\" + name, installationspfad + "\projects\" + datei + endung + ".ALKA", True)
                name = Dir()
            Loop

            keyword = installationspfad + "\projects\" + projektname + "*.ALKBT"
            name = Dir(keyword)
            endung = ""
            Do Until name = ""
                endung = Mid(name, Len(projektname) + 1, Len(name))
                endung = Mid(endung, 1, Len(endung) - 6)
                IO.File.Copy(installationspfad + "\projects\" + name, installationspfad + "\projects\" + datei + endung + ".ALKB", True)
                name = Dir()
            Loop

            ' The old working files are removed only after all four copies are done. projektname
            ' switches afterwards, so the loop below finds the final files just written under the
            ' new name.
            Call temporaereDateienloeschen()
            projektname = datei

            keyword = installationspfad + "\projects\" + projektname + "*.ALK?"
            name = Dir(keyword)
            element = ""
            Do Until name = ""
                ' Appends T to the extension, e.g. neu_3.ALKP becomes neu_3.ALKPT, so work goes on
                ' in working copies of the saved files; element is reused here as the target name.
                element = name + "T"
                IO.File.Copy(installationspfad + "\projects\" + name, installationspfad + "\projects\" + element, True)
                name = Dir()
            Loop
        Else
        End If
    End Sub

    Private Sub ProjektBeendenToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ProjektBeendenToolStripMenuItem.Click
        Close()

    End Sub
    ''' <summary>
    ''' Returns the bare file name in name; namemitpfad is only read.
    ''' </summary>
    Private Sub projektnamenfeststellen(ByRef namemitpfad As Object, ByRef name As Object)
        Dim laenge, trennstelle, pfadname As Object
        '---------------- Pfad abrennen
        pfadname = namemitpfad
        trennstelle = 0
        laenge = Len(pfadname)
        ' Drops the first character until no backslash or slash is left, leaving only the file
        ' name: "C:\p\motor.alkm" and "/p/motor.alkm" become "motor.alkm".
        Do
            trennstelle = InStr(pfadname, "\") + InStr(pfadname, "/")
            laenge = Len(pfadname)
            If trennstelle <> 0 Then
                pfadname = Mid(pfadname, 2, laenge - 1)
            End If
        Loop Until trennstelle = 0
        '---------------- Punkt und Endung abrennen
        Do
            ' Drops the last character while any dot remains, so everything from the first dot on
            ' is removed: motor.alkm gives motor, and a.b.alkm gives a.
            trennstelle = InStr(pfadname, ".")
            laenge = Len(pfadname)
            If trennstelle <> 0 Then
                pfadname = Mid(pfadname, 1, laenge - 1)
            End If
        Loop Until trennstelle = 0
        name = pfadname
    End Sub
    ''' <summary>
    ''' Splits at the first dot: for motor.alkm, trennstelle is 6 and laenge is 4, giving endung
    ''' alkm and bsname motor; a.b.c gives bsname a and endung b.c.
    ''' </summary>
    Private Sub dateinamensplitten(ByRef datei As Object, ByRef bsname As Object, ByRef endung As Object)
        Dim trennstelle, laenge As Object
        trennstelle = 0
        laenge = 0
        trennstelle = InStr(datei, ".")
        laenge = Len(datei) - trennstelle
        endung = Mid(datei, trennstelle + 1, laenge)
        bsname = Mid(datei, 1, Len(datei) - laenge - 1)
    End Sub

#End Region


#Region "automatische Rendundaz abbauen"

    ''' <summary>
    ''' Gives each marked element its plain symbol again by setting its image to the symbol whose
    ''' index equals the element's type, then redraws.
    ''' </summary>
    Private Sub invertierung_aufheben()
        Dim i, nummer, typbox As Object
        nummer = 0
        typbox = 0
        For i = 0 To Markierte_Elemente.Items.Count - 1
            nummer = Markierte_Elemente.Items(i)
            typbox = elementtyp(nummer)

            ' When ComboBox1 is not on its first entry, types 9 and 10 get the joined symbols 29
            ' and 30 instead.
            If typbox = 9 And ComboBox1.SelectedIndex <> 0 Then
                typbox = 29
            End If

            If typbox = 10 And ComboBox1.SelectedIndex <> 0 Then
                typbox = 30
            End If
            Select Case typbox
                Case 1 '==============================================================START
                    boxen(nummer).Image = symbol(1).Image
                Case 15 '==============================================================INVERTIERTES START
                    boxen(nummer).Image = symbol(15).Image
                Case 2 '==============================================================Element
                    boxen(nummer).Image = symbol(2).Image
                Case 3 '==============================================================Bedingung
                    boxen(nummer).Image = symbol(3).Image
                Case 4 '==============================================================Output()
                    boxen(nummer).Image = symbol(4).Image
                Case 9 '==============================================================UP
                    boxen(nummer).Image = symbol(9).Image
                Case 10 '==============================================================DOWN
                    boxen(nummer).Image = symbol(10).Image
                Case 16 '==============================================================UP oder DOWN
                    boxen(nummer).Image = symbol(16).Image
                Case 11 '==============================================================Edge pos
                    boxen(nummer).Image = symbol(11).Image
                Case 17 '==============================================================Edge neg
                    boxen(nummer).Image = symbol(17).Image
                Case 18 '==============================================================Edge pos oder neg
                    boxen(nummer).Image = symbol(18).Image
                Case 12 '==============================================================Boxen verbindung
                    boxen(nummer).Image = symbol(12).Image
                Case 13 '==============================================================Ende
                    boxen(nummer).Image = symbol(13).Image

                Case 28 '==============================================================down aneinander gefügt
                    boxen(nummer).Image = symbol(28).Image
                Case 29 '==============================================================up aneinander gefügt
                    boxen(nummer).Image = symbol(29).Image
                Case 30 '==============================================================up down aneinander gefügt
                    boxen(nummer).Image = symbol(30).Image
                ' Types without a case, for example 5 to 8, keep their current image.
                Case Else
            End Select
        Next
        Call Boxenzeigen()
    End Sub

    ''' <summary>
    ''' Redraws box i as a square of zoom pixels showing the symbol of boxtyp; the element tables
    ''' themselves are not changed.
    ''' </summary>
    Private Sub boxaendern(ByVal i As Object, ByVal boxtyp As Object)
        ' Str puts a leading space before non-negative numbers, so element 5 gets the tag " 5# 5".
        boxen(i).Tag = Str(i) + "#" + Str(i)
        Dim typ As Object
        typ = boxtyp
        boxen(i).Image = symbol(typ).Image
        boxen(i).Width = zoom
        boxen(i).Height = zoom
        boxen(i).SizeMode = PictureBoxSizeMode.StretchImage
    End Sub

    ''' <summary>
    ''' Inserts a loop head above the selected element, or turns a selected type 11 element into
    ''' one. While Schleifenkopfoffen is not zero, another head is refused.
    ''' </summary>
    Private Sub schleifenkopfeinfuegen()
        Dim i, verschiebung, ele As Object, j, l As Object
        If Schleifenkopfoffen = 0 Then
            ' Types 9, 15, 16 and 13 cannot receive a head; the message result stored in i is not
            ' used.
            If elementtyp(auswahlelement) = 9 Or _
                elementtyp(auswahlelement) = 15 Or _
                elementtyp(auswahlelement) = 16 Or _
                elementtyp(auswahlelement) = 13 Then
                i = MsgBox("Insert not allowed!", , "Insert functionblock")
            Else
                ' Both counters are raised before any table change; the new schleifenzaehler is
                ' passed to prgtabaendern below.
                Schleifenkopfoffen = Schleifenkopfoffen + 1
                schleifenzaehler = schleifenzaehler + 1
                Markierte_Elemente.Items.Clear()
                Call boxenloeschen()
                ' A type 11 element becomes type 3 in place, so no rows move.
                If elementtyp(auswahlelement) = 11 Then
                    elementtyp(auswahlelement) = 3
                    Call prgtabaendern(auswahlelement, elementtyp(auswahlelement), schleifenzaehler)
                    Call initialboxen()
                    Call boxenordnen()
                    Call boxaendern(auswahlelement, 3)
                    Call Boxenzeigen()
                    Call matrixaufbau()

                Else
                    ' Every element on or below the selected row moves down one row. With the
                    ' selection on row 4, it moves to row 5, and the new type 3 element fills the
                    ' freed row 4 in the same column.
                    verschiebung = elementzeile(auswahlelement)
                    endezeile = endezeile + 1
                    For ele = 1 To elementanzahl
                        If elementzeile(ele) >= verschiebung Then
                            elementzeile(ele) = elementzeile(ele) + 1
                        End If
                    Next
                    Call elementfuellen(elementzeile(auswahlelement) - 1, elementspalte(auswahlelement), 3)
                    Call initialboxen()
                    Call boxenordnen()
                    Call Boxenzeigen()
                    Call matrixaufbau()

                    ' The grid is rebuilt once after the new element exists, and again after
                    ' prgtabschleifenkopfeinfuegen and ausbesserzeile have worked on the new row,
                    ' so the display matches the final tables.
                    Call prgtabschleifenkopfeinfuegen()
                    Call boxenloeschen()
                    Call ausbesserzeile(elementzeile(auswahlelement) - 1)
                    Call initialboxen()
                    Call boxenordnen()
                    Call Boxenzeigen()
                    Call matrixaufbau()
                End If
            End If
        Else
            ' Shown when a head is already open; nothing is changed.
            i = MsgBox("There is already a head! Please insert first a base!", , "Insert loop")
        End If

    End Sub

#End Region


End Class
