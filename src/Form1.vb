' Holds the designer-declared controls of the main form and the form-wide state that the rest of
' the partial class works on. That state includes parallel arrays describing placed program
' elements, a program table, declaration text boxes, function-library and object tables, and
' fixed-size slots for runtime controls. Dispose releases the designer's component container
' before base disposal. The constructor only calls InitializeComponent, so the controls are
' created there, while every field below gets its starting value from its own initializer when the
' instance is built.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer added no disposable components, and
            ' disposing is False on the finalizer path, where managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base Form is disposed even if disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbObjektbereich As System.Windows.Forms.Label
    Friend WithEvents btObjektlöschen As System.Windows.Forms.Button
    Friend WithEvents objFilterbutton As System.Windows.Forms.Button
    Friend WithEvents bemerkung As System.Windows.Forms.TextBox
    Friend WithEvents cbEreigniswahl As System.Windows.Forms.ComboBox
    Friend WithEvents cbObjektWahl As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btelmlöschen As System.Windows.Forms.Button
    Friend WithEvents btelmeinfügen As System.Windows.Forms.Button
    Friend WithEvents btelmkopieren As System.Windows.Forms.Button
    Friend WithEvents BTanweinfügen As System.Windows.Forms.Button
    Friend WithEvents btFrageeinfügen As System.Windows.Forms.Button
    Friend WithEvents btSchleifenfusseinfügen As System.Windows.Forms.Button
    Friend WithEvents btSchleifenkopfeinfügen As System.Windows.Forms.Button
    Friend WithEvents btParteinfügen As System.Windows.Forms.Button
    Friend WithEvents listlaufzeitfehler As System.Windows.Forms.ListBox
    Friend WithEvents labelfehlermeldung As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label

    Dim Projektspeichern = 0
    ''' <summary>
    ''' Read once at construction, so the value is fixed for the form's lifetime.
    ''' </summary>
    Dim installationspfad = Application.StartupPath
    Dim projektname = "ALGOLOK-"
    Dim elementanzahl = 0
    ''' <summary>
    ''' These four arrays have no bounds, so they are Nothing until ReDim gives them a size, and
    ''' indexing them earlier throws a NullReferenceException.
    ''' </summary>
    Dim elementzeile() As Long
    Dim elementspalte() As Long
    Dim elementtyp() As Long
    Dim elementstorno() As Long
    Dim elmstorno = 0
    Dim auswahlelement = 0
    Dim aktuellessub = 0
    Dim subvorher = 0
    Dim subwechsel = 0
    ''' <summary>
    ''' Upper bounds 2 and 5 give 3 rows by 6 columns (indices 0..2 and 0..5), and prgzeilenanzahl
    ''' starts at the same row bound.
    ''' </summary>
    Dim prgtabelle(2, 5)
    Dim prgzeilenanzahl = 2
    Dim anweisungszaehler = 0
    Dim fragenzaehler = 0
    Dim prgsubzaehler = 0
    Dim schleifenzaehler = 0
    Dim subzaehler = 0
    Dim subtext(1) As String
    Dim matrix(,) As Object
    Dim matrixspalten = 0
    Dim matrixzeilen = 0
    Dim boxen() As PictureBox
    Dim aktuellebox = 0
    Dim autostartmerk = 0
    ''' <summary>
    ''' Bound 200 gives 201 slots, indices 0 to 200.
    ''' </summary>
    Dim symbol(200) As PictureBox
    Dim zoom = 50
    Dim merkx = 0
    Dim merky = 0
    Dim mausschalter = 0
    Dim endezeile = 2
    Dim endespalte = 1
    Dim menuezeilenabstand = 100
    Dim Schreibfont As Object = New Font("Courier New", 12, FontStyle.Regular)
    Dim neuerpunkt As New Point
    Dim schiebereglerx As Object
    Dim schiebereglery As Object
    Dim kopfausgetauscht = 0
    Dim Debugmodus = 0
    Dim debugelement = 0
    ''' <summary>
    ''' Field initializers run in declaration order, so elementanzahl is still 0 here and the array
    ''' is 1 by 6 (0..0, 0..5), and later changes to elementanzahl do not resize it.
    ''' </summary>
    Dim abltab(elementanzahl, 5)
    Dim Schleifenkopfoffen = 0
    Dim Schleifenspalte = 0
    Dim ALKSgeradeangelegt = 0

    ''' <summary>
    ''' GetAsyncKeyState reports whether a virtual key is down at the moment of the call, with the
    ''' most significant bit of the result set while it is pressed.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Integer
    ''' <summary>
    ''' LControlKey and RControlKey are distinct virtual-key codes, letting the left and right
    ''' Control keys be tested separately.
    ''' </summary>
    Dim strglinks = Keys.LControlKey
    Dim strgrechts = Keys.RControlKey

    'Deklaration definieren
    Dim defbox() As TextBox
    Dim defboxstorno() As Object
    Dim defboxzeile() As Object
    Dim defboxspalte() As Object
    Dim defboxkz() As Object
    Dim boxueberschrift() As Label
    Dim defaktuellezeile As Object = 0
    Dim defaktuellebox As Object = 0
    Dim angeklicktezeile As Object = 0
    Dim aktuellefunktion As Object = ""
    Dim aktuellefunktionsnummer As Object = 0
    Dim storno As Object = 0
    Dim maxzeile As Object = 0
    Dim anzbox As Object = 0
    Dim pos As New Point

    'Funktionen deklarationen
    Dim hilfstab(999, 99) As Integer
    Dim FKTBIBKOPF(99, 4)
    ''' <summary>
    ''' 10000 rows by 5 columns, far larger than the 100 rows of FKTBIBKOPF.
    ''' </summary>
    Dim FKTBIBPOS(9999, 4)
    Dim FKTHILFE(3)
    Dim OBJBIB(9)
    Dim OBJBIBPART(99, 2)
    Dim OBJBIBVAR(99, 2)
    Dim OBJHILFE(9)
    Dim anzfkt = 0
    Dim anzbibpos = 0
    Dim zeilenreferenzbox = 0
    Dim kopierbox = 0
    Dim kopierzeile = 0
    Dim tempprojektname = ""
    Dim zukopierendeselm = 0

    'Objektverwaltung
    Dim objtab(999, 4)
    Dim objspaltknopfgedrueckt = 0
    Dim objanfangmausx As Object
    Dim objanfangmausy As Object
    Dim objlistspaltanz = 0
    Dim objlistspalttxt = ""
    Dim objlistspaltbreit = ""
    Dim objlistanzelm = 0
    Dim objlistanz() As TextBox
    Dim objlistanzcount = 0
    Dim objspaltknopf() As Button
    Dim objziehknopf() As Button
    Dim objspaltenfilter() As TextBox
    Dim objtabordnung As New ListBox
    Dim anweisung = 4715
    Dim variablen() As Object
    Dim variablensub() As Object
    Dim variablenanzahl = 0
    Dim subprogramm = 1
    Dim variablenliste As New ListBox
    Dim objzaehler As Integer
    Dim objname(1) As String
    Dim objtyp(1) As String
    Dim objid(1) As Integer
    Dim objbereich(1) As String
    Dim fensterzeilenzaehler = 0
    Dim anzeigepunkt As New Point
    Dim objektesindvereinbart = 0
    Dim runfenstertext = ""
    ''' <summary>
    ''' The run arrays are parallel sets of 10 slots (0..9), each paired with a counter that starts
    ''' at 0 and a matching array of names.
    ''' </summary>
    Dim runvar(9) As String
    Dim runbutton(9) As Button
    Dim runbox(9) As TextBox
    Dim runlabel(9) As Label
    Dim runvarzaehl = 0
    Dim runbutzaehl = 0
    Dim runboxzaehl = 0
    Dim runlabzaehl = 0
    Dim runvarnam(9) As String
    Dim runbutnam(9) As String
    Dim runboxnam(9) As String
    Dim runlabnam(9) As String

    Dim runfunktion As Object
    Dim runparamzahl As Object

    ''' <summary>
    ''' Bound 999 gives 1000 slots, while the parameter and result arrays below hold 100 each.
    ''' </summary>
    Dim runtab(999)
    Dim runparam(99)
    Dim runparamwert(99)
    Dim zeilenergebnisse(99)

    Dim schalterrl As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
