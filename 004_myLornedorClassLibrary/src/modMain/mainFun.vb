Namespace modMain
    ''' <summary>
    ''' Unit conversions between millimetres and inches (1 inch = 25.4 mm).
    ''' </summary>
    Public Module mainFun

        ''' <summary>
        ''' mm to inch, rounded to digits decimals. Math.Round rounds halves to even. Without
        ''' digits the full value is kept (15 is the most Math.Round takes).
        ''' </summary>
        ''' <param name="mm">a length in mm</param>
        ''' <param name="digits">decimals to keep, 0 to 15</param>
        Public Function CInch(ByVal mm As Double, Optional ByVal digits As Integer = 15) As Double
            Return Math.Round(mm / 25.4, digits)
        End Function

        ''' <summary>
        ''' inch to mm, rounded to digits decimals. For example CMm(0.5, 2) gives 12.7.
        ''' </summary>
        ''' <param name="inch">a length in inches</param>
        ''' <param name="digits">decimals to keep, 0 to 15</param>
        Public Function CMm(ByVal inch As Double, Optional ByVal digits As Integer = 15) As Double
            Return Math.Round(inch * 25.4, digits)
        End Function

    End Module
End Namespace
