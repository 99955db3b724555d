Imports System.Drawing.Color
Imports System.Threading.Thread
Imports Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    Private Sub ListBoxparametertyp_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxparametertyp.SelectedIndexChanged
        ' The index is kept before Text is set and the list is hidden, because both can raise box
        ' events. Focus then returns to the edited box.
        Dim o = defaktuellebox
        ' Entry 0 is never written into the box. Choosing it only closes the list.
        If ListBoxparametertyp.SelectedIndex <> 0 Then
            defbox(defaktuellebox).Text = ListBoxparametertyp.SelectedItem
        End If
        ListBoxparametertyp.Visible = 0
        defbox(o).Focus()
    End Sub

    Private Sub btzeilenergebnis_Click(sender As System.Object, e As System.EventArgs) Handles btzeilenergebnis.Click
        ' Es kann eine Formel erstellt werden  die sich auf eine Zeile bezieht
        'In der aktuelle Box wird ein Kürzel für diese angegeben z.B. R11 für Zeile 12 (Startet bei 0)
        'Es müssen alle zu bearbeitenden Zeilen existieren, wird auf eine neu zu erstellende Zeile bezogen entsteht ein
        'Zirkelbezug (gibt es speziell für die letzte Zeile der Funktion - die "Ergebnis" Zeile)
        If defaktuellebox = 0 Then Exit Sub
        If defboxkz(defaktuellebox) <> 3 Then 'Nicht aktuell in Parameter box
            Fehlerlisteneintrag("You can only choose this in a parambox!")
            Exit Sub
        Else
            ' The target box is kept until the user clicks the referenced line.
            zeilenreferenzbox = defaktuellebox
            Fehlerlisteneintrag("Please click the referenced line!")

        End If

    End Sub

    Private Sub btKopieren_Click(sender As Object, e As EventArgs) Handles btKopieren.Click
        Dim i
        If defaktuellebox = 0 Then Exit Sub
        'Jetzt wird geprüft, ob der Markierungstil aktiviert war 
        If angeklicktezeile <> 0 Then  'Ganze gemarkerte Zeile kopieren
            kopierzeile = angeklicktezeile
            ' Only one of kopierbox and kopierzeile is set. Paste branches on kopierzeile > 0.
            kopierbox = 0
            For i = 1 To anzbox 'Färben zurücksetzen
                If defboxzeile(i) = angeklicktezeile Then
                    ' This restores the normal colours: gray for the line-number column, white for
                    ' the others.
                    If defboxspalte(i) = 1 Then defbox(i).BackColor = LightGray
                    If defboxspalte(i) > 1 Then defbox(i).BackColor = White
                End If
            Next
            Exit Sub
        End If
        kopierbox = defaktuellebox
        kopierzeile = 0
        defbox(kopierbox).BackColor = Color.LightBlue 'Kopierbox optisch hervorheben
    End Sub

    Private Sub btEinfuegen_Click(sender As Object, e As EventArgs) Handles btEinfügen.Click
        Dim i
        If defaktuellebox = 0 Then Exit Sub
        If kopierzeile > 0 Then
            Dim anzaktive
            ' The loop bound is fixed before copying so that boxes appended in the loop are not
            ' copied again. For example, a 4-box line pasted with anzbox = 10 runs i = 1 to 10 and
            ' ends with anzbox = 14.
            anzaktive = anzbox
            For i = 1 To anzaktive
                ' Boxes with storno 1 are hidden and are never copied.
                If defboxzeile(i) = kopierzeile And defboxstorno(i) = 0 Then
                    anzbox = anzbox + 1
                    'Array um einen Eintrag erweitern und neuen Textbox/Labelpaar erzeugen
                    ReDim Preserve defbox(anzbox)
                    ReDim Preserve defboxstorno(anzbox)
                    ReDim Preserve defboxzeile(anzbox)
                    ReDim Preserve defboxspalte(anzbox)
                    ReDim Preserve defboxkz(anzbox)
                    ReDim Preserve boxueberschrift(anzbox)

                    defbox(anzbox) = New System.Windows.Forms.TextBox()
                    AddHandler defbox(anzbox).PreviewKeyDown, AddressOf boxkey
                    AddHandler defbox(anzbox).Click, AddressOf boxklick
                    AddHandler defbox(anzbox).MouseDown, AddressOf mausklick
                    AddHandler defbox(anzbox).GotFocus, AddressOf boxfocus
                    AddHandler defbox(anzbox).LostFocus, AddressOf boxlostfocus
                    AddHandler defbox(anzbox).TextChanged, AddressOf boxtext
                    ' Tag holds the array index, which the shared handlers use to find this box's
                    ' entries.
                    defbox(anzbox).Tag = anzbox
                    defbox(anzbox).ShortcutsEnabled = True
                    defboxkz(anzbox) = defboxkz(i)

                    defboxzeile(anzbox) = defaktuellezeile
                    defboxspalte(anzbox) = defboxspalte(i)

                    Panel2.Controls.Add(defbox(anzbox))
                    boxueberschrift(anzbox) = New System.Windows.Forms.Label()
                    boxueberschrift(anzbox).AutoSize = True
                    boxueberschrift(anzbox).Tag = anzbox   ' Tag gleich boxenanzahl
                    Panel2.Controls.Add(boxueberschrift(anzbox))
                    boxueberschrift(anzbox).Text = boxueberschrift(i).Text
                    ' Parameter and function boxes take the source text. A line-number box gets
                    ' the line it is pasted into.
                    If defboxkz(i) > 1 Then
                        defbox(anzbox).Text = defbox(i).Text 'nur die Werte für Param... Etc. alles andere gibt es nur einmal Ggf spätere Aktualisierung 
                    Else
                        defbox(anzbox).Text = defaktuellezeile
                    End If
                    If defboxkz(i) = 1 Then
                        defboxkz(anzbox) = 1
                        defbox(anzbox).Width = 25
                        defbox(anzbox).TextAlign = HorizontalAlignment.Right
                        defbox(anzbox).ReadOnly = True
                        defbox(anzbox).BackColor = LightGray
                        defbox(anzbox).BorderStyle = BorderStyle.FixedSingle
                        defbox(anzbox).Text = defaktuellezeile
                    End If
                    If defboxkz(i) = 2 Then 'Wird ja nicht geben, da immer nur eine Zeile/Ergebniszeile vorhanden 
                        defboxkz(anzbox) = 2
                        defbox(anzbox).Width = 100
                        boxueberschrift(anzbox).Text = "f(x)"
                    End If

                End If
            Next

            'Zeilen ab der aktuellen Zeile erhöhen
            For i = 1 To anzaktive
                If defboxzeile(i) >= defaktuellezeile Then
                    defboxzeile(i) = defboxzeile(i) + 1
                End If
                'Zeilnzeiger in normalen Formeln oder in Zeilnzeigern hochzählen
                'Normale Formeln/Textfelder prüfen 
                Dim zeilenwert
                zeilenwert = Val(defbox(i).Text)
                ' Line-number boxes (kz 1) are renumbered together with defboxzeile. With the
                ' current line at 3, "5" becomes "6".
                If defboxkz(i) = 1 And zeilenwert >= defaktuellezeile Then  'Typkz, Textbox kann nur 1 sein
                    zeilenwert = zeilenwert + 1
                    defbox(i).Text = zeilenwert
                End If


            Next
            ' The copied line moves down with the others, so a further paste copies it again.
            If kopierzeile >= defaktuellezeile Then kopierzeile = kopierzeile + 1
            'Zeilnzeiger in Zeilnzeigern hochzählen
            Dim anfangszeichen, aktuellerwert, neuerwert, laenge
            anfangszeichen = ""
            aktuellerwert = 0
            neuerwert = ""
            ' This loop runs to the new anzbox, so references inside the pasted boxes are shifted
            ' too. A reference is "#" plus a line number. With the current line at 3, "#4" becomes
            ' "#5" and "#2" stays.
            For i = 1 To anzbox
                If defboxkz(i) = 3 Then  'Zeilwertbox 
                    anfangszeichen = Mid(defbox(i).Text, 1, 1)
                    If anfangszeichen = "#" Then
                        laenge = Len(defbox(i).Text)
                        aktuellerwert = Val(Mid(defbox(i).Text, 2, laenge - 1))
                        If aktuellerwert >= defaktuellezeile Then
                            neuerwert = "#" & aktuellerwert + 1
                            defbox(i).Text = neuerwert
                        End If
                    End If

                End If
            Next
            ' The rebuilds run only after all renumbering, so they see the final line numbers.
            hilfstabaufbau()
            boxenaufbau()
            tabindexaufbau()
            ' This is the third-last box, which lies in the pasted line when that line has at
            ' least three boxes.
            defbox(anzbox - 2).Focus()
            defbox(anzbox - 2).Select()
        Else
            'Box kopieren
            defbox(kopierbox).BackColor = White     'Kopiermarkierung wegnehmen
            defbox(defaktuellebox).Text = defbox(kopierbox).Text
            boxueberschrift(defaktuellebox).Text = boxueberschrift(kopierbox).Text
        End If

    End Sub
    ''' <summary>
    ''' This runs only for a filled box without a caption. Only the first function box in the same
    ''' line is looked up.
    ''' </summary>
    Sub pruefenfesterparameter(ByVal pruefbox As Integer)
        'Prüfung, welches die zugrunde liegende Funktion ist, wenn fester Parameter bei dieser Funktion gewünscht ist
        Dim i, o, q
        If defbox(pruefbox).Text <> "" And boxueberschrift(pruefbox).Text = "" Then
            'Eine Funktion wurde eigegeben, der Parameter ist unbekannt
            q = ""
            For i = 1 To anzbox
                If defboxzeile(i) = defboxzeile(pruefbox) And defboxkz(i) = 2 Then  'Funktionsname gefunden 
                    q = defbox(i).Text
                    For o = 1 To anzfkt
                        If FKTBIBKOPF(o, 1) = q Then
                            If FKTBIBKOPF(o, 4) > 1 Then
                                labelfehlermeldung.Text = "This function has no paramete, please choose one!"
                                Exit For
                            End If
                        End If
                    Next
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' x stays 0 when the line has no function box or the name is not in the library.
    ''' </summary>
    Sub pruefenparametertyp(ByVal pruefbox As Integer)
        Dim a, i, o, t
        Dim x
        'Prüfung, welches die zugrunde liegende Funktion ist, wenn ein Paramtertyp gefragt ist
        t = boxueberschrift(pruefbox).Text
        x = 0
        a = ""
        For i = 1 To anzbox
            If defboxzeile(i) = defboxzeile(pruefbox) And defboxkz(i) = 2 Then  'Funktionsname gefunden 
                a = defbox(i).Text
                For o = 1 To anzfkt
                    If FKTBIBKOPF(o, 1) = a Then
                        x = FKTBIBKOPF(o, 2)
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next
        Dim y
        y = ""
        For i = 1 To anzbibpos
            If FKTBIBPOS(i, 1) = x And FKTBIBPOS(i, 2) = t Then
                y = FKTBIBPOS(i, 3)
                Exit For
            End If
        Next

    End Sub

    Sub pruefenparameterid(ByVal pruefbox As Integer)
        Dim a, i, o, q
        Dim x
        'Prüfung, welches die zugrunde liegende Funktion ist, wenn ein Objektid gefordert wird
        q = boxueberschrift(pruefbox).Text
        x = 0
        a = ""
        For i = 1 To anzbox
            If defboxzeile(i) = defboxzeile(pruefbox) And defboxkz(i) = 2 Then  'Funktionsname gefunden 
                a = defbox(i).Text
                ' The name found here is left in aktuellefunktion for the parameter routine.
                aktuellefunktion = a 'Prpgrammier Behelf , wird in Parameterroutine ausgewertet
                For o = 1 To anzfkt
                    If FKTBIBKOPF(o, 1) = a Then
                        x = FKTBIBKOPF(o, 2)
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next

        For i = 1 To anzbibpos
            ' One "ID" parameter of the function is enough to require a "Name" box in the same
            ' line.
            If FKTBIBPOS(i, 1) = x And FKTBIBPOS(i, 3) = "ID" Then
                Dim z
                z = defboxzeile(pruefbox)
                Dim y
                y = 0
                For o = 1 To anzbox
                    If defboxzeile(o) = z Then
                        If boxueberschrift(o).Text = "Name" Then
                            y = 1
                        End If
                    End If
                Next
                If y = 0 Then
                    labelfehlermeldung.Text = "This Object must be defined with the parameter 'Name'!"
                End If
            End If
        Next

    End Sub


End Class
