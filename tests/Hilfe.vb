Imports System.Reflection

''' <summary>
''' Drives the real main window in-process as a user would: it shows Form1, clicks its controls
''' and answers the modal windows it opens. The runner sits beside bib/, symbols/ and projects/,
''' which the program finds beside the running exe.
''' </summary>
Public Module Hilfe
    Private Const Alle As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    ''' <summary>Answers for the next modal windows, in order: a button text, or for a file
    ''' dialog the file name and its button, as "name|Save".</summary>
    Public ReadOnly Antworten As New Queue(Of String)
    ''' <summary>What each modal window said, in order; one with no answer waiting is closed and
    ''' noted with a leading "!".</summary>
    Public ReadOnly Gesagt As New List(Of String)
    ''' <summary>The files each file dialog listed.</summary>
    Public ReadOnly Gelistet As New List(Of String)
    Public ReadOnly Projekte As String = Path.Combine(Application.StartupPath, "projects")
    Private ReadOnly Beantwortet As New HashSet(Of Form)

    ''' <summary>Starts the program on an empty projects folder.</summary>
    Function Starten() As Form1
        For Each alt In Directory.GetFiles(Projekte)
            File.Delete(alt)
        Next
        Return Zeigen()
    End Function

    Function Zeigen() As Form1
        Antworten.Clear()
        Gesagt.Clear()
        Dim f As New Form1
        Dim uhr As New Timer With {.Interval = 50}
        AddHandler uhr.Tick, AddressOf Antworten_Tick
        AddHandler f.FormClosed, Sub() uhr.Dispose()
        uhr.Start()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Private Sub Antworten_Tick(sender As Object, e As EventArgs)
        For Each fenster In Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal AndAlso Beantwortet.Add(o)).ToList()

            Dim text = fenster.GetType().GetField("msgbox_text", Alle)?.GetValue(fenster)
            Gesagt.Add(If(Antworten.Count = 0, "!", "") & If(text, fenster.Text))
            Dim antwort = If(Antworten.Count = 0, "Cancel", Antworten.Dequeue())
            Dim teile = antwort.Split("|"c)
            If teile.Length = 2 Then
                Dim liste = Alles(fenster).OfType(Of ListView).First()
                Gelistet.AddRange(liste.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                Alles(fenster).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = teile(0)
            End If
            Dim knopf = Alles(fenster).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = teile.Last())
            ' The click is posted, so a window it opens in turn is answered by the next tick.
            If knopf Is Nothing Then fenster.Close() Else fenster.BeginInvoke(New Action(AddressOf knopf.PerformClick))

        Next
    End Sub

    Iterator Function Alles(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each u In Alles(k)
                Yield u
            Next
        Next
    End Function

    Function Feld(o As Object, name As String) As Object
        Dim p = o.GetType().GetProperty(name, Alle)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, Alle).GetValue(o)
    End Function

    Function Rufen(o As Object, name As String, ParamArray werte() As Object) As Object
        Return o.GetType().GetMethod(name, Alle).Invoke(o, werte)
    End Function

    Function Knopf(f As Form1, name As String) As Button
        Return CType(Feld(f, name), Button)
    End Function

    Function Kasten(f As Form1, name As String) As TextBox
        Return CType(Feld(f, name), TextBox)
    End Function

    Function Auswahl(f As Form1, name As String) As ComboBox
        Return CType(Feld(f, name), ComboBox)
    End Function

    Function Liste(f As Form1, name As String) As ListBox
        Return CType(Feld(f, name), ListBox)
    End Function

    Function Eintraege(l As ListControl) As String()
        Dim items As IList = If(TypeOf l Is ListBox, CType(l, ListBox).Items, CType(CType(l, ComboBox).Items, IList))
        Return items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray()
    End Function

    ''' <summary>A mouse press on a control, as the program receives one.</summary>
    Sub Druecken(c As Control, Optional taste As MouseButtons = MouseButtons.Left)
        Rufen(c, "OnMouseDown", New MouseEventArgs(taste, 1, 5, 5, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>Lets the program handle what the X server sent it.</summary>
    Sub Warten()
        For i = 1 To 10
            Threading.Thread.Sleep(30)
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Runs a tool that acts on the X server, such as xdotool.</summary>
    Sub Ausfuehren(programm As String, argumente As String)
        Process.Start(programm, argumente).WaitForExit()
        Warten()
    End Sub

    ''' <summary>Runs the program's own message loop while the action is done, as a running
    ''' program handles keys.</summary>
    Sub Pumpen(aktion As Action)
        Dim schleife As New ApplicationContext
        Dim uhr As New Timer With {.Interval = 100}
        Dim n = 0
        AddHandler uhr.Tick, Sub()
                                 n += 1
                                 If n = 1 Then aktion()
                                 If n = 5 Then uhr.Dispose() : schleife.ExitThread()
                             End Sub
        uhr.Start()
        Application.Run(schleife)
    End Sub

    ''' <summary>The picture box of chart element n.</summary>
    Function Element(f As Form1, n As Integer) As PictureBox
        Return CType(Feld(f, "boxen"), PictureBox())(n)
    End Function

    ''' <summary>The type of each element from 0 up to the element count.</summary>
    Function Typen(f As Form1) As Long()
        Return CType(Feld(f, "elementtyp"), Long()).Take(CInt(Feld(f, "elementanzahl")) + 1).ToArray()
    End Function

    Function Zeilen(f As Form1) As Long()
        Return CType(Feld(f, "elementzeile"), Long()).Take(CInt(Feld(f, "elementanzahl")) + 1).ToArray()
    End Function


    ''' <summary>The program table's rows as "element kind successor other".</summary>
    Function Tabelle(f As Form1) As String()
        Dim t = CType(Feld(f, "prgtabelle"), Object(,))
        Return Enumerable.Range(1, CInt(Feld(f, "prgzeilenanzahl"))).Select(Function(i) $"{t(i, 1)} {t(i, 2)} {t(i, 3)} {t(i, 4)}").ToArray()
    End Function

    Function Fehlerliste(f As Form1) As String()
        Return Eintraege(Liste(f, "listlaufzeitfehler"))
    End Function

    Function Datei(f As Form1, endung As String) As String
        Return Path.Combine(Projekte, CStr(Feld(f, "projektname")) & endung)
    End Function

    ''' <summary>Clicks a button as a user does: focus moves to it, then it is pressed. Each
    ''' answer waits for a modal window the click opens.</summary>
    Sub Klick(f As Form1, knopfname As String, ParamArray antwort() As String)
        For Each a In antwort
            Antworten.Enqueue(a)
        Next
        Dim k = Knopf(f, knopfname)
        k.Focus()
        Application.DoEvents()
        k.PerformClick()
        Application.DoEvents()
    End Sub

    Sub Menue(f As Form1, name As String, ParamArray antwort() As String)
        For Each a In antwort
            Antworten.Enqueue(a)
        Next
        CType(Feld(f, name), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks element n, then the toolbar button.</summary>
    Sub Einfuegen(f As Form1, n As Integer, knopfname As String, ParamArray antwort() As String)
        Druecken(Element(f, n))
        Klick(f, knopfname, antwort)
    End Sub

    ''' <summary>Focus moves to the list, as a click on it moves it, then the entry is chosen.</summary>
    Sub Waehlen(l As ListControl, eintrag As Object)
        l.Focus()
        Application.DoEvents()
        If TypeOf l Is ListBox Then CType(l, ListBox).SelectedItem = eintrag Else CType(l, ComboBox).SelectedItem = eintrag
        Application.DoEvents()
    End Sub

    ''' <summary>Inserts an object in the Objects panel.</summary>
    Sub Objekt(f As Form1, name As String, typ As String, Optional bereich As String = "global")
        Klick(f, "btobjektverwaltung")
        Kasten(f, "tbobjektname").Text = name
        Auswahl(f, "cbObjektart").SelectedItem = typ
        Auswahl(f, "cbObjektBereich").SelectedItem = bereich
        Klick(f, "btObjektanlegen")
    End Sub

    ''' <summary>Adds a part by name in the New Part panel.</summary>
    Sub NeuerTeil(f As Form1, name As String)
        Klick(f, "btNeuesSUB")
        Kasten(f, "tbneuesSUB1").Text = name
        Klick(f, "btneuesSUBspeichern")
    End Sub

    Function Boxen(f As Form1) As TextBox()
        Return CType(Feld(f, "defbox"), TextBox())
    End Function

    Function Ueberschriften(f As Form1) As Label()
        Return CType(Feld(f, "boxueberschrift"), Label())
    End Function

    ''' <summary>The visible definition boxes, row by row, as "heading=text".</summary>
    Function Definition(f As Form1) As String()
        Dim b = Boxen(f)
        Dim u = Ueberschriften(f)
        Return Enumerable.Range(1, CInt(Feld(f, "anzbox"))).Where(Function(i) b(i).Visible) _
            .OrderBy(Function(i) b(i).Top).ThenBy(Function(i) b(i).Left).Select(Function(i) u(i).Text & "=" & b(i).Text).ToArray()
    End Function

    ''' <summary>A click in a definition box: focus moves to it, then it is pressed and clicked.</summary>
    Sub Anklicken(b As TextBox)
        b.Focus()
        Application.DoEvents()
        Rufen(b, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))
        Rufen(b, "OnClick", EventArgs.Empty)
        Application.DoEvents()
    End Sub

    ''' <summary>Fills the definition boxes of a selected statement, typing into them: each line
    ''' is a function and its parameters as "heading=value" in the boxes of that row.</summary>
    Sub Definieren(f As Form1, ParamArray zeilen()() As String)
        Dim zeile = CType(Feld(f, "defboxzeile"), Object())
        Dim spalte = CType(Feld(f, "defboxspalte"), Object())
        For n = 1 To zeilen.Length
            For i = 1 To CInt(Feld(f, "anzbox"))
                Dim s = CInt(spalte(i)) - 1
                If CInt(zeile(i)) = n AndAlso s >= 1 AndAlso s <= zeilen(n - 1).Length Then
                    Dim teile = zeilen(n - 1)(s - 1).Split("="c)
                    If s > 1 Then Ueberschriften(f)(i).Text = teile(0)
                    Boxen(f)(i).Text = teile.Last()
                End If
            Next
        Next
    End Sub

    ''' <summary>Inserts a statement above element n and defines it; it is saved when the next
    ''' element is chosen.</summary>
    Function Anweisung(f As Form1, n As Integer, ParamArray zeilen()() As String) As Integer
        Einfuegen(f, n, "BTanweinfügen")
        Dim neu = CInt(Feld(f, "elementanzahl"))
        Druecken(Element(f, neu))
        Definieren(f, zeilen)
        Return neu
    End Function

    ''' <summary>Writes the condition of the selected question or loop base.</summary>
    Sub Bedingung(f As Form1, links As String, vergleich As Integer, rechts As String)
        Kasten(f, "tbBedingung1").Text = links
        Auswahl(f, "cbVergleich").SelectedIndex = vergleich
        Kasten(f, "tbBedingung2").Text = rechts
    End Sub

    ''' <summary>Steps n times and gives the element each step reached.</summary>
    Function Schritte(f As Form1, n As Integer) As Integer()
        Return Enumerable.Range(1, n).Select(Function(i)
                                                 Menue(f, "AblaufWeiter")
                                                 Return CInt(Feld(f, "debugelement"))
                                             End Function).ToArray()
    End Function

    Function Laufenster() As runfenster
        Return Application.OpenForms.OfType(Of runfenster).FirstOrDefault()
    End Function

    ''' <summary>Cuts a chart file short after its head and first element record.</summary>
    Sub Kuerzen(datei As String)
        File.WriteAllLines(datei, File.ReadAllLines(datei).Take(11))
    End Sub

    ''' <summary>Leaves the program, answering No to "Save?".</summary>
    Sub Beenden(f As Form1)
        Antworten.Enqueue("No")
        f.Close()
        Application.DoEvents()
    End Sub
End Module
