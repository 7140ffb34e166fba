' Stand-in for the library's registry helpers: the program's values under HKCU\Software\JK\<product>.
Imports Microsoft.Win32

Public Module JK_Rejestry
    Private Function Klucz() As RegistryKey
        Return Registry.CurrentUser.CreateSubKey("Software\JK\" & System.Windows.Forms.Application.ProductName)
    End Function

    ''' <summary>The stored value; else the default from DGV_Par_Dodatkowe or the library's connection parameters; else "".</summary>
    Public Function Rejestr_Odczytaj(ByVal nazwa As String) As Object
        Using k As RegistryKey = Klucz()
            Dim wartosc As Object = k.GetValue(nazwa)
            If wartosc IsNot Nothing Then Return wartosc
        End Using
        For Each p In Parametry_Wszystkie()
            If p(0) = nazwa Then Return p(1)
        Next
        Return ""
    End Function

    Public Sub Rejestr_Zapisz(ByVal nazwa As String, ByVal wartosc As Object)
        Using k As RegistryKey = Klucz()
            k.SetValue(nazwa, wartosc)
        End Using
    End Sub

    Public Function Rejestr_Czy_jest(ByVal nazwa As String) As Boolean
        Using k As RegistryKey = Klucz()
            Return k.GetValue(nazwa) IsNot Nothing
        End Using
    End Function

    ''' <summary>The Optima folder; its default is the program's folder.</summary>
    Public Function Rejestr_Odczytaj_Sciezka_Optima() As String
        Return Rejestr_Odczytaj("Sciezka_Optima").ToString
    End Function
End Module
