' Fills a card preview on load: it clears the labels and text boxes, copies the Druk_karty_ values
' into T9–T16, lists the TLO folder's files in TabTlo, loads the photo and the KolorTla
' background, then calls Pokaz_jak_wyglada_karta and starts Timer1. Two layout routines resize
' frmKarta and Karta_tlo to landscape or portrait, and the two orientation options call them. Load
' always starts in the landscape layout.
Partial Public Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

    Private Sub Drukowanie_karty_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any error below, such as a missing photo or background file, is skipped and execution
        ' continues with the next line.
        On Error Resume Next
        Dim linia As String
        Dim src As Integer, sls As Integer
        Dim filedb As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim i As Integer

        Me.Location = New System.Drawing.Point(0, 0)
        Me.Refresh()
        Drukowanie_poziome()

        Karta_foto.Image = Nothing
        Karta_tlo.Image = Nothing

        'Czyszczenie pola
        Lab1.Text = ""
        Lab2.Text = ""
        Lab3.Text = ""
        Lab4.Text = ""
        Lab5.Text = ""
        Lab6.Text = ""
        Lab7.Text = ""
        Lab8.Text = ""
        Lab9.Text = ""
        Lab10.Text = ""
        Lab11.Text = ""
        Lab12.Text = ""
        Lab13.Text = ""
        Lab14.Text = ""
        Lab15.Text = ""
        Lab16.Text = ""

        T1.Text = ""
        T2.Text = ""
        T3.Text = ""
        T4.Text = ""
        T5.Text = ""
        T6.Text = ""
        T7.Text = ""
        T8.Text = ""
        T9.Text = ""
        T10.Text = ""
        T11.Text = ""
        T12.Text = ""
        T13.Text = ""
        T14.Text = ""
        T15.Text = ""
        T16.Text = ""

        T9.Text = Druk_karty_Nazwisko
        T10.Text = Druk_karty_Imie
        T11.Text = Druk_karty_Dzial
        T12.Text = Druk_karty_Stanowisko
        T13.Text = Druk_karty_Karta
        T14.Text = Druk_karty_Wazna
        T15.Text = Druk_karty_Kod
        T16.Text = Druk_karty_Uwagi
        ' The code is added as a number to 10000, so code 42 gives Z10042.jpg.
        NazwaZdjecia = "Z" & (10000 + Druk_karty_Kod) & ".jpg"

        filedb = My.Computer.FileSystem.GetFiles(FolderPlikow & "/TLO/")
        TabTlo.Rows.Clear()

        For i = 0 To filedb.Count - 1

            ' Assumes GetFiles returns full paths under the current directory; Mid keeps what
            ' follows this prefix, so a 40-character path with a 30-character prefix yields its
            ' last 10 characters, the file name.
            src = Len(My.Computer.FileSystem.CurrentDirectory & "/" & FolderPlikow & "/TLO/")
            sls = Len(filedb(i))
            linia = Mid(filedb(i), src + 1, sls - src)

            TabTlo.Rows.Add(linia)

        Next

        ' Runs before KolorTla and Karta_Wszystko are read below.
        Wczytywanie_parametrow_drukowania()
        ' There is no existence check here; if the file is missing, the error is ignored and the
        ' image stays Nothing from the earlier reset.
        Karta_foto.Image = Image.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
        Karta_foto.Refresh()
        Me.Refresh()

        Karta_tlo.Image = CType(Bitmap.FromFile(FolderPlikow & "/TLO/" & KolorTla), Image)

        If Karta_Wszystko.Checked = True Then
            Karta_foto.Visible = True
            If My.Computer.FileSystem.FileExists(FolderPlikow & "/Foto/" & NazwaZdjecia) = True Then
                Karta_foto.Image = CType(Bitmap.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia), Image)
                Karta_foto.Refresh()
            End If

        Else
            Karta_foto.Visible = False
            Karta_foto.Image = Nothing
        End If

        Pokaz_jak_wyglada_karta()
        Me.Refresh()

        Timer1.Enabled = True


    End Sub

    Private Sub Drukowanie_pionowe()
        ' Portrait swaps the landscape frame's width and height, and in both layouts the
        ' background is a little smaller than the frame.
        frmKarta.Size = New System.Drawing.Size(270, 427)
        Karta_tlo.Size = New System.Drawing.Size(257, 410)

        Me.Refresh()
    End Sub
    Private Sub Drukowanie_poziome()
        frmKarta.Size = New System.Drawing.Size(427, 270)
        Karta_tlo.Size = New System.Drawing.Size(415, 251)
        Me.Refresh()
    End Sub

    Private Sub Karta_pozioma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Karta_pozioma.CheckedChanged
        Drukowanie_poziome()
    End Sub

    Private Sub Karta_pionowa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Karta_pionowa.CheckedChanged
        Drukowanie_pionowe()

    End Sub
End Class
