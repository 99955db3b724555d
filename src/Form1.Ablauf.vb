' Runs the drawn program one element per click of AblaufWeiter. It highlights the current element
' on Panel1 and shows its statements or condition on Panel2. The first click copies prgtabelle
' into abltab, keyed by element number, writes abltab to abltab.txt and highlights element 1. Each
' later click restores the image of the element being left, follows column 3 or 4 of abltab to the
' next element and handles that element by its type. Debugmodus (0, 1 or 2), the form-level
' debugelement and the Static locals sprung and anzuzeigendessub carry the run from click to
' click. AblaufStoppen ends the run at any step, and btDebugweiter forwards to AblaufWeiter.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '******* Deklaration der globalen Variablen *****
    'allgemein
    'fuer debugging (debugmodus mit 0=aus, 1=zeilenweise und 2=ablaufweise)
    'zur definition verschiedener boxen
    '********************************************


    Private Sub AblaufWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AblaufWeiter.Click
        ' Keeps its value between clicks. While it is zero or more, a click only selects that
        ' ComboBox1 entry and returns without stepping: first the part, then START, after which
        ' the run steps on.
        Static anzuzeigendessub As Object = -1
        ' sprung is the abltab column, 3 or 4, that the next step reads to find the following
        ' element. Because it is Static, each step sets it for the next click; it starts at 3.
        Static sprung As Object = 3
        Dim feld1, feld2, feld3, feld4, feld5 As Object
        Dim dateiname As String
        Dim teilnummer, elementnummer As Object
        Dim subnummer, summe As Object
        ' Worked case after a subroutine element with number 3: this click selects ComboBox1 index
        ' 3 and sets anzuzeigendessub to 0. The next click selects index 0 and sets it to -1. Only
        ' the third click steps again.
        If anzuzeigendessub >= 0 Then
            ComboBox1.SelectedIndex = anzuzeigendessub
            anzuzeigendessub = IIf(anzuzeigendessub > 0, 0, -1)
            Exit Sub
        End If
        ' After STOP (type 10) this click restores its normal image and ends the run.
        ' The following click starts again at element 1.
        If Debugmodus = 2 Then
            boxen(debugelement).Image = symbol(10).Image
            Boxenzeigen()
            Panel1.Refresh()
            ' Returning to 0 makes the next click take the start branch, which rebuilds abltab and
            ' rewrites abltab.txt.
            Debugmodus = 0
            Exit Sub
        End If
        ' Debugmodus 0 means no run is active, so this click starts one instead of stepping.
        If Debugmodus = 0 Then
            listlaufzeitfehler.Visible = True
            ' Objects and events are set up only while objektesindvereinbart is 0. AblaufStoppen
            ' sets it back to 0, so a new run after a stop sets them up again.
            If objektesindvereinbart = 0 Then
                objektevereinbaren()
                ereignissevereinbaren()
            End If
            ' Debugmodus 1 sends every later click to the stepping branch until a STOP element or
            ' AblaufStoppen.
            Debugmodus = 1
            debugelement = 1
            '*** aufbau der ablaufarbeitstabelle ***
            '    col 1: ausgabespaltenzaehler
            '    col 2: anweisungsweg
            '    col 3: funktionstyp
            '    col 4: laufvariable
            'angepasste erstellung der arbeitstabelle

            ReDim abltab(elementanzahl, 5)
            Dim zeilenelement As Object = 0
            ' Rows are placed by the element number in column 1, not by lw. For example, a
            ' prgtabelle row 2 whose column 1 holds 5 fills abltab row 5. Column 1 values must
            ' therefore lie within 0 to elementanzahl. The stepping code reads columns 3 and 4 as
            ' numbers of following elements.
            For lw = 1 To elementanzahl  'befullen der ausgabestpalte
                zeilenelement = prgtabelle(lw, 1)
                abltab(zeilenelement, 1) = prgtabelle(lw, 1)
                abltab(zeilenelement, 2) = prgtabelle(lw, 2)
                abltab(zeilenelement, 3) = prgtabelle(lw, 3)
                abltab(zeilenelement, 4) = prgtabelle(lw, 4)
                abltab(zeilenelement, 5) = prgtabelle(lw, 5)
            Next

            ''************************************************************************************
            Dim striche As String = "------------"
            ' OpenMode.Output creates or overwrites abltab.txt in the installation folder on every
            ' start, so the file shows the table of the latest run.
            FileOpen(1, installationspfad + "\abltab.txt", OpenMode.Output) ' Trommel oeffnen

            For lw = 1 To elementanzahl
                ' Each column becomes a field of up to 12 characters, padded on the right with
                ' dashes from striche. Str puts a leading space before positive numbers, so 7
                ' becomes " 7" followed by ten dashes. Column 2 is used without Str.
                feld1 = Str(abltab(lw, 1))
                feld1 += Mid(striche, 1, 12 - Len(feld1))
                feld2 = abltab(lw, 2)
                feld2 += Mid(striche, 1, 12 - Len(feld2))
                feld3 = Str(abltab(lw, 3))
                feld3 += Mid(striche, 1, 12 - Len(feld3))
                feld4 = Str(abltab(lw, 4))
                feld4 += Mid(striche, 1, 12 - Len(feld4))
                feld5 = Str(abltab(lw, 5))
                feld5 += Mid(striche, 1, 12 - Len(feld5))
                '**********************************************************
                summe = feld1 + feld2 + feld3 + feld4 + feld5
                ' WriteLine writes the joined string in quotes, one line per abltab row from 1 to
                ' elementanzahl.
                WriteLine(1, summe)
            Next
            FileClose(1) ' close trommel
            '*************************************************************************************


            '**********************************************
            Select Case elementtyp(debugelement)
                'die taste hat noch funktionstyp 1, also wird an einer 1 hochgefetzt
                Case 1
                    ' The highlighted image of a type is symbol(100 + type), so type 28 gets
                    ' symbol(128). Types not listed keep their current image.
                    boxen(debugelement).Image = symbol(101).Image
                Case 15
                    boxen(debugelement).Image = symbol(115).Image
                Case 2
                    boxen(debugelement).Image = symbol(102).Image
                Case 3
                    boxen(debugelement).Image = symbol(103).Image
                Case 4
                    boxen(debugelement).Image = symbol(104).Image
                Case 9
                    boxen(debugelement).Image = symbol(109).Image
                Case 10
                    boxen(debugelement).Image = symbol(110).Image
                Case 16
                    boxen(debugelement).Image = symbol(116).Image
                Case 11
                    boxen(debugelement).Image = symbol(111).Image
                Case 17
                    boxen(debugelement).Image = symbol(117).Image
                Case 18
                    boxen(debugelement).Image = symbol(118).Image
                Case 12
                    boxen(debugelement).Image = symbol(112).Image
                Case 13
                    boxen(debugelement).Image = symbol(113).Image
                Case 28
                    boxen(debugelement).Image = symbol(128).Image
            End Select


            '***********************************************

        Else
            'löschen aller boxen/überschriften
            For lw = 1 To anzbox
                ' Removes the boxes built for the previous element, so anzbox must still hold the
                ' number of boxes that step added.
                Panel2.Controls.Remove(defbox(lw))
                Panel2.Controls.Remove(boxueberschrift(lw))
            Next
            ' The condition and subroutine controls are hidden before every step and shown again
            ' below only for types 2, 4 and 28.
            tbBedingung1.Visible = False
            tbBedingung2.Visible = False
            cbVergleich.Visible = False
            btBedingung1.Visible = False
            btBedingung2.Visible = False
            ltruefalse.Visible = False
            cbsubwahl.Visible = False
            btsubanzeigen.Visible = False

            Select Case elementtyp(debugelement)
                'die taste hat noch funktionstyp 1, also wird an einer 1 hochgefetzt
                Case 1
                    ' Restores the normal image, symbol(type), of the element being left, before
                    ' debugelement moves on.
                    boxen(debugelement).Image = symbol(1).Image
                Case 15
                    boxen(debugelement).Image = symbol(15).Image
                Case 2
                    boxen(debugelement).Image = symbol(2).Image
                Case 3
                    boxen(debugelement).Image = symbol(3).Image
                Case 4
                    boxen(debugelement).Image = symbol(4).Image
                Case 9
                    boxen(debugelement).Image = symbol(9).Image
                Case 10
                    boxen(debugelement).Image = symbol(10).Image
                Case 16
                    boxen(debugelement).Image = symbol(16).Image
                Case 11
                    boxen(debugelement).Image = symbol(11).Image
                Case 17
                    boxen(debugelement).Image = symbol(17).Image
                Case 18
                    boxen(debugelement).Image = symbol(18).Image
                Case 12
                    boxen(debugelement).Image = symbol(12).Image
                Case 13
                    boxen(debugelement).Image = symbol(13).Image
                Case 28
                    boxen(debugelement).Image = symbol(28).Image
            End Select


            ' Column sprung of abltab holds the number of the next element, so this line is the
            ' actual step. sprung was set to 3 or 4 by the previous step.
            debugelement = abltab(debugelement, sprung)
            Select Case elementtyp(debugelement)
                'die taste hat noch funktionstyp 1, also wird an einer 1 hochgefetzt
                Case 1
                    sprung = 3
                    boxen(debugelement).Image = symbol(101).Image
                    ' The statement file name joins project, selected ComboBox1 index and element
                    ' number. For example, project demo with index 0 and element 7 gives
                    ' projects\demo-0-7.ALKAT under installationspfad.
                    dateiname = installationspfad + "\projects\" + projektname
                    teilnummer = Trim(Str(ComboBox1.SelectedIndex))
                    elementnummer = Trim(Str(debugelement))
                    dateiname = dateiname & ("-" + teilnummer + "-" + elementnummer + "." + "ALKAT")
                    ' With a saved file its statements are loaded and run at once. Without one, 20
                    ' empty boxes are built and shown, and anzbox = 20 lets the next step remove
                    ' them again.
                    If File.Exists(dateiname) Then
                        Call alkaladen(dateiname)
                        Call anweisungenabarbeiten()
                    Else
                        anzbox = 20
                        Call boxeninitialisieren()
                        Call hilfstabaufbau()
                        Call boxenaufbau()
                        Panel2.Refresh()
                    End If
                Case 15
                    sprung = 3
                    boxen(debugelement).Image = symbol(115).Image
                Case 2
                    sprung = 3
                    boxen(debugelement).Image = symbol(102).Image
                    dateiname = installationspfad + "\projects\" + projektname
                    teilnummer = Trim(Str(ComboBox1.SelectedIndex))
                    elementnummer = Trim(Str(debugelement))
                    dateiname = dateiname & ("-" + teilnummer + "-" + elementnummer + "." + "ALKBT")

                    ' schalterrl is cleared before the condition is evaluated. If
                    ' bedingungenabarbeiten leaves it at 0, the next click follows column 4
                    ' instead of 3.
                    If File.Exists(dateiname) Then
                        schalterrl = 0
                        Call bedingungladen(dateiname)
                        Call bedingungenabarbeiten()
                        If schalterrl = 0 Then
                            sprung = 4
                        End If
                    Else
                        tbBedingung1.Text = ""
                        tbBedingung2.Text = ""
                        ' Without a saved condition sprung stays 3, so the next step follows column
                        ' 3.
                        cbVergleich.SelectedIndex = 1
                    End If

                    ' The condition controls are shown whether or not a condition file was found.
                    tbBedingung1.Visible = True
                    tbBedingung2.Visible = True
                    cbVergleich.Visible = True
                    btBedingung1.Visible = True
                    btBedingung2.Visible = True
                    ltruefalse.Visible = True
                Case 3
                    sprung = 3
                    boxen(debugelement).Image = symbol(103).Image
                Case 4
                    sprung = 3
                    boxen(debugelement).Image = symbol(104).Image
                    dateiname = installationspfad + "\projects\" + projektname
                    teilnummer = Trim(Str(ComboBox1.SelectedIndex))
                    elementnummer = Trim(Str(debugelement))
                    dateiname = dateiname & ("-" + teilnummer + "-" + elementnummer + "." + "ALKBT")
                    ' Type 4 uses the same .ALKBT naming and the same choice between column 3 and
                    ' column 4 as type 2.
                    If File.Exists(dateiname) Then
                        schalterrl = 0
                        Call bedingungladen(dateiname)
                        Call bedingungenabarbeiten()
                        If schalterrl = 0 Then
                            sprung = 4
                        End If
                    Else
                        tbBedingung1.Text = ""
                        tbBedingung2.Text = ""
                        cbVergleich.SelectedIndex = 1
                    End If
                    tbBedingung1.Visible = True
                    tbBedingung2.Visible = True
                    cbVergleich.Visible = True
                    btBedingung1.Visible = True
                    btBedingung2.Visible = True
                    ltruefalse.Visible = True
                Case 9
                    sprung = 3
                    boxen(debugelement).Image = symbol(109).Image
                Case 10
                    sprung = 3
                    boxen(debugelement).Image = symbol(110).Image
                Case 16
                    sprung = 3
                    boxen(debugelement).Image = symbol(116).Image
                Case 11
                    sprung = 3
                    boxen(debugelement).Image = symbol(111).Image
                Case 17
                    sprung = 3
                    boxen(debugelement).Image = symbol(117).Image
                Case 18
                    sprung = 3
                    boxen(debugelement).Image = symbol(118).Image
                Case 12
                    sprung = 3
                    boxen(debugelement).Image = symbol(112).Image
                Case 13
                    sprung = 3
                    boxen(debugelement).Image = symbol(113).Image
                Case 28
                    sprung = 3
                    boxen(debugelement).Image = symbol(128).Image


                    ' Clearing the selection first means the next assignment always changes the
                    ' index, even when the same subroutine was chosen last time.
                    cbsubwahl.SelectedIndex = -1
                    subnummer = 0
                    ' For this type, column 4 of abltab holds the 1-based subroutine number rather
                    ' than a following element. A value of 0 gives cbsubwahl index -1, which is no
                    ' selection.
                    subnummer = abltab(debugelement, 4)
                    cbsubwahl.SelectedIndex = subnummer - 1
                    ' anzuzeigendessub gets the 1-based number, so ComboBox1 later receives
                    ' subnummer while cbsubwahl received subnummer - 1. For example, column 4 = 3
                    ' gives cbsubwahl index 2 and ComboBox1 index 3.
                    anzuzeigendessub = subnummer
                    cbsubwahl.Visible = True
                    btsubanzeigen.Visible = True

            End Select
        End If
        ' Redraws all elements so the new highlight appears on Panel1.
        Boxenzeigen()
        Panel1.Refresh()
        ' For STOP (type 10) the next click goes through the Debugmodus = 2 branch and ends the
        ' run.
        If elementtyp(debugelement) = 10 Then
            Debugmodus = 2    ' im modus "comment" warten bis alle boxen gelöscht sind
        End If
    End Sub


    Private Sub AblaufStoppen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AblaufStoppen.Click
        ' Stopping at any step restores the normal image of the current element, using the same
        ' type-to-symbol mapping as stepping.
        Select Case elementtyp(debugelement)
            'die taste hat noch funktionstyp 1, also wird an einer 1 hochgefetzt
            Case 1
                boxen(debugelement).Image = symbol(1).Image
            Case 15
                boxen(debugelement).Image = symbol(15).Image
            Case 2
                boxen(debugelement).Image = symbol(2).Image
            Case 3
                boxen(debugelement).Image = symbol(3).Image
            Case 4
                boxen(debugelement).Image = symbol(4).Image
            Case 9
                boxen(debugelement).Image = symbol(9).Image
            Case 10
                boxen(debugelement).Image = symbol(10).Image
            Case 16
                boxen(debugelement).Image = symbol(16).Image
            Case 11
                boxen(debugelement).Image = symbol(11).Image
            Case 17
                boxen(debugelement).Image = symbol(17).Image
            Case 18
                boxen(debugelement).Image = symbol(18).Image
            Case 12
                boxen(debugelement).Image = symbol(12).Image
            Case 13
                boxen(debugelement).Image = symbol(13).Image
            Case 28
                boxen(debugelement).Image = symbol(28).Image
        End Select


        ' Debugmodus 0 makes the next AblaufWeiter click start a fresh run at element 1. Clearing
        ' objektesindvereinbart makes that start set up objects and events again. The Static
        ' locals of AblaufWeiter_Click are not reset here.
        Debugmodus = 0
        Boxenzeigen()
        Panel1.Refresh()
        objektesindvereinbart = 0
    End Sub
    Private Sub btDebugweiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Raises the Click of AblaufWeiter so both buttons share one stepping path. PerformClick
        ' does nothing when AblaufWeiter cannot be selected, for example when it is disabled or
        ' hidden.
        AblaufWeiter.PerformClick()
    End Sub
End Class
