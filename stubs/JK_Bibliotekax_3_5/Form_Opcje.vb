' Stand-in for the library's options dialog: a grid of the library's connection parameters and the
' program's DGV_Par_Dodatkowe, each as Rejestr_Odczytaj reads it; "Zapisz" writes each with Rejestr_Zapisz.
Public Class Form_Opcje
    Inherits Form
    Private ReadOnly DGV As New DataGridView With {.Name = "DGV", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private Const Haslo As String = "Nakladka_Haslo"

    Public Sub New()
        Name = "Form_Opcje"
        Text = "Opcje"
        DGV.Columns.Add("Nazwa", "Parametr")
        DGV.Columns.Add("Wartosc", "Wartość")
        DGV.Columns(0).ReadOnly = True
        Controls.Add(DGV)
        Controls.Add(New Button With {.Name = "Button_Zapisz", .Text = "Zapisz", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom, .Height = 32})
    End Sub

    ''' <summary>Shows the parameters in a usable window, whatever size the designers stored, and saves them on "Zapisz".</summary>
    Public Sub Pokaz()
        WindowState = FormWindowState.Normal
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(640, 480)
        DGV.Rows.Clear()
        For Each p In Parametry_Wszystkie()
            Dim wartosc As String = Rejestr_Odczytaj(p(0)).ToString
            DGV.Rows.Add(p(0), If(p(0) = Haslo, JK_Kr(wartosc, False, ""), wartosc))
        Next
        If ShowDialog() <> DialogResult.OK Then Return
        DGV.EndEdit()
        For Each r As DataGridViewRow In DGV.Rows
            Dim wartosc As String = r.Cells(1).Value & ""
            Rejestr_Zapisz(r.Cells(0).Value, If(r.Cells(0).Value = Haslo, JK_Kr(wartosc, True, ""), wartosc))
        Next
    End Sub
End Class
