''' <summary>
''' Filter setting for one file attribute: files with the bit set (True), without it (False),
''' or whatever the bit (Ignore).
''' </summary>
Public Enum ThreeStateConstants As Byte
    [False] = 0
    [True] = 1
    Ignore = 2
End Enum

''' <summary>
''' How file names are shown: as the file system gives them, lowercase, UPPERCASE or Natural case.
''' </summary>
Public Enum FileNameCaseConstants As Byte
    Normal = 0
    LowerCase = 1
    UpperCase = 2
    NaturalCase = 3
End Enum

''' <summary>
''' How a search text is compared with an entry: the whole text (None), or the entry starts with,
''' ends with or contains it.
''' </summary>
Public Enum PartialFindMethodConstants As Byte
    None = 0
    StartsWith = 1
    EndsWith = 2
    Contains = 3
End Enum

Public Enum HKVerticalAlignment As Byte
    Top = 0
    Center = 1
    Bottom = 2
End Enum

''' <summary>
''' Mirrors MsgBoxStyle: button sets, icon, default button, modality and help button.
''' </summary>
<Flags()> _
Public Enum HKMsgBoxStyle As Integer
    OKOnly = 0
    OKCancel = 1
    AbortRetryIgnore = 2
    YesNoCancel = 3
    YesNo = 4
    RetryCancel = 5
    Critical = 16
    Question = 32
    Exclamation = 48
    Information = 64
    DefaultButton1 = 0
    DefaultButton2 = 256
    DefaultButton3 = 512
    DefaultButton4 = 768
    ApplicationModal = 0
    SystemModal = 4096
    MsgBoxHelp = 16384
    MsgBoxSetForeground = 65536
    MsgBoxRight = 524288
    MsgBoxRtlReading = 1048576
End Enum

''' <summary>
''' The button of an HKMsgBox that the user pressed, counted from the left.
''' </summary>
Public Enum HKMsgBoxResult As Byte
    None = 0
    Button1 = 1
    Button2 = 2
    Button3 = 3
    Button4 = 4
End Enum

''' <summary>
''' What a report does with text wider than its column.
''' </summary>
Public Enum WordWrapConstants As Byte
    Cut = 0
    ThreeDots = 1
    WordWrap = 2
    DoNotWrap = 3
End Enum

Public Class HKdrive

    ''' <summary>
    ''' The kinds of drive, with the values of the Win32 drive types.
    ''' </summary>
    Public Enum DriveTypeConstants As Byte
        Unknown = 0
        NoRootDirectory = 1
        Removable = 2
        Fixed = 3
        Remote = 4
        CDRom = 5
        RamDisk = 6
    End Enum

End Class
