Public Class StartTesty
    <Fact>
    Public Sub Start_tworzy_foldery_i_tabele_i_otwiera_menu()
        NowyKatalog()
        Using d As New Dialogi()
            Dim f = Uruchom()
            For Each Folder In {"Foto", "TLO", "DS3000", "Rptxt", "Fotorejestracja", "Online"}
                Assert.True(Directory.Exists("C:\Zalvanix/" & Folder), Folder)
            Next
            Assert.Equal(17, Zapytanie("SELECT * FROM foto").RecordCount)
            For Each Tabela In {"gate", "info", "zaloga", "raport", "dzial"}
                Assert.Equal(1, Zapytanie("SELECT * FROM " & Tabela).State)
            Next
            Assert.False(File.Exists("C:\Zalvanix/DS3000/tworzenie_baz.txt"))
            Assert.False(f.RamkaPIN.Visible)
            Assert.Empty(d.Komunikaty)
            f.Close()
        End Using
    End Sub
End Class
