' Polls two serial card readers, one for entry and one for exit, from a form timer; when a card is
' read it looks the holder up in the zaloga table, shows the name and photo, writes a WE or WY row
' to raport and then sends the holder's permissions for each configured line of the gate table to
' that line's controller. Lines are reached over UDP in one of two frame formats or over a serial
' port, and each UDP frame carries a checksum from one of three copies of the same two-byte
' shift-register routine. The form-level fields are shared scratch state: the Od fields hold the
' last reply, the S fields and ID strings the outgoing frame, and CRC_H and CRC_L the last
' checksum. The timer handler must set Ktora, Karta, Uprawnienia, AdrHI and AdrLO before it calls
' any send routine. Przyszlo_LAN is filled by a background receive thread and polled on the UI
' thread by the routine that sent the frame.
Imports ADODB
Public Class Aktywacja
  ''' <summary>
  ''' S1 to S16 are the numeric bytes of the 16-byte frame built by Wpisz_na_adresie_LAN and
  ''' Wpisz_na_adresie_USB; LICZENIE_CCITT reads them directly, so they must be filled before it
  ''' runs.
  ''' </summary>
  Private S1, S2, S3, S4, S5, S6, S7, S8, S9, S10, S11, S12, S13, S14, S15, S16 As Integer
  ''' <summary>
  ''' Text forms of reply bytes; LICZENIE_CCITT_HEX reads Od1A to Od16A, and Wpisz_na_adresie_LAN_X
  ''' compares Od24A and Od25A with the computed checksum.
  ''' </summary>
  Private Od1A, Od2A, Od3A, Od4A, Od5A, Od6A, Od7A, Od8A, Od9A, Od10A, Od11A, Od12A As String
  Private Od13A, Od14A, Od15A, Od16A, Od17A, Od18A, Od19A, Od20A, Od21A, Od22A, Od23A, Od24A, Od25A As String
  ''' <summary>
  ''' Numeric reply bytes shared by every reader and sender; each exchange zeroes the ones it uses
  ''' first, so a missing reply leaves zeros rather than the previous reply's values.
  ''' </summary>
  Private Od1, Od2, Od3, Od4, Od5, Od6, Od7, Od8, Od9, Od10, Od11 As Integer
  Private Od12, Od13, Od14, Od15, Od16, Od17, Od18, Od19, Od20, Od21, Od22, Od23, Od24, Od25 As Integer
  ''' <summary>
  ''' Settings copied from the current gate row in the programming loop and read by the send
  ''' routines, above all AdresBR as the UDP target.
  ''' </summary>
  Private AdresBR, TransmBR, NazwaBR, StatusBR, TypBR As String
  Private Par_Prz, Par_Max, Par_Rez, Par_Prg, Par_Blo, Par_Baj As String
  Private Nazwa0, Nazwa1, Nazwa2, Nazwa3, Nazwa4, Nazwa5, Nazwa6, Nazwa7 As String
  Private a As String
  ''' <summary>
  ''' Index of the gate line being programmed, also sent as frame byte S4 or ID4; 999 marks that no
  ''' matching gate row was found and ends the programming loop.
  ''' </summary>
  Private Ktora As Integer = 999
  Private RodzajCzytnika As String
  Private CzytnikKart As String = ""
  Private PortUSB, PortCz, Port As String
  ''' <summary>
  ''' High and low byte of the holder's Lp minus one, sent in every frame to address the holder's
  ''' slot.
  ''' </summary>
  Private AdrHI, AdrLO As Integer
  Private CRC As Int16
  ''' <summary>
  ''' Register halves written by all three checksum routines; each routine resets both to &amp;HFF
  ''' before it starts, so a result is valid only until the next checksum call.
  ''' </summary>
  Private CRC_H, CRC_L As Int16
  Private Rok, Miesiac, Dzien, Godz, Min As String
  Private Data_akt, Czas_akt As String
  Private Rok_zegara, Mies_zegara, Dzien_zegara, Godz_zegara, Min_zegara As Integer
  ''' <summary>
  ''' Whole-second snapshot of DateAndTime.Timer used as the start of each two-second reply wait.
  ''' </summary>
  Private CzasStart As Integer
  Dim Polecenie As String
  ''' <summary>
  ''' Last UDP datagram as a string, written by Receivedata on its own thread and cleared by the
  ''' sender before each attempt.
  ''' </summary>
  Dim Przyszlo_LAN As String
  Dim KartaX As String = ""
  ''' <summary>
  ''' Set to "tak" when a LAN send runs out of retries and reset to "nie" at the start of each LAN
  ''' send.
  ''' </summary>
  Dim Blad_Odczytu_Danych As String = "nie"
  ''' <summary>
  ''' Card number as hex text built from reader bytes; "00000000" is treated as no card, and the
  ''' exit path overwrites it with "FFFFFFFF" before programming.
  ''' </summary>
  Dim Karta As String = ""
  ''' <summary>
  ''' Eight hex characters giving four permission bytes for the current line, split two characters
  ''' at a time by the send routines.
  ''' </summary>
  Dim Uprawnienia As String = ""
  Dim ComWejscie As String = ""
  Dim ComWyjscie As String = ""
  ''' <summary>
  ''' Hex text fed to LICZENIE_CCITT_ELARM; the caller must include any trailing zero bytes itself.
  ''' </summary>
  Dim LiczbaCCITTdoPoliczenia As String = ""
  Dim Autonumer As String

  ''' <summary>
  ''' Centres the fixed 800-pixel-wide layout on the working area, loads the port names and starts
  ''' polling.
  ''' </summary>
  Private Sub Aktywacja_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
    On Error Resume Next
    Me.Location = New Point(0, 0)
    Me.Refresh()
    Dim Odsuniecie As Int16 = 0
    ' Example: on a 1024-pixel working area the offset is (1024 - 800) / 2 = 112, so InfoWejscie
    ' lands at x = 225.
    Odsuniecie = CInt((My.Computer.Screen.WorkingArea.Width - 800) / 2)
    InfoWejscie.Location = New Point(113 + Odsuniecie, 17)
    InfoWyjscie.Location = New Point(113 + 332 + Odsuniecie, 17)
    Klawisz_Koniec.Location = New Point(564 + Odsuniecie, 14)
    txtOsoba.Location = New Point(113 + Odsuniecie, 76)
    Image1.Location = New Point(113 + Odsuniecie, 113)
    Tasma.Location = New Point(112 + Odsuniecie, 266)
    txtInfo.Location = New Point(112 + Odsuniecie, 266 + 29)
    txtZablokowana.Location = New Point(245 + Odsuniecie, 162)
    txtAktywna.Location = New Point(265 + Odsuniecie, 162)
    ' Reader port names are read from the registry under the application title; empty values make
    ' the reader routines return at once because they do not start with "COM".
    ComWejscie = GetSetting(My.Application.Info.Title, "Properties", "cboWejscie", "")
    ComWyjscie = GetSetting(My.Application.Info.Title, "Properties", "cboWyjscie", "")
    ' The USB programming port comes from a separate registry key, so it is configured apart from
    ' the two reader ports.
    PortUSB = GetSetting("Zalvanix", "Properties", "PortUSB", "")
    ' All further work happens in Timer_on_line_Tick, which turns the timer off while it runs and
    ' back on at the end.
    Timer_on_line.Enabled = True
  End Sub
  ''' <summary>
  ''' Probes the entry reader and records the result only as the background colour of InfoWejscie,
  ''' which Timer_on_line_Tick then checks.
  ''' </summary>
  Private Sub Czy_jest_czytnik_USB_Wejscie()
    On Error Resume Next
    ' A port name not starting with "COM", including an empty one, skips the probe and leaves the
    ' colour as it was.
    If Mid(ComWejscie, 1, 3) <> "COM" Then Exit Sub

    ' Zeroing the reply bytes first keeps an earlier reply from being mistaken for this one.
    Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0
    PortWejscie.PortName = ComWejscie
    PortWejscie.Open()
    Dim a As String
    ' Fixed eight-byte probe frame; the reader's answer is judged only by the comparison below.
    a = Chr(&HEB) + Chr(&HBB) + "{" + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0)
    Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(a)
    PortWejscie.Write(bytes, 0, bytes.Length)
    Sleep(20)
    ' Only a reply of exactly 8 waiting bytes is judged; any other count, including none within
    ' the Sleep(20) pause, leaves the colour unchanged, so the last verdict stands.
    If PortWejscie.BytesToRead = 8 Then
      Od1 = PortWejscie.ReadByte() : Od2 = PortWejscie.ReadByte() : Od3 = PortWejscie.ReadByte() : Od4 = PortWejscie.ReadByte()
      Od5 = PortWejscie.ReadByte() : Od6 = PortWejscie.ReadByte() : Od7 = PortWejscie.ReadByte() : Od8 = PortWejscie.ReadByte()
      ' The eight bytes are joined as Dec_Hex text and must match the expected reply exactly for
      ' green; any other content gives red.
      If (Dec_Hex(Od1) & Dec_Hex(Od2) & Dec_Hex(Od3) & Dec_Hex(Od4) & Dec_Hex(Od5) & Dec_Hex(Od6) & Dec_Hex(Od7) & Dec_Hex(Od8)) = "EA00010203040000" Then
        InfoWejscie.BackColor = Color.GreenYellow
      Else
        InfoWejscie.BackColor = Color.Red
      End If
    End If
    ' The port is opened and closed on every call, so no handle stays open between timer ticks and
    ' the USB routine can reuse the same port object.
    PortWejscie.Close()

  End Sub
  ''' <summary>
  ''' Same probe as Czy_jest_czytnik_USB_Wejscie, on the exit port, setting the colour of
  ''' InfoWyjscie.
  ''' </summary>
  Private Sub Czy_jest_czytnik_USB_Wyjscie()
    On Error Resume Next
    If Mid(ComWyjscie, 1, 3) <> "COM" Then Exit Sub

    Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0
    PortWyjscie.PortName = ComWyjscie
    PortWyjscie.Open()
    Dim a As String
    a = Chr(&HEB) + Chr(&HBB) + "{" + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0)
    Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(a)
    PortWyjscie.Write(bytes, 0, bytes.Length)
    Sleep(20)
    If PortWyjscie.BytesToRead = 8 Then
      Od1 = PortWyjscie.ReadByte() : Od2 = PortWyjscie.ReadByte() : Od3 = PortWyjscie.ReadByte() : Od4 = PortWyjscie.ReadByte()
      Od5 = PortWyjscie.ReadByte() : Od6 = PortWyjscie.ReadByte() : Od7 = PortWyjscie.ReadByte() : Od8 = PortWyjscie.ReadByte()
      If (Dec_Hex(Od1) & Dec_Hex(Od2) & Dec_Hex(Od3) & Dec_Hex(Od4) & Dec_Hex(Od5) & Dec_Hex(Od6) & Dec_Hex(Od7) & Dec_Hex(Od8)) = "EA00010203040000" Then
        InfoWyjscie.BackColor = Color.GreenYellow
      Else
        InfoWyjscie.BackColor = Color.Red
      End If
    End If
    PortWyjscie.Close()

  End Sub
  ''' <summary>
  ''' Sends the card-read request to the entry reader and leaves the first eight reply bytes in Od1
  ''' to Od8; Timer_on_line_Tick builds Karta from Od3 to Od6.
  ''' </summary>
  Private Sub Odczytaj_karte_USB_Wejscie()
    On Error Resume Next
    If Mid(ComWejscie, 1, 3) <> "COM" Then Exit Sub

    Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0
    PortWejscie.PortName = ComWejscie
    PortWejscie.Open()
    Dim a As String
    a = Chr(&HEB) + Chr(&HBB) + Chr(&H9B) + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0)
    Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(a)
    PortWejscie.Write(bytes, 0, bytes.Length)
    Sleep(20)
    ' At least 8 bytes must be waiting after the pause; otherwise Od1 to Od8 stay zero and the
    ' caller sees the no-card value.
    If PortWejscie.BytesToRead >= 8 Then
      Od1 = PortWejscie.ReadByte() : Od2 = PortWejscie.ReadByte() : Od3 = PortWejscie.ReadByte() : Od4 = PortWejscie.ReadByte()
      Od5 = PortWejscie.ReadByte() : Od6 = PortWejscie.ReadByte() : Od7 = PortWejscie.ReadByte() : Od8 = PortWejscie.ReadByte()
    End If
    PortWejscie.Close()

  End Sub
  ''' <summary>
  ''' Exit-port copy of Odczytaj_karte_USB_Wejscie, filling the same Od fields.
  ''' </summary>
  Private Sub Odczytaj_karte_USB_Wyjscie()
    On Error Resume Next
    If Mid(ComWyjscie, 1, 3) <> "COM" Then Exit Sub

    Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0
    PortWyjscie.PortName = ComWyjscie
    PortWyjscie.Open()
    Dim a As String
    a = Chr(&HEB) + Chr(&HBB) + Chr(&H9B) + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0) + Chr(&H0)
    Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(a)
    PortWyjscie.Write(bytes, 0, bytes.Length)
    Sleep(20)
    If PortWyjscie.BytesToRead >= 8 Then
      Od1 = PortWyjscie.ReadByte() : Od2 = PortWyjscie.ReadByte() : Od3 = PortWyjscie.ReadByte() : Od4 = PortWyjscie.ReadByte()
      Od5 = PortWyjscie.ReadByte() : Od6 = PortWyjscie.ReadByte() : Od7 = PortWyjscie.ReadByte() : Od8 = PortWyjscie.ReadByte()
    End If
    PortWyjscie.Close()

  End Sub
  ''' <summary>
  ''' Sends one 18-byte frame (16 data bytes plus two checksum bytes) over UDP to the line at
  ''' AdresBR and repeats it until the reply's checksum matches.
  ''' </summary>
  Private Sub Wpisz_na_adresie_LAN()
    On Error Resume Next
    On Error Resume Next
    Przyszlo_LAN = ""
    Blad_Odczytu_Danych = "nie"
    Dim Licznik As Integer = 0
    Do
      ' Each attempt starts from cleared reply fields, so a timeout leaves Od17 and Od18 at zero
      ' and counts as a mismatch.
      Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0
      Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = ""
      Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = ""
      Przyszlo_LAN = ""
      ' S4 carries the line index, S5 to S8 the first eight hex characters of Karta and S9 to S12
      ' the eight characters of Uprawnienia, two characters per byte.
      S1 = &HEB : S2 = &HBB : S3 = &HBF : S4 = Ktora : S5 = Hex_Dec(Mid(Karta, 1, 2)) : S6 = Hex_Dec(Mid(Karta, 3, 2)) : S7 = Hex_Dec(Mid(Karta, 5, 2)) : S8 = Hex_Dec(Mid(Karta, 7, 2))
      S9 = Hex_Dec(Mid(Uprawnienia, 1, 2)) : S10 = Hex_Dec(Mid(Uprawnienia, 3, 2)) : S11 = Hex_Dec(Mid(Uprawnienia, 5, 2)) : S12 = Hex_Dec(Mid(Uprawnienia, 7, 2)) : S13 = 0
      ' S16 is the byte sum modulo 256; for instance, if S4 to S15 were all zero, 235 + 187 + 191
      ' = 613 and 613 Mod 256 = 101.
      S14 = AdrHI : S15 = AdrLO : S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
      ' The checksum over S1 to S16 is computed after S16 is set and appended as the last two
      ' bytes.
      LICZENIE_CCITT()
      Dim Wiadomosc As String
      Wiadomosc = Chr(S1) & Chr(S2) & Chr(S3) & Chr(S4) & Chr(S5) & Chr(S6) & Chr(S7) & Chr(S8) & Chr(S9) & Chr(S10) & Chr(S11) & Chr(S12) & Chr(S13) & Chr(S14) & Chr(S15) & Chr(S16) & Chr(CRC_H) & Chr(CRC_L)
      ' The target is parsed from the gate row's Adres text and addressed on UDP port 1007.
      Dim endpoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
      ' A new receiver thread is started before the send, so one is already waiting in Receive
      ' when the reply arrives; being a background thread, it does not keep the process alive.
      Dim receiver As New System.Threading.Thread(AddressOf Receivedata)
      receiver.IsBackground = True
      receiver.Start()
      Dim data() As Byte = System.Text.Encoding.Default.GetBytes(Wiadomosc)
      Client.Send(data, data.Length, endpoint)
      Dim m As Integer = 0
      CzasStart = DateAndTime.Timer
      ' Waits about two seconds while pumping UI messages; the second condition ends the wait if
      ' DateAndTime.Timer wraps back to zero at midnight.
      Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
        System.Windows.Forms.Application.DoEvents()
        ' Once more than 35 + m characters are present, the start sequence is searched for at
        ' offset m, and m moves forward by one on each pass without a match.
        If Len(Przyszlo_LAN) > (35 + m) Then
          If Hex(Asc(Mid(Przyszlo_LAN, m + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 2, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 3, 1))) = "EBC" Then
            ' Each of the 18 OdNA values joins the Hex text of two consecutive received
            ' characters, covering 36 characters from offset m.
            Od1A = Hex(Asc(Mid(Przyszlo_LAN, m + 1, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 2, 1)))
            Od2A = Hex(Asc(Mid(Przyszlo_LAN, m + 3, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 4, 1)))
            Od3A = Hex(Asc(Mid(Przyszlo_LAN, m + 5, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 6, 1)))
            Od4A = Hex(Asc(Mid(Przyszlo_LAN, m + 7, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 8, 1)))
            Od5A = Hex(Asc(Mid(Przyszlo_LAN, m + 9, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 10, 1)))
            Od6A = Hex(Asc(Mid(Przyszlo_LAN, m + 11, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 12, 1)))
            Od7A = Hex(Asc(Mid(Przyszlo_LAN, m + 13, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 14, 1)))
            Od8A = Hex(Asc(Mid(Przyszlo_LAN, m + 15, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 16, 1)))
            Od9A = Hex(Asc(Mid(Przyszlo_LAN, m + 17, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 18, 1)))
            Od10A = Hex(Asc(Mid(Przyszlo_LAN, m + 19, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 20, 1)))
            Od11A = Hex(Asc(Mid(Przyszlo_LAN, m + 21, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 22, 1)))
            Od12A = Hex(Asc(Mid(Przyszlo_LAN, m + 23, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 24, 1)))
            Od13A = Hex(Asc(Mid(Przyszlo_LAN, m + 25, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 26, 1)))
            Od14A = Hex(Asc(Mid(Przyszlo_LAN, m + 27, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 28, 1)))
            Od15A = Hex(Asc(Mid(Przyszlo_LAN, m + 29, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 30, 1)))
            Od16A = Hex(Asc(Mid(Przyszlo_LAN, m + 31, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 32, 1)))
            Od17A = Hex(Asc(Mid(Przyszlo_LAN, m + 33, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 34, 1)))
            Od18A = Hex(Asc(Mid(Przyszlo_LAN, m + 35, 1))) & Hex(Asc(Mid(Przyszlo_LAN, m + 36, 1)))
            Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A)
            Exit Do
          End If
          m = m + 1
        End If
      Loop
      ' The checksum is recomputed over Od1A to Od16A and must equal the last two reply values for
      ' the attempt to count as delivered.
      LICZENIE_CCITT_HEX()
      If Od17 = CRC_H And Od18 = CRC_L Then
        Licznik = 0
        Exit Do
      Else
        ' Licznik starts at 0 and the error is set once it reaches 10, so a line gets at most 11
        ' sends with 500 ms pauses between them.
        If Licznik >= 10 Then
          Blad_Odczytu_Danych = "tak"
          Exit Sub
        Else
          Licznik = Licznik + 1
          Sleep(500)
        End If
      End If
    Loop
  End Sub
  ''' <summary>
  ''' Sends one 25-byte frame to a line of type E0 or E5 over UDP and repeats it until the two
  ''' checksum bytes of the reply match a checksum of its first 23 bytes.
  ''' </summary>
  Private Sub Wpisz_na_adresie_LAN_X()
    On Error Resume Next
    Blad_Odczytu_Danych = "nie"
    ' Licznik counts down from 4 and the error is set when it reaches 0, so at most five sends are
    ' made; Tasma shows the progress.
    Dim Licznik As Integer = 4
    Tasma.Maximum = 4
    Tasma.Value = 0
    Do
      Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0 : Od5 = 0 : Od6 = 0 : Od7 = 0 : Od8 = 0 : Od9 = 0 : Od10 = 0 : Od11 = 0 : Od12 = 0 : Od13 = 0 : Od14 = 0 : Od15 = 0 : Od16 = 0 : Od17 = 0 : Od18 = 0 : Od19 = 0 : Od20 = 0 : Od21 = 0 : Od22 = 0 : Od23 = 0 : Od24 = 0 : Od25 = 0
      Od1A = "" : Od2A = "" : Od3A = "" : Od4A = "" : Od5A = "" : Od6A = "" : Od7A = "" : Od8A = "" : Od9A = "" : Od10A = "" : Od11A = "" : Od12A = ""
      Od13A = "" : Od14A = "" : Od15A = "" : Od16A = "" : Od17A = "" : Od18A = "" : Od19A = "" : Od20A = "" : Od21A = "" : Od22A = "" : Od23A = "" : Od24A = "" : Od25A = ""
      Dim Wiadomosc As String
      ' The frame is held as two-character hex strings and turned back into bytes with Hex_Dec
      ' only when it is sent.
      Dim Naglowek As String = "EB"
      Dim ID2 As String = "BB"
      Dim ID3 As String = "56"
      Dim ID4 As String = Dec_Hex(Ktora)
      Dim ID5 As String = Dec_Hex(AdrHI)
      Dim ID6 As String = Dec_Hex(AdrLO)
      Dim ID7 As String, ID8 As String, ID9 As String, ID10 As String, ID11 As String, ID12 As String, ID13 As String, ID14 As String, ID15 As String, ID16 As String, ID17 As String, ID18 As String, ID19 As String, ID20 As String, ID21 As String, ID22 As String, ID23 As String, ID24 As String, ID25 As String
      ' An 8-character card fills four bytes and pads four with "00", a 14-character card fills
      ' seven and pads one, and any other length sends eight "FF" bytes.
      If Len(Karta) = 8 Then
        ID7 = Mid(Karta, 1, 2) : ID8 = Mid(Karta, 3, 2) : ID9 = Mid(Karta, 5, 2) : ID10 = Mid(Karta, 7, 2) : ID11 = "00" : ID12 = "00" : ID13 = "00" : ID14 = "00"
      Else
        If Len(Karta) = 14 Then
          ID7 = Mid(Karta, 1, 2) : ID8 = Mid(Karta, 3, 2) : ID9 = Mid(Karta, 5, 2) : ID10 = Mid(Karta, 7, 2)
          ID11 = Mid(Karta, 9, 2) : ID12 = Mid(Karta, 11, 2) : ID13 = Mid(Karta, 13, 2) : ID14 = "00"
        Else
          ID7 = "FF" : ID8 = "FF" : ID9 = "FF" : ID10 = "FF" : ID11 = "FF" : ID12 = "FF" : ID13 = "FF" : ID14 = "FF"
        End If
      End If
      ' Bytes 15 to 18 take the four permission bytes; bytes 19 to 23 are zero and 24 to 25 are
      ' reserved for the checksum.
      ID15 = Mid(Uprawnienia, 1, 2)
      ID16 = Mid(Uprawnienia, 3, 2)
      ID17 = Mid(Uprawnienia, 5, 2)
      ID18 = Mid(Uprawnienia, 7, 2)
      ID19 = "00" : ID20 = "00" : ID21 = "00" : ID22 = "00" : ID23 = "00" : ID24 = "00" : ID25 = "00"

      ' The checksum input is the whole frame with ID24 and ID25 still "00", that is, 23 data
      ' bytes followed by two zero bytes, which LICZENIE_CCITT_ELARM expects the caller to supply.
      LiczbaCCITTdoPoliczenia = Naglowek & ID2 & ID3 & ID4 & ID5 & ID6 & ID7 & ID8 & ID9 & ID10 & ID11 & ID12 & ID13 & ID14 & ID15 & ID16 & ID17 & ID18 & ID19 & ID20 & ID21 & ID22 & ID23 & ID24 & ID25
      LICZENIE_CCITT_ELARM()
      ' Only after the checksum is known are the two placeholder bytes replaced with CRC_H and
      ' CRC_L.
      ID24 = Dec_Hex(CRC_H)
      ID25 = Dec_Hex(CRC_L)
      Me.Refresh()
      Tasma.Value = 2

      Wiadomosc = Chr(Hex_Dec(Naglowek)) & Chr(Hex_Dec(ID2)) & Chr(Hex_Dec(ID3)) & Chr(Hex_Dec(ID4)) & Chr(Hex_Dec(ID5)) & Chr(Hex_Dec(ID6)) & Chr(Hex_Dec(ID7)) & Chr(Hex_Dec(ID8)) & Chr(Hex_Dec(ID9)) & Chr(Hex_Dec(ID10)) & Chr(Hex_Dec(ID11)) & Chr(Hex_Dec(ID12)) & Chr(Hex_Dec(ID13)) & Chr(Hex_Dec(ID14)) & Chr(Hex_Dec(ID15)) & Chr(Hex_Dec(ID16)) & Chr(Hex_Dec(ID17)) & Chr(Hex_Dec(ID18)) & Chr(Hex_Dec(ID19)) & Chr(Hex_Dec(ID20)) & Chr(Hex_Dec(ID21)) & Chr(Hex_Dec(ID22)) & Chr(Hex_Dec(ID23)) & Chr(Hex_Dec(ID24)) & Chr(Hex_Dec(ID25))
      ' Cleared before the receiver starts so the wait loop cannot see the previous attempt's
      ' reply.
      Przyszlo_LAN = ""
      Dim endpoint As New System.Net.IPEndPoint(System.Net.IPAddress.Parse(AdresBR), 1007)
      Dim receiver As New System.Threading.Thread(AddressOf Receivedata)
      receiver.IsBackground = True
      receiver.Start()
      Dim data() As Byte = System.Text.Encoding.Default.GetBytes(Wiadomosc)
      Client.Send(data, data.Length, endpoint)
      CzasStart = DateAndTime.Timer
      Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
        System.Windows.Forms.Application.DoEvents()
        ' A reply is taken only when it is longer than 24 characters and begins with a character
        ' whose Hex text is "EB"; fields are read from fixed positions 1 to 25.
        If Len(Przyszlo_LAN) > 24 Then
          If Hex(Asc(Mid(Przyszlo_LAN, 1, 1))) = "EB" Then
            Od1A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 1, 1)))
            Od2A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 2, 1)))
            Od3A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 3, 1)))
            Od4A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 4, 1)))
            Od5A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 5, 1)))
            Od6A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 6, 1)))
            Od7A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 7, 1)))
            Od8A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 8, 1)))
            Od9A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 9, 1)))
            Od10A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 10, 1)))
            Od11A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 11, 1)))
            Od12A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 12, 1)))
            Od13A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 13, 1)))
            Od14A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 14, 1)))
            Od15A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 15, 1)))
            Od16A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 16, 1)))
            Od17A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 17, 1)))
            Od18A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 18, 1)))
            Od19A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 19, 1)))
            Od20A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 20, 1)))
            Od21A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 21, 1)))
            Od22A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 22, 1)))
            Od23A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 23, 1)))
            Od24A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 24, 1)))
            Od25A = Dec_Hex(Asc(Mid(Przyszlo_LAN, 25, 1)))
            Od1 = Hex_Dec(Od1A) : Od2 = Hex_Dec(Od2A) : Od3 = Hex_Dec(Od3A) : Od4 = Hex_Dec(Od4A) : Od5 = Hex_Dec(Od5A) : Od6 = Hex_Dec(Od6A) : Od7 = Hex_Dec(Od7A) : Od8 = Hex_Dec(Od8A) : Od9 = Hex_Dec(Od9A) : Od10 = Hex_Dec(Od10A) : Od11 = Hex_Dec(Od11A) : Od12 = Hex_Dec(Od12A) : Od13 = Hex_Dec(Od13A) : Od14 = Hex_Dec(Od14A) : Od15 = Hex_Dec(Od15A) : Od16 = Hex_Dec(Od16A) : Od17 = Hex_Dec(Od17A) : Od18 = Hex_Dec(Od18A) : Od19 = Hex_Dec(Od19A) : Od20 = Hex_Dec(Od20A) : Od21 = Hex_Dec(Od21A) : Od22 = Hex_Dec(Od22A) : Od23 = Hex_Dec(Od23A) : Od24 = Hex_Dec(Od24A) : Od25 = Hex_Dec(Od25A)
            ' The reply is checked the same way the frame was built: its first 23 bytes plus
            ' "0000" go through LICZENIE_CCITT_ELARM and the result is compared with bytes 24 and
            ' 25.
            LiczbaCCITTdoPoliczenia = Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A & Od17A & Od18A & Od19A & Od20A & Od21A & Od22A & Od23A & "0000"
            LICZENIE_CCITT_ELARM()
            Exit Do
          End If
        End If
      Loop
      ' Client is closed and rebound to local port 1007 after every attempt; closing it makes a
      ' receiver still blocked in Receive throw, which Receivedata absorbs.
      Client.Close()
      Client = New System.Net.Sockets.UdpClient(1007)
      If (Od24A & Od25A) = (Dec_Hex(CRC_H) & Dec_Hex(CRC_L)) Then
        Exit Do
      Else
        ' Example: after the first mismatch Licznik becomes 3 and Tasma shows 4 - 3 = 1; the fifth
        ' mismatch finds Licznik at 0 and sets the error.
        If Licznik = 0 Then
          Blad_Odczytu_Danych = "tak"
          Exit Do
        End If
        Licznik = Licznik - 1
        Tasma.Value = Tasma.Maximum - Licznik
        Sleep(500)
      End If
    Loop
    Tasma.Value = 0
  End Sub
  ''' <summary>
  ''' Sends the 16-byte frame (the same layout as Wpisz_na_adresie_LAN but without the two checksum
  ''' bytes) through the serial port named by PortUSB and reads a 16-byte reply into Od1 to Od16.
  ''' </summary>
  Private Sub Wpisz_na_adresie_USB()
    On Error Resume Next
    Od1 = 0 : Od2 = 0 : Od3 = 0 : Od4 = 0
    Od1A = 0 : Od2A = 0 : Od3A = 0 : Od4A = 0
    S1 = &HEB
    S2 = &HBB
    S3 = &HBF
    S4 = Ktora
    S5 = Hex_Dec(Mid(Karta, 1, 2))
    S6 = Hex_Dec(Mid(Karta, 3, 2))
    S7 = Hex_Dec(Mid(Karta, 5, 2))
    S8 = Hex_Dec(Mid(Karta, 7, 2))
    S9 = Hex_Dec(Mid(Uprawnienia, 1, 2))
    S10 = Hex_Dec(Mid(Uprawnienia, 3, 2))
    S11 = Hex_Dec(Mid(Uprawnienia, 5, 2))
    S12 = Hex_Dec(Mid(Uprawnienia, 7, 2))
    S13 = 0
    S14 = AdrHI
    S15 = AdrLO
    S16 = (S1 + S2 + S3 + S4 + S5 + S6 + S7 + S8 + S9 + S10 + S11 + S12 + S13 + S14 + S15) Mod 256
    ' The PortWejscie object is reused under the PortUSB name; this works here because the reader
    ' routines close it before returning.
    PortWejscie.PortName = PortUSB
    PortWejscie.Open()
    Dim a As String
    a = Chr(S1) + Chr(S2) + Chr(S3) + Chr(S4) + Chr(S5) + Chr(S6) + Chr(S7) + Chr(S8) + Chr(S9) + Chr(S10) + Chr(S11) + Chr(S12) + Chr(S13) + Chr(S14) + Chr(S15) + Chr(S16)
    Dim bytes() As Byte = System.Text.Encoding.Default.GetBytes(a)
    PortWejscie.Write(bytes, 0, bytes.Length)
    CzasStart = DateAndTime.Timer
    Do While CzasStart + 2 > DateAndTime.Timer AndAlso DateAndTime.Timer >= CzasStart - 1
      ' Waits for 16 bytes, then drops leading bytes one pass at a time until one converts to
      ' "EB", and reads the 15 bytes after it as the rest of the reply.
      If PortWejscie.BytesToRead >= 16 Then
        Od1 = PortWejscie.ReadByte()
        If Dec_Hex(Od1) = "EB" Then
          Od2 = PortWejscie.ReadByte() : Od3 = PortWejscie.ReadByte() : Od4 = PortWejscie.ReadByte() : Od5 = PortWejscie.ReadByte()
          Od6 = PortWejscie.ReadByte() : Od7 = PortWejscie.ReadByte() : Od8 = PortWejscie.ReadByte() : Od9 = PortWejscie.ReadByte()
          Od10 = PortWejscie.ReadByte() : Od11 = PortWejscie.ReadByte() : Od12 = PortWejscie.ReadByte() : Od13 = PortWejscie.ReadByte()
          Od14 = PortWejscie.ReadByte() : Od15 = PortWejscie.ReadByte() : Od16 = PortWejscie.ReadByte()
          Exit Do
        End If
      End If
      ' Without DoEvents the form does not repaint during this wait; Tasma.Value follows the
      ' elapsed seconds starting from 2.
      Tasma.Value = 2 + (DateAndTime.Timer - CzasStart)

    Loop
    PortWejscie.Close()
    ' After the port closes, each reply byte is kept as Dec_Hex text alongside its numeric value.
    Od1A = Dec_Hex(Od1)
    Od2A = Dec_Hex(Od2)
    Od3A = Dec_Hex(Od3)
    Od4A = Dec_Hex(Od4)
    Od5A = Dec_Hex(Od5)
    Od6A = Dec_Hex(Od6)
    Od7A = Dec_Hex(Od7)
    Od8A = Dec_Hex(Od8)
    Od9A = Dec_Hex(Od9)
    Od10A = Dec_Hex(Od10)
    Od11A = Dec_Hex(Od11)
    Od12A = Dec_Hex(Od12)
    Od13A = Dec_Hex(Od13)
    Od14A = Dec_Hex(Od14)
    Od15A = Dec_Hex(Od15)
    Od16A = Dec_Hex(Od16)

  End Sub
  ''' <summary>
  ''' Computes the two-byte checksum of S1 to S16 into CRC_H and CRC_L by feeding the frame bit by
  ''' bit through a 16-bit shift register.
  ''' </summary>
  Private Sub LICZENIE_CCITT()
    On Error Resume Next

    ' Each byte is written as two hex digits; for instance, S13 = 0 gives Hex "0", padded to "00",
    ' while S1 gives "EB" unchanged.
    Dim _1A As String = Hex(S1)
    If Len(_1A) < 2 Then _1A = "0" + _1A
    Dim _2A As String = Hex(S2)
    If Len(_2A) < 2 Then _2A = "0" + _2A
    Dim _3A As String = Hex(S3)
    If Len(_3A) < 2 Then _3A = "0" + _3A
    Dim _4A As String = Hex(S4)
    If Len(_4A) < 2 Then _4A = "0" + _4A
    Dim _5A As String = Hex(S5)
    If Len(_5A) < 2 Then _5A = "0" + _5A
    Dim _6A As String = Hex(S6)
    If Len(_6A) < 2 Then _6A = "0" + _6A
    Dim _7A As String = Hex(S7)
    If Len(_7A) < 2 Then _7A = "0" + _7A
    Dim _8A As String = Hex(S8)
    If Len(_8A) < 2 Then _8A = "0" + _8A
    Dim _9A As String = Hex(S9)
    If Len(_9A) < 2 Then _9A = "0" + _9A
    Dim _10A As String = Hex(S10)
    If Len(_10A) < 2 Then _10A = "0" + _10A
    Dim _11A As String = Hex(S11)
    If Len(_11A) < 2 Then _11A = "0" + _11A
    Dim _12A As String = Hex(S12)
    If Len(_12A) < 2 Then _12A = "0" + _12A
    Dim _13A As String = Hex(S13)
    If Len(_13A) < 2 Then _13A = "0" + _13A
    Dim _14A As String = Hex(S14)
    If Len(_14A) < 2 Then _14A = "0" + _14A
    Dim _15A As String = Hex(S15)
    If Len(_15A) < 2 Then _15A = "0" + _15A
    Dim _16A As String = Hex(S16)
    If Len(_16A) < 2 Then _16A = "0" + _16A

    ' 16 bytes give 32 characters, and the appended "0000" adds two zero bytes, so 18 bytes pass
    ' through the register.
    Dim Liczba0 As String = (_1A & _2A & _3A & _4A & _5A & _6A & _7A & _8A & _9A & _10A & _11A & _12A & _13A & _14A & _15A & _16A)
    CRC_H = &HFF
    CRC_L = &HFF
    Liczba0 += "0000"
    Dim Dlugosc As Integer = Len(Liczba0)
    Dim i As Int16
    Dim Liczba1 As String
    Dim j As Int16
    i = 1
    ' Each outer pass takes the next two characters as one byte; the inner loop runs eight times,
    ' one step per bit, most significant bit first.
    Do
      Liczba1 = Mid(Liczba0, i, 2)
      Liczba1 = Hex_Dec(Liczba1)
      j = 8
      Do While j > 0
        ' When the top bit of CRC_H is set, the register is XORed with &H88 and &H10 before
        ' shifting; otherwise it shifts unchanged.
        If CRC_H > &H7F Then
          CRC_H = CRC_H Xor &H88
          CRC_L = CRC_L Xor &H10
          ' The high bit of CRC_L moves into the low bit of CRC_H as the pair shifts left, and the
          ' current input bit decides the new low bit of CRC_L.
          If CRC_L > &H7F Then
            CRC_H = (CRC_H * 2) Mod 256
            CRC_H = CRC_H + 1
          Else
            CRC_H = (CRC_H * 2) Mod 256
          End If
          If Liczba1 > &H7F Then
            CRC_L = (CRC_L * 2) Mod 256
          Else
            CRC_L = (CRC_L * 2) Mod 256
            CRC_L = CRC_L + 1
          End If
        Else
          CRC_H = CRC_H Xor &H0
          CRC_L = CRC_L Xor &H0
          If CRC_L > &H7F Then
            CRC_H = (CRC_H * 2) Mod 256
            CRC_H = CRC_H + 1
          Else
            CRC_H = (CRC_H * 2) Mod 256
          End If
          If Liczba1 > &H7F Then
            CRC_L = (CRC_L * 2) Mod 256
            CRC_L = CRC_L + 1
          Else
            CRC_L = (CRC_L * 2) Mod 256
          End If
        End If
        ' Shifting the input byte left brings its next bit into the position tested by the
        ' comparisons with &H7F.
        Liczba1 = (Liczba1 * 2) Mod 256
        j = j - 1
      Loop
      ' i steps 1, 3, 5, and so on; the text length is even, so the last pair starts at Dlugosc -
      ' 1 and the loop stops after it.
      i = i + 2
    Loop While i < Dlugosc
  End Sub
  ''' <summary>
  ''' Same register steps as LICZENIE_CCITT, but the input is the reply text Od1A to Od16A plus
  ''' "0000", used by Wpisz_na_adresie_LAN to check a reply.
  ''' </summary>
  Private Sub LICZENIE_CCITT_HEX()
    On Error Resume Next

    Dim Liczba0 As String = (Od1A & Od2A & Od3A & Od4A & Od5A & Od6A & Od7A & Od8A & Od9A & Od10A & Od11A & Od12A & Od13A & Od14A & Od15A & Od16A)
    CRC_H = &HFF
    CRC_L = &HFF
    Liczba0 += "0000"
    Dim Dlugosc As Integer = Len(Liczba0)
    Dim i As Int16
    Dim Liczba1 As String
    Dim j As Int16
    i = 1
    Do
      Liczba1 = Mid(Liczba0, i, 2)
      Liczba1 = Hex_Dec(Liczba1)
      j = 8
      Do While j > 0
        If CRC_H > &H7F Then
          CRC_H = CRC_H Xor &H88
          CRC_L = CRC_L Xor &H10
          If CRC_L > &H7F Then
            CRC_H = (CRC_H * 2) Mod 256
            CRC_H = CRC_H + 1
          Else
            CRC_H = (CRC_H * 2) Mod 256
          End If
          If Liczba1 > &H7F Then
            CRC_L = (CRC_L * 2) Mod 256
          Else
            CRC_L = (CRC_L * 2) Mod 256
            CRC_L = CRC_L + 1
          End If
        Else
          CRC_H = CRC_H Xor &H0
          CRC_L = CRC_L Xor &H0
          If CRC_L > &H7F Then
            CRC_H = (CRC_H * 2) Mod 256
            CRC_H = CRC_H + 1
          Else
            CRC_H = (CRC_H * 2) Mod 256
          End If
          If Liczba1 > &H7F Then
            CRC_L = (CRC_L * 2) Mod 256
            CRC_L = CRC_L + 1
          Else
            CRC_L = (CRC_L * 2) Mod 256
          End If
        End If
        Liczba1 = (Liczba1 * 2) Mod 256
        j = j - 1
      Loop
      i = i + 2
    Loop While i < Dlugosc
  End Sub
  ''' <summary>
  ''' Same register steps again over LiczbaCCITTdoPoliczenia exactly as given, with nothing
  ''' appended, so the trailing zero bytes must already be in the text.
  ''' </summary>
  Private Sub LICZENIE_CCITT_ELARM()
    On Error Resume Next
    Dim i As Int16
    Dim Liczba0, Liczba1 As String
    Dim j As Int16
    CRC_H = &HFF
    CRC_L = &HFF
    Liczba0 = LiczbaCCITTdoPoliczenia
    Dim Dlugosc As Integer = Len(Liczba0)
    i = 1
    Do
      Liczba1 = Mid(Liczba0, i, 2)
      Liczba1 = Hex_Dec(Liczba1)
      j = 8
      Do While j > 0
        If CRC_H > &H7F Then
          CRC_H = CRC_H Xor &H88
          CRC_L = CRC_L Xor &H10
          If CRC_L > &H7F Then
            CRC_H = (CRC_H * 2) Mod 256
            CRC_H = CRC_H + 1
          Else
            CRC_H = (CRC_H * 2) Mod 256
          End If
          If Liczba1 > &H7F Then
            CRC_L = (CRC_L * 2) Mod 256
          Else
            CRC_L = (CRC_L * 2) Mod 256
            CRC_L = CRC_L + 1
          End If
        Else
          CRC_H = CRC_H Xor &H0
          CRC_L = CRC_L Xor &H0
          If CRC_L > &H7F Then
            CRC_H = (CRC_H * 2) Mod 256
            CRC_H = CRC_H + 1
          Else
            CRC_H = (CRC_H * 2) Mod 256
          End If
          If Liczba1 > &H7F Then
            CRC_L = (CRC_L * 2) Mod 256
            CRC_L = CRC_L + 1
          Else
            CRC_L = (CRC_L * 2) Mod 256
          End If
        End If
        Liczba1 = (Liczba1 * 2) Mod 256
        j = j - 1
      Loop
      i = i + 2
    Loop While i < Dlugosc
  End Sub
  ''' <summary>
  ''' Runs on a background thread: blocks until one datagram arrives on Client from any sender and
  ''' stores it as text for the polling loop.
  ''' </summary>
  Private Sub Receivedata()
    Try
      Dim data As [Byte]()
      ' Passing Nothing accepts a datagram from any remote endpoint; only one datagram is taken
      ' per thread.
      data = Client.Receive(Nothing)
      Przyszlo_LAN = System.Text.Encoding.Default.GetString(data, 0, data.Length)
    Catch ex As Exception
    End Try
  End Sub


  ''' <summary>
  ''' End stops the whole application at once, without the form's closing events.
  ''' </summary>
  Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
    End
  End Sub

  ''' <summary>
  ''' One polling cycle: checks and reads the entry reader, handles a card if present, then does the
  ''' same for the exit reader and clears the display.
  ''' </summary>
  Private Sub Timer_on_line_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_on_line.Tick
    On Error Resume Next
    ' The timer is stopped during the cycle because the database and network work and the DoEvents
    ' calls take longer than a tick and could otherwise start a second cycle.
    Timer_on_line.Enabled = False
    System.Windows.Forms.Application.DoEvents()
    '********************************************************************************************************************************************    WEJSCIE
    Czy_jest_czytnik_USB_Wejscie()
    ' Acts on the colour that Czy_jest_czytnik_USB_Wejscie just set or left from an earlier tick.
    If InfoWejscie.BackColor = Color.GreenYellow Then
      ' Karta is preset to the no-card value in case the read leaves it unset.
      Karta = "00000000"
      Odczytaj_karte_USB_Wejscie()
      ' Bytes 3 to 6 of the reader's reply form the card number; a reader with no card leaves them
      ' zero.
      Karta = Dec_Hex(Od3) & Dec_Hex(Od4) & Dec_Hex(Od5) & Dec_Hex(Od6)
      If Karta = "00000000" Then
        Image1.Image = Nothing
        Image1.Refresh()
        txtOsoba.Visible = False
      Else
        txtInfo.Text = "wejście - odczytana karta - szukam w bazie danych"
        txtInfo.Refresh()
        '------------------------------------------------------------------------------        Dostęp do bazy danych
        Dim Par6 As String
        ' The card text is matched in zaloga with quotes doubled; with no wildcard, LIKE acts as
        ' an exact match, and the rows are sorted by Lp so the first one is used.
        Dim a As String = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" + Replace(Karta, "'", "''") + "' ORDER BY Lp"
        Dim Cnn As New Connection
        Cnn.Open(string_bazy)
        Dim rsZal As New Recordset
        rsZal.ActiveConnection = Cnn : rsZal.Open(a, Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        txtOsoba.Visible = True
        txtOsoba.Text = rsZal.Fields("Nazwisko").Value & " " & rsZal.Fields("Imie").Value
        '------------------------------------------------------------------------------      Zdjęcie pracownika
        Dim PlikZnak As String
        Dim plik As String = ""
        ' Photos are named from the holder's Lp plus 10000; for example, Lp 42 gives "Z10042.jpg"
        ' in the Foto folder.
        plik = "Z" & CStr(10000 + rsZal.Fields("Lp").Value) & ".jpg"
        PlikZnak = Dir(FolderPlikow & "/Foto/" & plik, FileAttribute.Normal)
        ' Dir returns the file name only when the file exists, so a missing photo clears the
        ' picture instead of loading.
        If plik = PlikZnak Then
          Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & plik)
          Image1.Refresh()
        Else
          Image1.Image = Nothing
          Image1.Refresh()
        End If
        '------------------------------------------------------------------------------      Wpisywanie w rejestr zdarzeń
        txtInfo.Text = "zapisywanie w rejestrze zdarzeń"
        txtInfo.Refresh()
        Dim rsRap As New Recordset
        ' The log table is opened directly by name with forward-only cursor and lock type 3
        ' (optimistic) so a row can be appended.
        rsRap.ActiveConnection = Cnn : rsRap.Open("raport", Cnn, CursorTypeEnum.adOpenForwardOnly, 3)
        rsRap.AddNew()
        ' The entry row uses Typ "CU", Zdarz "WE" and GS "FF"; the exit row differs only in GS
        ' "00" and Zdarz "WY".
        rsRap.Fields("Typ").Value = "CU"
        rsRap.Fields("Linia").Value = "FF"
        rsRap.Fields("NrKarty").Value = Karta
        ' Takes characters 1-4, 6-7 and 9-10 of the date text, which gives yyyyMMdd only when the
        ' system date renders as yyyy-MM-dd.
        rsRap.Fields("Data").Value = Mid(Today, 1, 4) & Mid(Today, 6, 2) & Mid(Today, 9, 2)
        ' From TimeString "HH:mm:ss" the hour and minute digits are kept, so "14:05:33" is stored
        ' as "1405".
        rsRap.Fields("Godzina").Value = Mid(TimeString, 1, 2) & Mid(TimeString, 4, 2)
        rsRap.Fields("GS").Value = "FF"
        rsRap.Fields("Zdarz").Value = "WE"
        rsRap.Fields("Uwagi").Value = "0"
        rsRap.Update()
        rsRap.Close()
        txtInfo.Text = "zdarzenie zostało zapisane"
        txtInfo.Refresh()
        '------------------------------------------------------------------------------      Programowanie
        Dim Zapytanie As String = "SELECT * FROM gate ORDER By Lp"
        Dim rsGate As New Recordset
        rsGate.ActiveConnection = Cnn : rsGate.Open(Zapytanie, Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' RecordCount gives a usable count here only because the recordset is opened with a
        ' static cursor. A forward-only cursor reports -1.
        Tasma.Maximum = rsGate.RecordCount
        Tasma.Value = 0
        rsGate.Close()
        ' Lines are visited by number from 0 upward until a number has no single matching gate
        ' row.
        Ktora = 0
        Do
          txtInfo.Text = "programowanie - LINIA &" & Ktora
          txtInfo.Refresh()
          Dim rsGate_Do_Ustawienia As New Recordset
          Par6 = ""
          Dim KtoraTekst As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' ORDER By Lp"
          rsGate_Do_Ustawienia.ActiveConnection = Cnn : rsGate_Do_Ustawienia.Open(KtoraTekst, Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
          ' Exactly one gate row for the number is required; zero or several rows set Ktora to
          ' 999, which ends the loop after this pass.
          If rsGate_Do_Ustawienia.RecordCount = 1 Then
            TypBR = rsGate_Do_Ustawienia.Fields("Typ").Value
            TransmBR = rsGate_Do_Ustawienia.Fields("Transmisja").Value
            AdresBR = rsGate_Do_Ustawienia.Fields("Adres").Value
            StatusBR = rsGate_Do_Ustawienia.Fields("Status").Value
            Par6 = (rsGate_Do_Ustawienia.Fields("Par6").Value)
          Else
            Ktora = 999
          End If
          rsGate_Do_Ustawienia.Close()
          Autonumer = rsZal.Fields("Lp").Value
          Dim Ktora_L As String = ""
          Ktora_L = "L" & CStr(Ktora)
          Uprawnienia = "" & rsZal.Fields(Ktora_L).Value
          If Len(Uprawnienia) < 8 Then Uprawnienia = "00002400"         'uprawnienia do 12-tej mgd
          If Ktora <> 999 Then                                                'sprawdzamy data na ostatni bajt ekspandera (linia na ktorej stoimy)
            Tasma.Value = Tasma.Value + 1
            ' Only lines whose Par6 is "1" are sent anything; other lines are just counted on
            ' Tasma.
            If Par6 = "1" Then
              ' Example: Lp 300 gives 299 Mod 256 = 43 for AdrLO and 299 \ 256 = 1 for AdrHI.
              AdrLO = ((CDbl(Autonumer) - 1) Mod 256)                          'adres ostatniego bajtu ekspandera
              AdrHI = ((CDbl(Autonumer) - 1) \ 256)
              ' LAN lines of type E0 or E5 get the 25-byte frame, other LAN lines the 18-byte
              ' frame, USB lines the serial frame; other transmission types are skipped.
              If TransmBR = "LAN" Then
                If TypBR = "E0" Or TypBR = "E5" Then          'programuje się kontroler
                  Wpisz_na_adresie_LAN_X()
                Else
                  Wpisz_na_adresie_LAN()    'programuje podłączone BR
                End If

              Else
                If TransmBR = "USB" Then
                  Wpisz_na_adresie_USB()
                End If
              End If
              ' A 200 ms pause separates consecutive lines.
              Sleep(200)
            End If

            Ktora = Ktora + 1
          Else
            Exit Do
          End If
        Loop
        Tasma.Value = 0
        ' The holder recordset stays open through the loop because Lp and the L columns are read
        ' on every pass.
        rsZal.Close() : Cnn.Close()
        ' The active label is shown for about one second before it is hidden again.
        txtAktywna.Visible = True
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        Sleep(1000)
        txtAktywna.Visible = False
        Me.Refresh()
      End If
    End If
    '******************************************************************************************************************************************** WYJSCIE
    System.Windows.Forms.Application.DoEvents()
    txtInfo.Text = ""
    txtInfo.Refresh()
    ' The exit half repeats the entry steps on the exit reader, with the differences noted below.
    Czy_jest_czytnik_USB_Wyjscie()
    If InfoWyjscie.BackColor = Color.GreenYellow Then
      Karta = "00000000"
      Odczytaj_karte_USB_Wyjscie()
      Karta = Dec_Hex(Od3) & Dec_Hex(Od4) & Dec_Hex(Od5) & Dec_Hex(Od6)
      If Karta = "00000000" Then
        Image1.Image = Nothing
        Image1.Refresh()
        txtOsoba.Visible = False
      Else
        txtInfo.Text = "wyjście - odczytana karta - szukam w bazie danych"
        txtInfo.Refresh()
        '------------------------------------------------------------------------------        Dostęp do bazy danych
        Dim Par6 As String
        Dim a As String = "SELECT * FROM zaloga WHERE [NumKarty] LIKE '" + Replace(Karta, "'", "''") + "' ORDER BY Lp"
        Dim Cnn As New Connection
        Cnn.Open(string_bazy)
        Dim rsZal As New Recordset
        rsZal.ActiveConnection = Cnn : rsZal.Open(a, Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        txtOsoba.Visible = True
        txtOsoba.Text = rsZal.Fields("Nazwisko").Value & " " & rsZal.Fields("Imie").Value
        '------------------------------------------------------------------------------      Zdjęcie pracownika
        Dim PlikZnak As String
        Dim plik As String = ""
        plik = "Z" & CStr(10000 + rsZal.Fields("Lp").Value) & ".jpg"
        PlikZnak = Dir(FolderPlikow & "/Foto/" & plik, FileAttribute.Normal)
        If plik = PlikZnak Then
          Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & plik)
          Image1.Refresh()
        Else
          Image1.Image = Nothing
          Image1.Refresh()
        End If
        '------------------------------------------------------------------------------      Wpisywanie w rejestr zdarzeń
        txtInfo.Text = "zapisywanie w rejestrze zdarzeń"
        txtInfo.Refresh()
        Dim rsRap As New Recordset
        rsRap.ActiveConnection = Cnn : rsRap.Open("raport", Cnn, CursorTypeEnum.adOpenForwardOnly, 3)
        rsRap.AddNew()
        rsRap.Fields("Typ").Value = "CU"
        rsRap.Fields("Linia").Value = "FF"
        rsRap.Fields("NrKarty").Value = Karta
        rsRap.Fields("Data").Value = Mid(Today, 1, 4) & Mid(Today, 6, 2) & Mid(Today, 9, 2)
        rsRap.Fields("Godzina").Value = Mid(TimeString, 1, 2) & Mid(TimeString, 4, 2)
        ' Exit rows are logged with GS "00" and Zdarz "WY".
        rsRap.Fields("GS").Value = "00"
        rsRap.Fields("Zdarz").Value = "WY"
        rsRap.Fields("Uwagi").Value = "0"
        rsRap.Update()
        rsRap.Close()
        txtInfo.Text = "zdarzenie zostało zapisane"
        txtInfo.Refresh()
        '------------------------------------------------------------------------------      Programowanie
        Dim Zapytanie As String = "SELECT * FROM gate ORDER By Lp"
        Dim rsGate As New Recordset
        rsGate.ActiveConnection = Cnn : rsGate.Open(Zapytanie, Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Tasma.Maximum = rsGate.RecordCount
        Tasma.Value = 0
        rsGate.Close()
        Ktora = 0
        Do
          txtInfo.Text = "programowanie - LINIA &" & Ktora
          txtInfo.Refresh()
          Dim rsGate_Do_Ustawienia As New Recordset
          Par6 = ""
          Dim KtoraTekst As String = "SELECT * FROM gate WHERE [Num] LIKE '" & Ktora & "' ORDER By Lp"
          rsGate_Do_Ustawienia.ActiveConnection = Cnn : rsGate_Do_Ustawienia.Open(KtoraTekst, Cnn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
          If rsGate_Do_Ustawienia.RecordCount = 1 Then
            TypBR = rsGate_Do_Ustawienia.Fields("Typ").Value
            TransmBR = rsGate_Do_Ustawienia.Fields("Transmisja").Value
            AdresBR = rsGate_Do_Ustawienia.Fields("Adres").Value
            StatusBR = rsGate_Do_Ustawienia.Fields("Status").Value
            Par6 = (rsGate_Do_Ustawienia.Fields("Par6").Value)
          Else
            Ktora = 999
          End If
          rsGate_Do_Ustawienia.Close()
          Autonumer = rsZal.Fields("Lp").Value
          Dim Ktora_L As String = ""
          Ktora_L = "L" & CStr(Ktora)
          Uprawnienia = "" & rsZal.Fields(Ktora_L).Value
          If Len(Uprawnienia) < 8 Then Uprawnienia = "00002400"          'uprawnienia do 12-tej mgd
          If Ktora <> 999 Then                                                'sprawdzamy data na ostatni bajt ekspandera (linia na ktorej stoimy)
            ' On exit the lines are sent "FFFFFFFF" as the card number instead of the card that
            ' was read, while the holder's L column permissions are still sent.
            Karta = "FFFFFFFF"
            Tasma.Value = Tasma.Value + 1
            If Par6 = "1" Then
              AdrLO = ((CDbl(Autonumer) - 1) Mod 256)                          'adres ostatniego bajtu ekspandera
              AdrHI = ((CDbl(Autonumer) - 1) \ 256)
              If TransmBR = "LAN" Then
                If TypBR = "E0" Or TypBR = "E5" Then          'programuje się kontroler
                  Wpisz_na_adresie_LAN_X()
                Else
                  Wpisz_na_adresie_LAN()       'programuje podłączone BR
                End If
              Else
                If TransmBR = "USB" Then
                  Wpisz_na_adresie_USB()
                End If
              End If
              Sleep(200)
            End If
            Ktora = Ktora + 1
          Else
            Exit Do
          End If
        Loop
        Tasma.Value = 0
        rsZal.Close() : Cnn.Close()
        ' After exit programming the blocked label is shown for about one second.
        txtZablokowana.Visible = True
        Me.Refresh()
        System.Windows.Forms.Application.DoEvents()
        Sleep(1000)
        txtZablokowana.Visible = False
        Me.Refresh()
      End If
    End If
    ' Every cycle ends with the name, photo and labels cleared, so the next tick starts from an
    ' empty display.
    txtInfo.Text = ""
    txtInfo.Refresh()
    System.Windows.Forms.Application.DoEvents()
    txtAktywna.Visible = False
    txtZablokowana.Visible = False
    Image1.Image = Nothing
    Image1.Refresh()
    txtOsoba.Visible = False
    Me.Refresh()
    ' Polling restarts only here, after both readers have been handled.
    Timer_on_line.Enabled = True
  End Sub

  ''' <summary>
  ''' Shows the blocked screen with fixed sample data and the "Z10001.jpg" photo without touching
  ''' readers or the database; the timer is left off, so polling stays stopped afterwards.
  ''' </summary>
  Private Sub Klawisz_test_dezaktywacja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_test_dezaktywacja.Click
    On Error Resume Next
    Timer_on_line.Enabled = False
    InfoWejscie.BackColor = Color.GreenYellow
    InfoWyjscie.BackColor = Color.GreenYellow
    txtOsoba.Visible = True
    txtOsoba.Text = "Nowak Anna"
    '------------------------------------------------------------------------------      Zdjęcie pracownika
    Dim PlikZnak As String
    Dim plik As String = ""
    plik = "Z10001.jpg"
    PlikZnak = Dir(FolderPlikow & "/Foto/" & plik, FileAttribute.Normal)
    If plik = PlikZnak Then
      Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & plik)
      Image1.Refresh()
    Else
      Image1.Image = Nothing
      Image1.Refresh()
    End If
    txtZablokowana.Visible = True
    txtAktywna.Visible = False
    Me.Refresh()
  End Sub

  ''' <summary>
  ''' Shows the active screen with the same fixed sample data; like the other test button, it leaves
  ''' Timer_on_line disabled.
  ''' </summary>
  Private Sub Klawisz_test_aktywacja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_test_aktywacja.Click
    On Error Resume Next
    Timer_on_line.Enabled = False
    InfoWejscie.BackColor = Color.GreenYellow
    InfoWyjscie.BackColor = Color.GreenYellow
    txtOsoba.Visible = True
    txtOsoba.Text = "Nowak Anna"
    '------------------------------------------------------------------------------      Zdjęcie pracownika
    Dim PlikZnak As String
    Dim plik As String = ""
    plik = "Z10001.jpg"
    PlikZnak = Dir(FolderPlikow & "/Foto/" & plik, FileAttribute.Normal)
    If plik = PlikZnak Then
      Image1.Image = Image.FromFile(FolderPlikow & "/Foto/" & plik)
      Image1.Refresh()
    Else
      Image1.Image = Nothing
      Image1.Refresh()
    End If
    txtZablokowana.Visible = False
    txtAktywna.Visible = True
    Me.Refresh()

  End Sub
End Class
