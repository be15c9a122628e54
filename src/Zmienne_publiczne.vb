''' <summary>
''' Values shared by all forms: the data folder and connection string, the program's edition, the
''' person logged in, the card being printed, and the one UDP socket on local port 1007.
''' </summary>
Module Zmienne_publiczne
    Public FolderPlikow As String = ""
    Public string_bazy As String = ""
    Public Nazwa_serwera As String = ""
    Public RodzajBaz As String = ""
    Public Jaki_Rodzaj_programu As String = ""
    Public Nazwa_programu As String = ""
    Public RodzajWersja As String = ""
    Public RodzajStanowisk As String = ""
    Public RodzajOsob As String = ""
    Public RodzajPrzejsc As String = ""

    Public StatusPin As String = ""
    Public Osoba_zalogowana_nazwisko As String = ""
    Public Osoba_zalogowana_kod As String = ""
    Public Osoba_zalogowana_dzial As String = ""

    Public Szyfr_Bazy As String = ""
    Public Szyfr_Wersja As String = ""
    Public Szyfr_Stanowisk As String = ""
    Public Szyfr_Osob As String = ""
    Public Szyfr_Przejsc As String = ""
    Public Szyfr_Jezyk As String = ""

    Public NazwaZdjecia As String = ""
    Public Druk_karty_Nazwisko As String = ""
    Public Druk_karty_Imie As String = ""
    Public Druk_karty_Dzial As String = ""
    Public Druk_karty_Stanowisko As String = ""
    Public Druk_karty_Karta As String = ""
    Public Druk_karty_Wazna As String = ""
    Public Druk_karty_Kod As String = ""
    Public Druk_karty_Uwagi As String = ""

    ' Gniazdo UDP sterowników (port 1007); formy zamykają je i tworzą od nowa.
    Public Client As New System.Net.Sockets.UdpClient(1007)

    ''' <summary>
    ''' Two-digit uppercase hex for 0-255, e.g. 10 gives "0A". Larger values give more digits.
    ''' </summary>
    Public Function Dec_Hex(ByVal Znak)
        On Error Resume Next
        Dim Liczba As String = Hex(Znak)
        If Len(Liczba) < 2 Then Liczba = "0" & Liczba
        Return Liczba
    End Function

    ''' <summary>
    ''' Up to two uppercase hex digits as a number 0-255; characters past the second are ignored,
    ''' "" gives 0, and anything else (lowercase letters too) gives 0, as the forms' own copies do.
    ''' </summary>
    Public Function Hex_Dec(ByVal Znak)
        On Error Resume Next
        Dim Cyfry As String = Mid(Znak, 1, 2)
        Dim Liczba As Short = 0
        If Cyfry Like "[0-9A-F]" Or Cyfry Like "[0-9A-F][0-9A-F]" Then Liczba = CShort("&H" & Cyfry)
        Return Liczba
    End Function

    ''' <summary>
    ''' The PIN as kept in zaloga.PinKod: SHA-256 in Base64, cut to the column's 30 characters.
    ''' </summary>
    Public Function SzyfrowaniePin(ByVal Pin) As String
        Dim Skrot As Byte() = System.Security.Cryptography.SHA256.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes(CStr(Pin)))
        Return Left(Convert.ToBase64String(Skrot), 30)
    End Function
End Module
