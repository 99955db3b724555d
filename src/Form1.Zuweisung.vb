' Carries out one assignment step of an interpreted script: it reads a value from the second
' parameter and stores it into the target named by the first. It relies on shared parser state
' (runparamzahl, runparam, runparamwert) already being filled for the current line. The source
' value is fully resolved into x before the target is touched, so both sides may name the same
' variable or property. Object properties are checked against the object list, the cbObjektart
' type list and the OBJBIBVAR table before any control is accessed. With Option Strict Off, the
' Object-typed values can be converted implicitly at run time when assigned, for example to Width.
Option Strict Off

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Problems are reported through Fehlerlisteneintrag, and the sub then exits without assigning
    ''' anything.
    ''' </summary>
    Private Sub runZUWEISUNG(ByVal zeilennummer)
        If runparamzahl <> 2 Then
            Fehlerlisteneintrag("Must be exactly 2 parameters")
            Exit Sub
        End If

        ' Each parameter's kind must be one of the five names. All five comparisons are evaluated
        ' because the code uses And rather than AndAlso.
        If runparam(1) <> "OBJVAR" And runparam(1) <> "VAR" And runparam(1) <> "TXT" And runparam(1) <> "NUM" And runparam(1) <> "REF" Then
            Fehlerlisteneintrag("1. Parameter has no valid type")
            Exit Sub
        End If

        If runparam(2) <> "OBJVAR" And runparam(2) <> "VAR" And runparam(2) <> "TXT" And runparam(2) <> "NUM" And runparam(2) <> "REF" Then
            Fehlerlisteneintrag("2. Parameter has no valid type")
            Exit Sub
        End If


        Dim i, j, o, p, k, l As Object
        ' x starts as an empty string. A property or reference form that the source branch does
        ' not read leaves x unchanged, and that value is what gets assigned.
        o = 0 : p = 0 : k = 0 : l = 0 : i = "" : j = ""
        Dim n, e, m As String
        Dim g, h As Object
        m = "" : n = "" : e = "" : Dim x As Object = ""
        Dim r, variablenname, objektnummer As Object
        Dim v, w As Object

        Select Case runparam(2)
            Case "OBJVAR"

                ' The value is split at the first dot. For "Button1.Text" the dot is at 8 and the
                ' length is 12, so v is "Button1" and w is Mid(..., 9, 4), which is "Text".
                Dim punktstelle = InStr(runparamwert(2), ".")
                v = Mid(runparamwert(2), 1, punktstelle - 1)
                w = Mid(runparamwert(2), punktstelle + 1, Len(runparamwert(2)) - punktstelle)
                Dim Index As Integer = 0
                ' The first object whose name matches supplies its type name in p. Index stays 0
                ' if none matches, which ends the command with an error.
                For g = 1 To objzaehler
                    If objname(g) = v Then
                        p = objtyp(g)
                        Index = g
                        Exit For
                    End If
                Next
                If Index = 0 Then
                    Fehlerlisteneintrag("Object 1 not valid!")
                    Exit Sub
                End If
                ' l is the 1-based position of the type name in cbObjektart. If the type is the
                ' third item, l becomes 3.
                For g = 0 To cbObjektart.Items.Count - 1
                    If p = cbObjektart.Items(g) Then
                        l = g + 1
                        Exit For
                    End If
                Next
                Dim gueltigeeigenschaft As String = ""
                Dim typnummer As Double = 0
                Dim eigenschaft As String = ""
                ' OBJBIBVAR rows 1 to 99 list the allowed type-property pairs. Column 1 is passed
                ' through Val and must equal l, and column 2 must equal the property name exactly,
                ' so a property not listed for that type is rejected.
                For r = 1 To 99
                    typnummer = Val(OBJBIBVAR(r, 1))
                    eigenschaft = OBJBIBVAR(r, 2)
                    If typnummer = l And eigenschaft = w Then
                        gueltigeeigenschaft = w
                        Exit For
                    End If
                Next
                If gueltigeeigenschaft = "" Then
                    Fehlerlisteneintrag("Parameter Object 1 not valid!")
                    Exit Sub
                End If
                ' Only the branches that assign x actually read a property. Positionx and
                ' Positiony, and for controls also Width and Heigth, pass validation but read
                ' nothing.
                Select Case p
                    Case "Surface"
                        Select Case w
                            Case "Backcolor"
                                x = runfenster.BackColor
                            Case "Width"
                                x = runfenster.Width
                            Case "Heigth"
                                x = runfenster.Height
                            Case "Text"
                                x = runfenster.Text
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                    Case "Textbox"
                        Dim i2 As Integer = 0
                        ' The loop has no Exit For, so if several runtime controls share the name,
                        ' the last match gives i2.
                        For g = 1 To runboxzaehl
                            If runboxnam(g) = v Then i2 = g
                        Next
                        Select Case w
                            Case "Text"
                                x = runbox(i2).Text
                            Case "Width"
                            Case "Heigth"
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                    Case "Label"
                        Dim i2 As Integer = 0
                        For g = 1 To runlabzaehl
                            If runlabnam(g) = v Then i2 = g
                        Next
                        Select Case w
                            Case "Text"
                                x = runlabel(i2).Text
                            Case "Width"
                            Case "Heigth"
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                    Case "Button"
                        Dim i2 As Integer = 0
                        For g = 1 To runbutzaehl
                            If runbutnam(g) = v Then i2 = g
                        Next
                        Select Case w
                            Case "Text"
                                x = runbutton(i2).Text
                            Case "Width"
                            Case "Heigth"
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                End Select

            Case "VAR"
                ' Variables are stored under scope-qualified names. At top level (aktuellessub =
                ' 0) "count" becomes "global.count". Inside a sub it is prefixed with that sub's
                ' ComboBox1 item text, for example "Main.count".
                Dim varindex As Integer = 0
                Dim variablenbereich As String = "global"
                If aktuellessub > 0 Then variablenbereich = ComboBox1.Items(aktuellessub)
                variablenname = variablenbereich + "." + runparamwert(2)
                ' The plain name must first appear in the object list with type "Variable". Only
                ' then is runvarnam searched for the qualified name. If either lookup fails, x
                ' keeps its initial value.
                For g = 1 To objzaehler
                    If objname(g) = runparamwert(2) And objtyp(g) = "Variable" Then
                        objektnummer = g
                        For h = 1 To runvarzaehl
                            If variablenname = runvarnam(h) Then
                                varindex = h
                                x = runvar(varindex)
                                Exit For
                            End If
                        Next
                    End If
                Next
            ' Text and number literals are both taken as written. For NUM, any conversion happens
            ' later when the value is assigned to the target.
            Case "TXT"
                x = runparamwert(2)
            Case "NUM"
                x = runparamwert(2)

            Case "REF"
                Dim anfangszeichen As String
                ' A reference must start with "#" followed by a line number. For "#12", Val gives
                ' 12, and x takes the stored result zeilenergebnisse(12). Other forms leave x
                ' unchanged.
                anfangszeichen = Mid(runparamwert(2), 1, 1)
                If anfangszeichen = "#" Then
                    Dim verweistext As String
                    verweistext = Mid(runparamwert(2), 2, Len(runparamwert(2)) - 1)
                    Dim verweiszeile As Integer
                    verweiszeile = Val(verweistext)
                    x = zeilenergebnisse(verweiszeile)
                End If
        End Select


        ' Only OBJVAR and VAR have target branches here. TXT, NUM and REF pass the earlier type
        ' check as a first parameter, but nothing is written for them.
        Select Case runparam(1)
            Case "OBJVAR"

                ' The target is validated the same way as the source: split at the first dot, look
                ' up the object's type, find its cbObjektart position k, and confirm the property
                ' in OBJBIBVAR.
                Dim punktstelle = InStr(runparamwert(1), ".")
                n = Mid(runparamwert(1), 1, punktstelle - 1)
                m = Mid(runparamwert(1), punktstelle + 1, Len(runparamwert(1)) - punktstelle)
                Dim Index As Integer = 0
                For g = 1 To objzaehler
                    If objname(g) = n Then
                        o = objtyp(g)
                        Index = g
                        Exit For
                    End If
                Next
                If Index = 0 Then
                    Fehlerlisteneintrag("Object 1 not valid!")
                    Exit Sub
                End If
                For g = 0 To cbObjektart.Items.Count - 1
                    If o = cbObjektart.Items(g) Then
                        k = g + 1
                        Exit For
                    End If
                Next
                Dim gueltigeeigenschaft As String = ""
                Dim typnummer As Double = 0
                Dim eigenschaft As String = ""
                For r = 1 To 99
                    typnummer = Val(OBJBIBVAR(r, 1))
                    eigenschaft = OBJBIBVAR(r, 2)
                    If typnummer = k And eigenschaft = m Then
                        gueltigeeigenschaft = m
                        Exit For
                    End If
                Next
                If gueltigeeigenschaft = "" Then
                    Fehlerlisteneintrag("Parameter Object 1 not valid!")
                    Exit Sub
                End If
                ' i2 is declared once and reset to 0 in each control branch before that branch's
                ' name search.
                Dim i2 As Integer = 0
                Select Case o
                    Case "Surface"
                        Select Case m
                            Case "Backcolor"
                                ' Because x is Object and Option Strict is off, these assignments
                                ' convert at run time. The string "200" assigned to Width becomes
                                ' 200, while a value that cannot convert raises an exception here.
                                runfenster.BackColor = x
                            Case "Width"
                                runfenster.Width = x
                            Case "Heigth"
                                runfenster.Height = x
                            Case "Text"
                                runfenster.Text = x
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                    Case "Textbox"
                        i2 = 0
                        For g = 1 To runboxzaehl
                            ' As on the source side, the last control with a matching name is the
                            ' one written to.
                            If runboxnam(g) = n Then i2 = g
                        Next
                        Select Case m
                            Case "Text"
                                runbox(i2).Text = x
                            Case "Width"
                            Case "Heigth"
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                    Case "Label"
                        i2 = 0
                        For g = 1 To runlabzaehl
                            If runlabnam(g) = n Then i2 = g
                        Next
                        Select Case m
                            Case "Text"
                                runlabel(i2).Text = x
                            Case "Width"
                            Case "Heigth"
                            Case "Positionx"
                            Case "Positiony"
                        End Select
                    Case "Button"
                        i2 = 0
                        For g = 1 To runbutzaehl
                            If runbutnam(g) = n Then i2 = g
                        Next
                        Select Case m
                            Case "Text"
                                runbutton(i2).Text = x
                            Case "Width"
                            Case "Heigth"
                            Case "Positionx"
                            Case "Positiony"
                        End Select

                End Select

            Case "VAR"
                Dim varindex As Integer = 0
                Dim variablenbereich As String = "global"
                If aktuellessub > 0 Then variablenbereich = ComboBox1.Items(aktuellessub)
                variablenname = variablenbereich + "." + runparamwert(1)
                ' The target variable must already exist both in the object list, with type
                ' "Variable", and in runvarnam under its scope-qualified name. Otherwise the
                ' assignment silently does nothing.
                For g = 1 To objzaehler
                    If objname(g) = runparamwert(1) And objtyp(g) = "Variable" Then
                        objektnummer = g
                        For h = 1 To runvarzaehl
                            If variablenname = runvarnam(h) Then
                                varindex = h
                                ' Only the first runvarnam entry with the qualified name is
                                ' updated.
                                runvar(varindex) = x
                                Exit For
                            End If
                        Next
                    End If
                Next
        End Select


    End Sub

End Class
