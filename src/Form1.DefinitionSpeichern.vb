' Saves a subprogram element's row definitions to a text file and manages the grid of text boxes
' they are edited in. Parallel arrays indexed 1 to anzbox hold each box, its heading label, row,
' column, kind and storno flag. Kind 1 boxes show a row number, kind 2 boxes hold a row's formula
' and kind 3 boxes hold its parameters. Only boxes with storno 0 and non-empty text are saved. New
' rows are appended five boxes at a time, and picking a ListBox2 entry into a box of the last row
' appends the next row. Runtime error texts are kept newest first in listlaufzeitfehler.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '********************************************************************************************************************************************************************************
    '********************************************************************************************************************************************************************************
    '                                                           Kopfdefinitionen veraendern
    '***********************************************************************************************************************************************************************************
    '***********************************************************************************************************************************************************************************
    Private Sub definitionspeichern(typ, nummer)
        Dim datei As String = installationspfad + "\projects\" + projektname
        Dim subnummer
        Dim elementnummer
        Dim dateihandle As IO.StreamWriter
        subnummer = Trim(Str(aktuellessub))
        elementnummer = Trim(Str(nummer))
        ' The name joins project, current sub number and element number with hyphens and uses the
        ' type as extension; Str puts a leading space before positive numbers, hence Trim. Project
        ' demo, sub 3, element 7 and type def give ...\projects\demo-3-7.def.
        datei = datei & "-" + subnummer + "-" + elementnummer + "." + typ
        '************************************************************************************
        dateihandle = New IO.StreamWriter(datei)
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        Dim sumzeilen As Object = 0
        ' The first line holds the highest row number that has a saved formula box, not the number
        ' of such boxes: formula boxes in rows 1 and 4 give 4, so rows 2 and 3 are written too.
        For n = 1 To anzbox
            If defboxkz(n) = 2 And defboxstorno(n) = 0 And defbox(n).Text <> "" And defboxzeile(n) > sumzeilen Then sumzeilen = defboxzeile(n)
        Next
        '+++++++
        dateihandle.WriteLine(sumzeilen)
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        For i = 1 To sumzeilen
            ' Every row is written as a whole record: the row number, then the text of its first
            ' matching formula box, an empty line for a row without one.
            dateihandle.WriteLine(i)
            Dim fkttext = ""
            For j = 1 To anzbox
                ' Only the first qualifying formula box in index order is saved for a row; a
                ' further one in the same row is not written.
                If defboxkz(j) = 2 And defboxstorno(j) = 0 And defbox(j).Text <> "" And defboxzeile(j) = i Then
                    fkttext = defbox(j).Text
                    Exit For
                End If
            Next
            dateihandle.WriteLine(fkttext)
            ' Reusing sumzeilen as the parameter counter does not shorten the outer loop, because
            ' a VB For loop evaluates its upper bound once, on entry.
            sumzeilen = 0
            For j = 1 To anzbox
                If defboxkz(j) = 3 And defboxstorno(j) = 0 And defbox(j).Text <> "" And defboxzeile(j) = i Then
                    sumzeilen = sumzeilen + 1
                End If
            Next
            ' The count is written for every row, 0 for a row without parameters, as alkaladen and
            ' anweisungenabarbeiten read it.
            dateihandle.WriteLine(sumzeilen)
            ' Each parameter takes two lines, its heading label text and then its value, in box
            ' index order, matching the count written just before.
            For j = 1 To anzbox
                If defboxkz(j) = 3 And defboxstorno(j) = 0 And defbox(j).Text <> "" And defboxzeile(j) = i Then
                    dateihandle.WriteLine(boxueberschrift(j).Text)
                    dateihandle.WriteLine(defbox(j).Text)
                End If
            Next
        Next
        dateihandle.Close()
    End Sub
    '*************************************************************************************************
    '*************************************************************************************************
    Private Sub boxeninitialperdatei()
        ' Grows all six parallel arrays to anzbox, keeping existing entries, and puts a new text
        ' box and auto-sized label into slot anzbox on Panel2, so anzbox must already point at the
        ' new slot; kind, row and column are left to the caller.
        ReDim Preserve defbox(anzbox)
        ReDim Preserve defboxstorno(anzbox)
        ReDim Preserve defboxzeile(anzbox)
        ReDim Preserve defboxspalte(anzbox)
        ReDim Preserve defboxkz(anzbox)
        ReDim Preserve boxueberschrift(anzbox)
        defbox(anzbox) = New TextBox
        AddHandler defbox(anzbox).PreviewKeyDown, AddressOf boxkey
        AddHandler defbox(anzbox).Click, AddressOf boxklick
        AddHandler defbox(anzbox).MouseDown, AddressOf mausklick
        AddHandler defbox(anzbox).GotFocus, AddressOf boxfocus
        AddHandler defbox(anzbox).LostFocus, AddressOf boxlostfocus
        AddHandler defbox(anzbox).TextChanged, AddressOf boxtext
        ' Tag carries the box's own array index.
        defbox(anzbox).Tag = anzbox
        defbox(anzbox).ShortcutsEnabled = True '4/2017
        Panel2.Controls.Add(defbox(anzbox))
        boxueberschrift(anzbox) = New Label
        boxueberschrift(anzbox).AutoSize = True
        Panel2.Controls.Add(boxueberschrift(anzbox))
    End Sub
    '************************************************************************************************
    '************************************************************************************************
    Private Sub letztezeileeinfuegen()
        Dim i
        ' Appends row maxzeile+1 as five new boxes, all kind 3 at first. With anzbox 10 the new
        ' boxes are 11 to 15: 11 becomes the row-number box, 12 the formula box, and 13 to 15 stay
        ' parameter boxes.
        maxzeile = maxzeile + 1
        For i = 1 To 5
            anzbox = anzbox + 1
            ReDim Preserve defbox(anzbox)
            ReDim Preserve defboxstorno(anzbox)
            ReDim Preserve defboxzeile(anzbox)
            ReDim Preserve defboxspalte(anzbox)
            ReDim Preserve defboxkz(anzbox)
            ReDim Preserve boxueberschrift(anzbox)
            defbox(anzbox) = New TextBox
            AddHandler defbox(anzbox).PreviewKeyDown, AddressOf boxkey
            AddHandler defbox(anzbox).Click, AddressOf boxklick
            AddHandler defbox(anzbox).MouseDown, AddressOf mausklick
            AddHandler defbox(anzbox).GotFocus, AddressOf boxfocus
            AddHandler defbox(anzbox).LostFocus, AddressOf boxlostfocus
            AddHandler defbox(anzbox).TextChanged, AddressOf boxtext
            defbox(anzbox).Tag = anzbox
            defbox(anzbox).ShortcutsEnabled = True '4/2017
            defboxkz(anzbox) = 3 '4 / 2017
            Panel2.Controls.Add(defbox(anzbox))
            boxueberschrift(anzbox) = New Label
            boxueberschrift(anzbox).AutoSize = True
            defboxzeile(anzbox) = maxzeile
            Panel2.Controls.Add(boxueberschrift(anzbox))
        Next
        ' anzbox-4 is the first of the five new boxes; it shows the row number, is read-only and
        ' is marked kind 1.
        defboxkz(anzbox - 4) = 1
        defbox(anzbox - 4).Width = 25
        defbox(anzbox - 4).TextAlign = HorizontalAlignment.Right
        defbox(anzbox - 4).ReadOnly = True
        defbox(anzbox - 4).BackColor = Color.LightGray
        defbox(anzbox - 4).BorderStyle = BorderStyle.FixedSingle
        defbox(anzbox - 4).Text = maxzeile
        defboxkz(anzbox - 3) = 2 '4/2017
        defbox(anzbox - 3).Width = 100
        boxueberschrift(anzbox - 3).Text = "f(x)"
        ' Gives the new boxes columns 1 to 5 in creation order: i=1 puts box anzbox in column 5,
        ' i=5 puts box anzbox-4 in column 1.
        For i = 1 To 5
            defboxspalte(anzbox - i + 1) = 6 - i
        Next
        ' Called only after kind, row and column of all five new boxes are set.
        hilfstabaufbau()
        boxenaufbau()
        Panel2.Refresh()
    End Sub
    '*************************************************************************************************
    '*************************************************************************************************
    Private Sub ListBox2_SelectedIndexChanged1(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        Dim auswahl
        Dim merkbox
        auswahl = ListBox2.SelectedItem
        merkbox = defaktuellebox
        ' The close entry only hides the list; any other entry is copied into the active box.
        If auswahl = "Close            X" Then
            ListBox2.Visible = False
        Else
            defbox(defaktuellebox).Text = ListBox2.SelectedItem
            ListBox2.Visible = False
            ' Filling a box in the last row appends a new empty row below it.
            If defboxzeile(defaktuellebox) = maxzeile Then Call letztezeileeinfuegen()
        End If
        labelfehlermeldung.Text = ""
        ' defaktuellebox is restored to the value saved on entry before focus returns to that box.
        defaktuellebox = merkbox
        defbox(defaktuellebox).Focus()
        defbox(defaktuellebox).Select()
    End Sub
    ''***************************************************************************************************
    ''****************************** neues Sub Panel wird exited ****************************************
    ''***************************************************************************************************

    Private Sub btneuesSUBexit_Click(sender As Object, e As EventArgs) Handles btneuesSUBexit.Click
        Panel6.Visible = False
    End Sub
    Private Sub Fehlerlisteneintrag(Fehlertext)
        Dim n
        ' The new text is appended, then every item moves one place down and the text is put at
        ' index 0, so the list reads newest first: [A,B] plus C becomes [A,B,C], then [A,A,B],
        ' then [C,A,B]. For an empty list the loop does not run.
        listlaufzeitfehler.Items.Add(Fehlertext)
        For n = listlaufzeitfehler.Items.Count - 2 To 0 Step -1
            listlaufzeitfehler.Items(n + 1) = listlaufzeitfehler.Items(n)
        Next
        listlaufzeitfehler.Items(0) = Fehlertext
    End Sub
    '************************************************************************************************
    '************************************************************************************************
    Private Sub ABLAUF()
    End Sub
End Class
