' Stand-in for the library's licence module. The licence server can't be had: its stand-in always
' refuses, so the program always runs as DEMO.
Public Module Module_JK_Licencja
    Public _Licencja_Wersja As String = "DEMO"
    Public _Wymus_Pobranie_Licencji As Boolean = False

    Public Function JK_Czy_Demo() As Boolean
        ' The licence server refused (it always does here): no licence, DEMO version.
        _Licencja_Wersja = "DEMO"
        Return True
    End Function
End Module
