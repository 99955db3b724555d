' Maintains a grid of definition lines built from runtime TextBoxes: it inserts lines, checks
' function names and "#n" line references, and fills parameter boxes by parameter type. All state
' lives in parallel arrays indexed by box number (defbox, defboxzeile, defboxspalte, defboxkz,
' defboxstorno, boxueberschrift). In defboxkz, 1 marks the line-number box, 2 the function box and
' 3 a parameter box. btParameterauswahl_Click validates the line's function through
' pruefenfunktion, which sets aktuellefunktionsnummer. listboxparameter_SelectedIndexChanged then
' needs that number to find the parameter's type in FKTBIBPOS and hand it to parametertypauswahl.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Hier werden die Zusatzboxen erzeugt"


    ''' <summary>
    ''' Inserts a new line at defaktuellezeile and pushes the old line there, and every line below
    ''' it, down by one. It renumbers boxes, line-number texts and "#n" references so they still
    ''' point at the same content.
    ''' </summary>
    Private Sub btneueZeile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btneueZeile.Click

        Dim i, neuwert, anfangszeichen, verweiszeile, zeilennummer, hilf, funktionszeile, kleinezeile, posfunktion, minzeile

#Region "Lines will be newly counted in the following part! #"

        If defaktuellezeile = 0 Then
            Fehlerlisteneintrag("Please click in a line!")
            Exit Sub
        End If

        ' Gives the previously highlighted line its normal colours back (gray line-number column,
        ' white others) before the grid is rebuilt.
        If angeklicktezeile > 0 Then
            For i = 1 To anzbox
                If defboxzeile(i) = angeklicktezeile Then
                    If defboxspalte(i) = 1 Then
                        defbox(i).BackColor = Color.LightGray
                    End If
                    If defboxspalte(i) > 1 Then
                        defbox(i).BackColor = Color.White
                    End If
                End If
            Next i
            angeklicktezeile = 0
        End If

        ' Appends five boxes, one for each column of the new line. All five start as parameter
        ' boxes (kind 3) on the current line; the first two are turned into the line-number and
        ' function boxes further down.
        For hilf = 1 To 5
            anzbox = anzbox + 1
            ReDim Preserve defbox(anzbox)
            ReDim Preserve defboxstorno(anzbox)
            ReDim Preserve defboxzeile(anzbox)
            ReDim Preserve defboxspalte(anzbox)
            ReDim Preserve defboxkz(anzbox)
            ReDim Preserve boxueberschrift(anzbox)

            defbox(anzbox) = New TextBox  'ueberall könnten ueberschriften stehen
            ' The Tag carries the array index, so the shared handlers can find the box's row in
            ' the parallel arrays.
            AddHandler defbox(anzbox).PreviewKeyDown, AddressOf boxkey
            AddHandler defbox(anzbox).Click, AddressOf boxklick
            AddHandler defbox(anzbox).MouseDown, AddressOf mausklick
            AddHandler defbox(anzbox).GotFocus, AddressOf boxfocus
            AddHandler defbox(anzbox).LostFocus, AddressOf boxlostfocus
            AddHandler defbox(anzbox).TextChanged, AddressOf boxtext
            defbox(anzbox).Tag = anzbox
            defbox(anzbox).ShortcutsEnabled = True
            defboxkz(anzbox) = 3
            Panel2.Controls.Add(defbox(anzbox))

            boxueberschrift(anzbox) = New Label
            boxueberschrift(anzbox).AutoSize = True
            defboxzeile(anzbox) = defaktuellezeile
            Panel2.Controls.Add(boxueberschrift(anzbox))
        Next

        For i = 1 To anzbox - 5
            If defboxstorno(i) = 0 Then
                If defboxzeile(i) >= defaktuellezeile Then
                    defboxzeile(i) = defboxzeile(i) + 1
                End If
                neuwert = Val(defbox(i).Text)
                If defboxkz(i) = 1 And neuwert >= defaktuellezeile Then 'definitionszeilen
                    neuwert = neuwert + 1
                    defbox(i).Text = neuwert
                End If
            End If
        Next i

        defboxkz(anzbox - 4) = 1 'definitionszeile
        defbox(anzbox - 4).Width = 25
        defbox(anzbox - 4).TextAlign = HorizontalAlignment.Right
        defbox(anzbox - 4).ReadOnly = True
        defbox(anzbox - 4).BackColor = Color.LightGray
        defbox(anzbox - 4).BorderStyle = BorderStyle.FixedSingle
        defbox(anzbox - 4).Text = defaktuellezeile

        defboxkz(anzbox - 3) = 2 'funktionsbox
        defbox(anzbox - 3).Width = 100
        boxueberschrift(anzbox - 3).Text = "f(x)"
        ' Assigns columns right to left: i = 1 gives box anzbox column 5, and i = 5 gives box
        ' anzbox-4 column 1.
        For i = 1 To 5
            defboxspalte(anzbox - i + 1) = 6 - i
        Next

        anfangszeichen = ""
        verweiszeile = 0
        zeilennummer = "" 'hier steht die nächstgrößere Zeile drin, in der der Wert verkant wird.
        ' Rewrites references of the form "#n" in parameter boxes when n is at or below the
        ' inserted position. Inserting at 3 turns "#4" into "#5" and "#3" into "#4", while "#2"
        ' stays as it is.
        For i = 1 To anzbox
            If defboxkz(i) = 3 Then 'Zusatzbox 
                anfangszeichen = Mid(defbox(i).Text, 1, 1)

                If anfangszeichen = "#" Then
                    hilf = Len(defbox(i).Text) - 1
                    verweiszeile = Val(Mid(defbox(i).Text, 2, hilf))
                    If verweiszeile >= defaktuellezeile Then
                        zeilennummer = "#" & verweiszeile + 1
                        defbox(i).Text = zeilennummer
                    End If
                End If
            End If
        Next i

#End Region

        ' The line count and layout are rebuilt only after every array is updated, because
        ' boxenaufbau positions the boxes from defboxzeile and defboxspalte.
        maxzeile = maxzeile + 1

        hilfstabaufbau()
        boxenaufbau() ' nach der neuen Zeile müssen die Boxen neu gesetzt werden
        tabindexaufbau()
        ' Focus goes to anzbox-2, the first parameter box of the new line.
        defbox(anzbox - 2).Focus()
        defbox(anzbox - 2).Select()

    End Sub


#End Region


#Region "Hier wird die Funktion aufgerufen und in die Hilfsdatei geschrieben (#Funktionsbox_SOLL)"

    ''' <summary>
    ''' Opens the parameter list for the selected parameter box. It needs a kind 3 box and a
    ''' non-empty function box on the same line.
    ''' </summary>
    Private Sub btParameterauswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btParameterauswahl.Click

        Dim i, funktionszeile, funktionsnummer

        Dim zeilenzaehler, kleinezeile, minzeile

        If defaktuellebox = 0 Then
            Exit Sub
        End If

        funktionszeile = defboxzeile(defaktuellebox)
        funktionsnummer = 0
        kleinezeile = 0

        If defboxkz(defaktuellebox) <> 3 Then
            Fehlerlisteneintrag("Please choose a parambox!")
            Exit Sub
        End If

        ' Uses the first function box found on the line. If none exists, funktionsnummer stays 0.
        For i = 1 To anzbox
            If defboxzeile(i) = funktionszeile And defboxkz(i) = 2 Then
                funktionsnummer = i
                Exit For
            End If
        Next i

        If defbox(funktionsnummer).Text = "" Then
            Fehlerlisteneintrag("Please choose a valid function!")
            defbox(funktionsnummer).Focus()
            defbox(funktionsnummer).Select()
            Exit Sub
        End If


        'hier muss die Abfrage erfolgen, ob es eine korrekte Funktion ist und es muss auf Weggang geprüft werden.

        pruefenfunktion(funktionsnummer, kleinezeile)

        ' pruefenfunktion leaves kleinezeile at 0 when the name is empty or unknown, so no list is
        ' shown.
        If kleinezeile = 0 Then
            Exit Sub
        End If

        ' Clearing the items fires SelectedIndexChanged with index -1, which that handler ignores.
        listboxparameter.Items.Clear()
        listboxparameter.Items.Add("Close           X")
        labelfehlermeldung.Text = ""
        ' Column 1 of FKTBIBPOS holds the function number and column 2 holds the parameter name.
        ' Only the parameters of the matched function are offered.
        For i = 1 To anzbibpos
            If FKTBIBPOS(i, 1) = kleinezeile Then
                listboxparameter.Items.Add(FKTBIBPOS(i, 2))
            End If
        Next i

        listboxparameter.Visible = True

    End Sub

#End Region

#Region "Hier wird die Funktion aufgerufen und in die Hilfsdatei geschrieben (#Funktionsbox_SOLL)"

    ''' <summary>
    ''' Uppercases the function box text and then searches ListBox2 for it. On a match it returns
    ''' the list index through funktionsnummer and stores it in aktuellefunktionsnummer. On failure
    ''' the ByRef argument keeps its incoming value.
    ''' </summary>
    Private Sub pruefenfunktion(ByVal pruefbox As Integer, ByRef funktionsnummer As Integer)

        defbox(pruefbox).Text = UCase(defbox(pruefbox).Text)

        Dim pruefstring, knr, vergleich, i, gefunden

        pruefstring = defbox(pruefbox).Text
        If pruefstring = "" Then
            Exit Sub
        End If

        gefunden = 0

        ' ListBox2 holds the Close entry and the anzfkt functions. The list index becomes the
        ' function number that is used as the key in FKTBIBPOS column 1.
        For knr = 0 To anzfkt
            ' The comparison is exact and runs after the uppercasing, so the ListBox2 entries must
            ' be stored in uppercase to match.
            vergleich = ListBox2.Items(knr)
            If vergleich = pruefstring Then
                gefunden = 1
                funktionsnummer = knr

                aktuellefunktionsnummer = knr
                Exit For
            End If
        Next


        If gefunden = 0 Then
            Fehlerlisteneintrag("Please choose a valid function!")
            Exit Sub
        End If

        labelfehlermeldung.Text = ""


    End Sub

#End Region

#Region "Hier wird der Zeilenzähler gepflegt"


    Private Sub wlvariablen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region


#Region "Hier wird die Parameterbox ausgewertet, die Parameter eingesetzt und weitere Arbeitsschritte durchgeführt."


    ''' <summary>
    ''' Runs when a parameter is picked. It captions the current box with the parameter name, then
    ''' looks up that parameter's type for the current function.
    ''' </summary>
    Private Sub listboxparameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listboxparameter.SelectedIndexChanged

        Dim nummer, i, suchergebnis, funktionsnummer, zeilennummer, kopi, suchstring, parametername, funktionskennung, treffer, zeileroh, passendezeile, kleinezeile, fortschrittszeile, prüfzeile, zeilenuebereinstimmung, zeilenunterschied, j, alleszeilen, ergebnis, a, zeilennummer1, pos

        ' Choosing Close (index 0) leaves the caption as it was and only closes the list. Clearing
        ' the list (index -1) changes nothing.
        If listboxparameter.SelectedIndex = -1 Then Exit Sub
        If listboxparameter.SelectedIndex <> 0 Then
            boxueberschrift(defaktuellebox).Text = listboxparameter.SelectedItem
        End If

        treffer = defaktuellebox

        listboxparameter.Visible = False
        defbox(treffer).Focus()
        If listboxparameter.SelectedIndex = 0 Then Exit Sub

        ' Stop breaks into an attached debugger when no function was validated beforehand.
        If aktuellefunktion = "" Or aktuellefunktionsnummer = 0 Then
            MsgBox("Function missing!")
            Stop
        End If


        nummer = 0
        funktionskennung = ""

        funktionsnummer = aktuellefunktionsnummer
        parametername = boxueberschrift(defaktuellebox).Text

        ' Scans a fixed 99 rows of FKTBIBPOS, not anzbibpos. Every row matching both function
        ' number and parameter name triggers parametertypauswahl with its type from column 3.
        For i = 1 To 99
            nummer = FKTBIBPOS(i, 1)
            funktionskennung = FKTBIBPOS(i, 2)
            If nummer = funktionsnummer And funktionskennung = parametername Then

                parametertypauswahl(FKTBIBPOS(i, 3))

            End If

        Next


    End Sub

#End Region

#Region "hilfsdatei eintrag: Zeilenverweis auf Zahlenebene"

    Private Sub pruefenZeilenverweis(ByVal pruefbox As Integer)

        Dim vergleich, ascwert, positionsstring, returnwert, Fehlerstatus, verweiszeile
        Dim fehlerzaehler, position, i, maxbox, hilfsstring, fehlerstatus1, lbizeile

        vergleich = defbox(pruefbox).Text
        If Mid(vergleich, 1, 1) <> "#" Then
            Exit Sub
        End If

        hilfsstring = Mid(vergleich, 2, Len(vergleich) - 1)


        fehlerzaehler = 0
        ascwert = 0

        'hier wird zählen, ob alle Zeichen zahlen sind
        For i = 1 To Len(hilfsstring)
            positionsstring = Mid(hilfsstring, i, 1)
            ascwert = Asc(positionsstring)
            ' Characters outside ASCII 48 to 57 ("0" to "9") are counted as errors.
            If ascwert < 48 Or ascwert > 57 Then 'keine Zahl
                fehlerzaehler = fehlerzaehler + 1
            End If
        Next

        If fehlerzaehler > 0 Or Len(hilfsstring) < 1 Then
            Fehlerlisteneintrag("There must be a number behind the #-sign!")
            Exit Sub
        End If

        maxbox = 0
        ' If the current line has no line-number box, maxbox stays 0 and every reference fails the
        ' check below.
        Call zeilennummerfeststellen(maxbox)

        If Val(hilfsstring) >= Val(maxbox) Then
            Fehlerlisteneintrag("You can only reference a line above!")
            Exit Sub
        End If

        labelfehlermeldung.Text = ""

    End Sub


    ''' <summary>
    ''' Returns through the ByRef parameter the text of the first line-number box on
    ''' defaktuellezeile, leaving it unchanged when none exists.
    ''' </summary>
    Private Sub zeilennummerfeststellen(ByRef zeilenzaehler)

        Dim pruefstring, i, nummer, indexnummer


        For i = 1 To anzbox

            If defboxzeile(i) = defaktuellezeile And defboxkz(i) = 1 Then 'Variablenbox

                zeilenzaehler = defbox(i).Text
                Exit For

            End If


        Next i

    End Sub


#End Region




    ''' <summary>
    ''' Fills the current box according to the parameter type. FARBE, SCHRIFT and ICON take the
    ''' value from a dialog, and cancelling any of them leaves the box as it was. POINT writes a
    ''' fixed value, and GROESSE writes the primary screen's width and height as "w;h". BOOL, RAHMEN
    ''' and WINSTATE instead show ListBoxparametertyp with their choices. Any other type only resets
    ''' that list to its Close entry, without showing it.
    ''' </summary>
    Private Sub parametertypauswahl(ByVal parametertyp As String)


        Dim farbe, schrift, dateiname
        Dim breite, hoehe, posx As Integer
        Dim posy As Integer
        Dim Rechteck As Rectangle
        Dim winstate As String

        ' The list is reset on every call, even for the types that use a dialog or write a fixed
        ' value.
        ListBoxparametertyp.Items.Clear()

        ListBoxparametertyp.Items.Add("Close            X")

        Select Case parametertyp
            Case "FARBE"
                If ColorDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
                farbe = ColorDialog1.Color()
                defbox(defaktuellebox).Text = farbe.ToString
            Case "POINT"
                defbox(defaktuellebox).Text = "100;100"
            Case "BOOL"
                ListBoxparametertyp.Items.Add("TRUE")
                ListBoxparametertyp.Items.Add("FALSE")
                ListBoxparametertyp.Visible = True
            Case "RAHMEN"
                ListBoxparametertyp.Items.Add("NONE")
                ListBoxparametertyp.Items.Add("FIXED 3D")
                ListBoxparametertyp.Visible = True
            Case "SCHRIFT"
                If FontDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
                schrift = FontDialog1.Font()
                defbox(defaktuellebox).Text = schrift.ToString
            Case "ICON"
                OpenFileDialog1.FileName = ""
                OpenFileDialog1.Title = "ueberschrift"
                OpenFileDialog1.Filter = "*ico|*.ico"
                If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
                dateiname = OpenFileDialog1.FileName
                defbox(defaktuellebox).Text = dateiname
            Case "GROESSE"
                Rechteck = System.Windows.Forms.Screen.PrimaryScreen.Bounds
                breite = Rechteck.Width
                hoehe = Rechteck.Height
                defbox(defaktuellebox).Text = breite & ";" & hoehe

            Case "WINSTATE" 'NORMAL / MINIMIZED / MAXIMIZED
                ListBoxparametertyp.Items.Add("Normal")
                ListBoxparametertyp.Items.Add("Minimized")
                ListBoxparametertyp.Items.Add("Maximized")
                ListBoxparametertyp.Visible = True
        End Select

    End Sub

End Class
