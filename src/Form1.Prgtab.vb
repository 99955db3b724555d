' Keeps the form's program table prgtabelle, whose rows are found by linear search on the element
' number in column 1 through Val. Column 2 holds a type name, column 3 the next line's number,
' column 4 a reference and column 5 a counter value. The routines retype a row, remove a row and
' close the gap, set the reference of matching rows, and report missing element numbers, all
' sharing the row count prgzeilenanzahl.
Option Explicit
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ' ====================================================================
    Private Sub prgtabaendern(ByVal tauschelement, ByVal tauschtyp, ByVal wievielte)
        Dim izaehl2
        Dim ibear
        Dim inummer
        Dim ityp
        inummer = Val(tauschelement)
        For izaehl2 = 1 To prgzeilenanzahl Step 1
            ' verarbeite alle bis hoechste Zeile
            ityp = prgtabelle(izaehl2, 1)
            ityp = Val(ityp)
            ' Only the first matching row changes, because the Exit For below leaves the loop
            ' whatever the type code.
            If inummer = ityp Then
                ' Each type code writes its name into column 2 and its own counter into column 5;
                ' any code other than 1, 2, 3, 12, 28 or 99 leaves the row unchanged.
                If tauschtyp = 1 Then 'anweisung
                    prgtabelle(izaehl2, 2) = "ANWEISUNG"
                    prgtabelle(izaehl2, 5) = anweisungszaehler
                End If
                If tauschtyp = 2 Then 'Frage Start
                    prgtabelle(izaehl2, 2) = "FRAGE-START"
                    prgtabelle(izaehl2, 5) = fragenzaehler
                End If
                If tauschtyp = 3 Then 'Schleife
                    prgtabelle(izaehl2, 2) = "SCHLEIFE"
                    prgtabelle(izaehl2, 5) = schleifenzaehler
                End If
                If tauschtyp = 12 Then ' Frage ende
                    prgtabelle(izaehl2, 2) = "FRAGE-ENDE"
                    prgtabelle(izaehl2, 5) = fragenzaehler
                End If
                If tauschtyp = 28 Then 'sub
                    prgtabelle(izaehl2, 2) = "SUB"
                    prgtabelle(izaehl2, 5) = prgsubzaehler
                End If
                ' Storno renames the row but keeps its column 5 value.
                If tauschtyp = 99 Then 'storno
                    prgtabelle(izaehl2, 2) = "STORNO"
                End If
                Exit For
            End If
        Next
    End Sub
    ' ====================================================================
    Private Sub prgtabloeschen(ByVal melm)
        Dim izaehl, izaehl2
        Dim ibelm, abelm
        abelm = Val(melm)
        For izaehl = 1 To prgzeilenanzahl Step 1
            ' suchen
            ibelm = prgtabelle(izaehl, 1)
            ibelm = Val(ibelm)
            If abelm = ibelm Then
                'gefunden verdichten
                For izaehl2 = izaehl + 1 To prgzeilenanzahl Step 1
                    ' Later rows move up one place, so with rows 5, 7, 9 and element 7 removed
                    ' they read 5, 9, 9, and the lowered count drops the last copy.
                    prgtabelle(izaehl2 - 1, 1) = prgtabelle(izaehl2, 1)
                    prgtabelle(izaehl2 - 1, 2) = prgtabelle(izaehl2, 2)
                    prgtabelle(izaehl2 - 1, 3) = prgtabelle(izaehl2, 3)
                    prgtabelle(izaehl2 - 1, 4) = prgtabelle(izaehl2, 4)
                    prgtabelle(izaehl2 - 1, 5) = prgtabelle(izaehl2, 5)
                Next
                ' The found row now holds the former next line, so the previous row's column 3 is
                ' pointed at that line's number, closing the chain around the removed one; after
                ' the last row it is 0.
                prgtabelle(izaehl - 1, 3) = IIf(izaehl < prgzeilenanzahl, prgtabelle(izaehl, 1), 0)
                Exit For
            End If
        Next
        prgzeilenanzahl = prgzeilenanzahl - 1
    End Sub
    ' ========================================================
    ' kopf reparieren nach tabelle loeschen
    Private Sub prgtabkopfreparieren(ByVal kopfelement, ByVal verweis)
        Dim izaehl
        Dim ibelm, abelm
        Dim kopfzeile
        kopfzeile = 0
        ' The head element is compared as given, while column 1 goes through Val.
        kopfzeile = kopfelement
        For izaehl = 1 To prgzeilenanzahl Step 1
            ' suchen
            ibelm = prgtabelle(izaehl, 1)
            ibelm = Val(ibelm)
            ' With no Exit For here, every row carrying this number gets the new reference.
            If kopfzeile = ibelm Then
                'gefunden Verweis aendern
                prgtabelle(izaehl, 4) = verweis
            End If

        Next
    End Sub
    ' ========================================================
    ' tabelle ist fehlerhaft
    Private Sub prgtabpruefen()
        Dim izaehl1, izaehl2
        Dim gefunden
        ' Each number from 1 to elementanzahl is searched in the first elementanzahl rows, and
        ' every missing number shows its own message.
        For izaehl1 = 1 To elementanzahl Step 1
            gefunden = 0
            For izaehl2 = 1 To elementanzahl Step 1
                If izaehl1 = prgtabelle(izaehl2, 1) Then
                    gefunden = 1
                    Exit For
                End If
            Next
            If gefunden = 0 Then
                MessageBox.Show("Programmzeile fuer " & Str(izaehl1) & " fehlt")
            End If
        Next

    End Sub
End Class
