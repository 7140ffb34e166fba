' Stand-in for the library's general helpers.
Imports System.Text

Public Module JK_Funkcje
    Private Const Klucz_Domyslny As String = "JK_Bibliotekax_3_5"

    ''' <summary>Reversible coding of a text: encrypt True codes it, False reads it back. An empty key takes the library's own.</summary>
    Public Function JK_Kr(ByVal tekst As String, ByVal szyfruj As Boolean, ByVal klucz As String) As String
        If tekst Is Nothing OrElse tekst = "" Then Return ""
        Dim k As Byte() = Encoding.UTF8.GetBytes(IIf(klucz = "", Klucz_Domyslny, klucz))
        Dim b As Byte()
        Try
            b = If(szyfruj, Encoding.UTF8.GetBytes(tekst), Convert.FromBase64String(tekst))
        Catch ex As FormatException
            Return ""
        End Try
        For i As Integer = 0 To b.Length - 1
            b(i) = b(i) Xor k(i Mod k.Length)
        Next
        Return If(szyfruj, Convert.ToBase64String(b), Encoding.UTF8.GetString(b))
    End Function

    ''' <summary>The text with the character added at its end, unless it already ends with it.</summary>
    Public Function JK_LastChar(ByVal tekst As String, ByVal znak As String) As String
        Return IIf(tekst.EndsWith(znak), tekst, tekst & znak)
    End Function

    ''' <summary>The value, or the default where it is Nothing or DBNull.</summary>
    Public Function JK_Nothing(ByVal wartosc As Object, ByVal domyslna As Object) As Object
        Return IIf(wartosc Is Nothing OrElse IsDBNull(wartosc), domyslna, wartosc)
    End Function
End Module
