' Stand-in for Optima's COM API, namespace CDNHeal: the contractor and the dictionaries it points at.
Namespace CDNHeal
    ''' <summary>
    ''' Only a few of the real contractor's properties are here, as plain values with no database
    ''' behind them.
    ''' </summary>
    Public Class Kontrahent
        Friend ID As Integer
        Public Property Akronim As String = ""
        Public Property NipE As String = ""
        Public Property Nazwa1 As String = ""
        Public Property Nazwa2 As String = ""
        Public Property Nazwa3 As String = ""
        Public Property Grupa As String = ""
        Public Property Telefon As String = ""
        Public Property Email As String = ""
        Public Property Fax As String = ""
        Public Property URL As String = ""
        Public Property Opis As String = ""
        Public Property Finalny As Integer
        Public Property Export As Integer
        Public Property PodatekVAT As Integer
        Public Property Ceny As Integer
        Public Property OpiekunID As Integer
        Public Property Rodzaj_Partner As Integer
        Public Property Adres As New Adres
        Public Property NumerNIP As New NumerNIP
        Public Property Kategoria As Kategoria
        Public Property FormaPlatnosci As FormaPlatnosci
        Public Property Waluta As Waluta

        Friend Function Kopia() As Kontrahent
            Dim k As Kontrahent = MemberwiseClone()
            k.Adres = Adres.Kopia()
            k.NumerNIP = NumerNIP.Kopia()
            Return k
        End Function
    End Class

    Public Class Adres
        Public Property Ulica As String = ""
        Public Property KodPocztowyZKreska As String = ""
        Public Property Miasto As String = ""
        Public Property Poczta As String = ""
        Public Property Kraj As String = ""
        Public Property Wojewodztwo As String = ""

        Friend Function Kopia() As Adres
            Return MemberwiseClone()
        End Function
    End Class

    Public Class NumerNIP
        Public Property NIPKraj As String = ""

        Friend Function Kopia() As NumerNIP
            Return MemberwiseClone()
        End Function
    End Class

    Public Class Kategoria
        Public Property KodSzczegol As String = ""
    End Class

    Public Class FormaPlatnosci
        Public Property Nazwa As String = ""
    End Class

    Public Class Waluta
        Public Property Symbol As String = ""
    End Class
End Namespace
