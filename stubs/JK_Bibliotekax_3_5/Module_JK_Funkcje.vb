' Stand-in for the library's message helpers.
Public Module Module_JK_Funkcje
    Private Const Dlugosc_Linii As Integer = 80

    ''' <summary>Breaks each line longer than 80 characters at a space with the separator.</summary>
    Public Function Komunikat_Podziel(ByVal tekst As String, ByVal separator As String) As String
        Dim linie As New List(Of String)
        For Each linia As String In tekst.Split(New String() {separator}, StringSplitOptions.None)
            Do While linia.Length > Dlugosc_Linii
                Dim i As Integer = linia.LastIndexOf(" "c, Dlugosc_Linii)
                If i <= 0 Then i = Dlugosc_Linii
                linie.Add(linia.Substring(0, i))
                linia = linia.Substring(i).TrimStart()
            Loop
            linie.Add(linia)
        Next
        Return String.Join(separator, linie)
    End Function
End Module
