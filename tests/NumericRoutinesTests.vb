''' <summary>
''' Checks the NumericRoutines conversions between hex, binary and Decimal text, together with their
''' validation, bitwise AND on binary strings, rounding to text, digit splitting with GetRest, and
''' two small helpers. Each fact calls shared functions directly and compares the results with
''' hand-worked values.
''' </summary>
Public Class NumericRoutinesTests

    <Fact>
    Public Sub Hex2DecimalTakesTheHexWithAmpersandH0xOrNothing()
        ' The same value is accepted with a "&H" prefix, a "0x" prefix or no prefix at all, and in
        ' either letter case.
        Assert.Equal(255D, NumericRoutines.Hex2Decimal("&HFF"))
        Assert.Equal(255D, NumericRoutines.Hex2Decimal("0xff"))
        Assert.Equal(255D, NumericRoutines.Hex2Decimal("FF"))
        Assert.Equal("FF", NumericRoutines.Decimal2Hex(255))
        Assert.Equal("1010", NumericRoutines.Hex2Bin("&HA"))
    End Sub

    <Fact>
    Public Sub BinaryConvertsToAndFromDecimalAndHex()
        Assert.Equal("1010", NumericRoutines.LongInt2Bin(10))
        Assert.Equal("0", NumericRoutines.Decimal2Bin(0))
        Assert.Equal(10D, NumericRoutines.Bin2Decimal("1010"))
        Assert.Equal("FF", NumericRoutines.Bin2Hex("11111111"))
        ' 2^70 - 1 does not fit in a Long, but in a Decimal.
        Assert.Equal(New String("1"c, 70), NumericRoutines.Decimal2Bin(NumericRoutines.Bin2Decimal(New String("1"c, 70))))
    End Sub

    <Fact>
    Public Sub InvalidBinaryOrHexTextIsRefused()
        Assert.True(NumericRoutines.IsValidBinary("0101"))
        Assert.False(NumericRoutines.IsValidBinary("102"))
        ' Empty text is not valid binary, and "&H" with no digits is not valid hex.
        Assert.False(NumericRoutines.IsValidBinary(""))
        Assert.True(NumericRoutines.IsValidHex("0x1f"))
        Assert.False(NumericRoutines.IsValidHex("&H1G"))
        Assert.False(NumericRoutines.IsValidHex("&H"))
        Assert.Throws(Of ArgumentException)(Function() NumericRoutines.Bin2Decimal("12"))
        Assert.Throws(Of ArgumentException)(Function() NumericRoutines.Hex2Decimal("XYZ"))
        Assert.Throws(Of ArgumentException)(Function() NumericRoutines.BinaryAND("10", "2"))
    End Sub

    <Fact>
    Public Sub BinaryANDKeepsOnlyThePlacesSetInBoth()
        Assert.Equal("1000", NumericRoutines.BinaryAND("1100", "1010"))
        ' The shorter operand is padded on the left with zeros, so "1" acts as "001" and the
        ' result keeps the length of the longer one.
        Assert.Equal("001", NumericRoutines.BinaryAND("111", "1"))
    End Sub

    <Fact>
    Public Sub HKRoundRoundsAFiveUpAndLeavesOutThePointForNoPlaces()
        Dim Point As String = Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        ' 1.105 rounds up to 1.11 and -1.105 to -1.11, a five rounding away from zero on either
        ' sign; the decimal separator follows the current culture.
        Assert.Equal("1" & Point & "11", NumericRoutines.HKRound(1.105, 2))
        Assert.Equal("1" & Point & "10", NumericRoutines.HKRound(1.104, 2))
        Assert.Equal("-1" & Point & "11", NumericRoutines.HKRound(-1.105, 2))
        ' With no places given, 2.5 becomes "3" with no separator.
        Assert.Equal("3", NumericRoutines.HKRound(2.5))
    End Sub

    <Fact>
    Public Sub GetRestDividesBy10WithoutDividerSoALoopGivesEachDigit()
        Dim Result As Long = 1234
        Dim Digits As String = ""
        For I As Integer = 1 To 4
            ' The divisor is left out and defaults to 10. Result is passed both as the number and
            ' as the ByRef quotient, so each call peels off the lowest digit: 1234 gives 4, 3, 2,
            ' 1 and ends at 0.
            Digits &= NumericRoutines.GetRest(Result, , Result)
        Next
        Assert.Equal("4321", Digits)
        Assert.Equal(0L, Result)
        ' 17 divided by 5 leaves 2 as the returned value and puts 3 into Result.
        Assert.Equal(2L, NumericRoutines.GetRest(17, 5, Result))
        Assert.Equal(3L, Result)
    End Sub

    <Fact>
    Public Sub CalculatePercentageAndValueEqualsEnumValue()
        ' 25 out of 200 is 12.5 percent.
        Assert.Equal(12.5F, NumericRoutines.CalculatePercentage(25, 200))
        ' 7 has the 4 bit set and 3 does not.
        Assert.True(NumericRoutines.ValueEqualsEnumValue(7, 4))
        Assert.False(NumericRoutines.ValueEqualsEnumValue(3, 4))
    End Sub

End Class
