' Stand-in for the library's base form: a status bar docked at the bottom (JK_Status_Bar) holding
' a ToolStrip (TS_Lewy) with a status label (TSL_Status), and the options dialog _Form_Opcje that its
' "Opcje" button opens.
Public Class Form_Pusta
    Inherits Form
    Public JK_Status_Bar As New Panel With {.Dock = DockStyle.Bottom, .Height = 25}
    Public TS_Lewy As New ToolStrip With {.Dock = DockStyle.Fill, .GripStyle = ToolStripGripStyle.Hidden}
    Public TSL_Status As New ToolStripLabel
    Public _Form_Opcje As New Form_Opcje

    Public Sub New()
        TS_Lewy.Items.Add(New ToolStripButton("Opcje", Nothing, Sub() _Form_Opcje.Pokaz(), "TSB_Opcje"))
        TS_Lewy.Items.Add(TSL_Status)
        JK_Status_Bar.Controls.Add(TS_Lewy)
        Controls.Add(JK_Status_Bar)
    End Sub
End Class

' Stand-in for the library's progress bar.
Public Class JK_Progres
    Inherits ProgressBar
End Class
