Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub boxinvertieren()
        Dim ret
        'Für elementtyp können alle werte eingesetzt weren die im symbol array hinterlegt sind
        'Dazu gehört auch den Typ, aus der Liste der zulassigen automatisch generierten symbole
        '29 bzw 30 extended if case (sowohl IF als auch ELSE sind einen zugeordneten Prg Block)
        'Dazu kann vom Anwender in der Combobox 1 ein entsprechender 
        ret = elementtyp(auswahlelement)
        'Wenn ein einfaches IF definiert wird, so ist eine Zuweisung eines Symbols immer möglich
        'Danach erfolgt eine Abfrage der kennung und gegebenfalls eine Änderung
        If (ret = 9) And (ComboBox1.SelectedIndex <> 0) Then ret = 29
        ' With ComboBox index 0 the plain branch symbols 9 and 10 are kept; any other index
        ' switches them to 29 and 30.
        If (ret = 10) And (ComboBox1.SelectedIndex <> 0) Then ret = 30
        ' The symbol index is the type plus 100, for example type 12 uses symbol(112). Types not
        ' listed leave the image unchanged.
        Select Case ret
            'ZUWEISEN
            Case 1 : boxen(aktuellebox).Image = symbol(101).Image 'Zuweisung 
            Case 15 : boxen(aktuellebox).Image = symbol(115).Image 'Zuweisung benutzerdefiniert
            'RECHNEN
            Case 2 : boxen(aktuellebox).Image = symbol(102).Image 'Rechnen 
            Case 3 : boxen(aktuellebox).Image = symbol(103).Image 'Rechnen fix
            Case 4 : boxen(aktuellebox).Image = symbol(104).Image 'Rechnen vollautomatik
            'Verzweigung 
            Case 9 : boxen(aktuellebox).Image = symbol(109).Image 'Verzweigung
            Case 10 : boxen(aktuellebox).Image = symbol(110).Image 'Verzweigung
            Case 16 : boxen(aktuellebox).Image = symbol(116).Image 'Verzweigung benutzerdefiniert
            'Verzweigungstrennung
            Case 11 : boxen(aktuellebox).Image = symbol(111).Image 'Verzweigungstrennung schliessefunktion
            Case 17 : boxen(aktuellebox).Image = symbol(117).Image 'Verzweigungstrennung schliessefunktion Puffer
            Case 18 : boxen(aktuellebox).Image = symbol(118).Image 'Verzweigungstrennung schliessefunktion ENDIF
            'Schleifen 
            Case 12 : boxen(aktuellebox).Image = symbol(112).Image 'Count
            Case 13 : boxen(aktuellebox).Image = symbol(113).Image 'While
            Case 28 : boxen(aktuellebox).Image = symbol(128).Image 'ELSE
            Case 29 : boxen(aktuellebox).Image = symbol(129).Image 'IF TRUE (wenn dass erfüllt ist dann elsetrue symbol
            Case 30 : boxen(aktuellebox).Image = symbol(130).Image 'IF false (wenn dass erfüllt ist dann elseflase symbol
        End Select
        Call Boxenzeigen()

    End Sub
    Private Sub Panel1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Panel1.Click
        ' A click on the empty panel only acts when elements are marked; it reorders the boxes and
        ' clears the marking.
        If Markierte_Elemente.Items.Count > 0 Then
            Call boxenordnen()
            Markierte_Elemente.Items.Clear()
        Else
        End If

    End Sub

    Private Sub initialisieren()
        'Beinhaltet Grundinitialisierung des Programms
        'Initialisiert
        Dim cnt
        Markierte_Elemente.Items.Clear()
        ' elementanzahl may come from a chart file that failed to load, so the box array is sized
        ' to it before boxenloeschen walks it.
        ReDim Preserve boxen(elementanzahl)
        Call boxenloeschen()
        anweisungszaehler = 0
        fragenzaehler = 0
        schleifenzaehler = 0
        prgsubzaehler = 0
        elementanzahl = 2
        ' The default chart has two elements in column 1: type 9 in row 1 and type 10 in row 2.
        elementtyp(1) = 9
        elementtyp(2) = 10
        elementzeile(1) = 1
        elementzeile(2) = 2
        elementspalte(1) = 1
        elementspalte(2) = 1
        Call initialboxen()
        Call boxenordnen()
        Call Boxenzeigen()

        Panel1.Refresh()
        For cnt = 1 To anzbox
            Panel2.Controls.Remove(defbox(cnt))
            Panel2.Controls.Remove(boxueberschrift(cnt))

        Next
        ' anzbox is reset only after the loop, because the loop uses it as its upper bound.
        anzbox = 0
        Panel2.Refresh()

        'Vorgabedatei generieren
        prgzeilenanzahl = 2
        ' prgtabelle is not resized here, so it must already hold at least rows 1 to 2 and columns
        ' 1 to 5. The element arrays likewise need index 2.
        prgtabelle(1, 1) = 1
        prgtabelle(1, 2) = "START"
        prgtabelle(1, 3) = 2
        prgtabelle(1, 4) = 0
        prgtabelle(1, 5) = 0
        prgtabelle(2, 1) = 2
        prgtabelle(2, 2) = "STOP"
        prgtabelle(2, 3) = 0
        prgtabelle(2, 4) = 0
        prgtabelle(2, 5) = 0
    End Sub

    Private Sub bildschirmleeren()
        'Löscht bildschirm
        Dim cnt

        Call boxenloeschen()
        For cnt = 1 To anzbox
            Panel2.Controls.Remove(defbox(cnt))
            Panel2.Controls.Remove(boxueberschrift(cnt))
        Next
        Panel2.Refresh()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim cnt1 As Object, ret As Long

        'Check ob überhaupt was geändert wurde 
        If ComboBox1.SelectedIndex <> aktuellessub Then


            'Subprogramm wechselvorbereiten
            'Check ob etwas definiert wurde 
            subvorher = aktuellessub
            subwechsel = 1
            ' The previous sub is saved under its own number before aktuellessub is changed.
            Call alkpspeichern(subvorher)

            For cnt1 = 1 To anzbox
                'check auf kennung erfassung wenn ja dann speichern des eintrages 
                If (defboxkz(cnt1) = 2) And (defbox(cnt1).Text <> "") Then

                    ' The type comes from the selected element, not from box cnt1, so this must
                    ' run before auswahlelement is reset to 0 below.
                    ret = elementtyp(auswahlelement)
                    Select Case ret
                        Case 1 : Call definitionspeichern("ALKAT", auswahlelement)
                        Case 2 : Call bedingungspeichern("ALKBT", auswahlelement)
                        Case 4 : Call bedingungspeichern("ALKBT", auswahlelement)
                    End Select

                    ' Only the first box with kennung 2 and non-empty text is stored.
                    Exit For
                End If
            Next
            'Subpgm wechseln Ausführung
            aktuellessub = ComboBox1.SelectedIndex
            'Aufräumen 

            Markierte_Elemente.Items.Clear()
            ' The old selection is dropped before the new sub is loaded, so no element index from
            ' the old chart is reused.
            auswahlelement = 0
            elmstorno = 0
            Call bildschirmleeren()
            Call subwechselausfuehren()
        End If
    End Sub

    Private Sub subwechselausfuehren()
        'Function wird im rahmen eines eigentlich allgemeinen programmdurchlaufes ausgeführt, 
        'Pfad vorbelegen
        Dim datei As String, ret, nummer
        ' The file name is <projektname>-<sub>.ALKPT. Example: sub 3 gives "...-3.ALKPT"; Trim
        ' drops the leading space that Str puts before a positive number.
        datei = installationspfad + "\projects\" + projektname
        'Übergabe der Combobox an file pointer
        ret = Trim(Str(aktuellessub))
        'Vorhandenes file oeffnen wenn vorhanden

        datei = datei & "-" + ret + "." + "ALKPT"

        ' Any read or index failure falls back to the default two-element chart.
        Dim readFile As StreamReader = Nothing
        Try
            'Konnekt aufbauen 
            readFile = New StreamReader(datei)
            Dim Line As Object

            'Kopf
            Line = 0
            Line = readFile.ReadLine
            'Storno klären
            elmstorno = Val(Line)
            subtext(aktuellessub) = readFile.ReadLine
            elementanzahl = Val(readFile.ReadLine)
            ' A count of 2 means only the default START/STOP chart, so the rest of the file is
            ' skipped and the default is rebuilt.
            If (elementanzahl = 2) Then
                ' The reader is closed before initialisieren rebuilds the chart.
                readFile.Close()
                Call initialisieren()
                Exit Sub
            End If
            anweisungszaehler = Val(readFile.ReadLine)
            fragenzaehler = Val(readFile.ReadLine)
            prgsubzaehler = Val(readFile.ReadLine)
            schleifenzaehler = Val(readFile.ReadLine)

            'Elementanzahl erhoehen um eins
            ReDim elementzeile(elementanzahl)
            ' ReDim clears the old arrays, so any element number missing from the file keeps row,
            ' column and type 0.
            ReDim elementspalte(elementanzahl)
            ReDim elementtyp(elementanzahl)
            ReDim elementstorno(elementanzahl)

            Do
                nummer = Val(readFile.ReadLine)

                elementzeile(nummer) = Val(readFile.ReadLine)
                elementspalte(nummer) = Val(readFile.ReadLine)
                elementtyp(nummer) = Val(readFile.ReadLine)
                elementstorno(nummer) = 0
                ' The loop ends only on the record whose number equals elementanzahl, so that
                ' record must come last in the file; records may come in any order before it. A
                ' file that ends before it goes to the default chart.
                If (nummer = elementanzahl) Then Exit Do
                If readFile.EndOfStream Then Throw New EndOfStreamException()

            Loop

            'ELEMENTE SCHLEIFE ENDE
            endezeile = Val(readFile.ReadLine)
            endespalte = Val(readFile.ReadLine)
            'PRGTABELLE
            prgzeilenanzahl = Val(readFile.ReadLine)
            ' Rows 1 to prgzeilenanzahl and columns 1 to 5 are used; index 0 stays empty.
            ReDim prgtabelle(prgzeilenanzahl, 5)
            For nummer = 1 To prgzeilenanzahl
                ' Table cells keep the raw text from the file; initialisieren stores numbers in
                ' the same columns.
                prgtabelle(nummer, 1) = readFile.ReadLine
                prgtabelle(nummer, 2) = readFile.ReadLine
                prgtabelle(nummer, 3) = readFile.ReadLine
                prgtabelle(nummer, 4) = readFile.ReadLine
                prgtabelle(nummer, 5) = readFile.ReadLine
            Next
            readFile.Close()

            Call initialboxen()
            Call boxenordnen()
            Call Boxenzeigen()

        Catch ae As Exception
            If readFile IsNot Nothing Then readFile.Close()
            Call initialisieren()
        End Try

        Exit Sub
    End Sub

    Private Sub anweisungeinfuegen()

        Dim antwort, einfuegezeile, ele

        'PRUEFEN OB DIESES ELEMENT SO BEARBEITET WERDEN KANN... VERZWEIGUNGEN und SCHLEIFEN koennen nicht EINFACH so eingefügt werden --> DAS WOLLEN WIR EINEN FEHLER MACHEN(ANWENDER UEBEN BRAV ZU SEIN:))
        If (elementtyp(auswahlelement) = 9) Or (elementtyp(auswahlelement) = 15) Or (elementtyp(auswahlelement) = 16) Or _
        (elementtyp(auswahlelement) = 13) Or (elementtyp(auswahlelement) = 12) Then
            antwort = MsgBox("Insert not allowed!", MsgBoxStyle.OkOnly, "Insert functionblock")
        Else


            ' The counter rises before either branch, so it is also passed on by the dummy-element
            ' path.
            anweisungszaehler = anweisungszaehler + 1

            'AUSWAHLELEMENT baut einfach ein anweisung darüber
            'Wenn eine beliebige bearbeitung stattfindet, did element liste und erste anweisung muss ab ordnungszahl elementbearbeitung verschiben so dass dort ein block freigemachtwird 

            Markierte_Elemente.Items.Clear()
            Call boxenloeschen()
            'Spezialbehandlung Dummy Elemente 
            If (elementtyp(auswahlelement) = 11) Then
                'eine Anweisung schreiben 1 dh nach dem Dummy bzw Sonderbefehlen
                elementtyp(auswahlelement) = 1
                '+1 in prgcommand der zeile nach event zugehoerigkeit
                Call prgtabaendern(auswahlelement, elementtyp(auswahlelement), anweisungszaehler)
                'Boxen aufbauen
                Call initialboxen()
                Call boxenordnen()
                Call boxaendern(auswahlelement, 1)
                Call Boxenzeigen()
                'Elementmatrix füllen und layout db aufbauen
                Call matrixaufbau()
            Else
                'Merken wo element eingefügt wird zeile/spalte
                einfuegezeile = elementzeile(auswahlelement)
                'Anzahl der Zeilen erhöhen um 1
                endezeile = endezeile + 1
                'Element in neue matrix übertragen
                'Elemente ueberprüfen ob verschoben 
                'Eintragen der anweisungdes neuen elementes auf den platz der ehemaligen bearbeitung
                'unterhalb verschieben 
                For ele = 1 To elementanzahl
                    ' Every element at or below the selected row moves down one, including the
                    ' selected element itself. Example: selected at row 5 becomes row 6, and the
                    ' new statement is filled in at row 5.
                    If elementzeile(ele) >= einfuegezeile Then elementzeile(ele) = elementzeile(ele) + 1
                Next
                'ein anweisungstyp ist weiterhin frei für entsprechend anwendung
                'Elementfüllen 
                Call elementfuellen((elementzeile(auswahlelement) - 1), elementspalte(auswahlelement), 1)
                ' Boxen aufbauen
                Call initialboxen()
                Call boxenordnen()
                Call Boxenzeigen()
                'Elementmatrix füllen und layout db aufbauen
                Call matrixaufbau()
                'USERDEFINE 
                'Einfügen reele anweisungen vorbereitung
                Call prgtabanweinfuegen()
                ' The boxes are cleared again before the row repair and rebuilt afterwards from
                ' the updated element lists.
                Call boxenloeschen()

                'Zeile ausbessern bzw. eintragen 
                Call ausbesserzeile(elementzeile(auswahlelement) - 1)
                ' Boxen aufbauen
                Call initialboxen()
                Call boxenordnen()
                Call Boxenzeigen()
                'Elementmatrix füllen und layout db aufbauen
                Call matrixaufbau()

            End If
        End If


    End Sub
End Class
