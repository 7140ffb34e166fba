' Stand-in for the library's graphic helpers.
Public Module JK_Funkcje_Graficzne
    ''' <summary>Highlights each button of the form while the mouse is over it.</summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(ByVal kontrolka As Control)
        For Each c As Control In kontrolka.Controls
            If TypeOf c Is Button Then
                AddHandler c.MouseEnter, Sub(s, e) CType(s, Button).BackColor = Color.LightSkyBlue
                AddHandler c.MouseLeave, Sub(s, e) CType(s, Button).BackColor = SystemColors.Control
            End If
            JK_Dodaj_Handler_MouseEnter_Leave(c)
        Next
    End Sub
End Module
