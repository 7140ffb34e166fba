''' <summary>The options dialog of Form_Pusta's status bar, and at start when the company database can't be reached.</summary>
Public Class Test_Opcje
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Zamknij()
    End Sub

    ''' <summary>Waits for the options dialog, sets one parameter in its grid as the user types it, and saves.</summary>
    Private Shared Sub Ustaw_W_Opcjach(nazwa As String, wartosc As String)
        ' The dialog is opened either by a click queued with BeginInvoke or by the start itself,
        ' so its appearance has to be waited for.
        Czekaj(Function() Okno("Form_Opcje") IsNot Nothing AndAlso Okno("Form_Opcje").Visible)
        Dim o As Form = Okno("Form_Opcje")
        Na_UI(o, Sub()
                     Dim dgv As DataGridView = o.Controls("DGV")
                     ' Single fails the test if the parameter name is missing from the grid or
                     ' appears twice.
                     dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells(0).Value = nazwa).Cells(1).Value = wartosc
                     CType(o.Controls("Button_Zapisz"), Button).PerformClick()
                 End Sub)
    End Sub

    <Fact>
    Public Sub Parametr_MySQL_zapisany_w_opcjach_czyta_nastepny_start()
        Rejestr()
        Dim f As Form1 = Uruchom()
        ' With an empty registry, the start shows a message about the missing MySQL parameter, and
        ' it is answered here.
        Odpowiedz(2)
        Dim opcje As ToolStripItem = f.TS_Lewy.Items("TSB_Opcje")
        ' The click stays in the options dialog until it is saved. The IAsyncResult tells when the
        ' click has returned.
        Dim klik As IAsyncResult = f.BeginInvoke(New Action(AddressOf opcje.PerformClick))
        Ustaw_W_Opcjach("MySQL", "localhost;jk_opt2scrm;jk_opt2scrm;SCRM")
        Czekaj(Function() klik.IsCompleted)
        ' Closing and starting again checks that the saved parameter is read on the next start.
        Zamknij()
        f = Uruchom()
        Assert.Null(Okno("Form_Komunikat"))
        Assert.True(Na_UI(f, Function() f.Button_Importuj.Enabled))
    End Sub

    <Fact>
    Public Sub Bez_polaczenia_mowi_dlaczego_i_po_opcjach_probuje_raz_jeszcze()
        ' The wrong Serwer_Haslo makes the first connection to CDN_Firma_Demo fail.
        Rejestr("MySQL", "localhost;jk_opt2scrm;jk_opt2scrm;SCRM", "Serwer_Haslo", "złe hasło")
        Uruchom(False)
        Assert.Contains("Nie można połączyć się z bazą CDN_Firma_Demo!", Odpowiedz(1))
        Ustaw_W_Opcjach("Serwer_Haslo", "jk_opt2scrm")
        ' After the correct password is saved, the program tries again, and Form1 finishes loading
        ' when _load turns False.
        Czekaj(Function() Okno("Form1") IsNot Nothing AndAlso Not CType(Okno("Form1"), Form1)._load)
        Assert.Equal("jk_opt2scrm", JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Odczytaj("Serwer_Haslo"))
    End Sub
End Class
