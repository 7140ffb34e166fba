' Stand-in for the library's table helpers on Optima's database server, which MariaDB stands in for here.
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

Public Module Module_JK_Tabele
    Public Function Tabela_Select(ByVal _select As String, ByVal _from As String, ByVal _filtr As String, ByVal _sortuj As String, ByVal _knf As Boolean) As DataTable
        Dim _zapytanie As String = "SELECT " & _select.Trim & " FROM " & _from.Trim & IIf(_filtr.Trim <> "", " WHERE " & _filtr.Trim, "").ToString & IIf(_sortuj.Trim <> "", " order by " & _sortuj.Trim, "").ToString
        Tabela_Select = Nothing

        Try
            Using conn As MySqlConnection = Polaczenie(_knf)
                Dim DT As New DataTable
                Call New MySqlDataAdapter(_zapytanie, conn).Fill(DT)
                Tabela_Select = DT
            End Using
        Catch ex As Exception
            JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", Komunikat_Podziel(ex.Message & "||" & _zapytanie, "|"), "", _Button_Ikona.ok, "", _Button_Ikona.danger, True)
        End Try
    End Function

    ''' <summary>Runs a command; T-SQL's "IF … begin … end" is sent as MariaDB's "IF … THEN … END IF".</summary>
    Public Function Tabela_WykonajPolecenie(ByVal _Zapytanie As String, ByVal _knf As Boolean) As Object
        Tabela_WykonajPolecenie = Nothing
        _Zapytanie = Regex.Replace(_Zapytanie, "^\s*(IF\s.*?)\s*\r?\n\s*begin\s*\r?\n(.*)\r?\n\s*end\s*$", "$1 THEN $2 END IF", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Try
            Using conn As MySqlConnection = Polaczenie(_knf)
                Tabela_WykonajPolecenie = New MySqlCommand(_Zapytanie, conn).ExecuteNonQuery()
            End Using
        Catch ex As Exception
            JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", Komunikat_Podziel(ex.Message & "||" & _Zapytanie, "|"), "", _Button_Ikona.ok, "", _Button_Ikona.danger, True)
        End Try
    End Function
End Module
