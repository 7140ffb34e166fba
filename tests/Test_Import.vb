Imports CDNHeal

''' <summary>Import "SCRM => OPT" through Form1's button, from a SCRM table that the test makes, into the Optima stand-in.</summary>
Public Class Test_Import
    Implements IDisposable

    Private ReadOnly f As Form1
    Private ReadOnly Blad_HASP As String = CDNBase.Application.Blad_HASP

    Public Sub New()
        SQL("SCRM", "CREATE OR REPLACE TABLE kontakty (kod1 varchar(30), kod2 varchar(30), nazwa1 varchar(100), nazwa2 varchar(100), nip varchar(20), ulica varchar(50), kod varchar(10), miasto varchar(50), kraj varchar(50), nip_kraj varchar(5), forma varchar(20), waluta varchar(5), kategoria varchar(20))")
        Rejestr("MySQL", "localhost;jk_opt2scrm;jk_opt2scrm;SCRM", "TAB_Kontrahenci_FROM", "kontakty", "Podmiot", "kod1;kod2", "Podmiot_Nazwa", "nazwa1;nazwa2")
        f = Uruchom()
        Mapuj()
    End Sub

    ''' <summary>The address and NIP mappings, set once Form1 has loaded Module_KNT (a method of its own, so that the JIT does not load it earlier).</summary>
    Private Shared Sub Mapuj()
        ' Module_KNT's fields outlive each program run in this process, so they are set again for
        ' every test, and the tests that change __Nip rely on this.
        Module_KNT.__Nip = "nip"
        Module_KNT.__Podmiot_Ulica = "ulica"
        Module_KNT.__Podmiot_Kod_Pocztowy = "kod"
        Module_KNT.__Podmiot_Miasto = "miasto"
        Module_KNT.__Podmiot_Kraj = "kraj"
        Module_KNT.__Podmiot_NIP_kod_kraju = "nip_kraj"
        CDNBase.Application.Blad_HASP = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Mapuj never sets these three, and only the payment-form test changes them, so they are
        ' set to BRAK here for the tests that follow; Zamknij comes last and waits for the
        ' program's thread to end.
        CDNBase.Application.Blad_HASP = Blad_HASP
        Module_KNT.__Podmiot_Forma_platnosci = "BRAK"
        Module_KNT.__Podmiot_Domyslna_waluta = "BRAK"
        Module_KNT.__Podmiot_Kategoria_sprzedazy = "BRAK"
        Zamknij()
    End Sub

    ''' <summary>
    ''' Every row has kod2 'Sp' and nazwa2 'z o.o.', so with the registry's Podmiot and
    ''' Podmiot_Nazwa the row ('ACME', 'Acme') gives code 'ACME Sp' and name 'Acme z o.o.'.
    ''' </summary>
    Private Sub Wiersz(kod1 As String, nazwa1 As String, nip As String, Optional forma As String = "")
        SQL("SCRM", "INSERT INTO kontakty VALUES ('" & kod1 & "', 'Sp', '" & nazwa1 & "', 'z o.o.', '" & nip & "', 'Długa 1', '00-001', 'Warszawa', 'Polska', 'PL', '" & forma & "', 'EUR', 'HANDEL')")
    End Sub

    ''' <summary>Clicks Import and returns what the status window gained.</summary>
    Private Function Importuj() As String
        Dim przed As String = Status()
        Kliknij(f.Button_Importuj)
        Return Status().Substring(przed.Length)
    End Function

    Private Function Status() As String
        Dim s As Form = Okno("Form_Status")
        ' With no status window open yet, nothing has been written; the box belongs to the
        ' program's UI thread, so it is read there.
        Return If(s Is Nothing, "", Na_UI(s, Function() s.Controls("RTB").Text))
    End Function

    Private Shared Function Znajdz(kod As String) As Kontrahent
        ' A fresh session sees only what some session saved, and Item throws KeyNotFoundException
        ' when no code matches (case ignored), which the tests use to prove a contractor was not
        ' added.
        Return New CDNBase.LoginClass().CreateSession().CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & kod & "'")
    End Function

    Private Shared Sub Dodaj(kod As String, nip As String)
        Dim s As CDNBase.AdoSession = New CDNBase.LoginClass().CreateSession()
        Dim k As Kontrahent = s.CreateObject("CDN.Kontrahenci").AddNew()
        k.Akronim = kod
        k.NipE = nip
        s.Save()
    End Sub

    <Fact>
    Public Sub Import_zaklada_kontrahentow_z_NIP_em_i_bez_a_drugi_nie_dubluje()
        Wiersz("ACME", "Acme", "521-000-00-01")
        Wiersz("Bez NIP-u i z kodem dłuższym", "Beta", "")
        Dim s As String = Importuj()
        Assert.Contains("Logowanie do Optimy poprawne.", s)
        Assert.Contains("Wylogowano z Optimy.", s)
        ' With the NIP mapped, the new contractor's code is the NIP without its dashes, so
        ' 521-000-00-01 becomes 5210000001, and the post town is taken from the city; Finalny is 0
        ' here and 1 for the row without a NIP.
        Dim a As Kontrahent = Znajdz("5210000001")
        Assert.Equal({"5210000001", "Acme z o.o.", "", "", "Długa 1", "00-001", "Warszawa", "Warszawa", "Polska", "PL"},
                     {a.NipE, a.Nazwa1, a.Nazwa2, a.Nazwa3, a.Adres.Ulica, a.Adres.KodPocztowyZKreska, a.Adres.Miasto, a.Adres.Poczta, a.Adres.Kraj, a.NumerNIP.NIPKraj})
        Assert.Equal(0, a.Finalny)
        ' Without a NIP, the code comes from kod1 and kod2, here 'Bez NIP-u i z kodem dłuższym
        ' Sp', and it is found shortened to 'Bez NIP-u i z kodem'.
        Dim b As Kontrahent = Znajdz("Bez NIP-u i z kodem")
        Assert.Equal("Beta z o.o.", b.Nazwa1)
        Assert.Equal(1, b.Finalny)
        Assert.DoesNotContain("Dodano kontrahenta", Importuj())
        ' With the NIP unmapped, the row's NIP is ignored: the code comes from kod1 and kod2, and
        ' NipE stays empty.
        Module_KNT.__Nip = "BRAK"
        Wiersz("BEZ_MAPY", "Gamma", "5210000002")
        Importuj()
        Assert.Equal({"", "Gamma z o.o."}, {Znajdz("BEZ_MAPY Sp").NipE, Znajdz("BEZ_MAPY Sp").Nazwa1})
    End Sub

    <Fact>
    Public Sub Kolejnosc_szukania_po_akronimie_albo_po_NIP_ie()
        ' Two contractors are already in the store; the first row matches only KOD_A1's code (its
        ' NIP ending in 19 is nobody's), and the second matches only KOD_A2's NIP.
        Dodaj("KOD_A1 Sp", "5210000011")
        Dodaj("KOD_A2 Sp", "5210000012")
        Wiersz("KOD_A1", "Znany kod", "5210000019")
        Wiersz("NIEZNANY", "Znany NIP", "5210000012")
        Na_UI(f, Sub() f.RadioButton_Po_Akronimie.Checked = True)
        ' By acronym first, KOD_A1 Sp is found at once, while NIEZNANY Sp falls back to its NIP,
        ' which finds KOD_A2 Sp.
        Dim s As String = Importuj()
        Assert.Contains("Nie znalazłem po akronimie, szukam kontrahenta po NIP-ie: NIEZNANY Sp", s)
        Assert.DoesNotContain("Nie znalazłem po NIP-ie", s)
        Na_UI(f, Sub() f.RadioButton_Po_NIPie.Checked = True)
        ' By NIP first, the roles swap: KOD_A1's unknown NIP falls back to its code, while
        ' NIEZNANY's NIP matches; in neither order is a contractor added.
        s = Importuj()
        Assert.Contains("Nie znalazłem po NIP-ie, szukam kontrahenta po akronimie: KOD_A1 Sp", s)
        Assert.DoesNotContain("Nie znalazłem po akronimie", s)
        Assert.DoesNotContain("Dodano kontrahenta", s)
    End Sub

    <Fact>
    Public Sub Bez_zakladania_albo_po_bledzie_zapisu_uzywa_NIEOKRESLONEGO()
        ' This contractor has no NIP but holds the code 5210000021, so the row's NIP finds
        ' nothing, and the code the import gives the new contractor is already taken.
        Dodaj("5210000021", "")
        Wiersz("ZAJETY", "Kod zajęty", "521-000-00-21")
        Dim s As String = Importuj()
        Assert.Contains("Błąd dodawania kontrahenta: ZAJETY Sp , NIP: 5210000021|Użyję kontrahenta: !NIEOKREŚLONY!".Replace("|", vbLf), s)
        SQL("SCRM", "DELETE FROM kontakty")
        Wiersz("NOWY", "Nowy", "5210000022")
        Na_UI(f, Sub() f.CheckBox_Zakladac_KNT.Checked = False)
        Assert.Contains("a nie zaznaczono zakładania kontrahentów!", Importuj())
        ' With creating switched off, the row is not added, and !NIEOKREŚLONY! keeps its own name
        ' and empty NIP instead of taking the row's.
        Assert.Throws(Of KeyNotFoundException)(Function() Znajdz("5210000022"))
        Dim n As Kontrahent = Znajdz("!NIEOKREŚLONY!")
        Assert.Equal({"!NIEOKREŚLONY!", ""}, {n.Nazwa1, n.NipE})
    End Sub

    <Fact>
    Public Sub Forma_platnosci_z_kolumny_i_stala_waluta_i_kategoria()
        Module_KNT.__Podmiot_Forma_platnosci = "forma"
        Module_KNT.__Podmiot_Domyslna_waluta = "waluta"
        Module_KNT.__Podmiot_Kategoria_sprzedazy = "kategoria"
        Wiersz("FP1", "Przelewem", "5210000031", "przelew")
        Importuj()
        Dim k As Kontrahent = Znajdz("5210000031")
        Assert.Equal({"przelew", "EUR", "HANDEL"}, {k.FormaPlatnosci.Nazwa, k.Waluta.Symbol, k.Kategoria.KodSzczegol})
        ' A value starting with @ is taken as it stands rather than as a column name, so gotówka
        ' overrides the row's przelew.
        Module_KNT.__Podmiot_Forma_platnosci = "@gotówka"
        Wiersz("FP2", "Gotówką", "5210000032", "przelew")
        Importuj()
        Assert.Equal("gotówka", Znajdz("5210000032").FormaPlatnosci.Nazwa)
    End Sub

    <Fact>
    Public Sub Brak_kolumny_Podmiot_wylacza_import_a_reszta_wierszy_idzie_dalej()
        JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Zapisz("Podmiot", "kod1;nie_ma_takiej")
        Wiersz("BK1", "Pierwszy", "5210000041")
        Wiersz("BK2", "Drugi", "5210000042")
        Dim s As String = Importuj()
        Assert.Contains("Błąd w zapisie konfiguracji pola: Podmiot;", s)
        Assert.False(Na_UI(f, Function() f.Button_Importuj.Enabled))
        Assert.Equal("Drugi z o.o.", Znajdz("5210000042").Nazwa1)
    End Sub

    <Fact>
    Public Sub Blad_w_imporcie_albo_w_zapytaniu_a_wylogowanie_biegnie()
        Module_KNT.__Nip = "nie_ma_takiej"
        Wiersz("BL1", "Błąd", "5210000061")
        Dim przed As String = Status()
        Assert.ThrowsAny(Of Exception)(Sub() Kliknij(f.Button_Importuj))
        Assert.Contains("Wylogowano z Optimy.", Status().Substring(przed.Length))
        JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Zapisz("TAB_Kontrahenci_FROM", "nie_ma_takiej")
        przed = Status()
        ' A missing table makes the query show a message that waits for an answer, which Kliknij
        ' would turn into a failure, so the click is queued here and the message is answered with
        ' OK.
        Dim ar As IAsyncResult = f.BeginInvoke(New Action(AddressOf f.Button_Importuj.PerformClick))
        Assert.Contains("nie_ma_takiej", Odpowiedz(1))
        Czekaj(Function() ar.IsCompleted)
        f.EndInvoke(ar)
        Assert.Contains("Wylogowano z Optimy.", Status().Substring(przed.Length))
    End Sub

    <Fact>
    Public Sub Klikniecie_w_trakcie_importu_nie_zaczyna_drugiego()
        Wiersz("RAZ", "Raz", "5210000071")
        Dim przed As String = Status()
        ' Both clicks come from the UI thread, with the queued one landing while the other's
        ' import runs; the status must show only one login and end with the logout line.
        Na_UI(f, Sub()
                     f.BeginInvoke(New Action(AddressOf f.Button_Importuj.PerformClick)) ' reaches the loop's DoEvents
                     f.Button_Importuj.PerformClick()
                 End Sub)
        Dim s As String = Status().Substring(przed.Length)
        Assert.Equal(1, Split(s, "Rozpoczynam logowanie do Optimy").Length - 1)
        Assert.EndsWith("Wylogowano z Optimy.", s.Trim)
    End Sub

    <Fact>
    Public Sub Blad_HASP_nic_nie_importuje_a_wylogowanie_biegnie()
        CDNBase.Application.Blad_HASP = Blad_HASP
        Wiersz("HASP", "Hasp", "5210000051")
        Dim s As String = Importuj()
        Assert.Contains("Brak klucza HASP", s)
        Assert.Contains("Wylogowano z Optimy.", s)
        Assert.DoesNotContain("Liczba kontrahentów", s)
        Assert.Throws(Of KeyNotFoundException)(Function() Znajdz("5210000051"))
    End Sub
End Class
