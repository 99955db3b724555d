' Loads box definitions from an ALK file into Panel2, stores which SUB a selected element calls,
' and undoes a cancelled chart element. alkaladen removes the old boxes, reads each row into the
' parallel arrays indexed by anzbox, then lets hilfstabaufbau and boxenaufbau lay them out. The
' undo handler reads the .ALKS log, writes every record except the undone one to a .ALKTS file,
' restores the element's state, then redraws and saves. rueckgaengigprgtab keeps prgtabelle's type
' name in step with the restored type.
Imports System.IO
'---Dieser Teil enthält die Prozeduren
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '----laden einer ALK-Datei
    Private Sub alkaladen(welchedatei)
        Dim textablauf
        Dim maxspalte
        Dim spalte
        Dim zeile
        Dim spaltenkz
        Dim boxenanzahldatei
        Dim i
        Dim j

        labelfehlermeldung.Text = "----"
        '----löschen der nicht fixen Objekte aus dem Panel2--------------------------
        For i = 1 To anzbox Step 1
            Panel2.Controls.Remove(defbox(i))
            Panel2.Controls.Remove(boxueberschrift(i))
        Next
        '----löschen des Hilfstabelle------------------------------------------------
        Dim x = 0
        Dim y = 0
        ' Index 0 in either dimension is left untouched by this clearing.
        For x = 1 To 999 Step 1
            For y = 1 To 99 Step 1
                hilfstab(x, y) = 0
            Next
        Next
        Panel2.Refresh()


        '-------Deklaration und Initialisierung----------------------------------------
        Dim dateinamealk As String
        textablauf = ""
        Dim zeilenanzahl As Object = 0
        spaltenkz = 0
        maxspalte = 0

        Dim textzeile = ""
        Dim boxtexteins = ""
        Dim boxtextzwei = ""
        Dim boxtextdrei = ""
        Dim boxtextvier = ""
        boxenanzahldatei = 0
        ' Counting restarts at zero so every block read below appends boxes after the ones already
        ' read.
        anzbox = 0

        dateinamealk = welchedatei


        Try
            Dim sr As New System.IO.StreamReader(dateinamealk)
            Do
                zeilenanzahl = sr.ReadLine() 'einlesen maximale Zeilenanzahl der Datei

                zeilenanzahl = Val(zeilenanzahl)
                ' After several blocks maxzeile holds only the row count of the last block.
                maxzeile = zeilenanzahl

                ' Val gives 0 for a non-numeric line, so such a count skips the row loop.
                For i = 1 To zeilenanzahl Step 1
                    ' Restarting at 0 makes defboxspalte number the boxes of one row 1, 2, 3 and
                    ' so on.
                    boxenanzahldatei = 0
                    maxspalte = sr.ReadLine() 'einlesen maximale Spaltenanzahl in Zeile i
                    maxspalte = Val(maxspalte)
                    anzbox = anzbox + 1
                    ' anzbox is raised before this call, so it and the assignments below work on
                    ' the new index.
                    Call boxeninitialperdatei()
                    defboxkz(anzbox) = 1
                    defbox(anzbox).Width = 25 'die Einrückungen dürfen 48x groß sein, die Inhalte nur 46x
                    defbox(anzbox).TextAlign = HorizontalAlignment.Right
                    defbox(anzbox).ReadOnly = True
                    defbox(anzbox).BackColor = Color.LightGray
                    defbox(anzbox).BorderStyle = BorderStyle.FixedSingle
                    defbox(anzbox).Text = maxspalte
                    ' Every box of the row gets the header value as its row, not the loop counter
                    ' i.
                    defboxzeile(anzbox) = maxspalte
                    boxenanzahldatei = boxenanzahldatei + 1
                    defboxspalte(anzbox) = boxenanzahldatei

                    'Führt zum Anzeigen des Programmtextes in der FUNKTIONSSICHTId ist die Anzahl Spalten
                    textzeile = sr.ReadLine() 'einlesen der Textzeile f(x) auf Symbolebene
                    'auf einen zusätzlichen Index gestellt
                    anzbox = anzbox + 1
                    Call boxeninitialperdatei()
                    defboxkz(anzbox) = 2
                    defboxstorno(anzbox) = 0
                    defbox(anzbox).Width = 100
                    boxueberschrift(anzbox).Text = "f(x)"
                    defbox(anzbox).Text = textzeile
                    defboxzeile(anzbox) = maxspalte
                    boxenanzahldatei = boxenanzahldatei + 1
                    defboxspalte(anzbox) = boxenanzahldatei


                    spaltenkz = sr.ReadLine() 'einlesen Spalteninhalt j bis Spaltenanzahl-1
                    spaltenkz = Val(spaltenkz)
                    ' Each entry consumes two lines, so a wrong count shifts all later lines into
                    ' the wrong fields.
                    For j = 1 To spaltenkz Step 1
                        anzbox = anzbox + 1
                        Call boxeninitialperdatei()

                        defboxkz(anzbox) = 3
                        defboxstorno(anzbox) = 0 'muss noch gezeigt werden 

                        boxtexteins = sr.ReadLine()  'einlesen Keyword(Name)
                        boxueberschrift(anzbox).Text = boxtexteins

                        boxtextzwei = sr.ReadLine() 'einlesen Inhalt
                        defbox(anzbox).Text = boxtextzwei
                        defboxzeile(anzbox) = maxspalte
                        boxenanzahldatei = boxenanzahldatei + 1
                        defboxspalte(anzbox) = boxenanzahldatei
                    Next j
                Next i

            Loop While Not sr.ReadLine() Is Nothing 'nächste ALK-Datei der Sequenz ggf. einlesen

            sr.Close()
        Catch e As Exception
            ' A missing file or a read error ends loading, but boxes already read stay counted in
            ' anzbox.
            labelfehlermeldung.Text = "No existing Definitions!"
            Call Fehlerlisteneintrag("No existing Definitions!")
        End Try

        Call hilfstabaufbau()
        Call boxenaufbau()
        Panel2.Refresh()

        ' The error text doubles as the flag: on failure twenty fresh boxes replace the loaded
        ' ones.
        If labelfehlermeldung.Text = "No existing Definitions!" Then
            anzbox = 20
            Call boxeninitialisieren()

            Call hilfstabaufbau()
            Call boxenaufbau()
        Else
            Call letztezeileeinfuegen()
        End If
    End Sub

    Private Sub cbsubwahl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbsubwahl.SelectedIndexChanged
        Dim i
        Dim zeile
        Dim sichelement
        ' Acts only for an existing ALKS, a selected element of type 28 (named SUB in
        ' rueckgaengigprgtab) and a real selection.
        If (ALKSgeradeangelegt = 0) And (elementtyp(auswahlelement) = 28) And (cbsubwahl.SelectedIndex > -1) Then
            For zeile = 1 To prgzeilenanzahl Step 1
                sichelement = prgtabelle(zeile, 1)
                sichelement = Val(sichelement)
                If auswahlelement = sichelement Then
                    ' Stores a 1-based number, e.g. the third entry (index 2) is saved as 3; only
                    ' the first matching row changes.
                    prgtabelle(zeile, 4) = cbsubwahl.SelectedIndex + 1
                    Exit For
                End If
            Next
            Call alkpspeichern(aktuellessub)
        End If
        Panel4.Refresh()
    End Sub

    Private Sub btsubanzeigen_Click(sender As Object, e As EventArgs) Handles btsubanzeigen.Click
        ' Offset by one, so cbsubwahl index 0 selects ComboBox1 index 1 and no selection (-1)
        ' selects index 0.
        ComboBox1.SelectedIndex = cbsubwahl.SelectedIndex + 1
    End Sub

    Private Sub RueckgaengigStornoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RueckgaengigStornoToolStripMenuItem.Click
        Dim alkattribut, logtyp, logmarke, logelement, lognachfolger
        Dim elmnummer
        Dim zeile
        Dim dateinamets
        Dim dateinamesichs As String
        Dim stornozielelement
        Dim zielelement
        Dim zielelementtyp



        Dim dateinamealkts As String
        dateinamealkts = installationspfad + "\projects\" + projektname
        dateinamealkts = dateinamealkts + "-" + Trim(Str(aktuellessub)) + ".ALKTS"


        ' Opening for output empties the .ALKTS file before the log is read; FileClose below runs
        ' even if reading fails.
        FileOpen(1, dateinamealkts, OpenMode.Output)

        dateinamesichs = installationspfad + "\projects\" + projektname
        alkattribut = Trim(Str(aktuellessub))
        dateinamesichs = dateinamesichs + "-" + Trim(Str(aktuellessub)) + ".ALKS"

        Try
            Dim fsichs = New StreamReader(dateinamesichs)
            Dim lognummer As String
            ' Each log record spans five lines: number, element, type, successor and mark.
            Do
                lognummer = fsichs.ReadLine()
                logelement = fsichs.ReadLine()
                logtyp = fsichs.ReadLine()
                lognachfolger = fsichs.ReadLine()
                logmarke = fsichs.ReadLine()
                elmnummer = Val(lognummer)
                ' A record whose number equals elmstorno is never copied, and only one marked
                ' STORNO restores its element.
                If elmnummer = elmstorno Then
                    If logmarke = "STORNO" Then
                        stornozielelement = Val(logelement)
                        zielelementtyp = Val(logtyp)
                        elementstorno(stornozielelement) = 0
                        elementtyp(stornozielelement) = zielelementtyp
                        ' Deleting removed the element's row when nothing else stood in it, so the
                        ' row is opened again when another element now takes the element's place.
                        zielelement = 0
                        ' The last live element sharing the restored element's row and column
                        ' wins.
                        For zeile = 1 To elementanzahl
                            If zeile <> stornozielelement And elementstorno(zeile) = 0 And elementzeile(zeile) = elementzeile(stornozielelement) And elementspalte(zeile) = elementspalte(stornozielelement) Then zielelement = zeile
                        Next
                        If zielelement > 0 Then
                            ' Example: restoring at row 5 while another element sits at row 5
                            ' moves that element and all rows from 5 on down by one.
                            For zeile = 1 To elementanzahl
                                If zeile <> stornozielelement And elementzeile(zeile) >= elementzeile(stornozielelement) Then elementzeile(zeile) = elementzeile(zeile) + 1
                            Next
                            endezeile = endezeile + 1
                        End If
                        ' The chart grows again to hold the element where deleting shrank it.
                        If elementzeile(stornozielelement) > endezeile Then endezeile = elementzeile(stornozielelement)
                        If elementspalte(stornozielelement) > endespalte Then endespalte = elementspalte(stornozielelement)
                        Call rueckgaengigprgtab(stornozielelement, zielelementtyp)
                    End If
                Else
                    ' The final read returns Nothing, and comparing with Nothing also matches an
                    ' empty string, so neither is written.
                    If lognummer <> Nothing Then
                        PrintLine(1, lognummer)
                        PrintLine(1, logelement)
                        PrintLine(1, logtyp)
                        PrintLine(1, lognachfolger)
                        PrintLine(1, logmarke)
                    End If

                End If
            Loop While lognummer IsNot Nothing
            fsichs.Close()

        Catch ex As Exception
            Dim ohnecancel = 0
            ' Any read error, such as a missing .ALKS file, ends with this message and leaves the
            ' rest of the log uncopied.
            ohnecancel = MsgBox("No existing cancel!", MsgBoxStyle.Information, "Cancel")
        End Try
        FileClose(1)
        ' The boxes and matrix are rebuilt from the changed element arrays, then the sub is saved
        ' again.
        Call boxenloeschen()
        Call initialboxen()
        Call boxenordnen()
        Call Boxenzeigen()
        Call matrixaufbau()
        Call alkpspeichern(aktuellessub)
    End Sub

    ''' <summary>
    ''' Finds the row whose column 1 matches the element number and writes the type name for the
    ''' restored type code into column 2.
    ''' </summary>
    Private Sub rueckgaengigprgtab(ByVal tmpelmnummer, ByVal tmpelmtyp)
        Dim zeile
        ' Val lets a number passed as text compare equal to the value read from column 1.
        Dim zielelement = Val(tmpelmnummer)
        Dim sichelement

        ' Only the first matching row is changed; a type code other than 1, 2, 3, 4, 12 or 28
        ' leaves column 2 as it is.
        For zeile = 1 To prgzeilenanzahl Step 1
            sichelement = prgtabelle(zeile, 1)
            sichelement = Val(sichelement)
            If zielelement = sichelement Then
                If tmpelmtyp = 1 Then prgtabelle(zeile, 2) = "ANWEISUNG"
                If tmpelmtyp = 2 Then prgtabelle(zeile, 2) = "FRAGE-START"
                If tmpelmtyp = 3 Then prgtabelle(zeile, 2) = "SCHLEIFE"
                If tmpelmtyp = 4 Then prgtabelle(zeile, 2) = "SCHLEIFE?"
                If tmpelmtyp = 12 Then prgtabelle(zeile, 2) = "FRAGE-ENDE"
                If tmpelmtyp = 28 Then prgtabelle(zeile, 2) = "SUB"
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only makes Panel7 visible; no other panel is changed here.
    ''' </summary>
    Private Sub btobjektverwaltung_Click(sender As Object, e As EventArgs) Handles btobjektverwaltung.Click
        'Aufruf PanelObjektverwaltung
        Panel7.Visible = True
    End Sub

    'Hier erfolgt das Handling für das Panel7 (Objektverwaltung)
    Private Sub OBJEKTHANDLING()


    End Sub
End Class
