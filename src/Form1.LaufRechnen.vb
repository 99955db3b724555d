Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' und in bestimmten subs kein run mehr ausgeführt werden soll (wegen eines runlaufzeitfehlers)
    ''' <summary>
    ''' Reads the current block's condition from its file and sets schalterrl to 1 when it holds; it
    ''' never resets the flag to 0.
    ''' </summary>
    Private Sub bedingungenabarbeiten()
        listlaufzeitfehler.Width = 100
        Panel3.Controls.Add(listlaufzeitfehler)
        Dim elementnummer As Object
        Dim arbeitspfad As String = installationspfad + "\projects\" + projektname
        Dim teilnummer As Object
        teilnummer = Trim(Str(ComboBox1.SelectedIndex))
        elementnummer = Trim(Str(debugelement))
        ' Index 2 and element 5 give ...\projects\<project>-2-5.ALKBT.
        arbeitspfad = arbeitspfad & "-" + teilnummer + "-" + elementnummer + "." + "ALKBT"
        Dim bedvariable = ""
        Dim bedwert2 = ""
        Dim bedvergleich = ""

        Try
            ' File lines in order: left operand, comparison code, right operand.
            Dim fs As New IO.StreamReader(arbeitspfad)
            bedvariable = fs.ReadLine
            bedvergleich = fs.ReadLine
            bedwert2 = fs.ReadLine

            fs.Close()

        Catch ex As Exception
            ' A missing or unreadable file is only listed; evaluation goes on with empty operands.
            Call Fehlerlisteneintrag("Parameter missing!")
        End Try
        Dim bedvariableinhalt As Double = 0
        Dim bwert2 As Double = 0
        ' Only values Val reads as other than zero count as numbers. Anything else is looked up as
        ' a variable of the current sub, or of "global" when aktuellessub is 0. An unknown name
        ' stays 0.
        If Val(bedvariable) <> 0 Then 'Prüfen ob die Variable eine Zahl ist
            bedvariableinhalt = Val(bedvariable)
        Else
            Dim variablenbereich As Object
            variablenbereich = "global"
            If aktuellessub > 0 Then
                variablenbereich = ComboBox1.Items(aktuellessub)
            End If
            bedvariable = variablenbereich + "." + bedvariable
            ' runvarnam and runvar share the same 1-based index.
            For zaehl = 1 To runvarzaehl
                If runvarnam(zaehl) = bedvariable Then
                    bedvariableinhalt = runvar(zaehl)
                    Exit For
                End If
            Next zaehl
        End If
        ' Same rule as for the left operand.
        If Val(bedwert2) <> 0 Then
            bwert2 = Val(bedwert2)
        Else
            Dim variablenbereich As Object
            variablenbereich = "global"
            If aktuellessub > 0 Then
                variablenbereich = ComboBox1.Items(aktuellessub)
            End If
            bedwert2 = variablenbereich + "." + bedwert2

            For zaehl = 1 To runvarzaehl
                If runvarnam(zaehl) = bedwert2 Then
                    bwert2 = runvar(zaehl)
                    Exit For
                End If
            Next zaehl
        End If

        Dim bedingungstyp = Val(bedvergleich)
        ' Codes 0 to 5 mean >, >=, <, <=, =, <>, and Val reads a missing code as 0. Any other code
        ' leaves the flag untouched.
        Select Case bedingungstyp
            Case 0
                If bedvariableinhalt > bwert2 Then
                    schalterrl = 1
                End If
            Case 1
                If bedvariableinhalt >= bwert2 Then
                    schalterrl = 1
                End If
            Case 2
                If bedvariableinhalt < bwert2 Then
                    schalterrl = 1
                End If
            Case 3
                If bedvariableinhalt <= bwert2 Then
                    schalterrl = 1
                End If
            Case 4
                If bedvariableinhalt = bwert2 Then
                    schalterrl = 1
                End If
            Case 5
                If bedvariableinhalt <> bwert2 Then
                    schalterrl = 1
                End If
        End Select


    End Sub
    Private Sub runSUBTRAHIERE(ByVal zeilennummer)
        ' Sized runparamzahl+1 because parameters are counted from 1.
        Dim subvarParamPos(runparamzahl) As Object ' Enthält die Position im Variablenarray des nten Parameters
        Dim subvarParamVorhanden(runparamzahl) As Object ' zeigt an, ob der Parameter in der zeile vorhanden ist
        ' 0 wenn nicht vorhanden, 1 variable, 2 = direkter Wert
        Dim subvarparamanfangszahl(Val(runparamzahl)) As Object ' enthält den Anfangswert im Fall, dass das Ergebnis einer vorherigen
        ' Zeile gemeint ist.
        Dim variablenbereich As Object
        variablenbereich = "global"
        If aktuellessub > 0 Then
            variablenbereich = ComboBox1.Items(aktuellessub)
        End If
        Dim _praefix = variablenbereich + "."
        For valis = 1 To Val(runparamzahl)
            subvarParamVorhanden(valis) = 0

            For z = 1 To runvarzaehl
                If runvarnam(z) = _praefix + runparamwert(valis) Then
                    subvarParamPos(valis) = z
                    subvarParamVorhanden(valis) = 1 'Ein Übergabeparameter ist eine Variable
                    Exit For
                End If
            Next z
            ' "#n" names the stored result of line n; this is kind 3.
            If subvarParamVorhanden(valis) = 0 Then
                ' Der Parameter war keine Variable
                Dim anfangsbuchstabe As Object
                anfangsbuchstabe = Asc(Mid(runparamwert(valis), 1, 1))
                If anfangsbuchstabe = 35 Then
                    subvarParamVorhanden(valis) = 3
                    subvarparamanfangszahl(valis) = Val(Mid(runparamwert(valis), 2, Len(runparamwert(valis))))
                End If


            End If
            ' Only the first character is checked, so Val takes the leading number: "12ab" counts
            ' as 12.
            If subvarParamVorhanden(valis) = 0 Then
                ' Dass ist eine Zahl am Anfang der Rechnung steht. z. B.: 200 - Z * 3 - 4
                Dim anfangsbuchstabe As Object
                anfangsbuchstabe = Asc(Mid(runparamwert(valis), 1, 1))

                If anfangsbuchstabe > 57 Or anfangsbuchstabe < 48 Then
                    Call Fehlerlisteneintrag("The parameter " + runparamwert(valis) + " ist no variable and no valid number! It will be ignored!")
                    ' Leaving here keeps the line's earlier value in zeilenergebnisse.
                    Exit Sub
                Else
                    subvarParamVorhanden(valis) = 2


                End If

            End If
        Next valis
        Dim _ergebnis As Double = 0
        ' The first parameter seeds the result; only later ones are subtracted.
        If subvarParamVorhanden(1) = 1 Then
            _ergebnis = Val(runvar(subvarParamPos(1)))
        ElseIf subvarParamVorhanden(1) = 2 Then
            _ergebnis = Val(runparamwert(1))
        ElseIf subvarParamVorhanden(1) = 3 Then
            _ergebnis = Val(zeilenergebnisse(subvarparamanfangszahl(1)))
        End If
        For valis = 2 To Val(runparamzahl)
            If subvarParamVorhanden(valis) = 1 Then

                _ergebnis = _ergebnis - Val(runvar(subvarParamPos(valis)))
            ElseIf subvarParamVorhanden(valis) = 2 Then
                _ergebnis = _ergebnis - Val(runparamwert(valis))

            ElseIf subvarParamVorhanden(valis) = 3 Then
                _ergebnis = _ergebnis - Val(zeilenergebnisse(subvarparamanfangszahl(valis)))
            End If
        Next valis
        zeilenergebnisse(zeilennummer) = _ergebnis
    End Sub
    Private Sub runbuttonklick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Clicks are ignored while Debugmodus is non-zero.
        If Debugmodus <> 0 Then
            Exit Sub
        End If
        Dim knopf As Button = sender
        Dim teilname As Object
        ' Tag "Start" selects the entry "Start.Klick".
        teilname = knopf.Tag + ".Klick"
        ComboBox1.SelectedItem = teilname
    End Sub
    ''' <summary>
    ''' Sums all parameters into the line's result, with the same "#n" and leading-digit rules as
    ''' runSUBTRAHIERE.
    ''' </summary>
    Private Sub runADDIERE(ByVal Zeilennummer)
        Dim valinhalt As Object
        Dim subvarParamPos As Object
        Dim subvarGefunden As Object
        Dim _ergebnis As Double = 0
        valinhalt = 0
        subvarGefunden = 0
        Dim _praefix = "global."
        If aktuellessub > 0 Then _praefix = ComboBox1.Items(aktuellessub) + "."
        For subvarPosi = 1 To Val(runparamzahl)
            valinhalt = runparamwert(subvarPosi)
            subvarGefunden = 0
            For z = 1 To runvarzaehl
                ' As in runSUBTRAHIERE, the name is found with the sub or "global." prefix, or as
                ' written in full.
                If runvarnam(z) = runparamwert(subvarPosi) Or runvarnam(z) = _praefix + runparamwert(subvarPosi) Then
                    ' From here valinhalt holds the variable's index, not the parameter text.
                    valinhalt = z
                    subvarGefunden = 1
                    _ergebnis = _ergebnis + Val(runvar(valinhalt))
                    Exit For
                End If
            Next z

            If subvarGefunden = 0 Then
                Dim anfangsbuchstabe As Object
                anfangsbuchstabe = Asc(Mid(valinhalt, 1, 1))
                If anfangsbuchstabe = 35 Then
                    subvarGefunden = 3
                    subvarParamPos = Val(Mid(valinhalt, 2, Len(valinhalt)))
                    _ergebnis = _ergebnis + Val(zeilenergebnisse(subvarParamPos))

                End If
            End If
            If subvarGefunden = 0 Then
                Dim anfangsbuchstabe As Object
                anfangsbuchstabe = Asc(Mid(valinhalt, 1, 1))

                If anfangsbuchstabe > 57 Or anfangsbuchstabe < 48 Then
                    Call Fehlerlisteneintrag("The parameter " + CStr(valinhalt) + " ist no variable and no valid number! It will be ignored!")
                    ' The partial sum is dropped and the line keeps its earlier result.
                    Exit Sub
                Else
                    subvarGefunden = 2
                    _ergebnis = _ergebnis + Val(valinhalt)

                End If
            End If

        Next subvarPosi


        zeilenergebnisse(Zeilennummer) = _ergebnis
    End Sub

End Class
