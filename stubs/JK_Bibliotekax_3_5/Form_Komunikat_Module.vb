' Stand-in for the library's message dialog.
Public Module Form_Komunikat_Module
    Public Enum _Tlo
        Zielone
        Niebieskie
        Szare
        bl
    End Enum

    Public Enum _Ikona
        Błąd
        [error]
        Informacja
        Pytanie
    End Enum

    Public Enum _Button_Ikona
        Brak
        Brak_Ikony
        ok
        danger
        Zamknij
        Wyjscie
        Anuluj
    End Enum

    ''' <summary>
    ''' Shows a dialog; "|" in the text is a line break. Button 1 answers OK, button 2 Cancel; a button
    ''' shows when it has a text or an icon. With wait True it waits for the answer, else it goes on and
    ''' a click on a button closes the message.
    ''' </summary>
    Public Function JK_Komunikat(ByVal tlo As _Tlo, ByVal ikona As _Ikona, ByVal tytul As String, ByVal tekst As String, ByVal tekst1 As String, ByVal ikona1 As _Button_Ikona, ByVal tekst2 As String, ByVal ikona2 As _Button_Ikona, ByVal czekaj As Boolean) As DialogResult
        Dim f As New Form With {.Name = "Form_Komunikat", .Text = tytul, .Width = 520, .Height = 260, .FormBorderStyle = FormBorderStyle.FixedDialog,
            .StartPosition = FormStartPosition.CenterScreen, .MinimizeBox = False, .MaximizeBox = False, .TopMost = True,
            .BackColor = Choose(tlo + 1, Color.Honeydew, Color.AliceBlue, Color.Gainsboro, Color.MistyRose)}
        Dim obraz As Icon = Choose(ikona + 1, SystemIcons.Error, SystemIcons.Error, SystemIcons.Information, SystemIcons.Question)
        f.Controls.Add(New PictureBox With {.Image = obraz.ToBitmap, .Location = New Point(12, 12), .Size = New Size(32, 32)})
        f.Controls.Add(New Label With {.Name = "Label_Tekst", .Text = tekst.Replace("|", vbCrLf), .Location = New Point(56, 12), .Size = New Size(440, 150)})
        Dim x As Integer = 390
        For Each b In {New Object() {"Button_2", tekst2, ikona2, DialogResult.Cancel}, New Object() {"Button_1", tekst1, ikona1, DialogResult.OK}}
            If b(1) <> "" OrElse (b(2) <> _Button_Ikona.Brak AndAlso b(2) <> _Button_Ikona.Brak_Ikony) Then
                f.Controls.Add(New Button With {.Name = b(0), .Text = IIf(b(1) <> "", b(1), CType(b(2), _Button_Ikona).ToString), .DialogResult = b(3),
                    .Location = New Point(x, 180), .Size = New Size(110, 32), .BackColor = SystemColors.Control})
                x -= 120
            End If
        Next
        If czekaj Then
            Using f
                Return f.ShowDialog()
            End Using
        End If
        f.Controls.OfType(Of Button).ToList.ForEach(Sub(b) AddHandler b.Click, Sub() f.Close())
        f.Show()
        Return DialogResult.None
    End Function
End Module
