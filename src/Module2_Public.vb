Option Explicit On
Module Module2_Public
    ''' <summary>
    ''' The radio's memory image, 12 bytes a row: row 5 + i is channel i, row 123 the password and
    ''' row 125 the settings. Columns 4 to 11 are each row's 8 data bytes.
    ''' </summary>
    Public ReadData(125, 11) As Byte
    ' The range of the band picked in ComboBox1, in MHz, and the number of bands.
    Public RXFQMin As Single
    Public RXFQMax As Single
    Public Com1Max As Integer
    Public LangFlag As Boolean = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "zh"

    ''' <summary>A digital code: num in octal, three digits with leading zeros.</summary>
    Public Function TenToEight(ByVal num As Integer) As String
        Return Oct(num).PadLeft(3, "0"c)
    End Function

    ''' <summary>The byte stored for one password character: its character code.</summary>
    Public Function MCodeWRITE(ByVal c As String) As Byte
        Return Asc(c)
    End Function
End Module
