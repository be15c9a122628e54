''' <summary>
''' Checks the archive form opened from the main form: for the chosen day it lists that day's raport
''' rows ordered by time, each with the holder's name and the gate's name. An earlier day without
''' events gives an empty grid, and the main form stays visible after Koniec.
''' </summary>
Public Class ArchiwumTesty
    <Fact>
    Public Sub Archiwum_z_menu_pokazuje_zdarzenia_dnia_z_osoba_i_linia()
        NowyKatalog()
        Dim f = Uruchom()
        Dim Dzis As String = Format(Today, "yyyyMMdd")
        Dodaj("gate", "Num", "1", "Nazwa", "Brama")
        Dodaj("zaloga", "Nazwisko", "Nowak", "Imie", "Jan", "NumKarty", "0A0B0C0D")
        Dodaj("zaloga", "Nazwisko", "Kos", "Imie", "Ewa", "NumKarty", "11111111", "PopKarta", "22222222")
        ' Kos's event carries the PopKarta number 22222222, not NumKarty, yet the expected row
        ' names Kos Ewa; it is added before the 07:12 event but still comes second.
        Dodaj("raport", "NrKarty", "22222222", "Data", Dzis, "Godzina", "1530", "Linia", "01", "GS", "00", "Zdarz", "01", "Typ", "C1")
        Dodaj("raport", "NrKarty", "0A0B0C0D", "Data", Dzis, "Godzina", "0712", "Linia", "01", "GS", "00", "Zdarz", "01", "Typ", "C1")
        ' Yesterday's event must be left out of today's list.
        Dodaj("raport", "NrKarty", "0A0B0C0D", "Data", Format(Today.AddDays(-1), "yyyyMMdd"), "Godzina", "0800", "Linia", "01", "GS", "00", "Zdarz", "01", "Typ", "C1")
        Dim Wiersze As New List(Of String)
        Dim Pusty As Integer = -1
        W_trakcie(Sub()
                      Dim a = DS3000.My.MyProject.Forms.Archiwum
                      a.Data_Listy.Value = Today
                      a.Klawisz_Szukaj.PerformClick()
                      For Each r As DataGridViewRow In a.TabelaAR.Rows
                          Wiersze.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value))))
                      Next
                      a.Data_Listy.Value = Today.AddDays(-3)
                      a.Klawisz_Szukaj.PerformClick()
                      Pusty = a.TabelaAR.Rows.Count
                      a.Klawisz_Koniec.PerformClick()
                  End Sub)
        f.Klawisz_Archiwum.PerformClick()
        Assert.Equal({"07:12|0A0B0C0D|Nowak Jan|Brama|C1|00|01", "15:30|22222222|Kos Ewa|Brama|C1|00|01"}, Wiersze)
        Assert.Equal(0, Pusty)
        Assert.True(f.Visible)
        f.Close()
    End Sub
End Class
