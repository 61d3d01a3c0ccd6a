' Picks a system icon by its SystemIconConstants value and returns it through the ByRef Ico
' argument, with a Boolean reporting success. On a Win32NT platform, unless UseNonWindowsIcons is
' True, the request goes to WindowsRessources along with the OS major and minor version; otherwise
' OtherOSRessources answers, which maps only Application, QuestionMark, Forbidden and UserSecurity
' to framework SystemIcons and returns False for every other value. The enum numbers have gaps, so
' values cannot be stepped through by adding one. The license information is read once, before
' first use.
Partial Public Class OSRessources

#Region "Declarations"

    Public Enum SystemIconConstants As Integer
        Undefined = 1
        WordpadDocument = 2
        Application = 3
        FolderClosed = 4
        FolderOpen = 5
        FloppyDrive = 6
        ExternalDrive = 7
        HardDrive = 8
        NetworkDrive = 9
        NetworkDriveDisconnected = 10
        CDDrive = 11
        RamDrive = 12
        World = 13
        WorldMouse = 14
        MyComputer = 15
        Printer = 16
        Network = 18
        DocumentsStartMenu = 20
        ControlPanel = 21
        Search = 22
        QuestionMark = 23
        SwitchOff = 27
        Share = 28
        Link = 29
        TrashcanEmpty = 31
        TrashcanFull = 32
        Desktop = 34
        AdminTools = 35
        Favorites = 43
        Logoff = 44
        SearchFolder = 45
        Lock = 47
        DriveUnknown = 53
        Documents = 54
        SearchFile = 55
        NetworkPrinter = 60
        Keys = 104
        Forbidden = 109
        UserSecurity = 111
        Documents2 = 114
        MyDocuments = 126
        Camera = 139
        DisplaySettings = 141
        NetworkSettings = 148
        SharedFolder = 158
        Users = 160
        InstallSoftware = 162
        Scanner = 201
    End Enum

#End Region

#Region "Constructors"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    Public Shared Function GetSystemIcon(ByVal ThisIcon As SystemIconConstants, ByRef Ico As System.Drawing.Icon, Optional ByVal UseNonWindowsIcons As Boolean = False) As Boolean
        If Not UseNonWindowsIcons AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Return WindowsRessources.GetSystemIcon(ThisIcon, Ico, Environment.OSVersion.Version.Major, Environment.OSVersion.Version.Minor)
        Else
            Return OtherOSRessources.GetSystemIcon(ThisIcon, Ico)
        End If
    End Function

#End Region

End Class
