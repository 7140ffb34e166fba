Imports System.Reflection

''' <summary>"Konfiguracja baz" (Form2) opened from Form1's button, on the seed's databases.</summary>
Public Class Test_Konfiguracja
    Implements IDisposable

    ''' <summary>
    ''' The Form1 started in the constructor. Its Button_Konfiguracja opens Form2. xUnit builds a
    ''' new class instance for each test, so each test gets a freshly started program.
    ''' </summary>
    Private ReadOnly f As Form1

    ''' <summary>
    ''' The MySQL parameter is written before Uruchom so that the start can reach the company
    ''' database. Emptying JK_OPT2SCRM_KNF makes each test see the default settings.
    ''' </summary>
    Public Sub New()
        Rejestr("MySQL", "localhost;jk_opt2scrm;jk_opt2scrm;SCRM")
        f = Uruchom()
        SQL("CDN_Firma_Demo", "DELETE FROM JK_OPT2SCRM_KNF") ' the program has made its tables
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Zamknij()
    End Sub

    Private Function Otworz() As Form2
        ' BeginInvoke queues the click and returns at once. Button_Konfiguracja_Click only returns
        ' after Form2 closes, so a synchronous call would block the test while it polls for the
        ' window.
        f.BeginInvoke(New Action(AddressOf f.Button_Konfiguracja.PerformClick))
        Czekaj(Function() Okno("Form2") IsNot Nothing AndAlso Okno("Form2").Visible)
        Dim k As Form2 = Okno("Form2")
        ' Waits until the database list is filled, so that callers can index rows 0 and 1 at once.
        Czekaj(Function() Na_UI(k, Function() k.DGV.RowCount) > 0)
        Return k
    End Function

    Private Sub Zamknij_Form2(k As Form2)
        Na_UI(k, Sub() k.Button_Zamknij.PerformClick())
        Czekaj(Function() k.IsDisposed) ' Button_Konfiguracja_Click has returned
    End Sub

    ''' <summary>Clicks a cell of the list of databases as the user does.</summary>
    Private Shared Sub Kliknij_Komorke(k As Form2, wiersz As Integer, kolumna As Integer)
        Na_UI(k, Sub()
                     ' Setting CurrentCell first makes the grid's state match a real click before
                     ' the event is raised.
                     k.DGV.CurrentCell = k.DGV.Rows(wiersz).Cells(kolumna)
                     ' OnCellClick is protected, so it is reached through reflection.
                     ' DataGridViewCellEventArgs takes the column first and the row second, so
                     ' kolumna comes before wiersz.
                     GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(k.DGV, {New DataGridViewCellEventArgs(kolumna, wiersz)})
                 End Sub)
    End Sub

    Private Shared Function Ustawienia(k As Form2) As String()
        ' Each settings row becomes "name=column1/column2", as in
        ' "TAB_Kontrahenci_FROM=kontakty_sprzedaz/contacts". A Nothing cell adds nothing to the
        ' string.
        Return Na_UI(k, Function() k.DGV_Ustawienia.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & "=" & r.Cells(1).Value & "/" & r.Cells(2).Value)).ToArray)
    End Function

    <Fact>
    Public Sub Lista_baz_domyslne_ustawienia_i_zapis_czytany_po_ponownym_otwarciu()
        Dim k As Form2 = Otworz()
        ' The list holds exactly the seed's two databases, in this order.
        Assert.Equal({"CDN_Firma_Handel", "CDN_Firma_Uslugi"}, Na_UI(k, Function() k.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("DGV_Baza").Value).ToArray))
        ' Column 1 of row 0 shows CDN_Firma_Handel's settings without touching column 0, which the
        ' other test toggles.
        Kliknij_Komorke(k, 0, 1)
        ' The expected defaults put p(1) in both columns, so before any save both columns hold the
        ' same default value.
        Dim domyslne As String() = JK_Bibliotekax_3_5.JK_Module1.DGV_Par_Dodatkowe.Cast(Of String()).Select(Function(p) p(0) & "=" & p(1) & "/" & p(1)).ToArray
        Assert.Equal(domyslne, Ustawienia(k))
        ' Only the Sprzedaz column of the second row changes. The later check expects
        ' ".../contacts", so the other column keeps its default.
        Na_UI(k, Sub() k.DGV_Ustawienia.Rows(1).Cells("DGV_Ustawienia_Sprzedaz").Value = "kontakty_sprzedaz")
        Na_UI(k, Sub() k.Button_Zapisz.PerformClick())
        Assert.Contains("Zapisano zmiany.", Odpowiedz(1))
        Assert.Null(Okno("Form_Komunikat"))
        Zamknij_Form2(k)
        ' Reopening shows that the value is read back from storage and not kept by the closed
        ' form.
        k = Otworz()
        Kliknij_Komorke(k, 0, 1)
        Assert.Equal("TAB_Kontrahenci_FROM=kontakty_sprzedaz/contacts", Ustawienia(k)(1))
        ' The saved value is stored in JK_OPT2SCRM_KNF under the database name and the parameter
        ' name.
        Assert.Equal("kontakty_sprzedaz", SQL("CDN_Firma_Demo", "SELECT JK_OPT2SCRM_KNF_Sprzedaz FROM JK_OPT2SCRM_KNF WHERE JK_OPT2SCRM_KNF_KNT = 'CDN_Firma_Handel' AND JK_OPT2SCRM_KNF_Opis = 'TAB_Kontrahenci_FROM'").Rows(0)(0))
        Zamknij_Form2(k)
    End Sub

    <Fact>
    Public Sub Wybrane_bazy_w_rejestrze_i_kopiowanie_z_konfiguracji_po_pytaniu()
        Dim k As Form2 = Otworz()
        Kliknij_Komorke(k, 0, 0)
        Kliknij_Komorke(k, 1, 0)
        ' Clicking column 0 checks each row. The registry then holds the checked names joined with
        ' '#'.
        Assert.Equal("CDN_Firma_Handel#CDN_Firma_Uslugi", JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Odczytaj("Wybrane bazy"))
        Na_UI(k, Sub() k.DGV_Ustawienia.Rows(0).Cells("DGV_Ustawienia_Sprzedaz").Value = "zmieniona")
        ' The copy asks a question first. The click is queued so that Odpowiedz can answer it
        ' while the click is still running.
        k.BeginInvoke(New Action(AddressOf k.Button_Kopiuj_Z_Konf.PerformClick))
        Odpowiedz(2)
        ' Answer 2 declined, so the edited value is still there.
        Assert.StartsWith("MySQL=zmieniona/", Ustawienia(k)(0))
        k.BeginInvoke(New Action(AddressOf k.Button_Kopiuj_Z_Konf.PerformClick))
        Odpowiedz(1)
        ' Answer 1 accepted, so the grid is polled until row 0 holds the copied values in both
        ' columns.
        Czekaj(Function() Ustawienia(k)(0) = "MySQL=host;użytkownik;hasło;nazwa bazy danych/host;użytkownik;hasło;nazwa bazy danych")
        Zamknij_Form2(k)
        k = Otworz()
        ' Both checks come back from the registry after reopening.
        Assert.Equal({True, True}, Na_UI(k, Function() k.DGV.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells("DGV_Check").Value)).ToArray))
        Na_UI(k, Sub() k.Button_unCheckAll.PerformClick())
        ' Unchecking all rows writes an empty string to the registry.
        Assert.Equal("", JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Odczytaj("Wybrane bazy"))
        Na_UI(k, Sub() k.Button_CheckAll.PerformClick())
        Assert.Equal("CDN_Firma_Handel#CDN_Firma_Uslugi", JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Odczytaj("Wybrane bazy"))
        Zamknij_Form2(k)
    End Sub
End Class
