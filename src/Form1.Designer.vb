<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits JK_Bibliotekax_3_5.Form_Pusta

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Button_Importuj = New System.Windows.Forms.Button()
        Me.RadioButton_Po_Akronimie = New System.Windows.Forms.RadioButton()
        Me.RadioButton_Po_NIPie = New System.Windows.Forms.RadioButton()
        Me.CheckBox_Zakladac_KNT = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button_Eksport = New System.Windows.Forms.Button()
        Me.Button_Konfiguracja = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        '_Form_Opcje
        '
        Me._Form_Opcje.ClientSize = New System.Drawing.Size(0, 0)
        Me._Form_Opcje.Location = New System.Drawing.Point(-32000, -32000)
        Me._Form_Opcje.WindowState = System.Windows.Forms.FormWindowState.Minimized
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "*.xls"
        Me.OpenFileDialog1.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
        '
        'Button_Importuj
        '
        Me.Button_Importuj.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Importuj.BackgroundImage = CType(resources.GetObject("Button_Importuj.BackgroundImage"), System.Drawing.Image)
        Me.Button_Importuj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Importuj.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Importuj.Image = CType(resources.GetObject("Button_Importuj.Image"), System.Drawing.Image)
        Me.Button_Importuj.Location = New System.Drawing.Point(12, 184)
        Me.Button_Importuj.Name = "Button_Importuj"
        Me.Button_Importuj.Size = New System.Drawing.Size(403, 42)
        Me.Button_Importuj.TabIndex = 79
        Me.Button_Importuj.Text = "SCRM => OPT"
        Me.Button_Importuj.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Importuj.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Importuj.UseVisualStyleBackColor = True
        '
        'RadioButton_Po_Akronimie
        '
        Me.RadioButton_Po_Akronimie.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton_Po_Akronimie.AutoSize = True
        Me.RadioButton_Po_Akronimie.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Po_Akronimie.Location = New System.Drawing.Point(15, 39)
        Me.RadioButton_Po_Akronimie.Name = "RadioButton_Po_Akronimie"
        Me.RadioButton_Po_Akronimie.Size = New System.Drawing.Size(298, 17)
        Me.RadioButton_Po_Akronimie.TabIndex = 83
        Me.RadioButton_Po_Akronimie.Text = "Identyfikacja po Akronimie, jak nie znaleziono to po NIP-ie"
        Me.RadioButton_Po_Akronimie.UseVisualStyleBackColor = False
        '
        'RadioButton_Po_NIPie
        '
        Me.RadioButton_Po_NIPie.AutoSize = True
        Me.RadioButton_Po_NIPie.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton_Po_NIPie.Checked = True
        Me.RadioButton_Po_NIPie.Location = New System.Drawing.Point(15, 62)
        Me.RadioButton_Po_NIPie.Name = "RadioButton_Po_NIPie"
        Me.RadioButton_Po_NIPie.Size = New System.Drawing.Size(301, 17)
        Me.RadioButton_Po_NIPie.TabIndex = 84
        Me.RadioButton_Po_NIPie.TabStop = True
        Me.RadioButton_Po_NIPie.Text = "Identyfikacja po NIP-ie, jak nie znaleziono to po Akronimie."
        Me.RadioButton_Po_NIPie.UseVisualStyleBackColor = False
        '
        'CheckBox_Zakladac_KNT
        '
        Me.CheckBox_Zakladac_KNT.AutoSize = True
        Me.CheckBox_Zakladac_KNT.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Zakladac_KNT.Checked = True
        Me.CheckBox_Zakladac_KNT.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Zakladac_KNT.Location = New System.Drawing.Point(15, 85)
        Me.CheckBox_Zakladac_KNT.Name = "CheckBox_Zakladac_KNT"
        Me.CheckBox_Zakladac_KNT.Size = New System.Drawing.Size(244, 17)
        Me.CheckBox_Zakladac_KNT.TabIndex = 85
        Me.CheckBox_Zakladac_KNT.Text = "Zakładać brakujących kontrahentów w OPT?"
        Me.CheckBox_Zakladac_KNT.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(12, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 13)
        Me.Label3.TabIndex = 90
        Me.Label3.Text = "Parametry synchronizacji"
        '
        'Button_Eksport
        '
        Me.Button_Eksport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Eksport.BackgroundImage = CType(resources.GetObject("Button_Eksport.BackgroundImage"), System.Drawing.Image)
        Me.Button_Eksport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Eksport.Enabled = False
        Me.Button_Eksport.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Eksport.Image = CType(resources.GetObject("Button_Eksport.Image"), System.Drawing.Image)
        Me.Button_Eksport.Location = New System.Drawing.Point(12, 136)
        Me.Button_Eksport.Name = "Button_Eksport"
        Me.Button_Eksport.Size = New System.Drawing.Size(403, 42)
        Me.Button_Eksport.TabIndex = 95
        Me.Button_Eksport.Text = "OPT => SCRM"
        Me.Button_Eksport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Eksport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Eksport.UseVisualStyleBackColor = True
        '
        'Button_Konfiguracja
        '
        Me.Button_Konfiguracja.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Konfiguracja.BackgroundImage = CType(resources.GetObject("Button_Konfiguracja.BackgroundImage"), System.Drawing.Image)
        Me.Button_Konfiguracja.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button_Konfiguracja.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button_Konfiguracja.Image = CType(resources.GetObject("Button_Konfiguracja.Image"), System.Drawing.Image)
        Me.Button_Konfiguracja.Location = New System.Drawing.Point(12, 232)
        Me.Button_Konfiguracja.Name = "Button_Konfiguracja"
        Me.Button_Konfiguracja.Size = New System.Drawing.Size(403, 42)
        Me.Button_Konfiguracja.TabIndex = 96
        Me.Button_Konfiguracja.Text = "Konfiguracja baz"
        Me.Button_Konfiguracja.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Konfiguracja.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Konfiguracja.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(427, 306)
        Me.Controls.Add(Me.Button_Konfiguracja)
        Me.Controls.Add(Me.Button_Eksport)
        Me.Controls.Add(Me.Button_Importuj)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckBox_Zakladac_KNT)
        Me.Controls.Add(Me.RadioButton_Po_NIPie)
        Me.Controls.Add(Me.RadioButton_Po_Akronimie)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Text = "OPT <=> SCRM"
        Me.Controls.SetChildIndex(Me.RadioButton_Po_Akronimie, 0)
        Me.Controls.SetChildIndex(Me.RadioButton_Po_NIPie, 0)
        Me.Controls.SetChildIndex(Me.CheckBox_Zakladac_KNT, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Button_Importuj, 0)
        Me.Controls.SetChildIndex(Me.Button_Eksport, 0)
        Me.Controls.SetChildIndex(Me.Button_Konfiguracja, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents Button_Importuj As System.Windows.Forms.Button
    Friend WithEvents RadioButton_Po_Akronimie As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_Po_NIPie As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox_Zakladac_KNT As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Button_Eksport As System.Windows.Forms.Button
    Public WithEvents Button_Konfiguracja As System.Windows.Forms.Button

End Class
