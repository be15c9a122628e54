' Handles part of the configuration form: exchanging a 25-byte parameter frame with a device over
' UDP port 1007 with retries and a CCITT check, keeping the serial-port combo boxes in step with
' the ports present, saving port and activation choices with SaveSetting, and changing the
' database. The device exchange puts the request into shared fields and reads the reply from
' Przyszlo_LAN, which the Receivedata thread fills after being started before each send. CRC
' results pass through CRC_H and CRC_L, which LICZENIE_CCITT_ZALVANIX sets from
' LiczbaCCITTdoPoliczenia. The database steps open their own ADODB connections on string_bazy to
' add a column to zaloga or to remove rows, or the whole table, from raport.
Imports System.IO.Ports
Imports ADODB
Imports System.Text

Partial Public Class Konfiguracja
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends one frame built from Ktora and Par2 to Par20, then waits for a reply whose last two
    ''' bytes match the CCITT value of its first 23. On a mismatch or timeout it retries, so up to
    ''' five exchanges run (the first plus four retries). Only after the fifth failure is
    ''' Blad_Odczytu_Danych set to "tak".
    ''' </summary>
    Private Sub X_Wpisz_parametry_uzytkownika()

        ' With Resume Next, any failing step is skipped and the method carries on, for example
        ' closing a Client that is Nothing or parsing a bad AdresBR.
        On Error Resume Next
        Client.Close()
        ' The local port is bound to the same number, 1007, as the remote port; closing the old
        ' client first frees that port for rebinding.
        Client = New System.Net.Sockets.UdpClient(1007)
        Blad_Odczytu_Danych = "nie"
        Dim buf() As Byte
        Dim koniecPetli As Integer
        Dim Proby As String
        Proby = "4"     'liczba powtórzeń
        koniecPetli = CInt(Proby)
        Tasma.Maximum = 4
        Tasma.Value = 0
Petla:
        ' The reply fields are cleared on every attempt, so data from an earlier attempt cannot
        ' pass the CRC check below.
        Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0 : Od1A = "" : Od2A = "" : Od3A = ""
        Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = "" : Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = "" : Przyszlo_LAN = ""

        Dim Pol1 As String, Pol2 As String, Pol3 As String, Pol4 As String, Pol5 As String, Pol6 As String, Pol7 As String, Pol8 As String, Pol9 As String, Pol10 As String, Pol11 As String, Pol12 As String, Pol13 As String, Pol14 As String, Pol15 As String, Pol16 As String, Pol17 As String, Pol18 As String, Pol19 As String, Pol20 As String, Pol21 As String, Pol22 As String, Pol23 As String, Pol24 As String, Pol25 As String, Pol1A As String, Pol2A As String, Pol3A As String, Pol4A As String, Pol5A As String, Pol6A As String, Pol7A As String, Pol8A As String, Pol9A As String, Pol10A As String, Pol11A As String, Pol12A As String, Pol13A As String, Pol14A As String, Pol15A As String, Pol16A As String, Pol17A As String, Pol18A As String
        Dim pr1 As String, pr2 As String, pr3 As String, pr4 As String, pr5 As String, pr6 As String, pr7 As String, pr8 As String, pr9 As String, pr10 As String, pr11 As String, pr12 As String, pr13 As String, pr14 As String, pr15 As String, pr16 As String

        ' The frame has 3 fixed header bytes, Dec_Hex(Ktora), 15 values Par2 to Par16, four values
        ' Par17 to Par20 and two CRC bytes, 25 in all. That is the same length the reply is
        ' checked for.
        Pol1 = "EB" : Pol2 = "BB" : Pol3 = "52" : Pol4 = Dec_Hex(Ktora) : Pol5 = Par2 : Pol6 = Par3 : Pol7 = Par4 : Pol8 = Par5 : Pol9 = Par6 : Pol10 = Par7 : Pol11 = Par8 : Pol12 = Par9 : Pol13 = Par10 : Pol14 = Par11 : Pol15 = Par12 : Pol16 = Par13 : Pol17 = Par14 : Pol18 = Par15 : Pol19 = Par16 : pr1 = Par17 : pr2 = Par18 : pr3 = Par19 : pr4 = Par20 : pr5 = "00" : pr6 = "00"
        ' The CRC input is the hex text of all 25 fields with the CRC pair as "00" "00". The
        ' computed result then replaces that pair in pr5 and pr6.
        LiczbaCCITTdoPoliczenia = Pol1 + Pol2 + Pol3 + Pol4 + Pol5 + Pol6 + Pol7 + Pol8 + Pol9 + Pol10 + Pol11 + Pol12 + Pol13 + Pol14 + Pol15 + Pol16 + Pol17 + Pol18 + Pol19 + pr1 + pr2 + pr3 + pr4 + pr5 + pr6
        LICZENIE_CCITT_ZALVANIX()
        pr5 = Dec_Hex(CRC_H)
        pr6 = Dec_Hex(CRC_L)
        Me.Refresh()
        ' Each hex pair becomes one character whose code is that byte value.
        Dim Wysylam As String = Chr(Hex_Dec(Pol1)) + Chr(Hex_Dec(Pol2)) + Chr(Hex_Dec(Pol3)) + Chr(Hex_Dec(Pol4)) + Chr(Hex_Dec(Pol5)) + Chr(Hex_Dec(Pol6)) + Chr(Hex_Dec(Pol7)) + Chr(Hex_Dec(Pol8)) + Chr(Hex_Dec(Pol9)) + Chr(Hex_Dec(Pol10)) + Chr(Hex_Dec(Pol11)) + Chr(Hex_Dec(Pol12)) + Chr(Hex_Dec(Pol13)) + Chr(Hex_Dec(Pol14)) + Chr(Hex_Dec(Pol15)) + Chr(Hex_Dec(Pol16)) + Chr(Hex_Dec(Pol17)) + Chr(Hex_Dec(Pol18)) + Chr(Hex_Dec(Pol19)) + Chr(Hex_Dec(pr1)) + Chr(Hex_Dec(pr2)) + Chr(Hex_Dec(pr3)) + Chr(Hex_Dec(pr4)) + Chr(Hex_Dec(pr5)) + Chr(Hex_Dec(pr6))

        Dim RemoteIpEndPoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
        Przyszlo_LAN = ""
        ' The receiver thread starts before Send so that a fast reply is not lost.
        Dim ReceiveDataTask As New Threading.Thread(AddressOf Receivedata)
        ReceiveDataTask.IsBackground = True
        ReceiveDataTask.Start()
        buf = System.Text.Encoding.Default.GetBytes(Wysylam)
        Client.Send(buf, buf.Length, RemoteIpEndPoint)
        CzasStart = CInt(DateAndTime.Timer)
        ' The wait lasts about two seconds from the whole second stored in CzasStart. Timer counts
        ' seconds since midnight, so the second condition ends the wait if Timer wraps back to
        ' zero.
        Do While CInt(CzasStart + 2) > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
            ' DoEvents keeps the form responsive and lets Przyszlo_LAN change during the wait.
            Application.DoEvents()
            ' Only replies of at least 25 characters that start with byte EB are decoded. Asc of
            ' the two-character Mid uses only its first character.
            If Len(Przyszlo_LAN) > 24 Then
                If Hex(Asc(Mid(Przyszlo_LAN, 1, 2))) = "EB" Then

                    Od1A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 1, 1))))
                    Od2A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 2, 1))))
                    Od3A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 3, 1))))
                    Od4A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 4, 1))))
                    Od5A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 5, 1))))
                    Od6A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 6, 1))))
                    Od7A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 7, 1))))
                    Od8A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 8, 1))))
                    Od9A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 9, 1))))
                    Od10A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 10, 1))))
                    Od11A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 11, 1))))
                    Od12A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 12, 1))))
                    Od13A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 13, 1))))
                    Od14A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 14, 1))))
                    Od15A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 15, 1))))
                    Od16A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 16, 1))))
                    Od17A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 17, 1))))
                    Od18A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 18, 1))))
                    Od19A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 19, 1))))
                    Od20A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 20, 1))))
                    Od21A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 21, 1))))
                    Od22A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 22, 1))))
                    Od23A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 23, 1))))
                    Od24A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 24, 1))))
                    Od25A = Dec_Hex((Asc(Mid(Przyszlo_LAN, 25, 1))))

                    Od1 = Hex_Dec(Od1A)
                    Od2 = Hex_Dec(Od2A)
                    Od3 = Hex_Dec(Od3A)
                    Od4 = Hex_Dec(Od4A)
                    Od5 = Hex_Dec(Od5A)
                    Od6 = Hex_Dec(Od6A)
                    Od7 = Hex_Dec(Od7A)
                    Od8 = Hex_Dec(Od8A)
                    Od9 = Hex_Dec(Od9A)
                    Od10 = Hex_Dec(Od10A)
                    Od11 = Hex_Dec(Od11A)
                    Od12 = Hex_Dec(Od12A)
                    Od13 = Hex_Dec(Od13A)
                    Od14 = Hex_Dec(Od14A)
                    Od15 = Hex_Dec(Od15A)
                    Od16 = Hex_Dec(Od16A)
                    Od17 = Hex_Dec(Od17A)
                    Od18 = Hex_Dec(Od18A)
                    Od19 = Hex_Dec(Od19A)
                    Od20 = Hex_Dec(Od20A)
                    Od21 = Hex_Dec(Od21A)
                    Od22 = Hex_Dec(Od22A)
                    Od23 = Hex_Dec(Od23A)
                    Od24 = Hex_Dec(Od24A)
                    Od25 = Hex_Dec(Od25A)
                    ' The CRC covers bytes 1 to 23 with "0000" in place of the received CRC,
                    ' mirroring how the request was signed. CRC_H and CRC_L then hold the values
                    ' expected in bytes 24 and 25.
                    LiczbaCCITTdoPoliczenia = Od1A + Od2A + Od3A + Od4A + Od5A + Od6A + Od7A + Od8A + Od9A + Od10A + Od11A + Od12A + Od13A + Od14A + Od15A + Od16A + Od17A + Od18A + Od19A + Od20A + Od21A + Od22A + Od23A + "0000"
                    LICZENIE_CCITT_ZALVANIX()

                    Exit Do
                End If
            End If
        Loop

        ' On a timeout, Od24A and Od25A stay empty, so this comparison fails and counts as a
        ' failed attempt.
        If Od24A + Od25A = Dec_Hex(CRC_H) & Dec_Hex(CRC_L) Then
        Else
            If koniecPetli = 0 Then
                Blad_Odczytu_Danych = "tak"
            Else
                koniecPetli = koniecPetli - 1
                ' After the first failure koniecPetli is 3 and the bar shows 1; before the last
                ' retry koniecPetli is 0 and the bar shows 4.
                Tasma.Value = Tasma.Maximum - koniecPetli
                Sleep(500)
                ' A retry rebuilds and resends the frame on the same Client and starts another
                ' receiver thread.
                GoTo Petla
            End If
        End If
        ' The bar is reset both after success and after the final failure.
        Tasma.Value = 0


    End Sub

    ''' <summary>
    ''' Choosing a USB card reader enables its port list and clears the text, so a port has to be
    ''' picked again.
    ''' </summary>
    Private Sub CzKart_USB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CzKart_USB.CheckedChanged

        cboPortCz.Enabled = True
        cboPortCz.Text = ""

    End Sub

    Private Sub CzKart_BRAK_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CzKart_BRAK.CheckedChanged
        cboPortCz.Enabled = False
    End Sub

    ''' <summary>
    ''' The four port lists are rebuilt only when GetPortNames differs from cboPort's items in count
    ''' or in order. When they are identical, the method returns without touching any combo, so the
    ''' current selections stay.
    ''' </summary>
    Private Sub ListaDostepnychPortowCom()
        Dim porownaj As Integer = 0
        Dim Flaga As Boolean = False
        Dim pozycja As String
        If cboPort.Items.Count = System.IO.Ports.SerialPort.GetPortNames().Length Then
            For Each pozycja In System.IO.Ports.SerialPort.GetPortNames
                If cboPort.Items.Item(porownaj).Equals(pozycja) = False Then
                    Flaga = True
                End If
                porownaj = porownaj + 1
            Next
        Else
            Flaga = True
        End If
        If Flaga = False Then Exit Sub
        cboPort.Items.Clear()
        For Each pozycja In System.IO.Ports.SerialPort.GetPortNames
            cboPort.Items.Add(pozycja)
        Next
        ' After refilling, the first port is selected and then the saved Port text is applied.
        cboPort.SelectedIndex = 0
        cboPort.Text = Port

        cboPortCz.Items.Clear()
        For Each pozycja In System.IO.Ports.SerialPort.GetPortNames
            cboPortCz.Items.Add(pozycja)
        Next
        cboPortCz.SelectedIndex = 0
        ' RodzajCzytnika "0" leaves the reader port blank and "3" restores PortCz. Any other value
        ' keeps the first port selected just above.
        If RodzajCzytnika = "0" Then
            cboPortCz.Text = ""
        ElseIf RodzajCzytnika = "3" Then
            cboPortCz.Text = PortCz
        End If

        cboWejscie.Items.Clear()
        For Each pozycja In System.IO.Ports.SerialPort.GetPortNames
            cboWejscie.Items.Add(pozycja)
        Next
        cboWejscie.SelectedIndex = 0
        ' The saved input and output ports are read from the registry, defaulting to an empty text
        ' if they were never saved.
        cboWejscie.Text = GetSetting("Zalvanix", "Properties", "cboWejscie", "")


        cboWyjscie.Items.Clear()
        For Each pozycja In System.IO.Ports.SerialPort.GetPortNames
            cboWyjscie.Items.Add(pozycja)
        Next
        cboWyjscie.SelectedIndex = 0
        cboWyjscie.Text = GetSetting("Zalvanix", "Properties", "cboWyjscie", "")

    End Sub

    ''' <summary>
    ''' Adds a nullable NVarChar(8) column to zaloga named "L" followed by the first cell of the
    ''' grid's last row. For example, a cell value of 7 gives column L7.
    ''' </summary>
    Private Sub Dodawanie_linii_do_pliku_zaloga()

        On Error Resume Next
        Dim NumerNowejLinijki As String = "0"
        NumerNowejLinijki = "L" & Parametr.Rows(Parametr.RowCount - 1).Cells(0).Value

        Dim connect As New ADODB.Connection
        connect.Open(string_bazy)
        Dim mth As String = "ALTER TABLE zaloga ADD " & NumerNowejLinijki & " NVarChar(8) NULL"
        ' If the column already exists or the name is not valid SQL, Resume Next skips the error
        ' and the connection is still closed.
        connect.Execute(mth)
        connect.Close()


    End Sub

    ''' <summary>
    ''' Saves both port names and the activation mode. If neither radio button is checked, the
    ''' stored Aktywacja keeps its previous value. The message appears even if a save failed,
    ''' because errors are skipped.
    ''' </summary>
    Private Sub Klawisz_Aktywuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Aktywuj.Click

        On Error Resume Next
        SaveSetting("Zalvanix", "Properties", "cboWejscie", cboWejscie.Text)
        SaveSetting("Zalvanix", "Properties", "cboWyjscie", cboWyjscie.Text)
        If AktywacjaUSB.Checked = True Then
            SaveSetting("Zalvanix", "Properties", "Aktywacja", "AktywacjaUSB")
        ElseIf AktywacjaWyl.Checked = True Then
            SaveSetting("Zalvanix", "Properties", "Aktywacja", "AktywacjaWyl")
        End If
        MsgBox("Polecenie wykonane", MsgBoxStyle.Information, "Zalvanix")

    End Sub

    Private Sub AktywacjaWyl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AktywacjaWyl.Click

        On Error Resume Next
        ' With activation off, the port lists are locked.
        cboWejscie.Enabled = False
        cboWyjscie.Enabled = False
        Klawisz_Aktywuj.Enabled = True
        ' Blank the ports while activation is off; "Zapisz" then saves AktywacjaWyl with them blank.
        cboWejscie.Text = ""
        cboWyjscie.Text = ""
    End Sub

    Private Sub AktywacjaUSB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AktywacjaUSB.Click

        On Error Resume Next
        ' The port texts cleared by AktywacjaWyl are not restored here.
        cboWejscie.Enabled = True
        cboWyjscie.Enabled = True
        Klawisz_Aktywuj.Enabled = True

    End Sub

    Private Sub Klawisz_usun_nazwe_serwera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_usun_nazwe_serwera.Click

        On Error Resume Next
        ' Both server settings are stored as empty strings rather than removed.
        SaveSetting("Zalvanix", "Properties", "zalvanixSerwer", "")
        SaveSetting("Zalvanix", "Properties", "zalvanixSQL", "")
        MsgBox("Nazwa serwera została usunięta", MsgBoxStyle.Information, "Zalvanix")
    End Sub

    ''' <summary>
    ''' Deletes report rows older than the chosen date. If the chosen date is today, it drops the
    ''' whole raport table and ends the program.
    ''' </summary>
    Private Sub Klawisz_Usun_raporty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Usun_raporty.Click

        On Error Resume Next
        Dim okno As Integer = 0
        okno = MsgBox("Czy chcesz usunąć dane starsze niż " & Mid(Do_dnia.Value, 1, 10), vbYesNo, "Zalvanix")
        If okno = vbYes Then
        Else
            Exit Sub
        End If
        Dim datadzis As Date = Date.Now
        Dim data_od As Date = Do_dnia.Value

        ' Dates become yyyymmdd numbers. Adding 100 and keeping the last two digits pads month and
        ' day: month 3 gives 103 and then "03", and day 25 gives 125 and then "25".
        Dim dataZ As Integer = CInt(CStr(data_od.Year) + Mid(CStr(data_od.Month + 100), 2, 2) + Mid(CStr(data_od.Day + 100), 2, 2))


        Dim dzis As Integer = CInt(CStr(datadzis.Year) + Mid(CStr(datadzis.Month + 100), 2, 2) + Mid(CStr(datadzis.Day + 100), 2, 2))
        ' Comparing these numbers ignores the time of day on both dates.
        If dzis = dataZ Then
            Dim connect As ADODB.Connection
            connect = New ADODB.Connection
            connect.Open(Zmienne_publiczne.string_bazy)
            ' Dropping the table removes every report. End then stops the application, which is
            ' why the message asks for a restart.
            Dim SkasujRaporty As String = "DROP TABLE raport"
            connect.Execute(SkasujRaporty)
            connect.Close()
            MsgBox("Raporty zostały usunięte - proszę ponownie uruchomić program", MsgBoxStyle.Information, "Zalvanix")
            End
        End If
        Dim rs As ADODB.Recordset
        Dim connect1 As ADODB.Connection

        ' Data is compared as text against the yyyymmdd string of the chosen date.
        Dim zapytanie As String = "SELECT * FROM raport WHERE [Data] < '" & CStr(dataZ) & "' ORDER By Lp"
        connect1 = New ADODB.Connection
        connect1.Open(Zmienne_publiczne.string_bazy)
        rs = New ADODB.Recordset
        rs.ActiveConnection = connect1
        ' Err is cleared so that the check below reflects only rs.Open. If raport is missing or
        ' the query fails, the method closes the connection and returns without a message.
        Err.Clear()
        rs.Open(zapytanie, connect1, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        If Err.Number <> 0 Then
            connect1.Close()
            Exit Sub
        End If
        ' A static cursor supplies RecordCount. The margin of 2 keeps the bar's Value within
        ' Maximum while rows are counted.
        Tasma.Maximum = rs.RecordCount + 2
        Tasma.Value = 0
        Dim liczba_usunietych_rekordow As Integer = 0
        While Not rs.EOF

            liczba_usunietych_rekordow += 1
            Tasma.Value = liczba_usunietych_rekordow
            ' After Delete, MoveNext steps past the deleted row, so the loop reaches EOF once
            ' every matching row is gone.
            rs.Delete()
            rs.MoveNext()
        End While
        rs.Close()
        connect1.Close()
        MsgBox("Raporty zostały usunięte", MsgBoxStyle.Information, "Zalvanix")
        Tasma.Value = 0
    End Sub


End Class
