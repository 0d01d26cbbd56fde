Public Class Form1Tests
    ' A fresh, shown Form1, in a folder of its own where the radio reads as erased.
    Private Shared Sub ShowForm()
        Form1 = Nothing
        Form1.Show()
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Radio.Read()
    End Sub

    ' Sets a row's eight data bytes.
    Private Shared Sub Put(row As Integer, ParamArray b() As Byte)
        For c = 0 To 7
            ReadData(row, c + 4) = b(c)
        Next
    End Sub

    Private Shared Function Cells(row As Integer, first As Integer, last As Integer) As String
        Return String.Join(" ", Enumerable.Range(first, last - first + 1).Select(Function(c) Form1.DGV.Item(c, row).Value))
    End Function

    <Fact>
    Public Sub ReadShowsTheRadiosChannelsAndSettings()
        ShowForm()
        Put(5, &H0, &H25, &H65, &H14, &H85, &H8, &H12, &HFF)
        Put(6, &H25, &H6, &H60, &H44, &H13, &H80, &H8A, &HFF)
        Put(7, &H0, &H0, &H85, &H43, &H13, &HC0, &H67, &HFF)
        Put(125, &H42, 2, 3, 1, 4, 0, 0, 0)
        Radio.Write()
        Array.Clear(ReadData, 0, ReadData.Length)
        Form1.Button1.PerformClick()

        Assert.Equal("146.52500 88.5", Cells(0, 1, 2))
        Assert.Equal("446.00625 D023N", Cells(1, 1, 2))
        Assert.Equal("438.50000 D023I", Cells(2, 1, 2))
        ' Flag columns 5 to 12 show bits 4, 3, 2, 0, 5, 6, 7 and 1 of byte 10.
        Assert.Equal("ON OFF OFF OFF OFF OFF OFF ON", Cells(0, 5, 12))
        Assert.Equal("OFF ON OFF OFF OFF OFF ON ON", Cells(1, 5, 12))
        Assert.Equal("OFF OFF ON ON ON ON OFF ON", Cells(2, 5, 12))
        For i = 0 To 2
            For Each c In {0, 1, 6}
                Assert.Equal(Color.Gray, Form1.DGV.Item(c, i).Style.BackColor)
            Next
            Assert.True(Form1.DGV.Item(1, i).ReadOnly And Form1.DGV.Item(6, i).ReadOnly)
        Next
        Assert.Equal(New Object() {"OFF", 1, 2, 3}, Form1.ComboBox14.Items.Cast(Of Object))
        Assert.Equal(1, Form1.ComboBox1.SelectedIndex)
        Assert.True(Form1.CheckBox1.Checked)
        Assert.False(Form1.CheckBox2.Checked)
        Assert.Equal({1, 2, 1, 4, 0, 3, 0}, {Form1.ComboBox7, Form1.ComboBox2, Form1.ComboBox3, Form1.ComboBox4, Form1.ComboBox5, Form1.ComboBox12, Form1.ComboBox8}.Select(Function(b) b.SelectedIndex))
    End Sub

    <Fact>
    Public Sub WriteStoresThePasswordInTheRadio()
        ShowForm()
        Form1.TextBox1.Text = "1234"
        Form1.Button2.PerformClick()

        Assert.Equal(New Byte() {&H31, &H32, &H33, &H34, &HFF, &HFF, &HFF, &HFF}, IO.File.ReadAllBytes("radio.bin").Skip(123 * 12 + 4).Take(8))
    End Sub

    <Fact>
    Public Sub ReadToLoadBranches()
        ShowForm()
        LangFlag = False
        Put(5, &H0, &H0, &H50, &H43, &H13, &HC0, &H0, &HFF)
        Put(6, &H0, &H0, &HA0, &H14, &H13, &HC0, &H0, &HFF)
        Put(8, &H0, &H0, &H0, &H90, &H85, &H8, &H2, &HFF)
        Put(125, 0, 200, 0, 0, 0, 0, 0, 0)
        ReadToLoad()

        ' Bit 1 of byte 10 clear: the tone is not decoded.
        Assert.Equal("435.00000 Encrypted", Cells(0, 1, 2))
        ' A nibble A to F: blank, and the slot's frequency bytes erased.
        Assert.Equal("", Form1.DGV.Item(1, 1).Value)
        Assert.Equal(New Byte() {&HFF, &HFF, &HFF, &HFF}, {ReadData(6, 4), ReadData(6, 5), ReadData(6, 6), ReadData(6, 7)})
        ' FF FF FF FF: an empty slot. Neither it nor the erased one is in ComboBox14.
        Assert.Null(Form1.DGV.Item(1, 2).Value)
        Assert.Equal(New Object() {"OFF", 1, 4}, Form1.ComboBox14.Items.Cast(Of Object))
        ' 900 MHz fits no band: the last one stays selected.
        Assert.Equal("900.00000", Form1.DGV.Item(1, 3).Value)
        Assert.Equal(Com1Max - 1, Form1.ComboBox1.SelectedIndex)
        ' A settings byte past the end of its list.
        Assert.Equal(0, Form1.ComboBox2.SelectedIndex)
    End Sub

    <Fact>
    Public Sub WRITEMIMAClearsOrChangesThePassword()
        ShowForm()
        Put(123, 0, 0, 0, 0, 0, 0, 0, 0)
        Form1.TextBox1.Text = "1234"
        Form1.TextBox2.Text = "1234"
        WRITEMIMA()
        Assert.True(MIMACLEAR)
        Assert.Equal(Enumerable.Repeat(CByte(&HFF), 8), Enumerable.Range(4, 8).Select(Function(c) ReadData(123, c)))

        Form1.TextBox2.Text = "abc"
        WRITEMIMA()
        Assert.False(MIMACLEAR)
        Assert.Equal(New Byte() {&H61, &H62, &H63, &HFF, &HFF, &HFF, &HFF, &HFF}, Enumerable.Range(4, 8).Select(Function(c) ReadData(123, c)))
    End Sub
End Class
