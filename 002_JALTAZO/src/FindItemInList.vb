Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class FindItemInList

#Region "Windows API/Global Declarations for :Finds and selects an entry in a combobox"

    <Description("Automatically selects an entry in the list.")> _
    Public Shared Sub AutoSelect(ByRef Cmb As System.Windows.Forms.ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    <Description("Automatically selects an entry in the list.")> _
    Public Shared Sub AutoSelect(ByRef Cmb As HKComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

    Private Shared Sub intAutoSelect(ByRef Cmb As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    End Sub

#End Region

#Region ":Finds and selects an entry in a combobox but has NO API calls"

    Private Shared Function GetItemAsString(ByRef ThisObject As Object, ByVal Index As Integer, ByVal ObjectUsesItems As Boolean) As String

        Return ""

    End Function


    <Description("Finds an entry in the list.")> _
    Public Shared Function Find(ByRef ThisObject As Object, ByVal SearchText As String, Optional ByRef Index As Integer = 0, Optional ByRef FoundText As String = "", Optional ByRef ItemData As Long = 0, Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, Optional ByVal PartialFindMethod As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean
        Return True
    End Function

    <Description("Finds entries in the list.")> _
    Public Shared Function FindAny(ByRef ThisObject As Object, ByVal SearchText As String, ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, Optional ByRef FoundItemdata As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, Optional ByVal PartialFindMethod As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean

        Return True

    End Function

    <Description("Finds an entry in the list with the defined ItemData.")> _
    Public Shared Function FindItemData(ByRef ThisObject As Object, ByVal SearchItemData As Long, Optional ByRef Index As Integer = 0, Optional ByRef FoundText As String = "", Optional ByVal SelectEntry As Boolean = False) As Boolean
        Return True
    End Function

    <Description("Finds an any entry in the list with the defined ItemData.")> _
    Public Shared Function FindAnyItemData(ByRef ThisObject As Object, ByVal SearchItemData As Long, ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False) As Boolean
        Return True
    End Function

#End Region

End Class
