' Edits a definition laid out as rows of text boxes held in parallel arrays indexed by box number:
' defbox holds the control, defboxzeile and defboxspalte its row and column, defboxkz its kind,
' and defboxstorno the deletion it belongs to. Kind 1 boxes carry a line number, kind 2 boxes the
' function and kind 3 boxes parameters, where a text starting with "#" refers to another line.
' Deleting hides boxes and stamps them with a rising storno counter instead of removing them. Undo
' restores the boxes with the latest stamp, so repeated undos unwind deletions in reverse order,
' and each change ends by rebuilding the layout with hilfstabaufbau then boxenaufbau.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub btFunktionsauswahl_Click(sender As System.Object, e As System.EventArgs) Handles btFunktionsauswahl.Click
        ' A box must be selected first; otherwise only an error entry is written.
        If defaktuellebox = 0 Then
            Fehlerlisteneintrag("Please insert line/choose functionblock!")
        Else
            Dim pos_ListBox2 As New System.Drawing.Point
            Dim boxzeile As Object
            boxzeile = defboxzeile(defaktuellebox)
            If boxzeile = 0 Then
                boxzeile = 1 'für tastaturversion, da es keine klick-ereignisse gibt und somit die anklicktefunktion 0 war
            End If
            ' Every box is scanned, so the kind 2 box of that row gets focus and its text becomes
            ' aktuellefunktion; if several match, the last one wins.
            For i = 1 To anzbox 'Textboxen durchsuchen
                If defboxzeile(i) = boxzeile And defboxkz(i) = 2 Then
                    defbox(i).Focus() 'Textbox anwählen und Focus auf Textbox setzen
                    defbox(i).Select()
                    aktuellefunktion = defbox(i).Text
                End If
            Next i
            If defboxkz(defaktuellebox) = 2 Then
                pos_ListBox2.X = 200  'Parameterbox ListBox2  entsprechend positionieren
                pos_ListBox2.Y = 100 + defaktuellezeile * 25
                ListBox2.Location = pos_ListBox2
                ListBox2.Visible = True 'Parameterbox anzeigen
            End If
        End If
    End Sub

    Private Sub btneuerparameter_Click(sender As System.Object, e As System.EventArgs) Handles btneuerparameter.Click
        If defaktuellezeile = 0 Then
            Fehlerlisteneintrag("Please choose line!")
        Else
            Dim q As Object    ' für position des neuen Parameters
            Dim i As Object    ' für schleifen
            ' All parallel arrays grow to the same bound so index anzbox addresses the new box in
            ' each of them.
            anzbox = anzbox + 1
            ReDim Preserve defbox(anzbox)
            ReDim Preserve defboxstorno(anzbox)
            ReDim Preserve defboxzeile(anzbox)
            ReDim Preserve defboxspalte(anzbox)
            ReDim Preserve defboxkz(anzbox)
            ReDim Preserve boxueberschrift(anzbox)
            defbox(anzbox) = New TextBox
            AddHandler defbox(anzbox).PreviewKeyDown, AddressOf boxkey
            AddHandler defbox(anzbox).Click, AddressOf boxklick
            AddHandler defbox(anzbox).MouseDown, AddressOf mausklick
            AddHandler defbox(anzbox).GotFocus, AddressOf boxfocus
            AddHandler defbox(anzbox).LostFocus, AddressOf boxlostfocus
            AddHandler defbox(anzbox).TextChanged, AddressOf boxtext
            ' The Tag keeps the array index so the shared handlers can find which box raised an
            ' event.
            defbox(anzbox).Tag = anzbox
            defbox(anzbox).ShortcutsEnabled = True
            defboxkz(anzbox) = 3
            Panel2.Controls.Add(defbox(anzbox))
            boxueberschrift(anzbox) = New Label
            boxueberschrift(anzbox).AutoSize = True
            Panel2.Controls.Add(boxueberschrift(anzbox))
            ' The new parameter goes right after the selected box but never before column 3, e.g.
            ' a box in column 4 gives column 5, one in column 1 or 2 gives column 3.
            q = defboxspalte(defaktuellebox) + 1
            If q < 3 Then q = 3
            ' Boxes in the same line at or right of that column move one column right; the new box
            ' is left out by stopping at anzbox - 1.
            For i = 1 To anzbox - 1
                If defboxzeile(i) = defaktuellezeile And defboxspalte(i) >= q Then
                    defboxspalte(i) = defboxspalte(i) + 1
                End If
            Next
            defboxzeile(anzbox) = defaktuellezeile
            defboxspalte(anzbox) = q
            ' The layout is rebuilt before focusing, and the tab order afterwards so it includes
            ' the new box.
            hilfstabaufbau()
            boxenaufbau()
            defbox(anzbox).Focus()
            defbox(anzbox).Select()
            tabindexaufbau()
            labelfehlermeldung.Text = ""
        End If
    End Sub

    Private Sub btLoeschen_Click(sender As System.Object, e As System.EventArgs) Handles btLöschen.Click
        Dim i, j    As Object
        Dim n, a, ref As Object
        Dim k As Object
        Dim s As Object
        If defaktuellebox = 0 Then
        Else
            If angeklicktezeile = 1 Then

                MsgBox("The first line cannot be deleted!", , "Delete")
            Else
                i = angeklicktezeile
                ' Builds the reference text for the clicked line, "#" followed by its number
                ' without the leading space Str adds.
                n = "#" + Mid(Str(i), 2, Len(i - 1))     'für referenz

                If angeklicktezeile <> 0 Then
                    ' Deletion is refused before anything changes while an active parameter still
                    ' refers to this line.
                    For j = 1 To anzbox 'Referenzen suchen
                        If defboxstorno(j) = 0 And defboxkz(j) = 3 And defbox(j).Text = n Then
                            MsgBox("This line cannot be deleted, because this line is a reference!", , "Delete")
                            Exit Sub
                        End If
                    Next j

                    ' One new storno number marks every box hidden by this click, so a single undo
                    ' brings the whole line back.
                    storno = storno + 1
                    For j = 1 To anzbox ' selektierte Zeile(n)löschen
                        If defboxzeile(j) = angeklicktezeile And defboxstorno(j) = 0 Then
                            defbox(j).Visible = False
                            boxueberschrift(j).Visible = False
                            defboxstorno(j) = storno
                        End If
                    Next j
                    ' With defaktuellezeile = 4, a box in row 6 moves to row 5 and a line number
                    ' box reading 6 becomes 5.
                    For j = 1 To anzbox 'aktualisierung fuer alle weiteren Zeilen
                        If defboxzeile(j) > defaktuellezeile And defboxstorno(j) = 0 Then
                            defboxzeile(j) = defboxzeile(j) - 1
                            If defboxkz(j) = 1 Then
                                defbox(j).Text = defbox(j).Text - 1

                            End If
                        End If
                    Next j
                    a = ""        'Zeile loeschen 
                    s = 0
                    ref = ""
                    ' Active references at or after the current line drop by one, so "#6" becomes
                    ' "#5" when it is 4.
                    For j = 1 To anzbox 'aktualisierung Referenzen für alle weiteren Zeilen
                        If defboxkz(j) = 3 And defboxstorno(j) = 0 Then
                            a = Mid(defbox(j).Text, 1, 1)
                            If a = "#" Then
                                k = Len(defbox(j).Text) - 1
                                s = Val(Mid(defbox(j).Text, 2, k))
                                If s >= defaktuellezeile Then
                                    ref = "#" & s - 1
                                    defbox(j).Text = ref
                                End If
                            End If
                        End If
                    Next j

                    hilfstabaufbau()
                    boxenaufbau()
                Else
                    ' Without a clicked line, only the selected box is deleted, and only if it is
                    ' a parameter.
                    If defboxkz(defaktuellebox) = 3 Then
                        storno = storno + 1
                        defbox(defaktuellebox).Visible = False
                        defboxstorno(defaktuellebox) = storno
                        hilfstabaufbau()
                        boxenaufbau()
                    End If
                End If
                defaktuellezeile = 0

            End If

        End If ' Anklick textbox

    End Sub 'loeschen

    Private Sub btRueckgaengig_Click(sender As System.Object, e As System.EventArgs) Handles btRueckgaengig.Click
        Dim i, a, j As Object
        Dim z As Object
        If storno > 0 Then
            For i = 1 To anzbox
                If defboxstorno(i) = storno Then
                    ' Restoring a line number box first reverses the deletion's shift: active line
                    ' numbers, rows and "#" references at or after its row a go up by one, e.g.
                    ' with a = 4 an active "#4" becomes "#5".
                    If defboxkz(i) = 1 Then
                        a = defboxzeile(i)
                        z = 0
                        For j = 1 To anzbox
                            z = Val(defbox(j).Text)
                            If defboxkz(j) = 1 And defboxstorno(j) = 0 And z >= a Then
                                defbox(j).Text = defbox(j).Text + 1
                            End If
                            ' The lines below move down again, and so do their references, as
                            ' DEL moved them up.
                            If defboxstorno(j) = 0 And defboxzeile(j) >= a Then defboxzeile(j) = defboxzeile(j) + 1
                            If defboxkz(j) = 3 And defboxstorno(j) = 0 And Mid(defbox(j).Text, 1, 1) = "#" And Val(Mid(defbox(j).Text, 2)) >= a Then defbox(j).Text = "#" & Val(Mid(defbox(j).Text, 2)) + 1
                        Next
                    End If
                    ' The box is reactivated only after the shift, so its own row and number are
                    ' not moved.
                    defboxstorno(i) = 0
                    defaktuellebox = i
                    defbox(defaktuellebox).Visible = True
                    boxueberschrift(defaktuellebox).Visible = True
                End If
            Next
            ' Lowering the counter makes the next undo target the deletion made before this one.
            storno = storno - 1
            hilfstabaufbau()
            boxenaufbau()
        End If
    End Sub
End Class
