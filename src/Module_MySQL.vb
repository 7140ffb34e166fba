Imports MySql.Data.MySqlClient
Imports JK_Bibliotekax_3_5.Form_Komunikat_Module
Imports JK_Bibliotekax_3_5.Module_JK_Funkcje
Public Module Module_MySQL
    Public Function Tabela_Select_MySQL(ByVal _select As String, ByVal _from As String, ByVal _filtr As String, ByVal _sortuj As String, ByVal _serwer As String, ByVal _uzytkownik As String, ByVal _haslo As String, ByVal _baza As String) As DataTable
        ' Trimmed parts are joined, and WHERE and ORDER BY are added only when their text is not
        ' blank; for example "*", "t", "id=1", " " gives "SELECT * FROM t WHERE id=1".
        Dim _zapytanie As String = "SELECT " & _select.Trim & " FROM " & _from.Trim & IIf(_filtr.Trim <> "", " WHERE " & _filtr.Trim, "").ToString & IIf(_sortuj.Trim <> "", " order by " & _sortuj.Trim, "").ToString
        ' The result stays Nothing unless the fill below succeeds.
        Tabela_Select_MySQL = Nothing

        Try
            ' The connection string names no database, so the database is chosen with
            ' ChangeDatabase after opening; Using disposes the connection even when an exception
            ' is thrown.
            Using conn As New MySqlConnection("Server=" & _serwer & ";User Id=" & _uzytkownik & ";Password=" & _haslo & ";")
            conn.Open()
            If conn.State = ConnectionState.Open Then
                conn.ChangeDatabase(_baza)

                Dim cmd As New MySqlDataAdapter(_zapytanie, conn)
                Dim DT As New DataTable
                ' Fill loads every returned row into a new DataTable.
                cmd.Fill(DT)

                Tabela_Select_MySQL = DT

                conn.Close()
            Else
                JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", "Nie można połączyć się z bazą " & _baza & " !", "", _Button_Ikona.ok, "", _Button_Ikona.danger, True)
                ' Leaving here returns Nothing to the caller.
                Exit Function
            End If
            End Using
        Catch ex As Exception
            ' Errors from opening, switching database or running the query land here; the message
            ' and the query text are joined by "||" and handed to Komunikat_Podziel with "|".
            JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", Komunikat_Podziel(ex.Message & "||" & _zapytanie, "|"), "", _Button_Ikona.ok, "", _Button_Ikona.danger, True)
        End Try
    End Function
    ''' <summary>
    ''' Connects the same way as Tabela_Select_MySQL but runs the statement without reading rows.
    ''' </summary>
    Public Function Tabela_WykonajPolecenie_MySQL(ByVal _Zapytanie As String, ByVal _serwer As String, ByVal _uzytkownik As String, ByVal _haslo As String, ByVal _baza As String) As Object

        Tabela_WykonajPolecenie_MySQL = Nothing

        Try
            Using conn As New MySqlConnection("Server=" & _serwer & ";User Id=" & _uzytkownik & ";Password=" & _haslo & ";")
            conn.Open()
            If conn.State = ConnectionState.Open Then
                conn.ChangeDatabase(_baza)

                Dim wyk As New MySqlCommand
                wyk.Connection = conn
                wyk.CommandText = _Zapytanie

                ' The count from ExecuteNonQuery is returned boxed as Object, or Nothing if any
                ' step fails.
                Tabela_WykonajPolecenie_MySQL = wyk.ExecuteNonQuery()

                conn.Close()

            Else
                JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", "Nie można połączyć się z bazą " & _baza & " !", "", _Button_Ikona.ok, "", _Button_Ikona.danger, True)
            End If
            End Using

        Catch ex As Exception
            JK_Komunikat(_Tlo.bl, _Ikona.error, "Błąd", Komunikat_Podziel(ex.Message & "||" & _Zapytanie, "|"), "", _Button_Ikona.ok, "", _Button_Ikona.danger, True)
        End Try
    End Function
End Module
