' A stand-in for the radio on its cable, which can't be had here: the radio's memory is the file
' radio.bin in the working folder, ReadData's rows one after another, 12 bytes a row.
Module Radio
    Const RadioFile As String = "radio.bin"

    ' Fills ReadData from the radio. A radio with no file yet reads as erased: every byte FF.
    Public Sub Read()
        Dim b() As Byte = If(IO.File.Exists(RadioFile), IO.File.ReadAllBytes(RadioFile), Enumerable.Repeat(CByte(&HFF), ReadData.Length).ToArray())
        Buffer.BlockCopy(b, 0, ReadData, 0, ReadData.Length)
    End Sub

    ' Stores ReadData in the radio.
    Public Sub Write()
        Dim b(ReadData.Length - 1) As Byte
        Buffer.BlockCopy(ReadData, 0, b, 0, b.Length)
        IO.File.WriteAllBytes(RadioFile, b)
    End Sub
End Module
