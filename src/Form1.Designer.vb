<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits Form

    Friend WithEvents DGV As New DataGridView
    Friend WithEvents Column6, Column7, Column8, Column9, Column10, Column11, Column12, Column13 As New DataGridViewComboBoxColumn
    Friend WithEvents ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox7, ComboBox8, ComboBox12, ComboBox14 As New ComboBox
    Friend WithEvents CheckBox1, CheckBox2 As New CheckBox
    Friend WithEvents TextBox1, TextBox2 As New TextBox
    Friend WithEvents Button1, Button2 As New Button

    Private Sub InitializeComponent()
        DGV.SetBounds(0, 0, 1000, 380)
        DGV.AllowUserToAddRows = False
        For n = 1 To 5
            DGV.Columns.Add("Column" & n, {"CH", "MHz", "Tone", "", ""}(n - 1))
        Next
        For Each c In {Column6, Column7, Column8, Column9, Column10, Column11, Column12, Column13}
            c.Items.AddRange("OFF", "ON")
            DGV.Columns.Add(c)
        Next
        For Each c As DataGridViewColumn In DGV.Columns
            c.Width = 72
        Next
        Controls.Add(DGV)
        ComboBox1.Items.AddRange({"VHF 136-174 MHz", "UHF 400-480 MHz"})
        For Each c In {ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox8, ComboBox12}
            c.Items.AddRange({"0", "1", "2", "3", "4"})
        Next
        ComboBox7.Items.AddRange({"OFF", "ON"})
        TextBox1.MaxLength = 8
        TextBox2.MaxLength = 8
        Button1.Text = "Read"
        Button2.Text = "Write"
        Dim i = 0
        For Each c As Control In {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5, ComboBox7, ComboBox8, ComboBox12, ComboBox14, CheckBox1, CheckBox2, TextBox1, TextBox2, Button1, Button2}
            c.SetBounds(12 + (i Mod 8) * 124, 392 + (i \ 8) * 32, 118, 24)
            Controls.Add(c)
            i += 1
        Next
        ClientSize = New Size(1000, 460)
        Text = "Analog1"
    End Sub
End Class
