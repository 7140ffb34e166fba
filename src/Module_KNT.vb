' Finds or creates the counterparty (Kontrahent) for one source data row in the accounting system
' reached through CDNBase sessions, using column mappings read from the Windows registry. Field
' initializers load most mappings once, when the module is first used. Odczytaj_Parametry reloads
' the code and name mappings and clears the per-row code and name values, which the caller must
' fill before each lookup. Oddaj_KNT is the entry point: it searches by code or by NIP, as the
' form option selects. When both searches fail it calls Dodaj_KNT_OPT, which creates a new record
' or falls back to the placeholder counterparty through Uzyj_KNT_Nieokreslony. Login and Sesja
' must be set up beforehand, because every lookup goes through them.
Imports System.Data.OleDb
Imports System.Globalization.CultureInfo
Imports CDNBase
Imports CDNHeal
Imports JK_Bibliotekax_3_5.JK_Rejestry
Imports MySql.Data.MySqlClient
Imports JK_Bibliotekax_3_5.Module_Form_Status
Imports JK_Bibliotekax_3_5.Module_Threading
Imports JK_OPT2SCRM.Trwa_pobieranie

Module Module_KNT

    Public Application As CDNBase.Application = Nothing
    Public demo As Boolean = True
    Public Login As ILogin
    ''' <summary>
    ''' Main session used for every lookup by code or NIP, and for the category, payment form and
    ''' currency dictionaries read while a counterparty is built.
    ''' </summary>
    Public Sesja As AdoSession
    ''' <summary>
    ''' Replaced with a new session from Login each time a counterparty is created or the
    ''' placeholder is loaded, so it always belongs to the latest such call.
    ''' </summary>
    Public sesja_KNT As AdoSession
    Public _DataTable As New DataTable

    ''' <summary>
    ''' Holds the Kontrahenci collection from the latest create. It is typed as Object, so addNew is
    ''' resolved late, at run time.
    ''' </summary>
    Public Podmioty As Object
    Public elem_Baza_MySQL() As String
    Public excelConnection As OleDbConnection
    Public connectionString As String

#Region "Konfiguracja eksportu towarów, KNT Ej: Kod_Towaru = Towar_kod; Nazwa_Towaru = Towar_Nazwa"
    '
    ' Odczytaj statyczne ustawienia jakie otwarto w menu zapisu towarów - odczytane z rejestru Windowsa
    '
    Public __Podmiot_Wartosc As String = ""
    ''' <summary>
    ''' Together with __Podmiot_Wartosc above, this holds the current row's counterparty code and
    ''' name. Unlike the settings below, these two are values and not column names.
    ''' Odczytaj_Parametry resets both to empty, so they must be set for each row.
    ''' </summary>
    Public __Podmiot_Nazwa_Wartosc As String = ""

    ''' <summary>
    ''' Each setting from here on is the name of a source column, read from the registry once when
    ''' the module initializes. Dots are replaced by # before the name is used to index the row. The
    ''' value BRAK, in any case and with surrounding spaces ignored, means the field is not mapped
    ''' and is skipped. Registry changes made later are not seen by these fields until the program
    ''' starts again.
    ''' </summary>
    Public __Podmiot_Ulica As String = Rejestr_Odczytaj("Podmiot_Ulica").ToString.Replace(".", "#")
    Public __Podmiot_Kod_Pocztowy As String = Rejestr_Odczytaj("Podmiot_Kod_Pocztowy").ToString.Replace(".", "#")
    Public __Podmiot_Miasto As String = Rejestr_Odczytaj("Podmiot_Miasto").ToString.Replace(".", "#")
    Public __Podmiot_Kraj As String = Rejestr_Odczytaj("Podmiot_Kraj").ToString.Replace(".", "#")
    Public __Podmiot_Partner As String = Rejestr_Odczytaj("Podmiot_Partner").ToString.Replace(".", "#")
    Public __Podmiot_Grupa As String = Rejestr_Odczytaj("Podmiot_Grupa").ToString.Replace(".", "#")
    Public __Podmiot_NIP_kod_kraju As String = Rejestr_Odczytaj("Podmiot_NIP_kod_kraju").ToString.Replace(".", "#")
    Public __Podmiot_Wojewodztwo As String = Rejestr_Odczytaj("Podmiot_Wojewodztwo").ToString.Replace(".", "#")
    Public __Podmiot_Telefony As String = Rejestr_Odczytaj("Podmiot_Telefony").ToString.Replace(".", "#")
    Public __Podmiot_E_mail As String = Rejestr_Odczytaj("Podmiot_E_mail").ToString.Replace(".", "#")
    Public __Podmiot_Fax As String = Rejestr_Odczytaj("Podmiot_Fax").ToString.Replace(".", "#")
    Public __Podmiot_URL As String = Rejestr_Odczytaj("Podmiot_URL").ToString.Replace(".", "#")
    Public __Podmiot_Kategoria_sprzedazy As String = Rejestr_Odczytaj("Podmiot_Kategoria_sprzedazy").ToString.Replace(".", "#")
    Public __Podmiot_Forma_platnosci As String = Rejestr_Odczytaj("Podmiot_Forma_platnosci").ToString.Replace(".", "#")
    Public __Podmiot_Domyslna_waluta As String = Rejestr_Odczytaj("Podmiot_Domyslna_waluta").ToString.Replace(".", "#")
    Public __Podmiot_Status As String = Rejestr_Odczytaj("Podmiot_Status").ToString.Replace(".", "#")
    Public __Podmiot_Podatnik_VAT_czynny As String = Rejestr_Odczytaj("Podmiot_Podatnik_VAT_czynny").ToString.Replace(".", "#")
    Public __Podmiot_Cena_domyslna As String = Rejestr_Odczytaj("Podmiot_Cena_domyslna").ToString.Replace(".", "#")
    Public __Podmiot_Opis As String = Rejestr_Odczytaj("Podmiot_Opis").ToString.Replace(".", "#")
    Public __Podmiot_Operator As String = Rejestr_Odczytaj("Podmiot_Operator").ToString.Replace(".", "#")

    Public __Podmiot_OS_kon_Imie As String = Rejestr_Odczytaj("Podmiot_OS_kon_Imie").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_nazwisko As String = Rejestr_Odczytaj("Podmiot_OS_kon_nazwisko").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Tytul As String = Rejestr_Odczytaj("Podmiot_OS_kon_Tytul").ToString.Replace(".", "#")

    Public __Podmiot_OS_kon_Kraj As String = Rejestr_Odczytaj("Podmiot_OS_kon_Kraj").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Wojewodztwo As String = Rejestr_Odczytaj("Podmiot_OS_kon_Wojewodztwo").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Miasto As String = Rejestr_Odczytaj("Podmiot_OS_kon_Miasto").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Kod_pocztowy As String = Rejestr_Odczytaj("Podmiot_OS_kon_Kod_pocztowy").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Ulica As String = Rejestr_Odczytaj("Podmiot_OS_kon_Ulica").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Dodatkowe As String = Rejestr_Odczytaj("Podmiot_OS_kon_Dodatkowe ").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Telefon As String = Rejestr_Odczytaj("Podmiot_OS_kon_Telefon").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_GSM As String = Rejestr_Odczytaj("Podmiot_OS_kon_GSM").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_Plec As String = Rejestr_Odczytaj("Podmiot_OS_kon_Plec").ToString.Replace(".", "#")
    Public __Podmiot_OS_kon_E_mail As String = Rejestr_Odczytaj("Podmiot_OS_kon_E_mail").ToString.Replace(".", "#")

    Public __Dokument_Kontrahent As String = Rejestr_Odczytaj("Dokument_Kontrahent").ToString.Replace(".", "#")
    Public __Dokument_Numer As String = Rejestr_Odczytaj("Dokument_Numer").ToString.Replace(".", "#")
    Public __Dokument_Daty_sprzedazy As String = Rejestr_Odczytaj("Dokument_Daty_sprzedazy").ToString.Replace(".", "#")
    Public __Dokument_termin_platnosci As String = Rejestr_Odczytaj("Dokument_termin_platnosci").ToString.Replace(".", "#")

    Public __Dokument_Czy_zaplacona As String = Rejestr_Odczytaj("Dokument_Czy_zaplacona").ToString.Replace(".", "#")

    Public __Dokument_Wartosc_netto As String = Rejestr_Odczytaj("Dokument_Wartosc_netto").ToString.Replace(".", "#")
    Public __Dokument_Wartosc_brutto As String = Rejestr_Odczytaj("Dokument_Wartosc_brutto").ToString.Replace(".", "#")
    Public __Dokument_Wartosc_vat As String = Rejestr_Odczytaj("Dokument_Wartosc_vat").ToString.Replace(".", "#")

    ''' <summary>
    ''' Filled by Odczytaj_Parametry from the Podmiot and Podmiot_Nazwa settings, which are lists
    ''' separated by ";".
    ''' </summary>
    Public __Podmiot_pom() As String
    Public __Podmiot_Nazwa_pom() As String

    ''' <summary>
    ''' Source column of the counterparty NIP. All three lookup and create methods read it and
    ''' normalize it the same way.
    ''' </summary>
    Public __Nip As String = Rejestr_Odczytaj("NIP").ToString.Replace(".", "#")

    '
    ' Wczytaj parametry deklaracji eksportu z rejestru Windowsa
    '
    Public Function Odczytaj_Parametry(ByVal Czy_Sprzedaz As Boolean) As Boolean
        ' Starts as True. Each failed read sets it to False, but the second read still runs, so
        ' both error messages can appear in one call.
        Odczytaj_Parametry = True
        Try
            ' Example: a registry value of "Kod.Klienta;Symbol" becomes {"Kod#Klienta", "Symbol"}.
            ' Trim only cuts the ends of the whole string, so spaces around a ";" stay inside the
            ' items.
            __Podmiot_pom = Rejestr_Odczytaj("Podmiot").ToString.Replace(".", "#").Trim.Split(";")
        Catch ex As Exception
            Form_Status_Dodaj_Opis("#CBłąd w zapisie konfiguracji pola: Podmiot; " & ex.Message)
            Odczytaj_Parametry = False
        End Try

        Try
            __Podmiot_Nazwa_pom = Rejestr_Odczytaj("Podmiot_Nazwa").ToString.Replace(".", "#").Trim.Split(";")
        Catch ex As Exception
            Form_Status_Dodaj_Opis("#CBłąd w zapisie konfiguracji pola: Podmiot_Nazwa; " & ex.Message)
            Odczytaj_Parametry = False
        End Try

        ' Clears the per-row values, so Oddaj_KNT and Dodaj_KNT_OPT see empty strings until the
        ' caller sets them for the next row.
        __Podmiot_Wartosc = ""
        __Podmiot_Nazwa_Wartosc = ""

        Return Odczytaj_Parametry
    End Function

    ''' <summary>
    ''' Creates a counterparty from the mapped columns of one row and returns it reloaded from the
    ''' database. If creation is switched off on the form, or any step throws, it returns the
    ''' !NIEOKREŚLONY! placeholder instead.
    ''' </summary>
    Public Function Dodaj_KNT_OPT(pom_tab_TraNag_row As DataRow) As Kontrahent
        Dim rKontrahent As Kontrahent = Nothing
        Dim Kat As Kategoria
        Dim Wal As Waluta
        ' The NIP has its spaces and hyphens removed, so "123-456 78-90" becomes "1234567890".
        ' Oddaj_KNT and Uzyj_KNT_Nieokreslony normalize it the same way, and the Knt_Nip lookup
        ' only matches if all three agree. A NIP mapped to no column (BRAK) counts as empty.
        Dim pom_Nip As String = (If(__Nip.Trim.ToUpper = "BRAK", "", pom_tab_TraNag_row(__Nip)) & "").ToString.Replace(" ", "").Replace("-", "").Trim

        ' Creation happens only when the user ticked the checkbox; otherwise the placeholder is
        ' used straight away.
        If Form1.CheckBox_Zakladac_KNT.Checked Then
            Try
                ' A new session for each created record, so the Save below commits this
                ' counterparty apart from work done through Sesja.
                sesja_KNT = Login.CreateSession
                Podmioty = sesja_KNT.CreateObject("CDN.Kontrahenci")
                rKontrahent = Podmioty.addNew
                ' With a NIP, the NIP becomes the code (for example "1234567890") and Finalny is
                ' 0. Without one, the row's code value is used and Finalny is 1.
                If Not pom_Nip = "" Then
                    rKontrahent.Akronim = pom_Nip
                    rKontrahent.NipE = pom_Nip
                    rKontrahent.Finalny = 0
                Else
                    rKontrahent.Akronim = __Podmiot_Wartosc
                    rKontrahent.Finalny = 1
                End If
                ' The name is stored in 50-character slices. A 120-character name fills Nazwa1
                ' with characters 1–50, Nazwa2 with 51–100 and Nazwa3 with 101–120. Anything past
                ' character 150 is dropped.
                rKontrahent.Nazwa1 = Mid(__Podmiot_Nazwa_Wartosc, 1, 50)
                rKontrahent.Nazwa2 = Mid(__Podmiot_Nazwa_Wartosc, 51, 50)
                rKontrahent.Nazwa3 = Mid(__Podmiot_Nazwa_Wartosc, 101, 50)
                'Adres
                If Not __Podmiot_Partner.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Rodzaj_Partner = pom_tab_TraNag_row(__Podmiot_Partner) & ""
                End If
                If Not __Podmiot_Ulica.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Adres.Ulica = pom_tab_TraNag_row(__Podmiot_Ulica) & ""
                End If
                If Not __Podmiot_Kod_Pocztowy.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Adres.KodPocztowyZKreska = pom_tab_TraNag_row(__Podmiot_Kod_Pocztowy) & ""
                End If
                If Not __Podmiot_Miasto.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Adres.Miasto = pom_tab_TraNag_row(__Podmiot_Miasto) & ""
                    ' The same city column fills both the town and the post office.
                    rKontrahent.Adres.Poczta = pom_tab_TraNag_row(__Podmiot_Miasto) & ""
                End If
                If Not __Podmiot_Kraj.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Adres.Kraj = pom_tab_TraNag_row(__Podmiot_Kraj) & ""
                End If
                If Not __Podmiot_Partner.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Rodzaj_Partner = pom_tab_TraNag_row(__Podmiot_Partner) & ""
                End If
                If Not __Podmiot_Grupa.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Grupa = pom_tab_TraNag_row(__Podmiot_Grupa) & ""
                End If
                If Not __Podmiot_NIP_kod_kraju.Trim.ToUpper = "BRAK" Then
                    rKontrahent.NumerNIP.NIPKraj = pom_tab_TraNag_row(__Podmiot_NIP_kod_kraju) & ""
                End If
                If Not __Podmiot_Wojewodztwo.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Adres.Wojewodztwo = pom_tab_TraNag_row(__Podmiot_Wojewodztwo) & ""
                End If
                If Not __Podmiot_Telefony.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Telefon = pom_tab_TraNag_row(__Podmiot_Telefony) & ""
                End If
                If Not __Podmiot_E_mail.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Email = pom_tab_TraNag_row(__Podmiot_E_mail) & ""
                End If
                If Not __Podmiot_Fax.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Fax = pom_tab_TraNag_row(__Podmiot_Fax) & ""
                End If
                If Not __Podmiot_URL.Trim.ToUpper = "BRAK" Then
                    rKontrahent.URL = pom_tab_TraNag_row(__Podmiot_URL) & ""
                End If
                'Dane dotyczące handlowe
                If Not __Podmiot_Kategoria_sprzedazy.Trim.ToUpper = "BRAK" Then
                    ' The category is found by Kat_KodSzczegol through the main session. Single
                    ' quotes are doubled so the value stays inside the filter string, so O'Neil
                    ' becomes O''Neil. A missing category throws, and the record is then not
                    ' saved.
                    Kat = Sesja.CreateObject("CDN.Kategorie").Item("Kat_KodSzczegol='" & (pom_tab_TraNag_row(__Podmiot_Kategoria_sprzedazy) & "").ToString.Replace("'", "''") & "'")
                    rKontrahent.Kategoria = Kat
                End If
                If Not __Podmiot_Forma_platnosci.Trim.ToUpper = "BRAK" Then
                    ' A setting that starts with @ gives a fixed payment form name instead of a
                    ' column. "@Gotówka" searches FPl_Nazwa='Gotówka' for every row, while any
                    ' other value is read from the named column of the row.
                    If Mid(__Podmiot_Forma_platnosci.Trim.ToUpper, 1, 1) = "@" Then
                        rKontrahent.FormaPlatnosci = Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa='" & Mid(__Podmiot_Forma_platnosci, 2) & "'")
                    Else
                        rKontrahent.FormaPlatnosci = Sesja.CreateObject("CDN.FormyPlatnosci").Item("FPl_Nazwa='" & (pom_tab_TraNag_row(__Podmiot_Forma_platnosci) & "").ToString.Replace("'", "''") & "'")
                    End If
                End If
                If Not __Podmiot_Domyslna_waluta.Trim.ToUpper = "BRAK" Then
                    ' The currency is matched by its symbol, taken from the row, through the main
                    ' session.
                    Wal = Sesja.CreateObject("CDN.Waluty").Item("WNa_Symbol='" & (pom_tab_TraNag_row(__Podmiot_Domyslna_waluta) & "").ToString.Replace("'", "''") & "'")
                    rKontrahent.Waluta = Wal
                End If
                If Not __Podmiot_Status.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Export = pom_tab_TraNag_row(__Podmiot_Status) & ""
                End If
                If Not __Podmiot_Podatnik_VAT_czynny.Trim.ToUpper = "BRAK" Then
                    rKontrahent.PodatekVAT = pom_tab_TraNag_row(__Podmiot_Podatnik_VAT_czynny) & ""
                End If
                If Not __Podmiot_Cena_domyslna.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Ceny = pom_tab_TraNag_row(__Podmiot_Cena_domyslna) & ""
                End If
                If Not __Podmiot_Opis.Trim.ToUpper = "BRAK" Then
                    rKontrahent.Opis = pom_tab_TraNag_row(__Podmiot_Opis) & ""
                End If
                If Not __Podmiot_Operator.Trim.ToUpper = "BRAK" Then
                    rKontrahent.OpiekunID = pom_tab_TraNag_row(__Podmiot_Operator) & ""
                End If
                ' Save is reached only if every mapped field above was set without error. Any
                ' earlier exception skips it and goes to the placeholder path.
                sesja_KNT.Save()
                Form_Status_Dodaj_Opis("#PDodano kontrahenta: " & __Podmiot_Wartosc & " , NIP: " & pom_Nip)
                ' Reloads the stored record by its code through the same session, so the caller
                ' gets the saved object rather than the unsaved one from addNew.
                rKontrahent = sesja_KNT.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & rKontrahent.Akronim.Replace("'", "''") & "'")
            Catch ex As Exception
                ' Any failure while creating, including a dictionary entry that cannot be found,
                ' is logged and answered with the placeholder counterparty.
                Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & __Podmiot_Wartosc & " , NIP: " & pom_Nip & "|Użyję kontrahenta: !NIEOKREŚLONY!")
                rKontrahent = Uzyj_KNT_Nieokreslony(rKontrahent, pom_tab_TraNag_row)
            End Try
        Else
            Form_Status_Dodaj_Opis("#PBrak kontrahenta: " & __Podmiot_Wartosc & " , NIP: " & pom_Nip & ",|a nie zaznaczono zakładania kontrahentów!|Użyję kontrahenta: !NIEOKREŚLONY!")
            rKontrahent = Uzyj_KNT_Nieokreslony(rKontrahent, pom_tab_TraNag_row)
        End If

        Return rKontrahent
    End Function

    ''' <summary>
    ''' The incoming rKontrahent is not read; it is replaced by the !NIEOKREŚLONY! record from a new
    ''' session. That record gets this row's NIP, name and address, but this method does not save
    ''' them.
    ''' </summary>
    Private Function Uzyj_KNT_Nieokreslony(rKontrahent As Kontrahent, pom_tab_TraNag_row As DataRow) As Kontrahent
        sesja_KNT = Login.CreateSession
        rKontrahent = sesja_KNT.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='!NIEOKREŚLONY!'")
        ' The same normalization as in Oddaj_KNT and Dodaj_KNT_OPT: spaces and hyphens are
        ' removed, and an unmapped NIP becomes empty.
        rKontrahent.NipE = (If(__Nip.Trim.ToUpper = "BRAK", "", pom_tab_TraNag_row(__Nip)) & "").ToString.Replace(" ", "").Replace("-", "").Trim
        rKontrahent.Nazwa1 = Mid(__Podmiot_Nazwa_Wartosc, 1, 50)
        rKontrahent.Nazwa2 = Mid(__Podmiot_Nazwa_Wartosc, 51, 50)
        rKontrahent.Nazwa3 = Mid(__Podmiot_Nazwa_Wartosc, 101, 50)
        'adres
        If Not __Podmiot_Ulica.Trim.ToUpper = "BRAK" Then
            rKontrahent.Adres.Ulica = pom_tab_TraNag_row(__Podmiot_Ulica) & ""
        End If
        If Not __Podmiot_Kod_Pocztowy.Trim.ToUpper = "BRAK" Then
            rKontrahent.Adres.KodPocztowyZKreska = pom_tab_TraNag_row(__Podmiot_Kod_Pocztowy) & ""
        End If
        If Not __Podmiot_Miasto.Trim.ToUpper = "BRAK" Then
            rKontrahent.Adres.Miasto = pom_tab_TraNag_row(__Podmiot_Miasto) & ""
            rKontrahent.Adres.Poczta = pom_tab_TraNag_row(__Podmiot_Miasto) & ""
        End If
        If Not __Podmiot_Kraj.Trim.ToUpper = "BRAK" Then
            rKontrahent.Adres.Kraj = pom_tab_TraNag_row(__Podmiot_Kraj) & ""
        End If
        Return rKontrahent
    End Function

    ''' <summary>
    ''' Returns the counterparty for a row. A lookup that finds nothing throws, and each catch moves
    ''' on to the next way to find it. As a last resort it calls Dodaj_KNT_OPT, so the result can be
    ''' a new record or the placeholder.
    ''' </summary>
    Public Function Oddaj_KNT(ByVal pom_tab_TraNag_row As DataRow) As Kontrahent
        Dim rKontrahent As Kontrahent = Nothing
        Dim pom_Nip As String = (If(__Nip.Trim.ToUpper = "BRAK", "", pom_tab_TraNag_row(__Nip)) & "").ToString.Replace(" ", "").Replace("-", "").Trim

        ' Search by code first. The NIP is tried only if the code search fails and the NIP is not
        ' empty. With no NIP, a new counterparty is created at once.
        If Form1.RadioButton_Po_Akronimie.Checked Then
            Try
                ' The code is trimmed and its quotes are doubled before it goes into the Knt_Kod
                ' filter.
                rKontrahent = Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & __Podmiot_Wartosc.Trim.Replace("'", "''") & "'")
            Catch ex As Exception
                Try
                    If Not pom_Nip = "" Then
                        Form_Status_Dodaj_Opis("#PNie znalazłem po akronimie, szukam kontrahenta po NIP-ie: " & __Podmiot_Wartosc & " , NIP: " & pom_Nip)
                        rKontrahent = Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Nip='" & pom_Nip.Replace("'", "''") & "'")
                    Else
                        Form_Status_Dodaj_Opis("#PNie znalazłem po akronimie, NIP jest pusty, zakładam nowego kontrahenta...")
                        rKontrahent = Dodaj_KNT_OPT(pom_tab_TraNag_row)
                    End If
                Catch exx As Exception
                    Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie ani po akronimie, zakładam nowego kontrahenta...")
                    ' Reached when the NIP search also fails.
                    rKontrahent = Dodaj_KNT_OPT(pom_tab_TraNag_row)
                End Try
            End Try
        Else
            ' Search by NIP first, or by code when the NIP is empty. If that first search throws,
            ' the code search below runs next.
            Try
                If Not pom_Nip = "" Then
                    rKontrahent = Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Nip='" & pom_Nip.Replace("'", "''") & "'")
                Else
                    Form_Status_Dodaj_Opis("#PNIP jest pusty, szukam kontrahenta po akronimie: " & __Podmiot_Wartosc & " , NIP: " & pom_Nip)
                    rKontrahent = Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & __Podmiot_Wartosc.Trim.Replace("'", "''") & "'")
                End If
            Catch ex As Exception
                Try
                    Form_Status_Dodaj_Opis("#PNie znalazłem po NIP-ie, szukam kontrahenta po akronimie: " & __Podmiot_Wartosc & " , NIP: " & pom_Nip)
                    ' When the NIP was empty, this repeats the same code search that already
                    ' failed, so the path ends in Dodaj_KNT_OPT.
                    rKontrahent = Sesja.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & __Podmiot_Wartosc.Trim.Replace("'", "''") & "'")
                Catch exx As Exception
                    Form_Status_Dodaj_Opis("#PNie znalazłem kontrahenta po NIP-ie ani po akronimie, zakładam nowego kontrahenta...")
                    rKontrahent = Dodaj_KNT_OPT(pom_tab_TraNag_row)
                End Try
            End Try
        End If

        ' Nothing is saved here. Only Dodaj_KNT_OPT writes a new record, and the placeholder
        ' changes stay on the object in sesja_KNT.
        Return rKontrahent
    End Function

#End Region

End Module
