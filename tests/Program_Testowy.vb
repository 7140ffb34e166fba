' Test helper: starts the program as its application framework does, on a UI thread of its own, and
' drives its windows as a user would. The registry is the test run's own (run.sh sets HOME).
Imports Microsoft.Win32
Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Program_Testowy
    Public Const Serwer As String = "Server=localhost;User Id=jk_opt2scrm;Password=jk_opt2scrm;"
    Private Watek As Thread

    ''' <summary>An empty registry of the program but for the given name and value pairs.</summary>
    Public Sub Rejestr(ParamArray wartosci() As String)
        Registry.CurrentUser.DeleteSubKeyTree("Software\JK", False)
        For i As Integer = 0 To wartosci.Length - 1 Step 2
            JK_Bibliotekax_3_5.JK_Rejestry.Rejestr_Zapisz(wartosci(i), wartosci(i + 1))
        Next
    End Sub

    Public Function SQL(ByVal baza As String, ByVal polecenie As String) As DataTable
        Using conn As New MySqlConnection(Serwer & "Database=" & baza)
            Dim dt As New DataTable
            Call New MySqlDataAdapter(polecenie, conn).Fill(dt)
            Return dt
        End Using
    End Function

    ''' <summary>Runs the program's entry point and waits for Form1 to finish loading or to show a message.</summary>
    Public Function Uruchom(Optional ByVal do_zaladowania As Boolean = True) As Form1
        Watek = New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})) With {.IsBackground = True}
        Watek.SetApartmentState(ApartmentState.STA)
        Watek.Start()
        If Not do_zaladowania Then Return Nothing
        Czekaj(Function() Okno("Form1") IsNot Nothing AndAlso (Not CType(Okno("Form1"), Form1)._load OrElse Okno("Form_Komunikat") IsNot Nothing))
        Return Okno("Form1")
    End Function

    ''' <summary>Closes every window of the program, which ends it.</summary>
    Public Sub Zamknij()
        Dim f As Form = Okno("Form1")
        If f IsNot Nothing Then f.Invoke(Sub() Array.ForEach(Application.OpenForms.Cast(Of Form).Reverse.ToArray, Sub(o) o.Close()))
        Watek.Join(30000)
    End Sub

    Public Function Okno(ByVal nazwa As String) As Form
        Try
            Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = nazwa AndAlso Not f.IsDisposed)
        Catch ex As InvalidOperationException
            Return Nothing
        End Try
    End Function

    Public Sub Czekaj(ByVal warunek As Func(Of Boolean), Optional ByVal sekundy As Integer = 60)
        Dim koniec As Date = Now.AddSeconds(sekundy)
        Do Until warunek()
            If Now > koniec OrElse Not Watek.IsAlive Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Runs the code on the window's UI thread.</summary>
    Public Function Na_UI(ByVal f As Control, ByVal kod As Func(Of Object)) As Object
        Return f.Invoke(kod)
    End Function

    Public Sub Na_UI(ByVal f As Control, ByVal kod As Action)
        f.Invoke(kod)
    End Sub

    ''' <summary>Clicks the button and waits for its handler, whose exception it throws; a message that waits for an answer fails the test.</summary>
    Public Sub Kliknij(ByVal b As Button)
        Dim ar As IAsyncResult = b.BeginInvoke(New Action(AddressOf b.PerformClick))
        Czekaj(Function() ar.IsCompleted OrElse Okno("Form_Komunikat") IsNot Nothing)
        If Not ar.IsCompleted Then Throw New Xunit.Sdk.XunitException("Komunikat: " & Odpowiedz(1))
        b.EndInvoke(ar)
    End Sub

    ''' <summary>Waits for a message, answers it with button 1 (OK) or 2 (Cancel) and returns its text.</summary>
    Public Function Odpowiedz(ByVal przycisk As Integer) As String
        Czekaj(Function() Okno("Form_Komunikat") IsNot Nothing)
        Dim f As Form = Okno("Form_Komunikat")
        Return Na_UI(f, Function()
                            Dim tekst As String = f.Controls("Label_Tekst").Text
                            CType(f.Controls("Button_" & przycisk), Button).PerformClick()
                            Return tekst
                        End Function)
    End Function
End Module
