Public Class NumericRoutines

#Region "Declarations"
#End Region

#Region "Variables"
#End Region

#Region "Properties"
#End Region

#Region "Events"
#End Region

#Region "Constructors"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Converts a long integer to binary
    ''' </summary>
    <System.ComponentModel.Description("Converts a long integer to binary")> _
    Public Shared Function LongInt2Bin(ByVal Num As Long) As String
        Return Decimal2Bin(Num)
    End Function

    ''' <summary>
    ''' Returns the result and the rest from a division
    ''' </summary>
    ''' <param name="divisor">The number that will be divided.</param>
    ''' <param name="Divider">The number in which the divisor will be divided. You can omit it if you need the divisor only divided by 10.</param>
    ''' <param name="Result">This variable needs to be declared by the calling code. It will recieve the result of the division. If you need the rest only, you can omit this variable.</param>
    ''' <returns>A long integer, which will be the rest from the division.</returns>
    ''' <remarks>The most common use for this function is, that it returns the rest from a division. It can also be used for each digit of an integer, when the divisor and the divident of the function are the same. You just have to loop this function with your integer until the rest and the result of this function equals 0.</remarks>
    <System.ComponentModel.Description("Returns the result and the rest from a division")> _
    Public Shared Function GetRest(Optional ByVal divisor As Long = 0, Optional ByVal Divider As Long = 10, Optional ByRef Result As Long = 0) As Long
        'Test for Zero first, if the divisor equals zero, just return it.
        If divisor = 0 Then Return 0
        'Declare Variables
        Dim Rest As Long = 0
        Result = divisor \ Divider
        'The Rest is now the Divisor minus the (Result of the Divisor and the Divider multiplied by the Divider).
        Rest = divisor - (Result * Divider)
        'Return the Rest of the Division.
        Return Rest
    End Function

    ''' <summary>
    ''' Converts a binary into a decimal.
    ''' </summary>
    <System.ComponentModel.Description("Converts a binary into a decimal.")> _
    Public Shared Function Bin2Decimal(ByVal BinaryNumber As String) As Decimal
        If Not IsValidBinary(BinaryNumber) Then Throw New ArgumentException("""" & BinaryNumber & """ is not a valid binary.", "BinaryNumber")
        Return Text2Decimal(BinaryNumber, 2)
    End Function

    ''' <summary>
    ''' Converts a binary into hex
    ''' </summary>
    ''' <param name="BinaryNumber">The binary number as string</param>
    ''' <returns>The hex value as string</returns>
    ''' <remarks>Normally, a binary number is an unsigned integer. When you call the function with this in mind, it should function properly.</remarks>
    <System.ComponentModel.Description("Converts a binary into hex")> _
    Public Shared Function Bin2Hex(ByVal BinaryNumber As String) As String
        Return Decimal2Hex(Bin2Decimal(BinaryNumber))
    End Function

    ''' <summary>
    ''' Calculates percentages
    ''' </summary>
    <System.ComponentModel.Description("Calculates percentages")> _
    Public Shared Function CalculatePercentage(ByVal Value1 As Single, ByVal Value2 As Single) As Single
        'Returns how many percent of Value2 Value1 is.
        Return Value1 * 100 / Value2
    End Function

    ''' <summary>
    ''' Converts a hex into a decimal
    ''' </summary>
    ''' <remarks>Please note, that you can send the Hexadecimal value with or without leading Ampersand like for Visual Basic.
    ''' Also you can call it without leading "0x" (in VBScript), like in other languages. You don't need to mark a hexadecimal value in your code, when using this function.</remarks>
    <System.ComponentModel.Description("Converts a hex into a decimal")> _
    Public Shared Function Hex2Decimal(ByVal HexValue As String) As Decimal
        If Not IsValidHex(HexValue) Then Throw New ArgumentException("""" & HexValue & """ is not a valid hex.", "HexValue")
        Return Text2Decimal(WithoutHexMark(HexValue), 16)
    End Function

    ''' <summary>
    ''' Rounds a double and returns it as string
    ''' </summary>
    ''' <param name="NumberValue">The number that should be rounded.</param>
    ''' <param name="NumberOfDecimalPlaces">The amount of decimal places of the number, if the number should have decimal places. If the number has no decimal places, it will be returned without a decimal point.</param>
    ''' <returns>The rounded number, without a decimal point, if the amount of decimal places is equal to 0.</returns>
    ''' <remarks>This function doesn't use the normal round function of the .Net Framework. As with that function, many (in most cases most) numbers below 10 aren't rounded up by a value of 1 in the last place, but the number before that.
    ''' This unusual behavior is also visible in Excel. 1.105 to 2 digits returns 1.1.</remarks>
    <System.ComponentModel.Description("Rounds a double and returns it as string")> _
    Public Shared Function HKRound(ByVal NumberValue As Double, Optional ByVal NumberOfDecimalPlaces As Byte = 0) As String
        'A Decimal holds 1.105 as 1.105, where the Double holds 1.10499999...; a 5 in the next place rounds away from zero.
        Dim Factor As Decimal = CDec(10 ^ NumberOfDecimalPlaces)
        Dim Rounded As Decimal = Decimal.Truncate(CDec(NumberValue) * Factor + 0.5D * Math.Sign(NumberValue)) / Factor
        Return Rounded.ToString("F" & NumberOfDecimalPlaces)
    End Function

    Public Shared Function ValueEqualsEnumValue(ByVal Value As Long, ByVal ThisEnumValue As Long) As Boolean
        Return (Value And ThisEnumValue) = ThisEnumValue
    End Function

    ''' <summary>
    ''' Converts a decimal into hex
    ''' </summary>
    <System.ComponentModel.Description("Converts a decimal into hex")> _
    Public Shared Function Decimal2Hex(ByVal ThisNumber As Decimal) As String
        Return Decimal2Text(ThisNumber, 16)
    End Function

    ''' <summary>
    ''' Converts a decimal into binary
    ''' </summary>
    <System.ComponentModel.Description("Converts a decimal into binary")> _
    Public Shared Function Decimal2Bin(ByVal ThisNumber As Decimal) As String
        Return Decimal2Text(ThisNumber, 2)
    End Function

    ''' <summary>
    ''' Performes a binary AND with 2 binary strings
    ''' </summary>
    <System.ComponentModel.Description("Performes a binary AND with 2 binary strings")> _
    Public Shared Function BinaryAND(ByVal Binary1 As String, ByVal Binary2 As String) As String
        If Not IsValidBinary(Binary1) Then Throw New ArgumentException("""" & Binary1 & """ is not a valid binary.", "Binary1")
        If Not IsValidBinary(Binary2) Then Throw New ArgumentException("""" & Binary2 & """ is not a valid binary.", "Binary2")
        'Both get the same length, then each place is 1 only where it is 1 in both.
        Dim Length As Integer = Math.Max(Binary1.Length, Binary2.Length)
        Binary1 = Binary1.PadLeft(Length, "0"c)
        Binary2 = Binary2.PadLeft(Length, "0"c)
        Dim Result As String = ""
        For i As Integer = 0 To Length - 1
            Result &= If(Binary1(i) = "1"c AndAlso Binary2(i) = "1"c, "1", "0")
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Converts a HexValue into a binary.
    ''' </summary>
    <System.ComponentModel.Description("Converts a HexValue into a binary.")> _
    Public Shared Function Hex2Bin(ByVal HexValue As String) As String
        Return Decimal2Bin(Hex2Decimal(HexValue))
    End Function

    ''' <summary>
    ''' Checks if a string is a valid binary.
    ''' </summary>
    <System.ComponentModel.Description("Checks if a string is a valid binary.")> _
    Public Shared Function IsValidBinary(ByVal Binary As String) As Boolean
        Return IsValidNumber(Binary, 2)
    End Function

    ''' <summary>
    ''' Returns if a string is a valid hex string
    ''' </summary>
    <System.ComponentModel.Description("Returns if a string is a valid hex string")> _
    Public Shared Function IsValidHex(ByVal HexNumber As String) As Boolean
        'Like Hex2Decimal, it takes the hex with or without a leading "&H" or "0x".
        Return IsValidNumber(WithoutHexMark(HexNumber), 16)
    End Function

#End Region

#Region "Private Methods"

    Private Const DIGITS As String = "0123456789ABCDEF"

    ''' <summary>
    ''' Returns the hex without a leading "&amp;H" or "0x".
    ''' </summary>
    Private Shared Function WithoutHexMark(ByVal HexValue As String) As String
        If HexValue Is Nothing Then Return Nothing
        If HexValue.StartsWith("&H", StringComparison.OrdinalIgnoreCase) OrElse HexValue.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Return HexValue.Substring(2)
        Return HexValue
    End Function

    ''' <summary>
    ''' Returns if a string has at least one digit and only digits of the given base (2 or 16).
    ''' </summary>
    Private Shared Function IsValidNumber(ByVal Number As String, ByVal NumberBase As Integer) As Boolean
        If String.IsNullOrEmpty(Number) Then Return False
        For Each Digit As Char In Number
            If DIGITS.IndexOf(Char.ToUpperInvariant(Digit)) < 0 OrElse DIGITS.IndexOf(Char.ToUpperInvariant(Digit)) >= NumberBase Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns the digits of a number in the given base (2 or 16); the places after the decimal point are cut off.
    ''' </summary>
    Private Shared Function Decimal2Text(ByVal ThisNumber As Decimal, ByVal NumberBase As Integer) As String
        Dim Rest As Decimal = Math.Abs(Decimal.Truncate(ThisNumber))
        Dim Text As String = ""
        Do
            Text = DIGITS(CInt(Rest Mod NumberBase)) & Text
            Rest = Decimal.Truncate(Rest / NumberBase)
        Loop Until Rest = 0
        If ThisNumber <= -1 Then Text = "-" & Text
        Return Text
    End Function

    ''' <summary>
    ''' Returns the value of a checked number in the given base (2 or 16).
    ''' </summary>
    Private Shared Function Text2Decimal(ByVal Number As String, ByVal NumberBase As Integer) As Decimal
        Dim Value As Decimal = 0
        For Each Digit As Char In Number
            Value = Value * NumberBase + DIGITS.IndexOf(Char.ToUpperInvariant(Digit))
        Next
        Return Value
    End Function

#End Region
End Class
