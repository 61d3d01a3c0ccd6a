Partial Public Class OSRessources

    ''' <summary>
    ''' Loads system icons from shell32.dll by index, using the SystemIconConstants values directly
    ''' as icon indices. SharedFolder is built according to the Windows version.
    ''' </summary>
    Private Class WindowsRessources

#Region "API Calls"

        ''' <summary>
        ''' The ANSI form, so the file name is passed as an ANSI string; the result is an icon
        ''' handle.
        ''' </summary>
        Private Declare Function ExtractIcon Lib "shell32.dll" Alias "ExtractIconA" (ByVal hInst As IntPtr, ByVal lpszExeFileName As String, ByVal nIconIndex As Integer) As IntPtr

#End Region

#Region "Public Methods"

        Public Shared Function GetSystemIcon(ByVal ThisIcon As SystemIconConstants, ByRef Ico As System.Drawing.Icon, ByVal WinMainVer As Integer, ByVal WinSubVer As Integer) As Boolean
            If ThisIcon = SystemIconConstants.SharedFolder Then
                ' SharedFolder returns True without the handle check below.
                Ico = CreateSharedFolder(WinMainVer, WinSubVer)
                Return True
            End If

            ' ExtractIcon answers 0 when there is no such icon, 1 when the file has none
            Dim hIcon As IntPtr = ExtractShellIcon(ThisIcon)
            If hIcon.ToInt64 <= 1 Then Return False
            Ico = System.Drawing.Icon.FromHandle(hIcon)
            Return True
        End Function

#End Region

#Region "Private Methods"

        Private Shared Function CreateSharedFolder(ByVal WinMainVer As Integer, ByVal WinSubVer As Integer) As System.Drawing.Icon
            ' shell32 has its own shared folder icon since Windows XP (5.1); before, the hand is put onto the folder
            If WinMainVer > 5 OrElse (WinMainVer = 5 AndAlso WinSubVer >= 1) Then
                Return System.Drawing.Icon.FromHandle(ExtractShellIcon(SystemIconConstants.SharedFolder))
            Else
                Return GfxRoutines.MergeIcons(System.Drawing.Icon.FromHandle(ExtractShellIcon(SystemIconConstants.FolderClosed)), _
                                              System.Drawing.Icon.FromHandle(ExtractShellIcon(SystemIconConstants.Share)))
            End If
        End Function

        Private Shared Function ExtractShellIcon(ByVal Index As Integer) As IntPtr
            ' The enum value becomes the icon index in shell32.dll, and the module of this class
            ' supplies the instance handle.
            Return ExtractIcon(Runtime.InteropServices.Marshal.GetHINSTANCE(GetType(WindowsRessources).Module), "shell32.dll", Index)
        End Function

#End Region

    End Class

End Class
