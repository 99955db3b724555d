' Loads a project's object definitions and one procedure's instruction list, then carries the
' instructions out by showing WinForms controls in a run window. objektevereinbaren reads the
' .ALKMT file into shared name lists and control arrays, and anweisungenabarbeiten reads the
' .ALKAT file into runtab. It then fills runparam and runparamwert for each instruction and
' dispatches to handlers such as runZEIGOBJEKT. Those handlers look names up in the lists that
' objektevereinbaren filled, so it must run first or no object is found.
Imports System.IO


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub objektevereinbaren()
        Dim dateimitnamen
        dateimitnamen = installationspfad + "\projects\" + projektname + ".ALKMT"

        Dim laufzahl, stellezaehler
        Dim zeile
        Dim objektyp, zeilenzaehler, objektbereich, objektname

        laufzahl = 0
        zeile = ""
        objektname = ""
        objektyp = ""
        objektbereich = ""

        ' The counters are reset on each call, so a second load overwrites the lists from index 1
        ' instead of appending to them.
        runvarzaehl = 0
        runbutzaehl = 0
        runboxzaehl = 0
        runlabzaehl = 0

        objektesindvereinbart = 1

        FileOpen(1, dateimitnamen, OpenMode.Input)

        ' File layout: a count of event lines, those lines, then a count of objects with three
        ' lines each (name, type, objektbereich). Blocks repeat until end of file.
        Do
            ' Val turns a blank or non-numeric count line into 0, so the event lines are skipped
            ' without consuming any lines.
            subzaehler = Val(LineInput(1))
            If subzaehler > 0 Then
                For stellezaehler = 1 To subzaehler Step 1
                    zeile = LineInput(1)
                Next
            End If
            laufzahl = LineInput(1)

            For zeilenzaehler = 1 To Val(laufzahl) Step 1
                objektname = LineInput(1)
                objektyp = LineInput(1)
                objektbereich = LineInput(1)
                ' When several Surface entries appear, each one overwrites runfenstertext, so the
                ' last one names the run window.
                If objektyp = "Surface" Then
                    runfenstertext = objektname
                End If
                If objektyp = "Variable" Then
                    runvarzaehl = runvarzaehl + 1
                    ' Variables are stored as objektbereich.name; all lists fill from index 1.
                    runvarnam(runvarzaehl) = objektbereich + "." + objektname
                End If
                If objektyp = "Label" Then
                    runlabzaehl = runlabzaehl + 1
                    runlabnam(runlabzaehl) = objektname
                    ' The label and textbox Tags hold the list index, while a button's Tag holds
                    ' its name, so code reading a Tag must know which control type it has.
                    runlabel(runlabzaehl) = New Label
                    runlabel(runlabzaehl).Tag = runlabzaehl
                End If
                If objektyp = "Textbox" Then
                    runboxzaehl = runboxzaehl + 1
                    runboxnam(runboxzaehl) = objektname
                    runbox(runboxzaehl) = New TextBox
                    runbox(runboxzaehl).Tag = runboxzaehl
                End If
                If objektyp = "Button" Then
                    runbutzaehl = runbutzaehl + 1
                    runbutnam(runbutzaehl) = objektname
                    runbutton(runbutzaehl) = New Button
                    runbutton(runbutzaehl).Tag = objektname
                    ' The click handler is attached here, once per load, to the same button
                    ' instance that runZEIGOBJEKT later places on the window.
                    AddHandler runbutton(runbutzaehl).MouseClick, AddressOf runbuttonklick
                End If
            Next
        Loop While Not EOF(1)

        FileClose(1)

    End Sub
    Private Sub ereignissevereinbaren()

        Dim dateimitnamen
        dateimitnamen = installationspfad + "\projects\" + projektname + ".ALKMT"

        Dim ereignisobjekt, eventtyp
        Dim stellezaehler, pos
        Dim zeile

        FileOpen(1, dateimitnamen, OpenMode.Input)
        ' Only the first block's event lines are read; the object lines and any later blocks are
        ' not touched.
        subzaehler = Val(LineInput(1))

        If subzaehler > 0 Then
            ' An event part is named ereignisobjekt.eventtyp and is split at the first dot; a part
            ' added by name has no dot and is not split.
            For stellezaehler = 1 To subzaehler Step 1
                zeile = LineInput(1) 'variablen auslesen
                pos = InStr(zeile, ".")
                If pos > 0 Then
                    ereignisobjekt = Mid(zeile, 1, pos - 1)
                    ' For "Button1.Click", pos is 8, so ereignisobjekt is "Button1" and Mid takes
                    ' Len 13 − 8 = 5 characters, giving "Click".
                    eventtyp = Mid(zeile, pos + 1, Len(zeile) - pos)
                End If
            Next
        End If



        FileClose(1)
    End Sub
    Private Sub anweisungenabarbeiten()
        listlaufzeitfehler.Width = 100
        Dim dateimitnamen As String

        Dim anweisungstoken, zeile, gesamtanweisungen, anweisung, i, j, k, zeilenzaehler, funktionstoken
        Dim i1
        i1 = 1


        dateimitnamen = installationspfad + "\projects\" + projektname


        ' Str puts a leading space before non-negative numbers, which Trim removes. With
        ' projektname "demo", tab 0 and debugelement 3, the file is demo-0-3.ALKAT.
        Dim akttabid = Trim(Str(ComboBox1.SelectedIndex))
        Dim aktprozedurid = Trim(Str(debugelement))

        dateimitnamen = dateimitnamen & "-" + akttabid + "-" + aktprozedurid + "." + "ALKAT"


        gesamtanweisungen = 0

        Try

            Dim objectReader As New System.IO.StreamReader(dateimitnamen)


            gesamtanweisungen = Val(objectReader.ReadLine)
            Do
                zeile = objectReader.ReadLine()
                ' Lines are stored from runtab(1) on, and the last pass also stores the Nothing
                ' that marks end of file.
                runtab(i1) = zeile

                i1 = i1 + 1
            Loop While (Not zeile Is Nothing)

            objectReader.Close()

        Catch ex As Exception

            ' If the file cannot be read, gesamtanweisungen stays 0, so the instruction loop below
            ' does not run.
            Fehlerlisteneintrag("No definitions already!")

        End Try

        zeilenzaehler = 1
        For anweisung = 1 To gesamtanweisungen Step 1
            anweisungstoken = runtab(zeilenzaehler)


            ' Only the first definition box whose line text equals the instruction token is
            ' highlighted.
            For i = 1 To anzbox Step 1
                If defboxzeile(i) = anweisungstoken Then
                    defbox(i).BackColor = Color.LightBlue
                    Exit For
                End If
            Next

            'ab hier die anweisungen prüfen und auf verschiedene funtionen links und rechts der anweisung verzweigen
            zeilenzaehler = zeilenzaehler + 1
            ' Each record is a token line, a function line, a parameter count line, then a name
            ' line and a value line for each parameter.
            funktionstoken = runtab(zeilenzaehler)
            runparamzahl = runtab(zeilenzaehler + 1)

            k = zeilenzaehler + 1
            For j = 1 To Val(runparamzahl) Step 1

                k = k + 1
                runparam(j) = runtab(k)
                k = k + 1
                runparamwert(j) = runtab(k)

            Next


            ' Function tokens not listed here are skipped without an error, and the record is
            ' still stepped over.
            Select Case funktionstoken

                Case "SHOWSURF"
                    runzeigfenster(anweisung)
                Case "SHOWOBJ"
                    runZEIGOBJEKT(anweisung)

                Case "SETCONTENT"
                    runZUWEISUNG(anweisung)


                Case "SUBTRACT"
                    runSUBTRAHIERE(anweisung)

                Case "ADD"
                    runADDIERE(anweisung)

            End Select



            ' This jumps to the next token. If the token is at 1 with two parameters, the function
            ' is at 2, the count at 3 and the pairs at 4 to 7, so 2 + 2*2 + 2 = 8.
            zeilenzaehler = zeilenzaehler + runparamzahl * 2 + 2


        Next


    End Sub
    Private Sub runzeigfenster(ByVal runstelle)
        Dim variable, treffer
        treffer = 0

        For variable = 1 To Val(runparamzahl) Step 1
            If runparam(variable) = "Name" Then
                treffer = 1
                Exit For
            End If
        Next

        ' A missing Name parameter is only logged, and the window is still shown with the title
        ' taken from the definitions file.
        If treffer = 0 Then
            Fehlerlisteneintrag("Parameter <Name> missing!")
        End If

        runfenster.Text = runfenstertext
        runfenster.Show()
        ' The location is set after Show, placing the window over Panel4's position, and TopMost
        ' keeps it above the main form.
        runfenster.Location = Panel4.Location
        runfenster.TopMost = True

    End Sub

    Private Sub runZEIGOBJEKT(ByVal runstelle)
        Dim i, variable
        Dim name
        name = ""

        For variable = 1 To Val(runparamzahl) Step 1
            If runparam(variable) = "Objekt" Then
                name = runparamwert(variable)
                Exit For
            End If
        Next

        ' Without an Objekt parameter the object name is read from the second parameter pair.
        If name = "" Then name = runparamwert(2)

        If name <> "" Then

            ' Labels are searched before textboxes and buttons, so a name used for two types shows
            ' only the label.
            For i = 1 To runlabzaehl Step 1
                If runlabnam(i) = name Then
                    ' fensterzeilenzaehler is shared across calls, so each shown object lands one
                    ' 25-pixel row lower; the third one is at Y = 75.
                    fensterzeilenzaehler = fensterzeilenzaehler + 1
                    ' A new Label replaces the one made during loading, whereas textboxes and
                    ' buttons reuse their loaded instances and keep their handlers.
                    runlabel(i) = New Label
                    runfenster.Controls.Add(runlabel(i))
                    runlabel(i).Text = runlabnam(i)
                    Dim abstandlinks = 5
                    Dim abstandoben = 25 * fensterzeilenzaehler

                    anzeigepunkt.X = abstandlinks
                    anzeigepunkt.Y = abstandoben
                    runlabel(i).Location = anzeigepunkt

                    Exit Sub

                End If
            Next

            For i = 1 To runboxzaehl Step 1
                If runboxnam(i) = name Then
                    fensterzeilenzaehler = fensterzeilenzaehler + 1
                    runfenster.Controls.Add(runbox(i))
                    runbox(i).Text = runboxnam(i)
                    Dim abstandlinks = 5
                    Dim abstandoben = 25 * fensterzeilenzaehler

                    anzeigepunkt.X = abstandlinks
                    anzeigepunkt.Y = abstandoben
                    runbox(i).Location = anzeigepunkt

                    Exit Sub

                End If
            Next
            For i = 1 To runbutzaehl Step 1
                If runbutnam(i) = name Then
                    fensterzeilenzaehler = fensterzeilenzaehler + 1
                    runfenster.Controls.Add(runbutton(i))
                    runbutton(i).Text = runbutnam(i)
                    Dim abstandlinks = 5
                    Dim abstandoben = 25 * fensterzeilenzaehler

                    anzeigepunkt.X = abstandlinks
                    anzeigepunkt.Y = abstandoben
                    runbutton(i).Location = anzeigepunkt

                    ' Exit For here ends the method just like the Exit Sub in the other branches,
                    ' because nothing follows the loop.
                    Exit For

                End If
            Next


        End If

    End Sub
End Class
