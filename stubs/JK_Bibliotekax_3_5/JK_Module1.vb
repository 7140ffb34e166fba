' Stand-in for the library's main module: the program's parameters and the connection to the company database.
Imports MySql.Data.MySqlClient

Public Module JK_Module1
    ''' <summary>The program's parameters: each entry is {name, default}.</summary>
    Public DGV_Par_Dodatkowe As New ArrayList
    Public _Wspolpraca_Z_Optima As Boolean = False
    Public _Sprawdzac_Wersje As Boolean = False
    Public _Serwer_Baza_Akronim As String = ""

    ''' <summary>The library's own connection parameters with their defaults: this machine's database server and the seed's user and company.</summary>
    Public ReadOnly Parametry_Polaczenia As String()() = {
        New String() {"Serwer", "localhost"},
        New String() {"Serwer_Uzytkownik", "jk_opt2scrm"},
        New String() {"Serwer_Haslo", "jk_opt2scrm"},
        New String() {"Serwer_Baza_Konfiguracji", "CDN"},
        New String() {"Serwer_Baza_Akronim", "CDN_Firma_Demo"},
        New String() {"Nakladka_Operator", "ADMIN"},
        New String() {"Nakladka_Haslo", ""},
        New String() {"Sciezka_Optima", System.Windows.Forms.Application.StartupPath}}

    Friend Function Parametry_Wszystkie() As IEnumerable(Of String())
        Return Parametry_Polaczenia.Concat(DGV_Par_Dodatkowe.Cast(Of String())())
    End Function

    ''' <summary>An open connection to Optima's configuration database (knf True) or to the company database.</summary>
    Public Function Polaczenie(ByVal knf As Boolean) As MySqlConnection
        Dim conn As New MySqlConnection("Server=" & Rejestr_Odczytaj("Serwer") & ";User Id=" & Rejestr_Odczytaj("Serwer_Uzytkownik") &
            ";Password=" & Rejestr_Odczytaj("Serwer_Haslo") & ";Database=" & IIf(knf, Rejestr_Odczytaj("Serwer_Baza_Konfiguracji"), _Serwer_Baza_Akronim) & ";")
        conn.Open()
        Return conn
    End Function

    ''' <summary>
    ''' Reads the connection parameters and connects to the company database: form.Tag is True. When it
    ''' can't, it says why and opens the options dialog, then tries once more before form.Tag is False.
    ''' </summary>
    Public Sub Ustal_Connection(ByVal form As Form)
        For proba As Integer = 1 To 2
            _Serwer_Baza_Akronim = Rejestr_Odczytaj("Serwer_Baza_Akronim").ToString.Trim
            Try
                Polaczenie(False).Close()
                form.Tag = True
                Return
            Catch ex As Exception
                If proba = 2 Then Exit For
                JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", Komunikat_Podziel("Nie można połączyć się z bazą " & _Serwer_Baza_Akronim & "!||" & ex.Message, "|"), "", _Button_Ikona.ok, "", _Button_Ikona.Brak, True)
                Using opcje As New Form_Opcje
                    opcje.Pokaz()
                End Using
            End Try
        Next
        form.Tag = False
    End Sub
End Module
