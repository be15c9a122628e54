' Builds and prints an identity-style card: it takes a photo from a Video for Windows camera or
' from a file, can rotate it, saves it under the card's photo name, and prints the card with a
' background, the photo and up to sixteen text fields. Both photo sources write a working file,
' tmp.jpg, in FolderPlikow. The rotate and save handlers read that file, and saving copies it into
' the Foto folder as NazwaZdjecia, which the print handler then draws. The camera handlers share
' the capture window handle hHwnd and the device index iDevice, so the camera must be connected
' before a frame can be copied. Nearly every routine runs under On Error Resume Next, so a failing
' statement is skipped and the next one runs.
Imports ADODB
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class Drukowanie_karty
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills lstDevices with the names of the installed capture drivers. It asks
    ''' capGetDriverDescriptionA for index 0, 1, 2 and so on, and stops at the first index that
    ''' returns False.
    ''' </summary>
    Private Sub Dostepne_urzadzenia_wideo()
        On Error Resume Next
        Dim bRet As Boolean
        ' The API writes into these space-filled 100-character buffers, and the 100 passed with
        ' each one is its size. Trim removes the padding left after the name.
        Dim szDeviceName As String = Space(100)
        Dim szDeviceVersion As String = Space(100)
        Dim deviceIndex As Integer = 0

        Do
            bRet = capGetDriverDescriptionA(deviceIndex, szDeviceName, 100, szDeviceVersion, 100)
            '// Append the device name to the ListBox.
            If (bRet = True) Then

                lstDevices.Items.Add(szDeviceName.Trim())

            End If
            deviceIndex = deviceIndex + 1

        Loop While bRet = True            '   // Select the first device.
        ' If no driver was found, the list is empty and setting the index fails. On Error Resume
        ' Next then skips that statement.
        lstDevices.SelectedIndex = ("0")

    End Sub

    ''' <summary>
    ''' Creates a 640x480 child capture window inside the Kamera control and connects it to driver
    ''' iDevice. On success it turns on scaled live preview and resizes the window to fill Kamera.
    ''' If the connect fails, the window is destroyed at once, so no unconnected window is left
    ''' behind.
    ''' </summary>
    Private Sub Zalaczanie_kamery_USB()
        On Error Resume Next
        Dim hHeight As Integer
        Dim wWidth As Integer

        ' --------------------------------------------------------------------------------------------------------------------
        hHeight = Kamera.Height
        wWidth = Kamera.Width

        hHwnd = capCreateCaptureWindowA(iDevice, WS_VISIBLE Or WS_CHILD, 0, 0, 640, 480, Kamera.Handle.ToInt32, 0)
        If SendMessage(hHwnd, WM_CAP_DRIVER_CONNECT, iDevice, 0) <> 0 Then
            SendMessage(hHwnd, WM_CAP_SET_SCALE, True, 0)
            ' The preview rate is given in milliseconds per frame, so 66 gives about 15 frames per
            ' second.
            SendMessage(hHwnd, WM_CAP_SET_PREVIEWRATE, 66, 0)
            SendMessage(hHwnd, WM_CAP_SET_PREVIEW, True, 0)
            SetWindowPos(hHwnd, 1, 0, 0, Kamera.Width, Kamera.Height, 6)
        Else
            DestroyWindow(hHwnd)
        End If

    End Sub

    ''' <summary>
    ''' Disconnects the driver and destroys the capture window that hHwnd refers to. Both the save
    ''' handler and the end handler call it.
    ''' </summary>
    Private Sub Wylaczanie_kamery_USB()
        On Error Resume Next
        SendMessage(hHwnd, WM_CAP_DRIVER_DISCONNECT, iDevice, 0)
        DestroyWindow(hHwnd)

    End Sub

    ''' <summary>
    ''' Grabs the current frame through the clipboard and keeps its middle 60 percent of width as
    ''' the photo.
    ''' </summary>
    Private Sub Klawisz_Zdjecie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Zdjecie.Click
        On Error Resume Next
        Dim MyData As IDataObject
        Dim myimage1 As Image
        Dim My2Bitmap, MytempBitmap As Bitmap
        Dim i, j As Integer
        Dim Pixel As Color

        ' WM_CAP_EDIT_COPY places the current frame on the clipboard, which is then read back as a
        ' Bitmap.
        SendMessage(hHwnd, WM_CAP_EDIT_COPY, 0, 0)
        MyData = Clipboard.GetDataObject()
        If MyData.GetDataPresent(GetType(Bitmap)) Then
            myimage1 = CType(MyData.GetData(GetType(Bitmap)), Image)
            My2Bitmap = CType(myimage1, Bitmap)
            ' With a 640x480 frame, the crop is CInt(640*0.6) = 384 wide and 479 high. The source
            ' column is i + 128, so columns 128 to 511 are copied.
            MytempBitmap = New Bitmap(CInt(myimage1.Width * 0.6), myimage1.Height - 1, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            For j = 0 To MytempBitmap.Height - 1
                For i = 0 To MytempBitmap.Width - 1
                    Pixel = My2Bitmap.GetPixel(i + My2Bitmap.Width * 0.2, j)
                    MytempBitmap.SetPixel(i, j, Pixel)
                Next i
            Next j

            Zdjecie.Image = CType(MytempBitmap, Image)
            ' The crop is saved in BMP format under the name tmp.jpg. The rotate and save handlers
            ' later read this working file.
            MytempBitmap.Save(FolderPlikow & "/tmp.jpg", System.Drawing.Imaging.ImageFormat.Bmp)
        End If

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Stops the camera, clears the captured preview and disables the camera panel without saving
    ''' anything.
    ''' </summary>
    Private Sub Klawisz_Kamera_Koniec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Kamera_Koniec.Click
        On Error Resume Next
        Wylaczanie_kamery_USB()
        Zdjecie.Image = Nothing


        frmKamera.Enabled = False
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Stops the camera, then replaces Foto/NazwaZdjecia with tmp.jpg.
    ''' </summary>
    Private Sub Klawisz_Kamera_Zapisz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Kamera_Zapisz.Click
        On Error Resume Next
        Wylaczanie_kamery_USB()
        Sleep(500)
        ' Makes up to five passes. A pass that finds the old photo waits 500 ms and deletes it,
        ' and any error in the delete is swallowed. Usually the first pass deletes the file and
        ' the second finds it gone and jumps to the copy. A file loaded with Image.FromFile stays
        ' open while its Image is alive, and such a lock can make the delete fail.
        For IloscProb = 1 To 5
            If My.Computer.FileSystem.FileExists(FolderPlikow & "/Foto/" & NazwaZdjecia) Then
                Sleep(500)
                My.Computer.FileSystem.DeleteFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
                Me.Refresh()
            Else
                GoTo Kopiowanie
            End If
        Next

        ' Reached only after all five passes still found the old photo.
        MsgBox("nie można skasować poprzedniego zdjęcia" & vbCrLf & vbCrLf & "proszę usunąć plik C:\Zalvanix\Foto\" & NazwaZdjecia, MsgBoxStyle.Critical, "Zalvanix")
        Exit Sub

Kopiowanie:
        My.Computer.FileSystem.CopyFile(FolderPlikow & "/tmp.jpg", FolderPlikow & "/Foto/" & NazwaZdjecia)

        ' Shows the saved copy on the card preview. After that, tmp.jpg is deleted, so the rotate
        ' handler has nothing to read until a new photo is taken or loaded.
        Karta_foto.Image = System.Drawing.Image.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
        Karta_foto.Refresh()
        My.Computer.FileSystem.DeleteFile(FolderPlikow & "/tmp.jpg")

    End Sub

    ''' <summary>
    ''' Copies the current camera frame through the clipboard and shows it directly in the Kamera
    ''' control, without cropping it or writing a file.
    ''' </summary>
    Private Sub Zapisywanie_obrazu_z_kamery()
        On Error Resume Next
        Dim MyData As IDataObject
        Dim myimage As Image

        SendMessage(hHwnd, WM_CAP_EDIT_COPY, 0, 0)
        MyData = Clipboard.GetDataObject()
        If MyData.GetDataPresent(GetType(Bitmap)) Then
            myimage = CType(MyData.GetData(GetType(Bitmap)), Image)
            Kamera.Image = myimage
        End If

    End Sub
    ''' <summary>
    ''' Clears the card preview, deletes any old working file and enables the camera panel. It then
    ''' lists the drivers before connecting to device iDevice.
    ''' </summary>
    Private Sub Klawisz_Kamera_Start_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Kamera_Start.Click
        On Error Resume Next

        Karta_foto.Image = Nothing
        Karta_foto.Refresh()

        System.Drawing.Image.FromFile(Nothing)
        Me.Refresh()
        My.Computer.FileSystem.DeleteFile(FolderPlikow & "/tmp.jpg")
        frmKamera.Enabled = True

        Dostepne_urzadzenia_wideo()

        Zalaczanie_kamery_USB()

    End Sub


    ''' <summary>
    ''' Lets the user pick an image file, shows it in Zdjecie, and writes it to tmp.jpg in BMP
    ''' format so that it follows the same rotate and save path as a camera photo.
    ''' </summary>
    Private Sub Klawisz_Pobierz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Pobierz.Click
        On Error Resume Next
        Karta_foto.Image = Nothing
        Karta_foto.Refresh()
        Me.Refresh()

        ' Saves the current directory so it can be restored after the open dialog, as the later
        ' comment explains.
        Dim FAddr As String = CurDir()
        Dim F_Zdjecia As String = "brak"
        Dim My2Bitmap As Bitmap

        frmPobierz.Enabled = True

        Me.Refresh()

        Me.Refresh()

        Otworz_zdjecia.ShowDialog()
        F_Zdjecia = Otworz_zdjecia.FileName   ' nazwa wybranego zdjecia
        ' The open dialog can change the process's current directory; this sets it back.
        ChDir(FAddr)

        If F_Zdjecia <> "brak" Then
            My2Bitmap = System.Drawing.Bitmap.FromFile(F_Zdjecia)
            Zdjecie.Image = CType(My2Bitmap, Image)
            Me.Refresh()

            My2Bitmap.Save(FolderPlikow & "/tmp.jpg", System.Drawing.Imaging.ImageFormat.Bmp)
            Me.Refresh()
        End If

    End Sub

    Private Sub Klawisz_Pobierz_Zdjecie_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Rotates the working photo 90 degrees clockwise and writes it back to tmp.jpg. Each click
    ''' starts from the last saved result, so four clicks bring it back to its first orientation.
    ''' </summary>
    Private Sub Klawisz_obracanie_zdjecia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_obracanie_zdjecia.Click
        On Error Resume Next
        Dim My2Bitmap As Bitmap
        Dim Plik As Image

        Plik = System.Drawing.Image.FromFile(FolderPlikow & "/tmp.jpg")
        ' Copying into a new Bitmap and disposing the loaded image releases the file that
        ' Image.FromFile keeps open. Without this, Save could not overwrite tmp.jpg.
        My2Bitmap = New Bitmap(Plik)
        Plik.Dispose()

        Zdjecie.Image = CType(My2Bitmap, Image)
        My2Bitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)

        My2Bitmap.Save(FolderPlikow & "/tmp.jpg", System.Drawing.Imaging.ImageFormat.Bmp)
        Zdjecie.Image = CType(My2Bitmap, Image)


    End Sub
    ''' <summary>
    ''' Does the same as the camera save handler, with the same five-pass delete and copy, but
    ''' without stopping the camera. It serves photos loaded from a file.
    ''' </summary>
    Private Sub Klawisz_Pobierz_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Pobierz_Zapisz.Click
        On Error Resume Next
        For IloscProb = 1 To 5
            If My.Computer.FileSystem.FileExists(FolderPlikow & "/Foto/" & NazwaZdjecia) Then
                Sleep(500)
                My.Computer.FileSystem.DeleteFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
                Me.Refresh()
            Else
                GoTo Kopiowanie
            End If
        Next

        MsgBox("nie można skasować poprzedniego zdjęcia" & vbCrLf & vbCrLf & "proszę usunąć plik C:\Zalvanix\Foto\" & NazwaZdjecia, MsgBoxStyle.Critical, "Zalvanix")
        Exit Sub

Kopiowanie:
        My.Computer.FileSystem.CopyFile(FolderPlikow & "/tmp.jpg", FolderPlikow & "/Foto/" & NazwaZdjecia)

        Karta_foto.Image = System.Drawing.Image.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia)
        Karta_foto.Refresh()
        My.Computer.FileSystem.DeleteFile(FolderPlikow & "/tmp.jpg")

    End Sub

    ''' <summary>
    ''' Clears the loaded photo preview and disables the file-loading panel. It does not touch
    ''' tmp.jpg or the Foto folder.
    ''' </summary>
    Private Sub Klawisz_Pobierz_Koniec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Klawisz_Pobierz_Koniec.Click
        On Error Resume Next
        Zdjecie.Image = Nothing
        frmPobierz.Enabled = False


    End Sub

#Region " Drukowanie karty "
    ''' <summary>
    ''' Sets up the print dialog and prints one copy of the card. The dialog offers no page ranges,
    ''' selection or print-to-file. The card orientation chosen in Karta_pozioma is set on the
    ''' dialog's printer settings, and those settings are copied into PrintDocumentKarta only when
    ''' the user presses OK.
    ''' </summary>
    Private Sub StartDrukuKarty()

        If Karta_pozioma.Checked = True Then
            PrintDialogKarta.PrinterSettings.DefaultPageSettings.Landscape = True
        Else
            PrintDialogKarta.PrinterSettings.DefaultPageSettings.Landscape = False
        End If
        PrintDialogKarta.AllowCurrentPage = 0
        PrintDialogKarta.AllowPrintToFile = 0
        PrintDialogKarta.AllowSelection = 0
        PrintDialogKarta.AllowSomePages = 0
        PrintDialogKarta.PrinterSettings.Copies = 1
        PrintDocumentKarta.DefaultPageSettings.Landscape = True

        ' Any exception from the dialog or from starting the print goes to the Catch block and
        ' shows a single error message.
        Try
            AddHandler PrintDocumentKarta.PrintPage, AddressOf DrukujKarte
            If PrintDialogKarta.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PrintDocumentKarta.PrinterSettings = PrintDialogKarta.PrinterSettings
                PrintDocumentKarta.Print()
            Else
                Exit Sub
            End If
        Catch
            MsgBox("Błąd drukowania", MsgBoxStyle.Critical, "Zalvanix")
        End Try
    End Sub

    ''' <summary>
    ''' Draws the whole card on one page. It places the background image and, unless only the
    ''' background is wanted, the photo and every checked text field, with positions given in
    ''' millimetres.
    ''' </summary>
    Private Sub DrukujKarte(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        On Error Resume Next

        Dim P1, P2, P3, P4, P5, P6 As Point

        Dim p_foto_0, p_foto_1, p_foto_2 As Point
        Dim Punkty_foto_0() As Point

        ' Coordinates below are in millimetres, times mm to give points, the page unit. Mono's
        ' printing places text, and sizes three-point images, in points whatever the page unit.
        ' Font sizes are in World units, the page's points: Mono prints a point-unit font 4/3 too big.
        ev.Graphics.PageUnit = GraphicsUnit.Point
        ' There are 72 points to 25.4 mm, so mm is about 2.8346. Point takes integers, so each
        ' product is rounded, for example 84*mm = 238.1 becomes 238 and 2*mm = 5.67 becomes 6.
        Dim mm As Single = 72 / 25.4

        If Karta_pozioma.Checked = True Then
            ' The three-point DrawImage takes the upper-left, upper-right and lower-left corners.
            ' This landscape background covers 83 mm across (1 to 84) and 51 mm down (2 to 53).
            P2 = New Point(1 * mm, 2 * mm)     ' lewy górny
            P1 = New Point(84 * mm, 2 * mm)      ' prawy górny
            P3 = New Point(1 * mm, 53 * mm)    ' lewy dolny
            Punkty_foto_0 = New Point() {P2, P1, P3}
            ev.Graphics.DrawImage(System.Drawing.Image.FromFile(FolderPlikow & "/TLO/" & KolorTla), Punkty_foto_0)

        Else
            ' The portrait background uses the same 51 by 83 mm area with its sides swapped: 51 mm
            ' across and 83 mm down.
            P4 = New Point(2 * mm, 1 * mm)
            P5 = New Point(53 * mm, 1 * mm)
            P6 = New Point(2 * mm, 84 * mm)
            Punkty_foto_0 = New Point() {P4, P5, P6}
            ev.Graphics.DrawImage(System.Drawing.Image.FromFile(FolderPlikow & "/TLO/" & KolorTla), Punkty_foto_0)

        End If

        ' When Karta_Tylko_tlo is checked, only the background is printed.
        If Karta_Tylko_tlo.Checked = False Then

            If ch0.Checked = True Then ' foto
                ' The photo is a 21 by 28 mm box whose corner is at (X0, Y0). CInt rounds to whole
                ' millimetres before scaling, so X0 = 5.4 gives 5 mm, or 14 points.
                p_foto_0 = New Point(CInt(X0) * mm, CInt(Y0) * mm)
                p_foto_1 = New Point(CInt(X0 + 21) * mm, CInt(Y0) * mm)
                p_foto_2 = New Point(CInt(X0) * mm, CInt(Y0 + 28) * mm)
                Punkty_foto_0 = New Point() {p_foto_0, p_foto_1, p_foto_2}
                ev.Graphics.DrawImage(System.Drawing.Image.FromFile(FolderPlikow & "/Foto/" & NazwaZdjecia), Punkty_foto_0)

            End If

            ' Each checkbox chN allows drawing TN.Text at (XN, YN) mm with FontN and SizeN. Only a
            ' StylN of exactly "Bold" gives bold text, and any other value gives regular text.
            If ch1.Checked = True Then
                If Styl1 = "Bold" Then
                    ev.Graphics.DrawString(T1.Text, New Font(Font1, CType(Size1, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X1 * mm, Y1 * mm)
                Else
                    ev.Graphics.DrawString(T1.Text, New Font(Font1, CType(Size1, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X1 * mm, Y1 * mm)
                End If
            End If

            If ch2.Checked = True Then
                If Styl2 = "Bold" Then
                    ev.Graphics.DrawString(T2.Text, New Font(Font2, CType(Size2, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X2 * mm, Y2 * mm)
                Else
                    ev.Graphics.DrawString(T2.Text, New Font(Font2, CType(Size2, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X2 * mm, Y2 * mm)
                End If
            End If

            If ch3.Checked = True Then
                If Styl3 = "Bold" Then
                    ev.Graphics.DrawString(T3.Text, New Font(Font3, CType(Size3, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X3 * mm, Y3 * mm)
                Else
                    ev.Graphics.DrawString(T3.Text, New Font(Font3, CType(Size3, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X3 * mm, Y3 * mm)
                End If
            End If

            If ch4.Checked = True Then
                If Styl4 = "Bold" Then
                    ev.Graphics.DrawString(T4.Text, New Font(Font4, CType(Size4, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X4 * mm, Y4 * mm)
                Else
                    ev.Graphics.DrawString(T4.Text, New Font(Font4, CType(Size4, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X4 * mm, Y4 * mm)
                End If
            End If

            If ch5.Checked = True Then
                If Styl5 = "Bold" Then
                    ev.Graphics.DrawString(T5.Text, New Font(Font5, CType(Size5, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X5 * mm, Y5 * mm)
                Else
                    ev.Graphics.DrawString(T5.Text, New Font(Font5, CType(Size5, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X5 * mm, Y5 * mm)
                End If
            End If

            If ch6.Checked = True Then
                If Styl6 = "Bold" Then
                    ev.Graphics.DrawString(T6.Text, New Font(Font6, CType(Size6, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X6 * mm, Y6 * mm)
                Else
                    ev.Graphics.DrawString(T6.Text, New Font(Font6, CType(Size6, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X6 * mm, Y6 * mm)
                End If
            End If

            If ch7.Checked = True Then
                If Styl7 = "Bold" Then
                    ev.Graphics.DrawString(T7.Text, New Font(Font7, CType(Size7, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X7 * mm, Y7 * mm)
                Else
                    ev.Graphics.DrawString(T7.Text, New Font(Font7, CType(Size7, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X7 * mm, Y7 * mm)
                End If
            End If

            If ch8.Checked = True Then
                If Styl8 = "Bold" Then
                    ev.Graphics.DrawString(T8.Text, New Font(Font8, CType(Size8, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X8 * mm, Y8 * mm)
                Else
                    ev.Graphics.DrawString(T8.Text, New Font(Font8, CType(Size8, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X8 * mm, Y8 * mm)
                End If
            End If
            If ch9.Checked = True Then
                If Styl9 = "Bold" Then
                    ev.Graphics.DrawString(T9.Text, New Font(Font9, CType(Size9, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X9 * mm, Y9 * mm)
                Else
                    ev.Graphics.DrawString(T9.Text, New Font(Font9, CType(Size9, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X9 * mm, Y9 * mm)
                End If
            End If

            If ch10.Checked = True Then
                If Styl10 = "Bold" Then
                    ev.Graphics.DrawString(T10.Text, New Font(Font10, CType(Size10, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X10 * mm, Y10 * mm)
                Else
                    ev.Graphics.DrawString(T10.Text, New Font(Font10, CType(Size10, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X10 * mm, Y10 * mm)
                End If
            End If

            If ch11.Checked = True Then
                If Styl11 = "Bold" Then
                    ev.Graphics.DrawString(T11.Text, New Font(Font11, CType(Size11, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X11 * mm, Y11 * mm)
                Else
                    ev.Graphics.DrawString(T11.Text, New Font(Font11, CType(Size11, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X11 * mm, Y11 * mm)
                End If
            End If

            If ch12.Checked = True Then
                If Styl12 = "Bold" Then
                    ev.Graphics.DrawString(T12.Text, New Font(Font12, CType(Size12, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X12 * mm, Y12 * mm)
                Else
                    ev.Graphics.DrawString(T12.Text, New Font(Font12, CType(Size12, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X12 * mm, Y12 * mm)
                End If
            End If

            If ch13.Checked = True Then
                If Styl13 = "Bold" Then
                    ev.Graphics.DrawString(T13.Text, New Font(Font13, CType(Size13, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X13 * mm, Y13 * mm)
                Else
                    ev.Graphics.DrawString(T13.Text, New Font(Font13, CType(Size13, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X13 * mm, Y13 * mm)
                End If
            End If

            If ch14.Checked = True Then
                If Styl14 = "Bold" Then
                    ev.Graphics.DrawString(T14.Text, New Font(Font14, CType(Size14, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X14 * mm, Y14 * mm)
                Else
                    ev.Graphics.DrawString(T14.Text, New Font(Font14, CType(Size14, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X14 * mm, Y14 * mm)
                End If
            End If
            If ch15.Checked = True Then
                If Styl15 = "Bold" Then
                    ev.Graphics.DrawString(T15.Text, New Font(Font15, CType(Size15, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X15 * mm, Y15 * mm)
                Else
                    ev.Graphics.DrawString(T15.Text, New Font(Font15, CType(Size15, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X15 * mm, Y15 * mm)
                End If
            End If

            If ch16.Checked = True Then
                If Styl16 = "Bold" Then
                    ev.Graphics.DrawString(T16.Text, New Font(Font16, CType(Size16, Single), FontStyle.Bold, GraphicsUnit.World), Brushes.Black, X16 * mm, Y16 * mm)
                Else
                    ev.Graphics.DrawString(T16.Text, New Font(Font16, CType(Size16, Single), FontStyle.Regular, GraphicsUnit.World), Brushes.Black, X16 * mm, Y16 * mm)
                End If
            End If
        End If
        ' The card always fits on one page, so the print job ends after this call.
        ev.HasMorePages = False

    End Sub

    ''' <summary>
    ''' Sets the selection background of TabTlo's rows to white, then starts printing.
    ''' </summary>
    Private Sub Klawisz_Drukuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Drukuj.Click
        On Error Resume Next

        TabTlo.RowsDefaultCellStyle.SelectionBackColor = Color.White
        StartDrukuKarty()

    End Sub
#End Region

    ''' <summary>
    ''' Stops Timer1, deletes the working file and closes the form. If tmp.jpg is already gone, the
    ''' error from Kill is skipped.
    ''' </summary>
    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        On Error Resume Next

        Timer1.Enabled = False
        Kill(FolderPlikow & "/tmp.jpg")
        Me.Close()

    End Sub

    ''' <summary>
    ''' Opens the font dialog. On OK it writes the chosen font name, size and style into the
    ''' DaneFont, DaneSize and DaneStyl fields.
    ''' </summary>
    Private Sub Klawisz_Dane_Czcionka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Dane_Czcionka.Click
        On Error Resume Next

        If (Czcionka.ShowDialog() = DialogResult.OK) Then

            DaneFont.Text = Czcionka.Font.Name
            DaneSize.Text = Czcionka.Font.Size
            ' Only boldness is recorded. Italic and other styles become "Regular", and these are
            ' the two values that DrukujKarte's style tests tell apart.
            If Czcionka.Font.Bold Then
                DaneStyl.Text = "Bold"
            Else
                DaneStyl.Text = "Regular"
            End If

        Else

            ' On cancel, resets the background of text boxes T9 to T16 to the system control
            ' colour and hides frmDane.
            T9.BackColor = SystemColors.Control
            T10.BackColor = SystemColors.Control
            T11.BackColor = SystemColors.Control
            T12.BackColor = SystemColors.Control
            T13.BackColor = SystemColors.Control
            T14.BackColor = SystemColors.Control
            T15.BackColor = SystemColors.Control
            T16.BackColor = SystemColors.Control

            frmDane.Visible = False


        End If


    End Sub
End Class
