' Imports rows from the MySQL table named by TAB_Kontrahenci_FROM into Optima, and creates a SQL
' Server helper table at startup. The constructor registers the configurable parameters with their
' defaults, sets up the connection and runs the table script; Form1_Load then checks the MySQL
' setting and disables both transfer buttons when it is unusable. An import click logs in to
' Optima through CDNBase, reads the MySQL rows, builds the Podmiot and Podmiot_Nazwa values for
' each row in shared fields, hands the row to Oddaj_KNT, and then always logs out. Application,
' Login and Sesja are shared state that must be set in that order.
Imports JK_Bibliotekax_3_5.JK_Funkcje_Graficzne
Imports JK_Bibliotekax_3_5.Module_JK_Licencja
Imports JK_Bibliotekax_3_5.Form_Status_Module
Imports JK_Bibliotekax_3_5.Module_Form_Status
Imports JK_Bibliotekax_3_5.JK_Rejestry
Imports JK_Bibliotekax_3_5.Form_Komunikat_Module
Imports System.IO
Imports JK_Bibliotekax_3_5.Form_Opcje_Module
Imports JK_Bibliotekax_3_5.JK_Funkcje
Imports JK_Bibliotekax_3_5.Module_JK_Funkcje
Imports JK_Bibliotekax_3_5.JK_Module1
Imports JK_Bibliotekax_3_5.Form_Magazyny_Przelicz_Stan_ObsolverModule
Imports JK_Bibliotekax_3_5.Module_JK_Tabele
Imports JK_Bibliotekax_3_5.Okno_Formularza_Module
Imports JK_Bibliotekax_3_5.Module_Data
Imports JK_Bibliotekax_3_5.Module_Formatki
Imports JK_Bibliotekax_3_5.Module_JK_Tlumaczenie
Imports JK_Bibliotekax_3_5.Module_XLS_CSV
Imports JK_Bibliotekax_3_5.Module_Komorki
Imports System.Data.OleDb
Imports System.Linq
Imports JK_Bibliotekax_3_5.JK_Panel_Lista
Imports JK_Bibliotekax_3_5.Module_Pobierz
Imports System.Math

Public Class Form1
    Inherits JK_Bibliotekax_3_5.Form_Pusta
    Public GenerujDokumenty_BLAD As Boolean = False
    Public JK_Progres As New JK_Bibliotekax_3_5.JK_Progres
    ''' <summary>
    ''' True from construction until the last line of Form1_Load.
    ''' </summary>
    Public _load As Boolean = True
    ''' <summary>
    ''' Re-entrancy guard, set only for the duration of Button_Importuj_Click.
    ''' </summary>
    Private _import As Boolean = False


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
        JK_Status_Bar.Visible = True
        TSL_Status.TextAlign = ContentAlignment.MiddleLeft
        TSL_Status.DisplayStyle = ToolStripItemDisplayStyle.Text
        TSL_Status.Font = New System.Drawing.Font("Arial", 8.0!)

        demo = JK_Czy_Demo()
        ' Each start writes a value built from the current time into Parametry2, passed twice
        ' through JK_Kr.
        Rejestr_Zapisz("Parametry2", JK_Kr(JK_Kr(Now.ToString & 12345, True, ""), True, ""))

        Me.Text = "OPT <=> SCRM [" & _Licencja_Wersja & " ver." & My.Application.Info.Version.ToString & "]"

        Dim tab_baza_MySQL As String = Rejestr_Odczytaj("MySQL").ToString.Trim

        ' The placeholder default, an empty value, BRAK in any case and a value of fewer than four
        ' parts all count as "not configured". A real value must have four parts
        ' (host;user;password;database), because Dodaj_OPT_KNT reads indexes 0 to 3.
        If tab_baza_MySQL <> "host;użytkownik;hasło;nazwa bazy danych" And tab_baza_MySQL <> "" And tab_baza_MySQL.ToUpper <> "BRAK" And tab_baza_MySQL.Split(CChar(";")).Length >= 4 Then
            ' Indexes 0 to 3 go to Tabela_Select_MySQL in that order; any parts after the fourth
            ' are ignored.
            elem_Baza_MySQL = tab_baza_MySQL.Split(CChar(";"))
        Else
            JK_Komunikat(Form_Komunikat_Module._Tlo.Zielone, Form_Komunikat_Module._Ikona.Błąd, "Błąd!", "||Nie ustawiono parametru dostępu do bazy MySQL!||Wymiana danych nie jest możliwa!", "", Form_Komunikat_Module._Button_Ikona.Brak_Ikony, "", Form_Komunikat_Module._Button_Ikona.Zamknij, True)
            ' Nothing in this form re-enables these buttons, not even closing the configuration
            ' dialog, so a corrected MySQL setting takes effect only on the next start.
            Button_Eksport.Enabled = False
            Button_Importuj.Enabled = False
        End If
        _load = False
    End Sub
    ''' <summary>
    ''' Logs out of Optima only when the last query left rows in _DataTable, pumps pending messages,
    ''' and then clears the status label.
    ''' </summary>
    Sub Dodaj_Vat()
        If _DataTable.Rows.Count > 0 Then
            Wylogowanie()
            My.Application.DoEvents()
        End If
        TSL_Status.Visible = True
        TSL_Status.Text = ""
    End Sub
    ''' <summary>
    ''' Returns True only when Login completes and HASPErrorDesc is empty. Every failure is written
    ''' to the status form and returns False, possibly with Application created and locked, so the
    ''' caller must still call Wylogowanie.
    ''' </summary>
    Function LogowanieAutomatyczne() As Boolean
        LogowanieAutomatyczne = False
        Form_Status_Dodaj_Opis("Rozpoczynam logowanie do Optimy...")
        Try
            Dim _operator As String = CStr(Rejestr_Odczytaj("Nakladka_Operator"))
            Dim host As String
            Dim haslo As String = JK_Kr(CStr(Rejestr_Odczytaj("Nakladka_Haslo")), False, "")
            ' Replace removes every occurrence, for example CDN_FIRMA gives FIRMA as the company
            ' name passed to Login.
            host = Replace(CStr(Rejestr_Odczytaj("Serwer_Baza_Akronim")), "CDN_", "")
            Application = New CDNBase.Application
            Rejestr_Odczytaj_Sciezka_Optima()
            ' The .NET environment and My.Computer are both pointed at the Optima directory before
            ' LockApp and Login run.
            System.Environment.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()

            My.Computer.FileSystem.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()
            ' The lock is released only by UnlockApp in Wylogowanie.
            Application.LockApp(CType(513, Long), 5000)

            Login = Application.Login(_operator, haslo, host)
            ' Login can return without throwing and still leave error text here; any non-empty
            ' text counts as failure.
            If Application.HASPErrorDesc.Trim <> "" Then
                Form_Status_Dodaj_Opis("#C" & Application.HASPErrorDesc.Trim)
                Exit Function
            End If
            LogowanieAutomatyczne = True
            Form_Status_Dodaj_Opis("Logowanie do Optimy poprawne.")
        Catch ex As Exception
            Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy! " & vbCrLf & ex.Message)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Login is cleared first, then the lock is released and Application dropped. Exceptions are
    ''' swallowed, so calling this after a failed login, with Application still Nothing, only skips
    ''' the remaining steps.
    ''' </summary>
    Sub Wylogowanie()
        Form_Status_Dodaj_Opis("Rozpoczynam Wylogowanie z Optimy...")
        Try
            Login = Nothing
            Application.UnlockApp()
            Application = Nothing
            Form_Status_Dodaj_Opis("Wylogowano z Optimy.")
        Catch ex As Exception
        End Try
    End Sub

#Region "Konstruktor"
    ''' <summary>
    ''' DGV_Par_Dodatkowe holds name and default-value pairs for the parameters this program reads
    ''' from the registry, including the MySQL placeholder that Form1_Load rejects.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        DGV_Par_Dodatkowe = New ArrayList
        DGV_Par_Dodatkowe.Add(New String() {"MySQL", "host;użytkownik;hasło;nazwa bazy danych"})
        DGV_Par_Dodatkowe.Add(New String() {"TAB_Kontrahenci_FROM", "contacts"})
        DGV_Par_Dodatkowe.Add(New String() {"TAB_Kontrahenci_WHERE", "1=1"})
        DGV_Par_Dodatkowe.Add(New String() {"TAB_Dokumenty_FROM", "documents"})
        DGV_Par_Dodatkowe.Add(New String() {"TAB_Dokumenty_WHERE", "1=1"})
        ' The two Podmiot defaults are semicolon-separated lists, unlike the single-value
        ' parameters below.
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot", "Kontrahent1;Kontrahent2;Kontrahent3"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Nazwa", "Kontrahent_nazwa1;Kontrahent_nazwa2;Kontrahent_nazwa3"})
        ' Optional mappings default to BRAK, the same value Form1_Load treats as "not configured"
        ' for MySQL.
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Ulica", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Kod_Pocztowy", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Miasto", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Kraj", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Partner", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Grupa", "BRAK"})

        DGV_Par_Dodatkowe.Add(New String() {"NIP", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_NIP_kod_kraju", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Wojewodztwo", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Telefony", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_E_mail", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Fax", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_URL", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Kategoria_sprzedazy", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Forma_platnosci", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Domyslna_waluta", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Status", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Podatnik_VAT_czynny", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Cena_domyslna", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Opis", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_Operator", "BRAK"})

        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Imie", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_nazwisko", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Tytul", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Kraj", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Wojewodztwo", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Miasto", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Kod_pocztowy", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Ulica", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Dodatkowe ", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Telefon", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_GSM", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_Plec", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Podmiot_OS_kon_E_mail", "BRAK"})

        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Kontrahent", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Numer", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Daty_sprzedazy", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_termin_platnosci", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Czy_zaplacona", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Wartosc_netto", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Wartosc_brutto", "BRAK"})
        DGV_Par_Dodatkowe.Add(New String() {"Dokument_Wartosc_vat", "BRAK"})

        ' Dodaj handlery zdarzeń po najechaniu i opuszczeniu przyciskiem(Enter/Leave)
        JK_Dodaj_Handler_MouseEnter_Leave(Me)

        ' These flags are set before Ustal_Connection(Me) receives the form.
        _Wspolpraca_Z_Optima = True
        _Sprawdzac_Wersje = True

        _Wymus_Pobranie_Licencji = True

        Ustal_Connection(Me)

        Sprawdz_tabele()

        ' If Tag compares equal to False after setup, End stops the whole process and the form
        ' never opens.
        If Me.Tag = False Then
            End
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Reads sql.txt from the application directory and runs it only when dbo.JK_OPT2SCRM does not
    ''' exist yet, so repeating this on every start changes nothing once the table is there. A
    ''' missing file makes the StreamReader constructor throw FileNotFoundException.
    ''' </summary>
    Private Sub Sprawdz_tabele()
        Dim sr As New StreamReader(JK_LastChar(My.Application.Info.DirectoryPath, "\") & "sql.txt")
        Dim sql As String = sr.ReadToEnd
        sr.Close()
        Dim sql2 As String = ""
        sql2 += "IF not EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[JK_OPT2SCRM]') AND type in (N'U'))" & vbCrLf
        sql2 += "begin" & vbCrLf
        sql2 += sql & vbCrLf
        sql2 += "end" & vbCrLf
        Tabela_WykonajPolecenie(sql2, False)
    End Sub
    ''' <summary>
    ''' Needs a successful LogowanieAutomatyczne, because it calls Login.CreateSession;
    ''' Button_Importuj_Click ensures that order.
    ''' </summary>
    Sub Dodaj_OPT_KNT()
        Odczytaj_Parametry(True)
        ' FROM and WHERE come from the registry; with the defaults the query reads every row of
        ' contacts, because the WHERE is 1=1.
        _DataTable = Tabela_Select_MySQL("*", Rejestr_Odczytaj("TAB_Kontrahenci_FROM").ToString.Trim, Rejestr_Odczytaj("TAB_Kontrahenci_WHERE").ToString.Trim, "", elem_Baza_MySQL(0), elem_Baza_MySQL(1), elem_Baza_MySQL(2), elem_Baza_MySQL(3))

        ' A failed query has already shown its error and returns Nothing.
        If _DataTable IsNot Nothing AndAlso _DataTable.Rows.Count > 0 Then
            Form_Status_Dodaj_Opis(IIf(demo, "#C", "") & "Liczba kontrahentów do przeniesienia: " & _DataTable.Rows.Count & IIf(demo, " - wersja DEMO przenosi max 5 kontrahentów.", ""))
            ' One session is created per import and shared by every Oddaj_KNT call in the loop.
            Sesja = Login.CreateSession
            For Each row As DataRow In _DataTable.Rows
                Try
                    __Podmiot_Wartosc = ""
                    For Each s As String In __Podmiot_pom
                        __Podmiot_Wartosc = __Podmiot_Wartosc & " " & (row(s) & "").ToString.Trim
                    Next
                    ' Mid counts the leading space, so at most 19 characters of data survive
                    ' before the trim. A value 25 characters long is cut after its 19th character.
                    __Podmiot_Wartosc = Mid(__Podmiot_Wartosc, 1, 20).Trim
                Catch ex As Exception
                    ' An unknown column name throws here. The error is reported and the import
                    ' button disabled, but the loop still goes on to Oddaj_KNT for this row.
                    Form_Status_Dodaj_Opis("#CBłąd w zapisie konfiguracji pola: Podmiot; " & ex.Message)
                    Button_Importuj.Enabled = False
                End Try

                Try
                    ' Built like the Podmiot value but without the 20-character cut.
                    __Podmiot_Nazwa_Wartosc = ""
                    For Each s As String In __Podmiot_Nazwa_pom
                        __Podmiot_Nazwa_Wartosc = __Podmiot_Nazwa_Wartosc & " " & (row(s) & "").ToString.Trim
                    Next
                    __Podmiot_Nazwa_Wartosc = __Podmiot_Nazwa_Wartosc.Trim
                Catch ex As Exception
                    Form_Status_Dodaj_Opis("#CBłąd w zapisie konfiguracji pola: Podmiot_Nazwa; " & ex.Message)
                    Button_Importuj.Enabled = False
                End Try

                ' Refresh and DoEvents keep the window painting during a long loop; this is also
                ' what lets a second click reach the _import guard.
                TS_Lewy.Refresh()
                My.Application.DoEvents()

                ' Oddaj_KNT reads the row together with the shared __Podmiot_Wartosc and
                ' __Podmiot_Nazwa_Wartosc just set.
                Oddaj_KNT(row)
            Next
            My.Application.DoEvents()
        End If
        TSL_Status.Visible = True
        TSL_Status.Text = ""
    End Sub

    Private Sub Button_Importuj_Click(sender As Object, e As EventArgs) Handles Button_Importuj.Click
        ' A click that DoEvents in the import loop lets through while an import runs is ignored.
        If _import Then Exit Sub
        _import = True
        Try
            If LogowanieAutomatyczne() Then
                Dodaj_OPT_KNT()
            End If
        Finally
            ' Logout runs whether or not login succeeded or the import threw, so the lock taken in
            ' LogowanieAutomatyczne is always attempted to be released.
            Wylogowanie()
            _import = False
        End Try
    End Sub
    Private Sub Button_Eksport_Click(sender As Object, e As EventArgs) Handles Button_Eksport.Click
    End Sub
    ''' <summary>
    ''' Opens the configuration window modally; Using disposes it after it closes.
    ''' </summary>
    Private Sub Button_Konfiguracja_Click(sender As Object, e As EventArgs) Handles Button_Konfiguracja.Click
        Using f As New Form2
            f.ShowDialog()
        End Using
    End Sub
End Class
