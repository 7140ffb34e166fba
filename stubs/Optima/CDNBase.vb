' Stand-in for Optima's COM API, namespace CDNBase: login, sessions and the collections they hand out.
' What a session saves is kept in memory for the life of the process.
Imports System.Text.RegularExpressions
Imports CDNHeal

Namespace CDNBase
    Public Class Application
        ''' <summary>Optima's HASP licence key can't be had: the error stays until a test's own call clears it.</summary>
        Public Shared Blad_HASP As String = "Brak klucza HASP: licencja Optimy niedostępna."

        Public Sub LockApp(ByVal tryb As Long, ByVal czas As Integer)
        End Sub

        ''' <summary>
        ''' Any operator, password and company log in here without a check, whereas the real login
        ''' refuses wrong credentials.
        ''' </summary>
        Public Function Login(ByVal _operator As String, ByVal haslo As String, ByVal firma As String) As ILogin
            Return New LoginClass
        End Function

        Public Sub UnlockApp()
        End Sub

        Public ReadOnly Property HASPErrorDesc As String
            Get
                Return Blad_HASP
            End Get
        End Property
    End Class

    Public Interface ILogin
        Function CreateSession() As AdoSession
    End Interface

    Public Class LoginClass
        Implements ILogin

        Public Function CreateSession() As AdoSession Implements ILogin.CreateSession
            Return New AdoSession
        End Function
    End Class

    Public Class AdoSession
        ''' <summary>This session's copies of stored contractors, and those it added.</summary>
        Private ReadOnly Pobrane As New List(Of Kontrahent)
        Private ReadOnly Dodane As New List(Of Kontrahent)

        Public Function CreateObject(ByVal nazwa As String) As Object
            Select Case nazwa
                Case "CDN.Kontrahenci"
                    Return New Kolekcja(Of Kontrahent)(Baza.Kontrahenci, Function(k, pole) If(pole = "Knt_Kod", k.Akronim, If(pole = "Knt_Nip", k.NipE, Nothing)),
                        Function(k) Pobrane.AddItem(k.Kopia()), Function() Dodane.AddItem(New Kontrahent))
                Case "CDN.Kategorie"
                    Return New Kolekcja(Of Kategoria)(Baza.Kategorie, Function(k, pole) If(pole = "Kat_KodSzczegol", k.KodSzczegol, Nothing), Function(k) k, Function() New Kategoria)
                Case "CDN.FormyPlatnosci"
                    Return New Kolekcja(Of FormaPlatnosci)(Baza.FormyPlatnosci, Function(k, pole) If(pole = "FPl_Nazwa", k.Nazwa, Nothing), Function(k) k, Function() New FormaPlatnosci)
                Case "CDN.Waluty"
                    Return New Kolekcja(Of Waluta)(Baza.Waluty, Function(k, pole) If(pole = "WNa_Symbol", k.Symbol, Nothing), Function(k) k, Function() New Waluta)
            End Select
            ' Any other object name throws here, while the real session creates many more kinds of
            ' objects.
            Throw New ArgumentException("Nieznany obiekt: " & nazwa)
        End Function

        ''' <summary>Stores the contractors this session added or changed; a new one needs a code of its own.</summary>
        Public Sub Save()
            SyncLock Baza.Kontrahenci
                For Each k In Dodane
                    If k.Akronim.Trim = "" OrElse Baza.Kontrahenci.Exists(Function(x) x.Akronim = k.Akronim) OrElse Dodane.FindAll(Function(x) x.Akronim = k.Akronim).Count > 1 Then
                        Throw New InvalidOperationException("Kontrahent o kodzie '" & k.Akronim & "' już istnieje lub kod jest pusty.")
                    End If
                Next
                For Each k In Pobrane
                    Dim i As Integer = Baza.Kontrahenci.FindIndex(Function(x) x.ID = k.ID)
                    If i >= 0 Then Baza.Kontrahenci(i) = k.Kopia()
                Next
                For Each k In Dodane
                    k.ID = Baza.Kontrahenci.Max(Function(x) x.ID) + 1
                    Baza.Kontrahenci.Add(k.Kopia())
                    Pobrane.Add(k)
                Next
                Dodane.Clear()
            End SyncLock
        End Sub
    End Class

    ''' <summary>A collection: Item takes a filter Field='value' ('' for a quote) and throws when nothing matches.</summary>
    Public Class Kolekcja(Of T)
        Private ReadOnly Lista As List(Of T)
        Private ReadOnly Pole As Func(Of T, String, String)
        Private ReadOnly Wydaj As Func(Of T, T)
        Private ReadOnly Nowy As Func(Of T)

        Friend Sub New(lista As List(Of T), pole As Func(Of T, String, String), wydaj As Func(Of T, T), nowy As Func(Of T))
            Me.Lista = lista : Me.Pole = pole : Me.Wydaj = wydaj : Me.Nowy = nowy
        End Sub

        Public Function AddNew() As T
            Return Nowy()
        End Function

        Public Function Item(ByVal filtr As String) As T
            ' The real Item takes a full SQL filter; here only one Field='value' pair is parsed,
            ' and a field the collection does not map never matches.
            Dim m As Match = Regex.Match(filtr, "^\s*(\w+)\s*=\s*'((?:[^']|'')*)'\s*$")
            If Not m.Success Then Throw New ArgumentException("Błędny filtr: " & filtr)
            Dim wartosc As String = m.Groups(2).Value.Replace("''", "'")
            SyncLock Lista
                For Each x In Lista
                    If String.Equals(Pole(x, m.Groups(1).Value), wartosc, StringComparison.OrdinalIgnoreCase) Then Return Wydaj(x)
                Next
            End SyncLock
            Throw New KeyNotFoundException("Nie znaleziono: " & filtr)
        End Function
    End Class

    ''' <summary>What a new Optima company holds that the program looks up, and what was saved since.</summary>
    Friend Module Baza
        Friend ReadOnly Kontrahenci As New List(Of Kontrahent) From {New Kontrahent With {.ID = 1, .Akronim = "!NIEOKREŚLONY!", .Nazwa1 = "!NIEOKREŚLONY!", .Finalny = 1}}
        Friend ReadOnly Kategorie As New List(Of Kategoria) From {New Kategoria With {.KodSzczegol = "HANDEL"}, New Kategoria With {.KodSzczegol = "USŁUGI"}}
        Friend ReadOnly FormyPlatnosci As New List(Of FormaPlatnosci) From {New FormaPlatnosci With {.Nazwa = "gotówka"}, New FormaPlatnosci With {.Nazwa = "przelew"}, New FormaPlatnosci With {.Nazwa = "karta"}}
        Friend ReadOnly Waluty As New List(Of Waluta) From {New Waluta With {.Symbol = "PLN"}, New Waluta With {.Symbol = "EUR"}, New Waluta With {.Symbol = "USD"}}

        <System.Runtime.CompilerServices.Extension>
        Friend Function AddItem(lista As List(Of Kontrahent), k As Kontrahent) As Kontrahent
            lista.Add(k)
            Return k
        End Function
    End Module
End Namespace
