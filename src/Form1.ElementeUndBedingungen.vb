' Handles the form's object list, element editing, condition editing and setup of the definition
' text boxes. The object filter reads the shared table objtab and draws one text box per matching
' cell on Panel7, and deleting an object rewrites objtab and then triggers the filter again. The
' element buttons mark the project as changed, run an insert or delete routine and then save the
' current sub. Conditions are stored and read back as three lines in a per-element file, and are
' checked live as the user types. The definition boxes are created in rows of five, and each box's
' Tag holds its index.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "PROJEKTPARAMETER"

    '  **************************************************************************************************
    '   globale Parametervariablen
    '**************************************************************************************************

    '**************************************************************************************************
    '   Parametervariablen für BOX-Anweisung
    '**************************************************************************************************

    '**************************************************************************************************
    '   Parametervariablen für Objekt-Filter
    '**************************************************************************************************

#End Region

#Region "OBJEKT-FILTER"

    ''' <summary>
    ''' Shows each objtab row whose cells all match the column filters, as a grid of text boxes
    ''' placed under the column buttons.
    ''' </summary>
    Private Sub objFilterbutton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objFilterbutton.Click

        Dim gefiltertezeile, zdurchl, j
        '   alte Listanz. auf Medienebene entfernen
        For zdurchl = 1 To objlistanzcount Step 1
            ' The boxes from the previous run are removed and disposed first, so that repeated
            ' filtering does not stack boxes on Panel7; on the first run objlistanzcount is
            ' expected to be 0.
            Panel7.Controls.Remove(objlistanz(zdurchl))
            objlistanz(zdurchl).Dispose()
        Next
        ' This ListBox is never shown and only collects the numbers of the matching rows.
        Dim gefiltertezeilen As New ListBox
        Dim objfilt, objdaten As Object
        Dim zeilenende, filtpos, objliste, objnummer, A As Object
        objfilt = ""
        objdaten = ""
        filtpos = 0
        objnummer = 0
        objlistanzcount = 0
        ' At most 100 table rows are scanned.
        zeilenende = 100
        '   Gesamtliste aufstellen
        For zdurchl = 1 To zeilenende Step 1
            ' objnummer counts the matching columns of the current row and restarts at 0 for each
            ' row.
            objnummer = 0
            For j = 1 To objlistspaltanz Step 1
                objdaten = objtab(zdurchl, j)
                ' An empty first column marks the end of the table. Setting the row counter to the
                ' limit makes the outer loop end after its Next, so later rows are never read.
                If j = 1 And objdaten = "" Then
                    zdurchl = zeilenende
                    Exit For
                Else
                    objfilt = objspaltenfilter(j).Text
                    ' A filter of "*" matches any cell.
                    If objfilt = "*" Then
                        objnummer = objnummer + 1
                    Else
                        ' InStr returns 0 when the filter text does not occur in the cell, so any
                        ' nonzero position counts as a match.
                        filtpos = InStr(objdaten, objfilt)                       '   Teiltextabfrage des Filterparameters 
                        If filtpos <> Nothing Then
                            objnummer = objnummer + 1
                        End If
                    End If
                    ' The count can reach the number of columns only at the last column, and only
                    ' when every column matched, so each row is added at most once.
                    If objnummer = objlistspaltanz Then
                        gefiltertezeilen.Items.Add(zdurchl)
                    End If
                End If
            Next
        Next
        ' When nothing matches, the old boxes are already gone and the panel stays empty.
        If gefiltertezeilen.Items.Count = 0 Then
            Exit Sub
        End If
        objlistanzelm = gefiltertezeilen.Items.Count
        ' One box is needed for each matching row and column, for example 2 rows with 3 columns
        ' give 6 boxes.
        objlistanzcount = gefiltertezeilen.Items.Count * objlistspaltanz
        '   Anzahl Übersichtsfreifelder-Array definieren
        ReDim objlistanz(objlistanzcount)           '   Übersichtsfreifelder-Array aufstellen
        ' Index 0 of objlistanz stays empty, and the boxes use indexes 1 through objlistanzcount.
        For zdurchl = 1 To objlistanzcount Step 1
            objlistanz(zdurchl) = New TextBox
            Panel7.Controls.Add(objlistanz(zdurchl))
        Next
        '   erste Listenposition
        neuerpunkt = objspaltknopf(1).Location
        ' The list starts 10 pixels below the first column button, and each row then moves down by
        ' one box height before it is placed.
        neuerpunkt.Y = neuerpunkt.Y + 10
        objliste = 1
        A = 0
        ' objliste runs through all boxes in row-major order while A indexes the matching rows
        ' from 0. With 2 rows and 3 columns, boxes 1-3 show row A=0 and boxes 4-6 show row A=1,
        ' and the loop stops once objliste reaches 7.
        Do   '   aufrufen und auflisten für alle Listen
            '   Zeilenanstand
            neuerpunkt.Y = objlistanz(1).Height + neuerpunkt.Y
            '   begin spaltenweise Listung
            For j = 1 To objlistspaltanz Step 1
                ' Each box is one pixel left of its column button and four pixels wider, so it
                ' lines up under that column's header.
                neuerpunkt.X = objspaltknopf(j).Location.X - 1
                objlistanz(objliste).Location = neuerpunkt      '   absoluter punkt
                objlistanz(objliste).Width = objspaltknopf(j).Width + 4
                ' The ListBox items are the row numbers added above, and Val turns each back into
                ' a number for the objtab lookup.
                gefiltertezeile = Val(gefiltertezeilen.Items.Item(A))
                objlistanz(objliste).Text = objtab(gefiltertezeile, j)
                objliste = objliste + 1
                Panel7.Refresh()
            Next
            A = A + 1
        Loop Until objliste > objlistanzelm * objlistspaltanz

    End Sub

    ''' <summary>
    ''' Removes one object from the parallel arrays objname, objtyp, objbereich and objid, rebuilds
    ''' the table from them, refreshes the list and saves.
    ''' </summary>
    Private Sub btObjektloeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btObjektlöschen.Click
        Dim gegenstandswert As Object = 0
        ' The object is named by the panel's name and area fields, as insertion takes them; the
        ' objects after it move up one place.
        For m As Object = 1 To objzaehler
            ' If several objects match the name and area, the last one found is the one removed.
            If objname(m) = tbobjektname.Text And objbereich(m) = cbObjektBereich.SelectedItem Then gegenstandswert = m
        Next
        If gegenstandswert = 0 Then
            MsgBox("No valid parameter!", vbCritical, "Check object")
            Exit Sub
        End If
        ' Shifting each later entry down one slot closes the gap, so the last slot still holds a
        ' copy of the entry before it until the counter is lowered.
        For m As Object = gegenstandswert To objzaehler - 1
            objname(m) = objname(m + 1)
            objtyp(m) = objtyp(m + 1)
            objbereich(m) = objbereich(m + 1)
            objid(m) = objid(m + 1)
        Next
        ' Clearing the first cell of the old last row keeps the filter from listing it, since the
        ' filter stops at the first empty name.
        objtab(objzaehler, 1) = ""
        objzaehler = objzaehler - 1
        ' Only the name, type and area columns of objtab are rebuilt, and objid is kept in its
        ' array alone.
        For m As Object = 1 To objzaehler
            objtab(m, 1) = objname(m)
            objtab(m, 2) = objtyp(m)
            objtab(m, 3) = objbereich(m)
        Next
        ' The filter lists the remaining rows anew.
        objFilterbutton.PerformClick()
        ' The object list is saved only after the table and the on-screen list agree.
        alkmspeichern()
    End Sub
#End Region

#Region "ELEMENTEBEARBEITEN"
    Private Sub OBERFLAECHE()

    End Sub

    ''' <summary>
    ''' Each element button below follows the same pattern: it sets Projektspeichern to 1, runs the
    ''' edit routine and then saves the current sub, so the file always reflects the edit just made.
    ''' </summary>
    Private Sub btelmlöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btelmlöschen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: keine, [Sub Module.vb / Sub loeschen() : Call nachlaufeffektim/exporthinzu()]
        '--------------------------------------------------------------------------------------------------------------
        Projektspeichern = 1
        loeschen()
        Call alkpspeichern(aktuellessub)
    End Sub

    Private Sub BTanweinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTanweinfügen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: [Sub ReDim defbox / Private Sub format_einstellen_Click]
        '                           [Sub loeschen() / Private Sub btelmlöschen_Click]
        '--------------------------------------------------------------------------------------------------------------
        Projektspeichern = 1
        anweisungeinfuegen()
        Call alkpspeichern(aktuellessub)

    End Sub

    Private Sub btFrageeinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFrageeinfügen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: [Sub ReDim defbox / Private Sub format_einstellen_Click],[Sub loeschen() / Private Sub btelmlöschen_Click]
        '--------------------------------------------------------------------------------------------------------------
        Projektspeichern = 1
        frageeinfuegen()      '   rufe Sub Module aus
        Call alkpspeichern(aktuellessub)
        ' Scrolls the drawing back so the selected element sits four grid cells from the top-left
        ' corner. For column 10, row 6 and zoom 20, the position is (120, 40).
        Panel1.AutoScrollPosition = New Point(((elementspalte(auswahlelement) - 4) * zoom), ((elementzeile(auswahlelement) - 4) * zoom)) '   hole Bildschirmblatt zurück 

    End Sub

    Private Sub btSchleifenkopfeinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSchleifenkopfeinfügen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: [Sub ReDim defbox / Private Sub format_einstellen_Click],[Sub loeschen() / Private Sub btelmlöschen_Click]
        '--------------------------------------------------------------------------------------------------------------
        Projektspeichern = 1
        schleifenkopfeinfuegen()
        Call alkpspeichern(aktuellessub)

    End Sub

    Private Sub btSchleifenfusseinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSchleifenfusseinfügen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: [Sub ReDim defbox / Private Sub format_einstellen_Click],[Sub loeschen() / Private Sub btelmlöschen_Click]
        '--------------------------------------------------------------------------------------------------------------
        Projektspeichern = 1
        schleifenendeeinfuegen()
        Call alkpspeichern(aktuellessub)

    End Sub

    Private Sub btParteinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btParteinfügen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: [Sub ReDim defbox / Private Sub format_einstellen_Click],[Sub loeschen() / Private Sub btelmlöschen_Click]
        '--------------------------------------------------------------------------------------------------------------
        Projektspeichern = 1
        subeinfuegen()
        Call alkpspeichern(aktuellessub)

    End Sub

    ''' <summary>
    ''' Stores the single highlighted element as the source for a later paste. Only elements of type
    ''' 1 (statements) are accepted.
    ''' </summary>
    Private Sub btelmkopieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btelmkopieren.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: keine
        'Kopieren eines Listitems (hier: Anweisung)
        '--------------------------------------------------------------------------------------------------------------
        If Markierte_Elemente.Items.Count = 0 Then
            Dim msgo = MsgBox("No highlighted item! Please highlight exact one item!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Check highlighted item")
            Exit Sub
        End If
        If Markierte_Elemente.Items.Count > 1 Then
            Dim mss = MsgBox("Too much highlighted items! Please highlight exact one item!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Check highlighted item")
            Exit Sub
        End If

        '--------------------------------------------------------------------------------------------------------------
        'Abfrage, welchen obtyp markiertes Objekt hat -> je nach Objekttyp unterschiedliche Aktion
        '--------------------------------------------------------------------------------------------------------------

        Dim msg
        ' The type is read from auswahlelement, the selected element, so Markierte_Elemente is
        ' only used to check that exactly one item is highlighted.
        Dim obtyp As Long
        '/	10.01.17/4.5): Auswahl Kopierbar: Auswahlelement wird Zukopierendeselm
        '	   Anweisung wird Kopierbar
        obtyp = elementtyp(auswahlelement)
        Select Case obtyp
            Case 1
                '	   Anweisung kopierbar
                zukopierendeselm = auswahlelement
            Case Else
                msg = MsgBox("This itemtype cannot be copied!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Check highlighted item")
        End Select
        ' The highlight is cleared in every case that gets past the count checks, including when
        ' the type was refused.
        Call invertierung_aufheben()
    End Sub

    ''' <summary>
    ''' Inserts a new statement at the highlighted place and gives it a copy of the stored element's
    ''' definition file.
    ''' </summary>
    Private Sub btelmeinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btelmeinfügen.Click
        '--------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / elementebearbeiten
        'Aufruf von anderer Sub: keine
        'Einfügen eines Objekts
        '--------------------------------------------------------------------------------------------------------------
        Dim msg
        If Markierte_Elemente.Items.Count = 0 Then
            msg = MsgBox("No highlighted place! Please highlight exact one place! ", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Check highlighted item")
            Exit Sub
        End If
        If Markierte_Elemente.Items.Count > 1 Then
            msg = MsgBox("Too much highlighted places! Please highlight exact one place!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Check highlighted item")
            Exit Sub
        End If

        '	2002/6.3.2	Objekt-Typ Elemente steuern: feld "obtyp" prüfen

        Dim quellpfad, zielpfad As String
        Dim obtyp As Long
        ' The type is taken from the element stored by the copy button, not from the highlighted
        ' place.
        obtyp = elementtyp(zukopierendeselm)
        Select Case obtyp
            Case 1      'aktuell:  Anweisung einfügen
                ' The insert runs first, because the new element's number, elementanzahl, is used
                ' to name the target file below.
                Call anweisungeinfuegen()
                '   Strassen einlesen und alkat-Datei einkopieren
                quellpfad = installationspfad + "\projects\" + projektname
                zielpfad = installationspfad + "\projects\" + projektname
                Dim zukopierendes, zukopierende, objekt As Object
                ' Str puts a leading space before positive numbers (Str(7) gives " 7"), so Trim is
                ' needed to build names such as -2-7.
                zukopierende = Trim(Str(aktuellessub))
                zukopierendes = Trim(Str(zukopierendeselm))
                objekt = ".ALKAT"
                ' For sub 2 and copied element 7 the name ends in -2-7.ALKAT, the element's own
                ' definition file, and Windows name matching ignores case.
                quellpfad = quellpfad & "-" + zukopierende + "-" + zukopierendes + objekt
                ' The target name uses elementanzahl, the element count after the insert, so the
                ' copy is named after the newly added element.
                zielpfad = zielpfad & "-" + zukopierende + "-" + Trim(Str(elementanzahl)) + ".ALKAT"
                Dim odir, dateiname As Object
                odir = quellpfad
                ' Dir returns only the file name, or an empty string if the file is missing. The
                ' full path is rebuilt from the projects folder, and when there is no source file
                ' no copy is made.
                dateiname = Dir(odir)
                If dateiname <> "" Then
                    ' The True argument lets the copy overwrite an existing file with the same
                    ' target name.
                    File.Copy(installationspfad + "\projects\" + dateiname, zielpfad, True)
                End If
                Call alkpspeichern(aktuellessub)
            Case Else
                Dim msg1 = MsgBox("This itemtype cannot be copied!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Check highlighted item")
        End Select
        Call invertierung_aufheben()
    End Sub
#End Region
#Region "BEDINGUNGEN"
    Private Sub BEDINGUNGEN()

    End Sub
    ''' <summary>
    ''' Writes the condition for element nummer of the current sub to its own file. StreamWriter
    ''' replaces any earlier content of that file.
    ''' </summary>
    Private Sub bedingungspeichern(ByVal art As Object, ByVal nummer As Object)
        Dim pfad As String = installationspfad + "\projects\" + projektname
        Dim subnummer, elementnummer As Object
        subnummer = Trim(Str(aktuellessub))
        elementnummer = Trim(Str(nummer))
        ' Subnummer and elementnummer are trimmed for the same reason as in the paste, so sub 2
        ' and element 5 give a file name ending in -2-5.ALKBT.
        pfad = pfad & "-" + subnummer + "-" + elementnummer + "." + "ALKBT"   'ALKBT = ALK Bedingungstext
        Dim schreiber As StreamWriter                                                   ' Bedingungstextdatei anlegen
        schreiber = New StreamWriter(pfad)
        schreiber.WriteLine(tbBedingung1.Text)                                          'Zeile in Datei schreiben
        ' The comparison is stored as its list index, not as its operator text, so the order of
        ' the cbVergleich entries must stay the same for saved files to load correctly.
        schreiber.WriteLine(cbVergleich.SelectedIndex)
        schreiber.WriteLine(tbBedingung2.Text)
        schreiber.Close()
    End Sub
    ''' <summary>
    ''' Reads back the three lines in the order bedingungspeichern writes them: first operand,
    ''' comparison index, second operand.
    ''' </summary>
    Private Sub bedingungladen(ByVal definitionsdatei)
        Dim datei As String = definitionsdatei
        Try
            Dim leser As StreamReader
            leser = New StreamReader(datei)

            tbBedingung1.Text = leser.ReadLine()       '   Bedingung1
            ' The line is a string that is converted implicitly to the index. A line that is not a
            ' number, or is outside the list, throws and is reported like a missing file.
            cbVergleich.SelectedIndex = leser.ReadLine()       '   Vergleich
            tbBedingung2.Text = leser.ReadLine()       '   Bedingung2
            leser.Close()
        Catch ex As Exception
            labelfehlermeldung.Text = "No existing definitions!"
            Fehlerlisteneintrag("No existing definitions!")
        End Try
    End Sub
    ''' <summary>
    ''' Runs whenever either operand or the comparison changes, so the result label always shows the
    ''' current condition.
    ''' </summary>
    Private Sub bedingungsabfrage() Handles tbBedingung1.TextChanged, tbBedingung2.TextChanged, cbVergleich.SelectedIndexChanged
        '   Binärge Bedingungsverknüpfung: Verglieche je nach Auswahl, zugehöriger Literal 
        '   und den daraus sich ergebenden Wahrheitswert ausgeben.
        Dim vglindex = cbVergleich.SelectedIndex
        ' Two numbers are compared as numbers, as the run does; other texts as strings.
        Dim wert1 As Object = tbBedingung1.Text, wert2 As Object = Me.tbBedingung2.Text
        ' With the texts "10" and "9", the numeric check gives 10 > 9 as true, while a text
        ' comparison would put "10" before "9". If only one side is numeric, both sides are
        ' compared as text.
        If IsNumeric(wert1) And IsNumeric(wert2) Then wert1 = Val(wert1) : wert2 = Val(wert2)
        ' A SelectedIndex of -1 matches no case and leaves ltruefalse unchanged.
        Select Case vglindex
            Case 0              '   >
                If wert1 > wert2 Then
                    ltruefalse.Text = "WAHR! Bedingung erfuellt."
                Else
                    ltruefalse.Text = "FALSCH! Bedingung nicht erfuellt."
                End If
            Case 1              '   >=
                If wert1 >= wert2 Then
                    ltruefalse.Text = "WAHR! Bedingung erfuellt."
                Else
                    ltruefalse.Text = "FALSCH! Bedingung nicht erfuellt."
                End If
            Case 2              '   <
                If wert1 < wert2 Then
                    ltruefalse.Text = "WAHR! Bedingung erfuellt."
                Else
                    ltruefalse.Text = "FALSCH! Bedingung nicht erfuellt."
                End If
            Case 3              '   <=
                If wert1 <= wert2 Then
                    ltruefalse.Text = "WAHR! Bedingung erfuellt."
                Else
                    ltruefalse.Text = "FALSCH! Bedingung nicht erfuellt."
                End If
            Case 4              '   =
                If wert1 = wert2 Then
                    ltruefalse.Text = "WAHR! Bedingung erfuellt."
                Else
                    ltruefalse.Text = "FALSCH! Bedingung nicht erfuellt."
                End If
            Case 5              '   <>
                If wert1 <> wert2 Then
                    ltruefalse.Text = "WAHR! Bedingung erfuellt."
                Else
                    ltruefalse.Text = "FALSCH! Bedingung nicht erfuellt."
                End If
        End Select
    End Sub
#End Region
#Region "DEFINITIONEN"
    Private Sub DEFANFANG()

    End Sub
    ''' <summary>
    ''' Creates the anzbox definition text boxes with their labels on Panel2, wires their events,
    ''' and gives each box a row, a column and a kind.
    ''' </summary>
    Private Sub boxeninitialisieren()
        '-----------------------------------------------------------------------------------------------------------------------------------
        'Aufruf aus Form1.vb / of DEFANFANG
        'Aufruf von anderer Sub: [Form1_Resize / SubModul.vb], [Form1_Load / SubModul.vb]
        ' Boxenneuarrangieren: Ab Bildrand Überschreitung Integration des Nachfolger-/ Vorlaufer-elements
        '-----------------------------------------------------------------------------------------------------------------------------------
        Dim zdurchl, boxenzeile, boxenzaehler, boxenspalte As Object     '	Boxentracing, Boxenzeile, Boxenzähler, Boxenspalte

        '===================================================================================================================================
        'Aufbau der Boxendefinitionen anhand der Anzahl Boxen. Es werden Textboxen angelegt, definiert und jede Box eine eigene Überschrift
        'zugewiesen.
        '===================================================================================================================================

        ReDim defbox(anzbox)
        ReDim defboxstorno(anzbox)
        ReDim defboxzeile(anzbox)
        ReDim defboxspalte(anzbox)
        ReDim defboxkz(anzbox)
        ReDim boxueberschrift(anzbox)

        For zdurchl = 1 To anzbox Step 1                    '   Aufbau der Boxenanzahl an Textboxen und Labelbox
            defbox(zdurchl) = New TextBox
            ' All boxes share the same handlers, and the handlers can tell which box fired the
            ' event from its Tag.
            AddHandler defbox(zdurchl).PreviewKeyDown, AddressOf boxkey
            AddHandler defbox(zdurchl).Click, AddressOf boxklick
            AddHandler defbox(zdurchl).MouseDown, AddressOf mausklick
            AddHandler defbox(zdurchl).GotFocus, AddressOf boxfocus
            AddHandler defbox(zdurchl).LostFocus, AddressOf boxlostfocus
            AddHandler defbox(zdurchl).TextChanged, AddressOf boxtext
            ' The Tag holds the box's index into defbox and the parallel arrays.
            defbox(zdurchl).Tag = zdurchl
            defbox(zdurchl).ShortcutsEnabled = True
            Panel2.Controls.Add(defbox(zdurchl))
            boxueberschrift(zdurchl) = New Label
            boxueberschrift(zdurchl).AutoSize = True
            Panel2.Controls.Add(boxueberschrift(zdurchl))
        Next

        '===================================================================================================================================
        'Es werden während der Steuerbox alle Boxen durchgearbeitet und die jeweilige Ordnung erteilt.
        '===================================================================================================================================

        boxenzaehler = 0                            '   Sync Defboxparameter und Boxenaufbau, Vergabe Spaltenanzahl
        boxenzeile = 1                              '   aktuelle Boxenzeile
        boxenspalte = 0                             '   Anzahl der Boxenspalten
        pos.X = 10
        Do
            boxenzaehler = boxenzaehler + 1         '   Anzahl Box weiterdrehen
            defboxzeile(boxenzaehler) = boxenzeile
            boxenspalte = boxenspalte + 1
            defboxspalte(boxenzaehler) = boxenspalte
            ' Column 1 holds the read-only row number (kind 1), column 2 holds the f(x) entry
            ' (kind 2), and the later columns are kind 3.
            If defboxspalte(boxenzaehler) = 1 Then
                defboxkz(boxenzaehler) = 1
                defbox(boxenzaehler).Width = 25
                defbox(boxenzaehler).TextAlign = HorizontalAlignment.Right
                defbox(boxenzaehler).ReadOnly = True
                defbox(boxenzaehler).BackColor = Color.LightGray
                defbox(boxenzaehler).BorderStyle = BorderStyle.FixedSingle
                defbox(boxenzaehler).Text = boxenzeile
            End If
            If defboxspalte(boxenzaehler) = 2 Then
                defboxkz(boxenzaehler) = 2
                defbox(boxenzaehler).Width = 100
                boxueberschrift(boxenzaehler).Text = "f(x)"
            End If
            If defboxspalte(boxenzaehler) > 2 Then
                defboxkz(boxenzaehler) = 3
                defbox(boxenzaehler).Width = 100
            End If
            ' A row break follows boxes 5, 10, 15 and 20, so rows are five boxes wide. Box 7, for
            ' example, lands in row 2, column 2. Boxes after 25 are not given a new row and keep
            ' counting columns in row 5.
            If boxenzaehler = 5 Or boxenzaehler = 10 Or boxenzaehler = 15 Or boxenzaehler = 20 Then
                boxenzeile = boxenzeile + 1
                boxenspalte = 0
            End If
        Loop Until boxenzaehler = anzbox
        ' The row count is fixed at 4, which matches anzbox = 20 (four rows of five) and is not
        ' worked out from anzbox.
        maxzeile = 4                            '   Anzahl der Boxenzeilen
    End Sub
#End Region
End Class
