Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks connecting lines (types 11 and 13) in the deleted column with the storno marker and
    ''' shifts every element right of it one column left, e.g. deleting column 3 moves an element in
    ''' column 5 to column 4. Elements of other types in the deleted column keep their column.
    ''' </summary>
    Private Sub spalteloeschen(spalteweg)        ' wenn eine spalte gelöscht oder korregiert werden muss'
        For i As Object = 1 To elementanzahl
            If elementspalte(i) = spalteweg Then      ' wenn elemente gleich der zu löschenden spalte sind
                If elementtyp(i) = 13 Or elementtyp(i) = 11 Then ' wenn es verbindungslinien sind
                    elementstorno(i) = elmstorno
                    Call prgtabaendern(i, 99, 1)
                End If
            End If
            ' This runs after the equality test for the same element, so an element that moves
            ' into column spalteweg here is not marked in this pass.
            If elementspalte(i) > spalteweg Then elementspalte(i) = elementspalte(i) - 1 'und wenn die elemente größer als zu löschende spalte sind
        Next i
        endespalte = endespalte - 1       'spalten anzahl herunter zählen'
    End Sub

    ''' <summary>
    ''' Same rules as spalteloeschen, applied to rows and endezeile.
    ''' </summary>
    Private Sub zeileloeschen(zeileweg)   'genauso entsprechend für zeile'
        For i As Object = 1 To elementanzahl
            If elementzeile(i) = zeileweg Then
                If elementtyp(i) = 11 Or elementtyp(i) = 13 Then
                    elementstorno(i) = elmstorno
                    Call prgtabaendern(i, 99, 1)
                End If
            End If
            If elementzeile(i) > zeileweg Then elementzeile(i) = elementzeile(i) - 1
        Next i
        endezeile = endezeile - 1
    End Sub

    ''' <summary>
    ''' projekt and autostartmerk are only set when autostart.ALKM can be opened; if it is missing
    ''' the exception is swallowed and both keep their values. The line read is replaced by
    ''' "autostart".
    ''' </summary>
    Private Sub autostart(ByRef projekt As String)
        Try
            Dim pruefstring As Object
            pruefstring = installationspfad + "\projects\autostart.ALKM"
            Dim fs As FileStream = New FileStream(pruefstring, FileMode.Open, FileAccess.Read)
            Dim sr As StreamReader = New StreamReader(fs)
            projekt = sr.ReadLine
            projekt = "autostart"
            autostartmerk = 1

            sr.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads the working copies of a project; every read error is swallowed, so a missing or short
    ''' file leaves earlier values in place.
    ''' </summary>
    Private Sub AutostartLaden(ByVal projekt)
        Dim i As Object

        projektname = projekt
        Dim datei As String
        datei = installationspfad + "\projects\" + projektname + "*.ALK?"
        Dim dateisuche As Object
        dateisuche = Dir(datei, FileAttribute.Normal)
        Dim nam As Object
        nam = ""
        ' Each project file gets a working copy with "T" appended, e.g. "demo.ALKM" becomes
        ' "demo.ALKMT" and "demo-0.ALKP" becomes "demo-0.ALKPT"; an existing copy is overwritten.
        ' All later reads use these copies.
        While dateisuche <> ""
            nam = dateisuche + "T"
            File.Copy(installationspfad + "\projects\" + dateisuche, installationspfad + "\projects\" + nam, True)
            dateisuche = Dir()
        End While

        Dim Datenname As String
        Datenname = installationspfad + "\projects\" + projektname + ".ALKMT"    'projektdatei eventuelle neuladefunktion'

        Try
            Dim sr As StreamReader = New StreamReader(Datenname)         'öffnet Eingabekanal'
            ' Layout: sub count, one line per sub name, object count, then three lines per object
            ' (name, type, area). Val turns a blank or non-numeric line into 0, and a count of 0
            ' or less reads no lines.
            subzaehler = Val(sr.ReadLine())                              'lesen der Projektdatei

            ReDim Preserve subtext(subzaehler)    'vergrößert'
            Dim textzeile As String               'araytext in subtext'
            textzeile = ""

            If subzaehler > 0 Then
                For i = 1 To subzaehler               'vertraue ich zum auslesen der mod. in Subform'
                    textzeile = sr.ReadLine()
                    ' Sub names are appended to the three combo boxes without clearing them here.
                    ComboBox1.Items.Add(textzeile)
                    cbsubwahl.Items.Add(textzeile)
                    cbObjektBereich.Items.Add(textzeile)
                Next
            Else
                subzaehler = 0
            End If

            objzaehler = Val(sr.ReadLine())
            ReDim Preserve objname(objzaehler)
            ReDim Preserve objtyp(objzaehler)
            ReDim Preserve objbereich(objzaehler)
            ' objid is resized but not filled from the file.
            ReDim Preserve objid(objzaehler)
            Dim objtextzeile As String
            objtextzeile = ""
            If objzaehler > 0 Then
                For i = 1 To objzaehler
                    objtextzeile = sr.ReadLine()
                    objname(i) = objtextzeile
                    objtextzeile = sr.ReadLine()
                    objtyp(i) = objtextzeile
                    objtextzeile = sr.ReadLine()
                    objbereich(i) = objtextzeile
                Next
            Else
                objzaehler = 0
            End If

            sr.Close()                                                   'schließen'
        Catch ex As Exception
        End Try

        ' lesen der objektniveau matrix'
        Try
            Dim Datenname1 As String
            Dim Datename1 As System.IO.StreamReader
            Datenname1 = installationspfad + "\projects\" + projektname + "-0.ALKPT"
            Datename1 = New StreamReader(Datenname1)
            If Datename1 Is Nothing Then

            Else

                Dim stornoelm As Object
                stornoelm = ""
                ' Stornomarkierung wieder laden programmabhängig

                stornoelm = Datename1.ReadLine()   'störsymbol

                ' Layout: storno marker, object level, element count, the four counters, element
                ' records, end row, end column, program row count, program rows.
                elmstorno = Val(stornoelm)

                ' Only index 0 of subtext is written here; the sub names read above go only into
                ' the combo boxes.
                subtext(0) = Datename1.ReadLine  'objektniveau'
                elementanzahl = Val(Datename1.ReadLine())    'zähler für Elemente'


                anweisungszaehler = Val(Datename1.ReadLine()) 'lesen der Textzeile'


                fragenzaehler = Val(Datename1.ReadLine())           'fragenzähler'

                prgsubzaehler = Val(Datename1.ReadLine())
                schleifenzaehler = Val(Datename1.ReadLine())


                ReDim elementzeile(elementanzahl)                'dimensionierung erhöhen'
                ReDim elementspalte(elementanzahl)
                ReDim elementtyp(elementanzahl)           'elementtypbezeichnung'
                ReDim elementstorno(elementanzahl)        'elementstornobezeichnung'

                ' Each record is four lines: index, row, column, type. Records are stored by their
                ' own index, and reading stops at the record whose index equals elementanzahl, so
                ' that record must come last; a file cut short before it gives the default chart.
                Dim elemzaehlvar As Object
                Do
                    elemzaehlvar = Val(Datename1.ReadLine())
                    elementzeile(elemzaehlvar) = Val(Datename1.ReadLine())            'lesen aller matrixelemente daten '
                    elementspalte(elemzaehlvar) = Val(Datename1.ReadLine())
                    elementtyp(elemzaehlvar) = Val(Datename1.ReadLine())
                    ' Loaded elements always start unmarked; elmstorno is only written into
                    ' elementstorno when a row or column is deleted.
                    elementstorno(elemzaehlvar) = 0
                    If Datename1.EndOfStream Then Datename1.Close() : Throw New EndOfStreamException()

                Loop Until elemzaehlvar = elementanzahl

                endezeile = Val(Datename1.ReadLine)          'endzeile
                endespalte = Val(Datename1.ReadLine)         'endspalte'

                ' Each program row is five lines stored in columns 1 to 5; row and column 0 stay
                ' empty.
                prgzeilenanzahl = Val(Datename1.ReadLine)
                'prgtabelle
                ReDim prgtabelle(prgzeilenanzahl, 5)        'dimensionierung der prgtabelle aus datei wieder einlesen'

                Dim ga As Object
                For ga = 1 To prgzeilenanzahl
                    prgtabelle(ga, 1) = Datename1.ReadLine
                    prgtabelle(ga, 2) = Datename1.ReadLine
                    prgtabelle(ga, 3) = Datename1.ReadLine
                    prgtabelle(ga, 4) = Datename1.ReadLine
                    prgtabelle(ga, 5) = Datename1.ReadLine

                Next ga
                Datename1.Close()

            End If
        Catch ex As EndOfStreamException
            ' The boxes of the default chart are built again by the caller.
            Call initialisieren()
            Call boxenloeschen()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DateiLadenMenue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateiLadenMenue.Click
        Dim datei As String
        Dim i As Object
        i = 0
        Dim Datenname As String

        OpenFileDialog1.InitialDirectory = installationspfad + "\projects\"           'datei dialog muss aktiviert werden'
        OpenFileDialog1.Filter = " (*.ALKM)|*.ALKM"
        OpenFileDialog1.FileName = ""
        ' Cancelling the dialog changes nothing.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' Abfrage ob das gerade aktuelle gespeichert wurde'
            If Projektspeichern = 1 Then
                ' Saving runs before projektname is replaced, so it writes the project that is
                ' still open.
                Dim abfrage As Object
                abfrage = MsgBox("Moechten Sie speichern?", MsgBoxStyle.YesNo, "Neues Programm wird geladen")
                If abfrage = MsgBoxResult.No Then

                Else
                    DateiSpeichernMenue.PerformClick()
                End If
            Else

                'lösche und überschreibe alte T-dateien '
                ' gesamtes alte projekt rausnehmen für daten'

                ' generalausfäumung projekt
                'freistellen der alten kopien

                Dim altdateisuche As Object
                Dim tempname As Object
                Dim zusatz As Object
                Dim pfadzusatz As Object
                Dim zusatzname As Object
                Dim ges As Object
                pfadzusatz = 0
                ' Old working copies of the current project are removed only when Projektspeichern
                ' is not 1. Dir is called again with the pattern after each Kill rather than
                ' continuing the search, and the loop ends once nothing matches.
                zusatz = installationspfad + "\projects\"
                tempname = projektname
                zusatzname = "*.ALK?T"
                ges = zusatz + tempname + zusatzname
                altdateisuche = Dir(ges, FileAttribute.Normal)
                While altdateisuche <> ""
                    Kill(zusatz + altdateisuche)
                    altdateisuche = Dir(ges, FileAttribute.Normal)
                End While

            End If


            Dim temp As Object
            temp = ""
            projektnamenfeststellen(OpenFileDialog1.FileName, temp)
            projektname = temp

            ' kopierfunktion alt in t

            datei = installationspfad + "\projects\" + projektname + "*.ALK?"
            Dim dateisuche As Object
            dateisuche = Dir(datei, FileAttribute.Normal)
            Dim nam As Object
            nam = ""
            While dateisuche <> ""
                nam = dateisuche + "T"
                File.Copy(installationspfad + "\projects\" + dateisuche, installationspfad + "\projects\" + nam, True)
                dateisuche = Dir()
            End While

            ' --------
            boxenloeschen()        'im load'


            ' Reading here repeats the layout and rules of AutostartLaden.
            Datenname = installationspfad + "\projects\" + projektname + ".ALKMT"    'projektdatei eventuelle neuladefunktion'


            Try
                Dim sr As StreamReader = New StreamReader(Datenname)         'öffnet Eingabekanal'
                subzaehler = Val(sr.ReadLine())                              'lesen der Projektdatei

                ReDim Preserve subtext(subzaehler)    'vergrößert'
                Dim textzeile As String               'araytext in subtext'
                textzeile = ""

                If subzaehler > 0 Then
                    For i = 1 To subzaehler               'vertraue ich zum auslesen der mod. in Subform'
                        textzeile = sr.ReadLine()
                        ComboBox1.Items.Add(textzeile)
                        cbsubwahl.Items.Add(textzeile)
                        cbObjektBereich.Items.Add(textzeile)
                    Next
                Else
                    subzaehler = 0
                End If

                objzaehler = Val(sr.ReadLine())
                ReDim Preserve objname(objzaehler)
                ReDim Preserve objtyp(objzaehler)
                ReDim Preserve objbereich(objzaehler)
                ReDim Preserve objid(objzaehler)
                Dim objtextzeile As String
                objtextzeile = ""
                If objzaehler > 0 Then
                    For i = 1 To objzaehler
                        objtextzeile = sr.ReadLine()
                        objname(i) = objtextzeile
                        objtextzeile = sr.ReadLine()
                        objtyp(i) = objtextzeile
                        objtextzeile = sr.ReadLine()
                        objbereich(i) = objtextzeile
                    Next
                Else
                    objzaehler = 0
                End If

                sr.Close()                                                   'schließen'
            Catch ex As Exception
            End Try

            ' lesen der objektniveau matrix'
            Try
                Dim Datenname1 As String
                Dim Datename1 As System.IO.StreamReader
                Datenname1 = installationspfad + "\projects\" + projektname + "-0.ALKPT"
                Datename1 = New StreamReader(Datenname1)
                If Datename1 Is Nothing Then

                Else

                    Dim stornoelm As Object
                    stornoelm = ""
                    ' Stornomarkierung wieder laden programmabhängig

                    stornoelm = Datename1.ReadLine()   'störsymbol

                    elmstorno = Val(stornoelm)

                    subtext(0) = Datename1.ReadLine  'objektniveau'
                    elementanzahl = Val(Datename1.ReadLine())    'zähler für Elemente'


                    anweisungszaehler = Val(Datename1.ReadLine()) 'lesen der Textzeile'


                    fragenzaehler = Val(Datename1.ReadLine())           'fragenzähler'

                    prgsubzaehler = Val(Datename1.ReadLine())
                    schleifenzaehler = Val(Datename1.ReadLine())


                    ReDim elementzeile(elementanzahl)                'dimensionierung erhöhen'
                    ReDim elementspalte(elementanzahl)
                    ReDim elementtyp(elementanzahl)           'elementtypbezeichnung'
                    ReDim elementstorno(elementanzahl)        'elementstornobezeichnung'

                    Dim elemzaehlvar As Object
                    Do
                        elemzaehlvar = Val(Datename1.ReadLine())
                        elementzeile(elemzaehlvar) = Val(Datename1.ReadLine())            'lesen aller matrixelemente daten '
                        elementspalte(elemzaehlvar) = Val(Datename1.ReadLine())
                        elementtyp(elemzaehlvar) = Val(Datename1.ReadLine())
                        elementstorno(elemzaehlvar) = 0
                        If Datename1.EndOfStream Then Datename1.Close() : Throw New EndOfStreamException()

                    Loop Until elemzaehlvar = elementanzahl

                    endezeile = Val(Datename1.ReadLine)          'endzeile
                    endespalte = Val(Datename1.ReadLine)         'endspalte'

                    prgzeilenanzahl = Val(Datename1.ReadLine)
                    'prgtabelle
                    ReDim prgtabelle(prgzeilenanzahl, 5)        'dimensionierung der prgtabelle aus datei wieder einlesen'

                    Dim ga As Object
                    For ga = 1 To prgzeilenanzahl
                        prgtabelle(ga, 1) = Datename1.ReadLine
                        prgtabelle(ga, 2) = Datename1.ReadLine
                        prgtabelle(ga, 3) = Datename1.ReadLine
                        prgtabelle(ga, 4) = Datename1.ReadLine
                        prgtabelle(ga, 5) = Datename1.ReadLine

                    Next ga
                    Datename1.Close()

                End If
            Catch ex As EndOfStreamException
                ' A chart file cut short gives the default chart, whose boxes are built below.
                Call initialisieren()
                Call boxenloeschen()
            Catch ex As Exception
            End Try

            ' These run even if both reads failed, because the exceptions are swallowed above.
            Call initialboxen()
            Call boxenordnen()

            Call Boxenzeigen()
            Call matrixaufbau()
        End If
    End Sub

End Class
