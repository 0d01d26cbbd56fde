''' <summary>
''' Moves the radio's memory image between the radio and this form: Button1 reads the radio into
''' ReadData and ReadToLoad shows it, while Button2 runs WRITEMIMA on ReadData before Radio.Write
''' stores it.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        DGV.Rows.Add(16)
        For i = 0 To DGV.Rows.Count - 1
            DGV.Item(0, i).Value = i + 1
        Next
        Com1Max = ComboBox1.Items.Count
        ' Setting the index raises SelectedIndexChanged, which sets RXFQMin and RXFQMax; for
        ' example, index 0 gives 136 to 174.
        ComboBox1.SelectedIndex = 0
    End Sub

    ' Each band's range in MHz, in ComboBox1's order.
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        RXFQMin = {136, 400}(ComboBox1.SelectedIndex)
        RXFQMax = {174, 480}(ComboBox1.SelectedIndex)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Radio.Read()
        ReadToLoad()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Runs first, so the password row in ReadData is set before the image is written.
        WRITEMIMA()
        Radio.Write()
    End Sub
End Class
