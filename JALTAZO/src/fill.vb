Imports System.ComponentModel

''' <summary>
''' Marked non-CLS-compliant, so the compiler does not check these public signatures for compliance,
''' and some .NET languages may not be able to call every member.
''' </summary>
<CLSCompliant(False)> _
Public Class Fill

    ''' <summary>
    ''' The shared constructor runs once, before the first use of any shared member of Fill, so the
    ''' license information is read before any fill. If it throws, the exception surfaces as a
    ''' TypeInitializationException, and Fill stays unusable for the rest of the AppDomain.
    ''' </summary>
    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

    ''' <summary>
    ''' Only the LANDERA variants offer IncludeItemData. StartFromCurrentPosition refers to the
    ''' recordset's current record, which is why rs is passed by reference together with its cursor
    ''' state.
    ''' </summary>
    <Description("Fills a HKComboBox with data from an ADODB.Recordset")> _
    Public Shared Sub HKComboBox(ByRef cmb As HKComboBox, ByRef rs As ADODB.Recordset, _
    Optional ByVal Clear As Boolean = False, Optional ByVal IncludeItemData As Boolean = False, _
    Optional ByVal NoDoubleEntries As Boolean = False, Optional ByVal StartFromCurrentPosition As Boolean = False)
        HKcontrols(cmb, rs, Clear, IncludeItemData, NoDoubleEntries, StartFromCurrentPosition)
    End Sub

    <Description("Fills a HKListBox with data from an ADODB.Recordset")> _
    Public Shared Sub HKListBox(ByRef lst As HKListBox, ByRef rs As ADODB.Recordset, _
    Optional ByVal Clear As Boolean = False, Optional ByVal IncludeItemData As Boolean = False, _
    Optional ByVal NoDoubleEntries As Boolean = False, Optional ByVal StartFromCurrentPosition As Boolean = False)
        HKcontrols(lst, rs, Clear, IncludeItemData, NoDoubleEntries, StartFromCurrentPosition)
    End Sub

    ''' <summary>
    ''' Typed as Object so one routine can take either LANDERA control.
    ''' </summary>
    Private Shared Sub HKcontrols(ByRef ThisControl As Object, ByRef rs As ADODB.Recordset, _
    ByVal Clear As Boolean, ByVal IncludeItemData As Boolean, _
    ByVal NoDoubleEntries As Boolean, ByVal StartFromCurrentPosition As Boolean)
        ' The first field is the text (a Null an empty one), the second the ItemData. ItemData is
        ' named, as the list box has overloads with a check state or Checked in second place.
        Dim Text As String
        If Clear Then ThisControl.Clear()
        If Not StartFromCurrentPosition AndAlso Not (rs.BOF AndAlso rs.EOF) Then rs.MoveFirst()
        Do Until rs.EOF
            Text = rs.Fields(0).Value & ""
            If Not NoDoubleEntries OrElse ThisControl.FindStringExact(Text) = -1 Then
                If IncludeItemData Then
                    ThisControl.AddItem(Text, ItemData:=CInt(rs.Fields(1).Value))
                Else
                    ThisControl.AddItem(Text)
                End If
            End If
            rs.MoveNext()
        Loop
    End Sub

    <Description("Fills a ComboBox with data from an ADODB.Recordset")> _
    Public Shared Sub MSComboBox(ByRef cmb As ComboBox, ByRef rs As ADODB.Recordset, _
        Optional ByVal Clear As Boolean = False, _
        Optional ByVal NoDoubleEntries As Boolean = False, _
        Optional ByVal StartFromCurrentPosition As Boolean = False)
        MScontrols(cmb, rs, Clear, NoDoubleEntries, StartFromCurrentPosition)
    End Sub

    <Description("Fills a ListBox with data from an ADODB.Recordset")> _
    Public Shared Sub MSListBox(ByRef lst As ListBox, ByRef rs As ADODB.Recordset, _
        Optional ByVal Clear As Boolean = False, _
        Optional ByVal NoDoubleEntries As Boolean = False, _
        Optional ByVal StartFromCurrentPosition As Boolean = False)
        MScontrols(lst, rs, Clear, NoDoubleEntries, StartFromCurrentPosition)
    End Sub

    <Description("Fills a CheckedListBox with data from an ADODB.Recordset")> _
    Public Shared Sub MSCheckedListBox(ByRef lst As CheckedListBox, ByRef rs As ADODB.Recordset, _
        Optional ByVal Clear As Boolean = False, _
        Optional ByVal NoDoubleEntries As Boolean = False, _
        Optional ByVal StartFromCurrentPosition As Boolean = False)
        MScontrols(lst, rs, Clear, NoDoubleEntries, StartFromCurrentPosition)
    End Sub

    ''' <summary>
    ''' Typed as Object so one routine can take a ComboBox, ListBox or CheckedListBox.
    ''' </summary>
    Private Shared Sub MScontrols(ByRef ThisControl As Object, ByRef rs As ADODB.Recordset, _
        ByVal Clear As Boolean, _
        ByVal NoDoubleEntries As Boolean, ByVal StartFromCurrentPosition As Boolean)
        ' The first field is the text, a Null an empty one.
        Dim Text As String
        If Clear Then ThisControl.Items.Clear()
        If Not StartFromCurrentPosition AndAlso Not (rs.BOF AndAlso rs.EOF) Then rs.MoveFirst()
        Do Until rs.EOF
            Text = rs.Fields(0).Value & ""
            If Not NoDoubleEntries OrElse ThisControl.FindStringExact(Text) = -1 Then
                ThisControl.Items.Add(Text)
            End If
            rs.MoveNext()
        Loop
    End Sub

End Class
