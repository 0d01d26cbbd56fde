' Converts between the raw ReadData byte table and the Form1 screen. ReadToLoad decodes each
' channel record into the DGV grid and the record at row 125 into the global option controls.
' WRITEMIMA encodes the password text boxes into record 123. Both rely on the shared ReadData
' array. ReadBeginL is raised only while the grid loop in ReadToLoad runs.
Option Explicit On
Module Module1_Read_Write
    Public MIMACLEAR As Boolean = False
    Public ReadBeginL As Boolean = False
    ''' <summary>
    ''' Returns at least two hex digits. For example, 10 becomes "0A" and 171 becomes "AB". This
    ''' keeps concatenated bytes aligned at two characters each.
    ''' </summary>
    Public Function NUMtoHEX(ByVal num As Integer) As String
        If num < 16 Then
            Return Replace("0" & Hex(num), " ", "")
        Else
            Return Replace(Hex(num), " ", "")
        End If
    End Function

    ''' <summary>
    ''' Channel i of the grid comes from ReadData row i+5. Bytes 4 to 7 hold the frequency, byte 10
    ''' holds flag bits, and bytes 8 and 9 hold the second code.
    ''' </summary>
    Public Sub ReadToLoad()
        Dim i As Integer
        Dim ch As String
        Dim mrx As String
        Dim mhz As Single
        ' ComboBox14 is rebuilt so that it lists only the channels that decode to a frequency,
        ' plus "OFF".
        Form1.ComboBox14.Items.Clear()
        Form1.ComboBox14.Items.Add("OFF")
        ReadBeginL = True
        For i = 0 To Form1.DGV.Rows.Count - 1
            ' Bytes are joined from high (7) to low (4), and the hex digits are then read as
            ' decimal digits. For example, bytes 01 46 52 50 give "01465250", which is 1465250,
            ' divided by 100000 is 14.65250, shown as "014.65250".
            ch = NUMtoHEX(ReadData(i + 5, 7)) & NUMtoHEX(ReadData(i + 5, 6)) & NUMtoHEX(ReadData(i + 5, 5)) & NUMtoHEX(ReadData(i + 5, 4))
            ' Bit &H2 of byte 10 set selects the plain path. With it clear, the frequency is still
            ' decoded but the second code is labelled encrypted.
            If Not (ReadData(i + 5, 10) And &H2) \ &H2 = 0 Then
                If ch = "FFFFFFFF" Then
                    Form1.DGV.Item(1, i).Value = Nothing
                Else

                    Form1.ComboBox14.Items.Add(i + 1)
                    mhz = Val(ch) / 100000
                    ' Out of range steps ComboBox1 through its first Com1Max entries. The check
                    ' re-reads RXFQMin and RXFQMax after each selection and stops at the first
                    ' entry whose range holds the frequency.
                    If RXFQMin < mhz And mhz < RXFQMax Then
                    Else
                        For x = 0 To Com1Max - 1
                            Form1.ComboBox1.SelectedIndex = x
                            If RXFQMin < Val(ch) / 100000 And Val(ch) / 100000 < RXFQMax Then
                                Exit For
                            End If
                        Next
                    End If

                    Form1.DGV.Item(1, i).Value = Format(Val(ch) / 100000, "000.00000")
                End If
            Else
                ' On this path an all-zero record also counts as empty.
                If ch = "FFFFFFFF" Or ch = "00000000" Then
                    Form1.DGV.Item(1, i).Value = Nothing
                Else
                    ' CInt fails on digits it cannot parse. The channel is then blanked in the
                    ' grid and in ReadData, and Continue For skips its flag columns.
                    Try
                        Form1.DGV.Item(1, i).Value = Format(CInt(ch) / 100000, "000.00000")
                        Form1.ComboBox14.Items.Add(i + 1)
                    Catch
                        Form1.DGV.Item(1, i).Value = ""
                        ReadData(i + 1 + 4, 4) = &HFF
                        ReadData(i + 1 + 4, 5) = &HFF
                        ReadData(i + 1 + 4, 6) = &HFF
                        ReadData(i + 1 + 4, 7) = &HFF
                        Continue For
                    End Try
                End If

            End If
            'mrx-------------------------------------------



            If Form1.DGV.Item(1, i).Value <> Nothing Then
                If Not (ReadData(i + 1 + 4, 10) And &H2) \ &H2 = 0 Then
                    ' Byte 9 is the high byte. The first hex digit picks the format: "0" or other
                    ' digits give tenths (for example, "0885" gives 88.5), while "8" and "C" wrap
                    ' the low twelve bits passed through TenToEight in "D…N" or "D…I".
                    mrx = NUMtoHEX(ReadData(i + 1 + 4, 9)) & NUMtoHEX(ReadData(i + 1 + 4, 8))
                    If mrx = "FFFF" Then
                        Form1.DGV.Item(2, i).Value = "OFF"
                    Else
                        If Left(mrx, 1) = "0" Then
                            mrx = Format(Val(mrx) / 10, "0.0")
                        ElseIf Left(mrx, 1) = "8" Then
                            mrx = Replace("D" & TenToEight(CInt(Val("&H" & Mid(mrx, 2, 3)))) & "N", " ", "")
                        ElseIf Left(mrx, 1) = "C" Then
                            mrx = Replace("D" & TenToEight(CInt(Val("&H" & Mid(mrx, 2, 3)))) & "I", " ", "")
                        Else
                            mrx = Format(Val(mrx) / 10, "0.0")
                        End If
                        Form1.DGV.Item(2, i).Value = mrx
                    End If

                Else
                    If LangFlag Then 'CHN
                        Form1.DGV.Item(2, i).Value = "加密"
                    Else 'ENG
                        Form1.DGV.Item(2, i).Value = "Encrypted"
                    End If

                End If
                ' Each flag bit of byte 10 becomes 0 or 1 and picks the first or second item of
                ' that column's list. Bit &H2 also feeds column 12.
                Form1.DGV.Item(5, i).Value = Form1.Column6.Items.Item((ReadData(i + 1 + 4, 10) And &H10) \ &H10)
                Form1.DGV.Item(6, i).Value = Form1.Column7.Items.Item((ReadData(i + 1 + 4, 10) And &H8) \ &H8)
                Form1.DGV.Item(7, i).Value = Form1.Column8.Items.Item((ReadData(i + 1 + 4, 10) And &H4) \ &H4)
                Form1.DGV.Item(8, i).Value = Form1.Column9.Items.Item((ReadData(i + 1 + 4, 10) And &H1) \ &H1)
                Form1.DGV.Item(9, i).Value = Form1.Column10.Items.Item((ReadData(i + 1 + 4, 10) And &H20) \ &H20)
                Form1.DGV.Item(10, i).Value = Form1.Column11.Items.Item((ReadData(i + 1 + 4, 10) And &H40) \ &H40)
                Form1.DGV.Item(11, i).Value = Form1.Column12.Items.Item((ReadData(i + 1 + 4, 10) And &H80) \ &H80)
                Form1.DGV.Item(12, i).Value = Form1.Column13.Items.Item((ReadData(i + 1 + 4, 10) And &H2) \ &H2)
                ' Once a channel is loaded, the frequency and column 6 cells are greyed and locked
                ' against editing.
                Form1.DGV.Rows(i).Cells(0).Style.BackColor = Color.Gray
                Form1.DGV.Rows(i).Cells(1).Style.BackColor = Color.Gray
                Form1.DGV.Rows(i).Cells(6).Style.BackColor = Color.Gray
                Form1.DGV.Item(1, i).ReadOnly = True
                Form1.DGV.Item(6, i).ReadOnly = True

            End If
        Next
        ReadBeginL = False
        With Form1
            ' Row 125 holds global settings. A masked nonzero byte converts to True.
            .CheckBox1.Checked = (ReadData(125, 4) And &H2)
            .CheckBox2.Checked = (ReadData(125, 4) And &H1)
            Try
                .ComboBox8.SelectedIndex = 0
            Catch
                .ComboBox8.SelectedIndex = 0
            End Try


            ' Each Try falls back to index 0 when the stored byte is out of range for its combo
            ' box.
            Try
                .ComboBox7.SelectedIndex = (ReadData(125, 4) And &H40) \ &H40
            Catch
                .ComboBox7.SelectedIndex = 0
            End Try

            Try
                .ComboBox2.SelectedIndex = ReadData(125, 5)
            Catch
                .ComboBox2.SelectedIndex = 0
            End Try

            Try
                .ComboBox3.SelectedIndex = ReadData(125, 7)
            Catch
                .ComboBox3.SelectedIndex = 0
            End Try
            Try
                .ComboBox4.SelectedIndex = ReadData(125, 8)
            Catch
                .ComboBox4.SelectedIndex = 0
            End Try

            Try
                .ComboBox5.SelectedIndex = ReadData(125, 11)
            Catch
                .ComboBox5.SelectedIndex = 0
            End Try

            Try
                .ComboBox12.SelectedIndex = ReadData(125, 6)
            Catch ex As Exception
                .ComboBox12.SelectedIndex = 0
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Fills record 123, bytes 4 to 11, with one MCodeWRITE code per character, padding unused
    ''' bytes with &amp;HFF. For example, "1234" fills bytes 4 to 7 and leaves 8 to 11 at &amp;HFF.
    ''' </summary>
    Public Sub WRITEMIMA()
        If Form1.TextBox2.Text = "" Then
            For i = 1 To Len(Form1.TextBox1.Text)
                ReadData(123, 3 + i) = MCodeWRITE(Mid(Form1.TextBox1.Text, i, 1))
            Next
            For i = Len(Form1.TextBox1.Text) + 1 To 8
                ReadData(123, 3 + i) = &HFF
            Next
        Else
            ' If both boxes match, all eight bytes are set to &HFF and MIMACLEAR is set. Otherwise
            ' TextBox2 is written and MIMACLEAR is cleared.
            If Form1.TextBox1.Text = Form1.TextBox2.Text Then
                For i = 1 To 8
                    ReadData(123, 3 + i) = &HFF
                Next
                MIMACLEAR = True
            Else
                MIMACLEAR = False
                For i = 1 To Len(Form1.TextBox2.Text)
                    ReadData(123, 3 + i) = MCodeWRITE(Mid(Form1.TextBox2.Text, i, 1))
                Next
                For i = Len(Form1.TextBox2.Text) + 1 To 8
                    ReadData(123, 3 + i) = &HFF
                Next
            End If

        End If

    End Sub
End Module
