' Stand-in for the camera calls Drukowanie_karty declared from avicap32 and user32 (Windows DLLs,
' absent here): one camera (driver 0) whose capture window is a PictureBox made a child of the
' given parent, showing a picture drawn here (a figure, the frame number and the time), redrawn at
' the preview rate while the preview is on. A window is named by its PictureBox's handle as Integer.
' WM_CAP_EDIT_COPY puts the frame on the clipboard, which under Mono carries no images.
Module Avicap32
    Private Const NazwaKamery As String = "Kamera zastępcza DS3000"

    Private Class Okno
        Public Obraz As PictureBox
        Public Polaczona As Boolean
        Public Klatka As Integer
        Public ReadOnly Zegar As New Timer With {.Interval = 66}
    End Class

    Private ReadOnly Okna As New Dictionary(Of Integer, Okno)

    ' The Declare passed the buffers ByVal and the driver wrote into them; here they come back ByRef.
    Public Function capGetDriverDescriptionA(ByVal wDriver As Short, ByRef lpszName As String, ByVal cbName As Integer, ByRef lpszVer As String, ByVal cbVer As Integer) As Boolean
        If wDriver <> 0 Then Return False
        lpszName = Left(NazwaKamery, cbName - 1)
        lpszVer = Left("1.0", cbVer - 1)
        Return True
    End Function

    Public Function capCreateCaptureWindowA(ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Short, ByVal hWndParent As Integer, ByVal nID As Integer) As Integer
        Dim Rodzic As Control = Control.FromHandle(New IntPtr(hWndParent))
        If Rodzic Is Nothing Then Return 0
        Dim o As New Okno With {.Obraz = New PictureBox With {.Name = lpszWindowName, .BackColor = Color.Black,
            .Bounds = New Rectangle(x, y, nWidth, nHeight), .Visible = (dwStyle And &H10000000) <> 0}}
        Rodzic.Controls.Add(o.Obraz)
        AddHandler o.Zegar.Tick, Sub() Rysuj(o)
        Okna(o.Obraz.Handle.ToInt32) = o
        Return o.Obraz.Handle.ToInt32
    End Function

    Public Function SendMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Object) As Integer
        Dim o As Okno = Nothing
        If Not Okna.TryGetValue(hwnd, o) Then Return 0
        If wMsg = &H40A Then ' WM_CAP_DRIVER_CONNECT, wParam = driver index
            o.Polaczona = (wParam = 0)
            If o.Polaczona Then Rysuj(o)
            Return If(o.Polaczona, 1, 0)
        End If
        If Not o.Polaczona Then Return 0
        Select Case wMsg
            Case &H40B ' WM_CAP_DRIVER_DISCONNECT
                o.Polaczona = False
                o.Zegar.Stop()
            Case &H435 ' WM_CAP_SET_SCALE
                o.Obraz.SizeMode = If(wParam <> 0, PictureBoxSizeMode.StretchImage, PictureBoxSizeMode.Normal)
            Case &H434 ' WM_CAP_SET_PREVIEWRATE, wParam = ms per frame
                o.Zegar.Interval = Math.Max(1, wParam)
            Case &H432 ' WM_CAP_SET_PREVIEW
                o.Zegar.Enabled = (wParam <> 0)
            Case &H41E ' WM_CAP_EDIT_COPY
                Clipboard.SetImage(o.Obraz.Image)
            Case Else
                Return 0
        End Select
        Return 1
    End Function

    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        Dim o As Okno = Nothing
        If Not Okna.TryGetValue(hwnd, o) Then Return 0
        If (wFlags And 1) = 0 Then o.Obraz.Size = New Size(cx, cy) ' no SWP_NOSIZE
        If (wFlags And 2) = 0 Then o.Obraz.Location = New Point(x, y) ' no SWP_NOMOVE
        Return 1
    End Function

    Public Function DestroyWindow(ByVal hndw As Integer) As Boolean
        Dim o As Okno = Nothing
        If Not Okna.TryGetValue(hndw, o) Then Return False
        Okna.Remove(hndw)
        o.Zegar.Dispose()
        o.Obraz.Dispose()
        Return True
    End Function

    ' One 640x480 frame: a head and shoulders on a light wall, the frame number and the time.
    Private Sub Rysuj(o As Okno)
        o.Klatka += 1
        Dim b As New Bitmap(640, 480)
        Using g As Graphics = Graphics.FromImage(b)
            g.Clear(Color.LightSteelBlue)
            g.FillEllipse(Brushes.SteelBlue, 170, 330, 300, 300)
            g.FillEllipse(Brushes.PeachPuff, 240, 110, 160, 200)
            Using f As New Font(FontFamily.GenericSansSerif, 28)
                g.DrawString("#" & o.Klatka & "  " & Now.ToString("HH:mm:ss.ff"), f, Brushes.Black, 10, 10)
            End Using
        End Using
        Dim Stary As Image = o.Obraz.Image
        o.Obraz.Image = b
        If Stary IsNot Nothing Then Stary.Dispose()
    End Sub
End Module
