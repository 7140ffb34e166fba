''' <summary>
''' The program is started against the company database under different registry settings. With a
''' complete MySQL parameter it creates its two tables, shows no message and enables Import. With no
''' parameter, or with only two of four parts, it shows a message and leaves Import and Export
''' disabled. Dispose closes the program after each test.
''' </summary>
Public Class Test_Start
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Zamknij()
    End Sub

    <Fact>
    Public Sub Start_tworzy_okno_i_tabele_w_bazie_firmy()
        ' Both tables are dropped first, so the final count of 2 proves that the start created
        ' them.
        SQL("CDN_Firma_Demo", "DROP TABLE IF EXISTS JK_OPT2SCRM, JK_OPT2SCRM_KNF")
        Rejestr("MySQL", "localhost;jk_opt2scrm;jk_opt2scrm;SCRM")
        Dim f As Form1 = Uruchom()
        Assert.Null(Okno("Form_Komunikat"))
        Assert.StartsWith("OPT <=> SCRM [DEMO ver.", Na_UI(f, Function() f.Text))
        Assert.True(Na_UI(f, Function() f.Button_Importuj.Enabled))
        Assert.Equal(2, SQL("CDN_Firma_Demo", "SHOW TABLES WHERE Tables_in_CDN_Firma_Demo IN ('JK_OPT2SCRM', 'JK_OPT2SCRM_KNF')").Rows.Count)
    End Sub

    <Fact>
    Public Sub Bez_parametru_MySQL_albo_bez_czterech_czesci_komunikat_i_przyciski_wylaczone()
        ' There are two cases: an empty registry, and a MySQL parameter with only two
        ' ';'-separated parts.
        For Each wartosci As String() In {New String() {}, New String() {"MySQL", "localhost;jk_opt2scrm"}}
            Rejestr(wartosci)
            Dim f As Form1 = Uruchom()
            Assert.Contains("Nie ustawiono parametru dostępu do bazy MySQL!", Odpowiedz(2))
            ' Waits for loading to end before the buttons are checked.
            Czekaj(Function() Not f._load)
            Assert.False(Na_UI(f, Function() f.Button_Importuj.Enabled Or f.Button_Eksport.Enabled))
            Zamknij()
        Next
    End Sub
End Class
