
''' <summary>
''' String, array, colour and data routines of HKReport.
''' </summary>
Friend Module ReportRoutines

    ''' <summary>
    ''' The highest index of an array, or -1 when it has no elements or is Nothing.
    ''' </summary>
    Public Function GetArrayIndex(ByVal Arr As Array) As Integer
        If Arr Is Nothing Then Return -1
        Return Arr.Length - 1
    End Function

    ''' <summary>
    ''' 0 for a plain character, otherwise the position of the character in the format marks
    ''' "[]&lt;&gt;" (1 to 4), which end a text run.
    ''' </summary>
    Public Function CheckChar(ByVal ThisChar As String) As Integer
        Return InStr("[]<>", ThisChar)
    End Function

    ''' <summary>
    ''' The text of one field of a row of the first table (in its DefaultView order); a Null
    ''' gives an empty string.
    ''' </summary>
    Public Function DataGet(ByVal Data As DataSet, ByVal Row As Integer, ByVal FieldName As String, ByVal TrimValue As Boolean) As String
        Dim Value As Object = Data.Tables(0).DefaultView(Row)(FieldName)
        If IsDBNull(Value) OrElse Value Is Nothing Then Return ""
        If TrimValue Then Return Trim(CStr(Value))
        Return CStr(Value)
    End Function

    ''' <summary>
    ''' The size of a text in a font, measured on Grph or, when it is Nothing, on a screen
    ''' compatible bitmap.
    ''' </summary>
    Public Function MeasureString(ByVal Text As String, ByVal Fnt As Font, Optional ByVal Grph As Graphics = Nothing) As SizeF
        If Grph IsNot Nothing Then Return Grph.MeasureString(Text, Fnt)
        Using Bmp As New Bitmap(1, 1), G As Graphics = Graphics.FromImage(Bmp)
            Return G.MeasureString(Text, Fnt)
        End Using
    End Function

    ''' <summary>
    ''' Removes the spaces at the end of Text, and at its start too when AlsoLeading.
    ''' </summary>
    Public Function StringRemoveTerminatingSpace(ByVal Text As String, ByVal AlsoLeading As Boolean) As String
        If Text Is Nothing Then Return ""
        If AlsoLeading Then Return Text.Trim(" "c)
        Return Text.TrimEnd(" "c)
    End Function

    ''' <summary>
    ''' Removes the spaces at the end of Text and returns how it is to be wrapped: an empty text
    ''' needs no wrapping.
    ''' </summary>
    Public Function StringRemoveTerminatingSpace(ByRef Text As String, ByVal WordWrap As WordWrapConstants) As WordWrapConstants
        Text = StringRemoveTerminatingSpace(Text, False)
        If Text = "" Then Return WordWrapConstants.DoNotWrap
        Return WordWrap
    End Function

    ''' <summary>
    ''' Removes the quotes around a value and accepts a comma as decimal separator.
    ''' </summary>
    Public Function DoubleQuoteCheckWithCommaAllowed(ByVal Value As String) As String
        Dim Separator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Value = Trim(Value).Trim(""""c, "'"c)
        Return Value.Replace(",", Separator).Replace(".", Separator)
    End Function

    Public Function StringAddDoubleQuotes(ByVal Value As String) As String
        Return """" & Value & """"
    End Function

    ''' <summary>
    ''' Turns a style text such as "bold;italic" into a FontStyle.
    ''' </summary>
    Public Function StyleStringToFontStyle(ByVal Style As String) As FontStyle
        Dim Result As FontStyle = FontStyle.Regular
        For Each Part As String In LCase(Style).Replace("""", "").Split(";"c, ","c, " "c)
            Select Case Part
                Case "bold", "b" : Result = Result Or FontStyle.Bold
                Case "italic", "i" : Result = Result Or FontStyle.Italic
                Case "underline", "u" : Result = Result Or FontStyle.Underline
                Case "strikeout", "s" : Result = Result Or FontStyle.Strikeout
            End Select
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Turns an HTML colour ("#FF0000", "FF0000", "red") into a Color.
    ''' </summary>
    Public Function GetColorFromHtmlString(ByVal HtmlColor As String) As Color
        HtmlColor = Trim(HtmlColor).Trim(""""c, "'"c)
        If HtmlColor.Length = 6 AndAlso IsNumeric("&H" & HtmlColor) Then HtmlColor = "#" & HtmlColor
        Return ColorTranslator.FromHtml(HtmlColor)
    End Function

    ''' <summary>
    ''' Copies the rows of a recordset, from its current record on, into a DataTable with one
    ''' column for each field.
    ''' </summary>
    Public Function GetTableFromRecordset(ByVal Rs As ADODB.Recordset) As DataTable
        Dim Table As New DataTable
        Dim Values(Rs.Fields.Count - 1) As Object
        For I As Integer = 0 To Rs.Fields.Count - 1
            Table.Columns.Add(Rs.Fields(I).Name, GetType(Object))
        Next
        Do Until Rs.EOF
            For I As Integer = 0 To Rs.Fields.Count - 1
                Values(I) = Rs.Fields(I).Value
            Next
            Table.Rows.Add(Values)
            Rs.MoveNext()
        Loop
        Return Table
    End Function

    ''' <summary>
    ''' Removes the element at Index from each of the four arrays.
    ''' </summary>
    Public Sub MultiArrayRemove(Of T1, T2, T3, T4)(ByVal Index As Integer, ByRef Arr1() As T1, ByRef Arr2() As T2, ByRef Arr3() As T3, ByRef Arr4() As T4)
        ArrayRemove(Index, Arr1)
        ArrayRemove(Index, Arr2)
        ArrayRemove(Index, Arr3)
        ArrayRemove(Index, Arr4)
    End Sub

    Private Sub ArrayRemove(Of T)(ByVal Index As Integer, ByRef Arr() As T)
        Dim Items As New List(Of T)(Arr)
        Items.RemoveAt(Index)
        Arr = Items.ToArray
    End Sub

    ''' <summary>
    ''' Help handler of the print dialog: the report offers no help, so the request is dropped.
    ''' </summary>
    Public Sub NoHelp(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

End Module
