' Lets the user tick databases listed in CDN.Bazy and edit settings rows for one of them, stored
' in table JK_OPT2SCRM_KNF under that database's name. The ticked names are kept as one '#'-joined
' string under the registry key "Wybrane bazy" and restored when the form loads. Selecting a
' database loads its rows into DGV_Ustawienia, and seeds them from JK_Module1.DGV_Par_Dodatkowe
' when none are stored. Saving deletes every stored row for that database and inserts the grid's
' rows again.
Imports JK_Bibliotekax_3_5
Imports JK_Bibliotekax_3_5.Module_JK_Tabele
Imports JK_Bibliotekax_3_5.Form_Komunikat_Module


Public Class Form2
    Inherits JK_Bibliotekax_3_5.Form_Pusta
    ''' <summary>
    ''' Stays True until Form2_Load ends, so selection changes raised while the grid is being filled
    ''' and restored do not load or seed settings.
    ''' </summary>
    Private _load As Boolean = True



    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        JK_Status_Bar.Visible = False
        DGV.AutoGenerateColumns = False
        ' Lists active databases ordered by name and leaves out the one whose name matches the
        ' trimmed _Serwer_Baza_Akronim. Quotes are doubled so the name stays inside the SQL
        ' literal.
        DGV.DataSource = Tabela_Select("Baz_Nazwa", "CDN.Bazy", "(Baz_Nieaktywna = 0) and (Baz_Nazwa <> '" & _Serwer_Baza_Akronim.Trim.Replace("'", "''") & "')", "Baz_Nazwa", True)
        ' Saving needs a database to attach the rows to, so it stays off when the list is empty.
        Button_Zapisz.Enabled = (DGV.Rows.Count > 0)

        If JK_Rejestry.Rejestr_Czy_jest("Wybrane bazy") = True Then
            ' A stored value of "A#C" becomes {"A","C"}, and rows named A and C get ticked.
            Dim str() As String = JK_Rejestry.Rejestr_Odczytaj("Wybrane bazy").ToString.Trim.Split("#")

            If str.Length > 0 Then
                For Each X As DataGridViewRow In DGV.Rows
                    Try
                        ' An error on a single row is swallowed, so that row is simply left
                        ' unticked.
                        If Array.IndexOf(str, JK_Nothing(X.Cells("DGV_Baza").Value, "").ToString.Trim) > -1 Then X.Cells("DGV_Check").Value = True
                    Catch ex As Exception
                    End Try
                Next
            End If


        End If
        ' Clearing the selection means no database's settings are loaded until the user picks one.
        DGV.ClearSelection()
        _load = False
    End Sub

    Private Sub Button_Zapisz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click

        If DGV.SelectedCells.Count > 0 Then
            ' Deleting first makes the save a full replacement rather than a merge, so rows
            ' removed from the grid also disappear from the table.
            Dim SQL As String = "delete from JK_OPT2SCRM_KNF where JK_OPT2SCRM_KNF_KNT = N'" & DGV.SelectedRows(0).Cells("DGV_Baza").Value.ToString.Trim.Replace("'", "''") & "'" & vbCr & vbLf & vbCr & vbLf


            Tabela_WykonajPolecenie(SQL, False)

            Dim SQL_Ins_Start As String = "insert into JK_OPT2SCRM_KNF (JK_OPT2SCRM_KNF_KNT, JK_OPT2SCRM_KNF_Opis, JK_OPT2SCRM_KNF_Sprzedaz, JK_OPT2SCRM_KNF_Zakup, JK_OPT2SCRM_KNF_String) values (N'" & DGV.SelectedRows(0).Cells("DGV_Baza").Value.ToString.Trim.Replace("'", "''") & "',N'"
            Dim SQL_Ins_End As String = ")" & vbCr & vbLf & vbCr & vbLf
            For Each X As DataGridViewRow In DGV_Ustawienia.Rows
                ' Each grid row becomes one insert, and the checkbox value is written as 1 or 0 in
                ' the String column.
                SQL = SQL_Ins_Start & X.Cells("DGV_Ustawienia_Opis").Value.ToString.Replace("'", "''") & "',N'" & X.Cells("DGV_Ustawienia_Sprzedaz").Value.ToString.Replace("'", "''") & "',N'" & X.Cells("DGV_Ustawienia_Zakup").Value.ToString.Replace("'", "''") & "'," & IIf(CType(X.Cells("DGV_Ustawienia_String").Value, Boolean) = True, 1, 0) & SQL_Ins_End
                Tabela_WykonajPolecenie(SQL, False)

            Next
            JK_Komunikat(_Tlo.Niebieskie, _Ikona.Informacja, "Informacja", "|||Zapisano zmiany.", "", _Button_Ikona.Wyjscie, "", _Button_Ikona.Brak, False)

        End If


    End Sub

    Private Sub Button_Zamknij_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Zamknij.Click
        Close()
    End Sub

    Private Sub DGV_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellClick
        If e.RowIndex >= 0 And e.ColumnIndex = 0 Then
            ' Only clicks on the checkbox column toggle it. The registry string is then rebuilt
            ' from every row.
            DGV.Rows(e.RowIndex).Cells(0).Value = Not DGV.Rows(e.RowIndex).Cells(0).Value ' Invert the check box contents

            Dim str As String = ""
            For Each X As DataGridViewRow In DGV.Rows
                ' The separator goes only between names, so ticking A and C gives "A#C".
                If X.Cells("DGV_Check").Value = True Then str &= IIf(str.Trim <> "", "#", "") & X.Cells("DGV_Baza").Value
            Next
            JK_Rejestry.Rejestr_Zapisz("Wybrane bazy", str)


        End If
    End Sub
    Private Sub Button_CheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_CheckAll.Click
        Dim str As String = ""
        For Each tmp As DataGridViewRow In DGV.Rows
            tmp.Cells(0).Value = True
            str &= IIf(str.Trim <> "", "#", "") & tmp.Cells("DGV_Baza").Value
        Next
        JK_Rejestry.Rejestr_Zapisz("Wybrane bazy", str)
    End Sub
    Private Sub Button_unCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_unCheckAll.Click
        For Each tmp As DataGridViewRow In DGV.Rows
            tmp.Cells(0).Value = False
        Next
        ' An empty string leaves nothing ticked at the next load.
        JK_Rejestry.Rejestr_Zapisz("Wybrane bazy", "")
    End Sub

    Private Sub Button_Kopiuj_Z_Konf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Kopiuj_Z_Konf.Click
        ' Only an OK answer goes on, because the copy overwrites this database's stored settings.
        If JK_Komunikat(_Tlo.Szare, _Ikona.Pytanie, "Uwaga", "||Kopiowanie ustawień z konfiguracji skasuje Twoje ustawienia dla tego klienta!", "Kontynułuj", _Button_Ikona.Wyjscie, "Anuluj", _Button_Ikona.Anuluj, True) = Windows.Forms.DialogResult.OK Then
            knf()
        End If
    End Sub

    Private Sub knf()
        If DGV.SelectedCells.Count > 0 Then
            Dim SQL As String = "delete from JK_OPT2SCRM_KNF where JK_OPT2SCRM_KNF_KNT = N'" & DGV.SelectedRows(0).Cells("DGV_Baza").Value.ToString.Trim.Replace("'", "''") & "'" & vbCr & vbLf & vbCr & vbLf


            Tabela_WykonajPolecenie(SQL, False)

            Dim SQL_Ins_Start As String = "insert into JK_OPT2SCRM_KNF (JK_OPT2SCRM_KNF_KNT, JK_OPT2SCRM_KNF_Opis, JK_OPT2SCRM_KNF_Sprzedaz, JK_OPT2SCRM_KNF_Zakup, JK_OPT2SCRM_KNF_String) values (N'" & DGV.SelectedRows(0).Cells("DGV_Baza").Value.ToString.Trim.Replace("'", "''") & "',N'"
            ' The String column is always inserted as 0 for copied rows.
            Dim SQL_Ins_End As String = ",0)" & vbCr & vbLf & vbCr & vbLf

            For Each X In JK_Module1.DGV_Par_Dodatkowe

                ' The second element is written to both the Sprzedaz and Zakup columns.
                SQL = SQL_Ins_Start & Replace(X(0) & "", "'", "''") & "',N'" & X(1).ToString.Replace("'", "''") & "',N'" & X(1).ToString.Replace("'", "''") & "'" & SQL_Ins_End
                Tabela_WykonajPolecenie(SQL, False)

            Next
            ' Reloading shows the freshly inserted rows in the grid.
            Wczytaj_Ustawienia()

        End If
    End Sub
    Private Sub DGV_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV.SelectionChanged
        If _load = True Then Exit Sub

        ' The copy button stays disabled and the settings grid stays empty unless a database row
        ' is selected.
        Button_Kopiuj_Z_Konf.Enabled = False
        DGV_Ustawienia.DataSource = Nothing
        If DGV.RowCount > 0 Then
            If DGV.SelectedCells.Count > 0 Then
                Button_Kopiuj_Z_Konf.Enabled = True
                Wczytaj_Ustawienia()
                ' A database with no stored settings is seeded from the configuration at once,
                ' with no confirmation.
                If DGV_Ustawienia.Rows.Count = 0 Then knf()
            End If
        End If
    End Sub

    Private Sub Wczytaj_Ustawienia()
        Dim dt As DataTable
        dt = Tabela_Select("*", "JK_OPT2SCRM_KNF", "JK_OPT2SCRM_KNF_KNT = N'" & DGV.SelectedRows(0).Cells("DGV_Baza").Value.ToString.Trim.Replace("'", "''") & "'", "", False)
        DGV_Ustawienia.AutoGenerateColumns = False
        ' Rows are added by hand in the order Opis, Sprzedaz, Zakup, String, so the grid's columns
        ' must follow the same order.
        DGV_Ustawienia.Rows.Clear()
        For Each row As DataRow In dt.Rows
            DGV_Ustawienia.Rows.Add(row("JK_OPT2SCRM_KNF_Opis"), row("JK_OPT2SCRM_KNF_Sprzedaz"), row("JK_OPT2SCRM_KNF_Zakup"), row("JK_OPT2SCRM_KNF_String"))
        Next
    End Sub

    Private Sub DGV_Ustawienia_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Ustawienia.CellClick

    End Sub
End Class
