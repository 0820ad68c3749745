Namespace modMain
    ''' <summary>
    ''' Unit conversions between millimetres and inches (1 inch = 25.4 mm).
    ''' </summary>
    Public Module mainFun

        ''' <summary>
        ''' mm to inch, rounded to digits decimals (Math.Round: halves to even). Without digits the
        ''' value is not rounded.
        ''' </summary>
        ''' <param name="mm">a length in mm</param>
        ''' <param name="digits">decimals to keep, 0 to 15</param>
        Public Function CInch(ByVal mm As Double, Optional ByVal digits As Integer = -1) As Double
            If digits < 0 Then Return mm / 25.4
            Return Math.Round(mm / 25.4, digits)
        End Function

        ''' <summary>
        ''' inch to mm, rounded to digits decimals. For example CMm(0.5, 2) gives 12.7.
        ''' </summary>
        ''' <param name="inch">a length in inches</param>
        ''' <param name="digits">decimals to keep, 0 to 15</param>
        Public Function CMm(ByVal inch As Double, Optional ByVal digits As Integer = -1) As Double
            If digits < 0 Then Return inch * 25.4
            Return Math.Round(inch * 25.4, digits)
        End Function

    End Module
End Namespace
