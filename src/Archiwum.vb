''' <summary>
''' Archive of events: the raport rows of the chosen day in time order, with the person holding
''' the card and the name of the line.
''' </summary>
Public Class Archiwum

    Private Sub Klawisz_Koniec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Koniec.Click
        Me.Close()
    End Sub

    Private Sub Klawisz_Szukaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Klawisz_Szukaj.Click
        On Error Resume Next
        ' Builds the day as yyyyMMdd. Adding 100 and keeping the last two digits pads with a zero,
        ' so month 3 gives 103 and then "03", and day 7 gives "07".
        Dim Datas As String = CStr(Data_Listy.Value.Year) & Mid(CStr(Data_Listy.Value.Month + 100), 2, 2) & Mid(CStr(Data_Listy.Value.Day + 100), 2, 2)
        Dim Karta, Osoba, NazwaLinii As String

        ' The grid is emptied first, so repeated searches do not pile up rows.
        TabelaAR.Rows.Clear()
        Dim CN As New ADODB.Connection
        CN.Open(Zmienne_publiczne.string_bazy)
        Dim Zapytania As New ADODB.Recordset
        Dim Zapytania_ZA As New ADODB.Recordset
        Dim Zapytania_GA As New ADODB.Recordset
        ' Every raport row is read, and the chosen day is picked out below by comparing the first
        ' 8 characters of Data with Datas.
        Zapytania.Open("SELECT * FROM raport ORDER BY Data, Godzina, Lp", CN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Zapytania_ZA.Open("SELECT * FROM zaloga ORDER BY Lp", CN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Zapytania_GA.Open("SELECT * FROM gate ORDER BY Lp", CN, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)

        While Zapytania.EOF = False
            If Mid(Zapytania.Fields("Data").Value, 1, 8) = Datas Then
                Karta = "" & Zapytania.Fields("NrKarty").Value
                ' Osoba: karta obecna (NumKarty) albo poprzednia (PopKarta), jak w liście obecności.
                Osoba = ""
                ' Both lookup recordsets are rewound for each report row, so every search starts
                ' at the lowest Lp and the first match wins.
                If Zapytania_ZA.RecordCount > 0 Then Zapytania_ZA.MoveFirst()
                While Zapytania_ZA.EOF = False
                    ' A stored number matches only when it has at least 8 characters and Karta
                    ' begins with it.
                    If (Len("" & Zapytania_ZA.Fields("NumKarty").Value) >= 8 And Karta Like Zapytania_ZA.Fields("NumKarty").Value & "*") Or (Len("" & Zapytania_ZA.Fields("PopKarta").Value) >= 8 And Karta Like Zapytania_ZA.Fields("PopKarta").Value & "*") Then
                        Osoba = Zapytania_ZA.Fields("Nazwisko").Value & " " & Zapytania_ZA.Fields("Imie").Value
                        Exit While
                    End If
                    Zapytania_ZA.MoveNext()
                End While
                NazwaLinii = ""
                If Zapytania_GA.RecordCount > 0 Then Zapytania_GA.MoveFirst()
                While Zapytania_GA.EOF = False
                    ' Prefixing both sides with "A" makes this a string comparison, and a null Num
                    ' still gives "A".
                    If "A" & Zapytania_GA.Fields("Num").Value = "A" & Zmienne_publiczne.Hex_Dec(Zapytania.Fields("Linia").Value) Then
                        NazwaLinii = Zapytania_GA.Fields("Nazwa").Value
                        Exit While
                    End If
                    Zapytania_GA.MoveNext()
                End While
                ' The first four characters of Godzina become hh:mm, so "0930" shows as "09:30".
                ' Without a match, Osoba and NazwaLinii stay empty.
                TabelaAR.Rows.Add(Mid(Zapytania.Fields("Godzina").Value, 1, 2) + ":" + Mid(Zapytania.Fields("Godzina").Value, 3, 2), Karta, Osoba, NazwaLinii, Zapytania.Fields("Typ").Value, Zapytania.Fields("GS").Value, Zapytania.Fields("Zdarz").Value)
            End If
            Zapytania.MoveNext()
        End While
        Zapytania.Close()
        Zapytania_ZA.Close()
        Zapytania_GA.Close()
        CN.Close()
    End Sub
End Class
