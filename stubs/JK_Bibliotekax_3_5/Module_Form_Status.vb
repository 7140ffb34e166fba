' Stand-in for the library's status window.
Public Module Module_Form_Status
    Private _Form_Status As Form
    Private _RTB As RichTextBox

    ''' <summary>
    ''' Appends a line to the status window, opening it on first use. A leading "#C" (red) or "#P"
    ''' (blue) is a colour mark; "|" is a line break.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis(ByVal tekst As String)
        If _Form_Status Is Nothing OrElse _Form_Status.IsDisposed Then
            _Form_Status = New Form With {.Name = "Form_Status", .Text = "Status", .Width = 600, .Height = 400, .StartPosition = FormStartPosition.CenterScreen}
            _RTB = New RichTextBox With {.Name = "RTB", .Dock = DockStyle.Fill, .ReadOnly = True}
            _Form_Status.Controls.Add(_RTB)
            _Form_Status.Show()
        End If
        Dim kolor As Color = SystemColors.WindowText
        If tekst.StartsWith("#C") Then kolor = Color.Red
        If tekst.StartsWith("#P") Then kolor = Color.Blue
        If kolor <> SystemColors.WindowText Then tekst = tekst.Substring(2)
        _RTB.SelectionStart = _RTB.TextLength
        _RTB.SelectionColor = kolor
        _RTB.AppendText(tekst.Replace("|", vbLf) & vbLf)
        _RTB.ScrollToCaret()
        _Form_Status.Refresh()
    End Sub
End Module
