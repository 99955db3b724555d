' Moves PictureBox1 along with the cursor, and on closing offers to save, deletes the project's
' temporary files and closes the run window.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '***** Dia verschieben ******

    Private Sub verschieber()

        Dim verschX, verschY, xx, yy

        ' Shift equals cursor travel since the stored position: merkx 100 with the cursor at 110
        ' moves the box 10 right.
        verschX = Control.MousePosition.X - merkx

        verschY = Control.MousePosition.Y - merky

        Dim point As Point
        ' Variable Point wird deklariert

        point = New Point ' Instanziertes Point


        xx = PictureBox1.Location.X + verschX

        yy = PictureBox1.Location.Y + verschY

        point.X = xx

        point.Y = yy

        PictureBox1.Location = point
        ' Storing the cursor here makes the next call move only by new travel.
        merky = Control.MousePosition.Y

        merkx = Control.MousePosition.X

    End Sub

    '**********************

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim res = MsgBox("Save?", vbYesNo, "Program terminated")

        If res = vbNo Then

            temporaereDateienloeschen()

        Else

            DateiSpeichernMenue.PerformClick()

            temporaereDateienloeschen()

        End If

        runfenster.Close()


    End Sub

    Private Sub temporaereDateienloeschen()

        Dim infile As String
        Dim Datei As String

        infile = installationspfad + "\projects\" + projektname + "*" + ".ALK*T"

        Datei = Dir(infile)

        While Datei <> ""
            Kill(installationspfad + "\projects\" + Datei)

            ' Re-querying with the pattern after each deletion yields the next remaining match
            ' until none is left.
            Datei = Dir(infile)

        End While

    End Sub


End Class
