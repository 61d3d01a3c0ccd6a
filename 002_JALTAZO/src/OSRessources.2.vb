Partial Public Class OSRessources

    Private Class WindowsRessources

#Region "API Calls"

        Private Declare Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr

#End Region

#Region "Public Methods"

        Public Shared Function GetSystemIcon(ByVal ThisIcon As SystemIconConstants, ByRef Ico As System.Drawing.Icon, ByVal WinMainVer As Integer, ByVal WinSubVer As Integer) As Boolean

        End Function

#End Region

#Region "Private Methods"

        Private Shared Function CreateSharedFolder(ByVal WinMainVer As Integer, ByVal WinSubVer As Integer) As System.Drawing.Icon

        End Function

#End Region

    End Class

End Class
