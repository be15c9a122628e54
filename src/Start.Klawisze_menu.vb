' Startup menu handlers for the Start form. A demo-file routine searches drive letters in a fixed
' order for a Demo_el folder and copies three images into folders under C:\Zalvanix. Menu buttons
' open other forms as modal dialogs, then close them and repaint Start. One button stores the
' server and SQL names with SaveSetting and ends the application. A test button opens an ADO
' connection through Zmienne_publiczne.string_bazy and reports whether a card-number query returns
' rows.
Imports VB6 = Microsoft.VisualBasic

Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks A: through P:, then R: (Q: is not in the list), and copies from the first drive that
    ''' is ready and holds Demo_el\Z10001.jpg. If no drive matches, it shows an error and returns
    ''' without copying. This routine has no error handler, so a failing FileCopy raises to the
    ''' caller.
    ''' </summary>
    Private Sub Kopiowanie_plikow_demo()
        Dim Dysk As IO.DriveInfo
        Dim test As Boolean
        Dim StartDir As String

        StartDir = ""
        ' IsReady is false for a drive that is not mounted or has no media, so that letter's Dir$
        ' probe is skipped.
        Dysk = My.Computer.FileSystem.GetDriveInfo("A:\")
        test = Dysk.IsReady
        If test = True Then
            ' Dir$ returns only the file name, for example "Z10001.jpg", which is 10 characters,
            ' or an empty string (length 0) when the file is missing. The integer length is
            ' compared with the string "10" by VB's implicit conversion, so test is True only on a
            ' hit.
            test = (Len(Dir$("A:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "A:\"
                ' Each match jumps straight to the copy block, so later letters are never probed
                ' once a drive is found.
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("B:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("B:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "B:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("C:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("C:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "C:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("D:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("D:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "D:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("E:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("E:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "E:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("F:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("F:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "F:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("G:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("G:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "G:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("H:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("H:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "H:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("I:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("I:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "I:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("J:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("J:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "J:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("K:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("K:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "K:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("L:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("L:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "L:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("M:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("M:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "M:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("N:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("N:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "N:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("O:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("O:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "O:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("P:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("P:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "P:\"
                GoTo kopiowanie_plikow
            End If
        End If

        Dysk = My.Computer.FileSystem.GetDriveInfo("R:\")
        test = Dysk.IsReady
        If test = True Then
            test = (Len(Dir$("R:\Demo_el\Z10001.jpg")) = "10")
            If test = True Then
                StartDir = "R:\"
                GoTo kopiowanie_plikow
            End If
        End If

        ' Reached only when every listed drive failed the readiness or file check.
        MsgBox("Program nie może skopiować plików demo", MsgBoxStyle.Critical, "Zalvanix")
        Exit Sub

kopiowanie_plikow:

        ' StartDir already ends with a backslash, so the folder name is appended directly. Only
        ' Z10001.jpg was checked for presence. FileCopy needs the target folders under C:\Zalvanix
        ' to exist already.
        FileCopy(StartDir & "Demo_el/Z10001.jpg", "C:\Zalvanix/Foto/Z10001.jpg")
        FileCopy(StartDir & "Demo_el/test_zalvanix.jpg", "C:\Zalvanix/TLO/test_zalvanix.jpg")
        FileCopy(StartDir & "Demo_el/test_tlo.jpg", "C:\Zalvanix/TLO/test_tlo.jpg")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Writes both text boxes with SaveSetting and then terminates the whole process with End.
    ''' Because On Error Resume Next is active, a failed save is silently skipped and the program
    ''' still exits.
    ''' </summary>
    Private Sub Klawisz_zapisz_nazwe_serwera_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_zapisz_nazwe_serwera.Click
        On Error Resume Next

        ' Both values go under application "Zalvanix", section "Properties", so the names here
        ' must match wherever the settings are read back.
        Call SaveSetting("Zalvanix", "Properties", "zalvanixSerwer", Me.txtNazwa_serwera.Text)
        Call SaveSetting("Zalvanix", "Properties", "zalvanixSQL", Me.txtNazwa_SQL.Text)
        End

    End Sub
    ''' <summary>
    ''' Each menu button below follows the same pattern. ShowDialog blocks until the user dismisses
    ''' the form, Close then runs on that form, and Refresh repaints Start. On Error Resume Next
    ''' means a form that fails to open or close gives no message.
    ''' </summary>
    Private Sub Klawisz_Karty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Karty.Click
        On Error Resume Next
        Karty.ShowDialog()
        Karty.Close()
        Refresh()
    End Sub
    Private Sub Klawisz_Otworz_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Otworz.Click
        On Error Resume Next

        Otworz.ShowDialog()
        Otworz.Close()
        Refresh()
    End Sub
    Private Sub Klawisz_Zdarzenia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Zdarzenia.Click
        On Error Resume Next
        Zdarzenia.ShowDialog()
        Zdarzenia.Close()
        Refresh()
    End Sub
    Private Sub Klawisz_Lista_obecnosci_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Lista_obecnosci.Click
        On Error Resume Next

        Lista_obecnosci.ShowDialog()
        Lista_obecnosci.Close()
        Refresh()
    End Sub
    Private Sub Klawisz_Archiwum_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Archiwum.Click
        On Error Resume Next
        Archiwum.ShowDialog()
        Archiwum.Close()
        Refresh()
    End Sub
    Private Sub Klawisz_Pin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Pin.Click
        On Error Resume Next
        PinKod.ShowDialog()
        PinKod.Close()
        Refresh()
    End Sub
    ''' <summary>
    ''' Unlike the other menu buttons, this one does not call Refresh after the dialog returns.
    ''' </summary>
    Private Sub Klawisz_Konfiguracja_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_Konfiguracja.Click
        On Error Resume Next
        Konfiguracja.ShowDialog()
        Konfiguracja.Close()
    End Sub
    Private Sub Klawisz_testowy_aktywacja_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_testowy_aktywacja.Click
        On Error Resume Next

        ' Closing first dismisses any instance of Aktywacja that is already showing, so ShowDialog
        ' can open it modally. The second Close runs after the user dismisses it.
        Aktywacja.Close()
        Aktywacja.ShowDialog()
        Aktywacja.Close()
    End Sub
    ''' <summary>
    ''' Diagnostic query that selects zaloga rows whose NumKarty begins with 2345, ordered by Lp,
    ''' and reports only whether at least one row exists.
    ''' </summary>
    Private Sub Klawisz_test_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Klawisz_test.Click
        On Error Resume Next
        Dim cn As ADODB.Connection
        Dim rs As ADODB.Recordset

        Dim sql_string As String

        sql_string = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '2345%' ORDER BY Lp"

        cn = New ADODB.Connection
        ' With Resume Next active, a failing Open does not stop execution. Its error stays in Err
        ' until the check below, so that check covers the connection and the recordset open
        ' together.
        cn.Open(Zmienne_publiczne.string_bazy)
        rs = New ADODB.Recordset
        rs.ActiveConnection = cn
        rs.Open(sql_string, cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        ' Any error from the steps above shows its description, closes the connection and leaves
        ' before rs is touched.
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, "Zalvanix")
            cn.Close()
            Exit Sub
        End If

        ' On a freshly opened forward-only recordset, EOF is False exactly when the query returned
        ' at least one row. For example, a card number 23450017 gives "jest rekord", and no match
        ' gives "brak rekordu".
        If rs.EOF = False Then
            MsgBox("jest rekord")
        ElseIf rs.EOF = True Then
            MsgBox("brak rekordu")
        End If
        ' The recordset is closed before its connection, and both are closed before the handler
        ' returns.
        rs.Close()
        rs = Nothing
        cn.Close()
    End Sub
End Class
