' Stand-in for the Windows Script Host object model (IWshRuntimeLibrary, a COM library). Only the
' members the program calls: CreateShortcut writes a real Shell Link (.lnk) file on Save, and
' SpecialFolders answers this machine's folders.
Imports System.IO
Imports System.Text

Namespace Global.IWshRuntimeLibrary

    Public Enum WshWindowStyle
        WshNormalFocus = 1
    End Enum

    Public Interface IWshCollection
        Function Item(ByRef Index As Object) As Object
    End Interface

    Public Interface IWshShell_Class
        ReadOnly Property SpecialFolders As IWshCollection
        Function CreateShortcut(ByVal PathLink As String) As Object
    End Interface

    Public Interface WshShell
        Inherits IWshShell_Class
    End Interface

    Public Interface IWshShortcut_Class
        Property TargetPath As String
        Property Arguments As String
        Property Description As String
        Property WorkingDirectory As String
        Property IconLocation As String
        Property WindowStyle As Integer
        Sub Save()
    End Interface

    Public Class WshShellClass
        Implements WshShell

        Public ReadOnly Property SpecialFolders As IWshCollection Implements IWshShell_Class.SpecialFolders
            Get
                Return New WshSpecialFolders()
            End Get
        End Property

        Public Function CreateShortcut(ByVal PathLink As String) As Object Implements IWshShell_Class.CreateShortcut
            Return New WshShortcut(PathLink)
        End Function
    End Class

    Public Class IWshShell_ClassClass
        Inherits WshShellClass
    End Class

    Friend Class WshSpecialFolders
        Implements IWshCollection

        ' The folder of this machine for a Windows Script Host folder name, or "" where it has none.
        Public Function Item(ByRef Index As Object) As Object Implements IWshCollection.Item
            Dim Folder As Environment.SpecialFolder
            Select Case LCase(CStr(Index))
                Case "allusersdesktop" : Folder = Environment.SpecialFolder.CommonDesktopDirectory
                Case "allusersstartmenu" : Folder = Environment.SpecialFolder.CommonStartMenu
                Case "allusersprograms" : Folder = Environment.SpecialFolder.CommonPrograms
                Case "allusersstartup" : Folder = Environment.SpecialFolder.CommonStartup
                Case "desktop" : Folder = Environment.SpecialFolder.DesktopDirectory
                Case "nethood" : Folder = Environment.SpecialFolder.NetworkShortcuts
                Case "printhood" : Folder = Environment.SpecialFolder.PrinterShortcuts
                Case Else
                    ' Any other name is matched without regard to case against .NET folder names,
                    ' so names such as "Personal" resolve to a folder in this stub, whereas
                    ' Windows Script Host answers only its own folder names.
                    If Not [Enum].TryParse(CStr(Index), True, Folder) Then Return ""
            End Select
            Return Environment.GetFolderPath(Folder)
        End Function
    End Class

    Friend Class WshShortcut
        Implements IWshShortcut_Class

        Private ReadOnly LinkPath As String

        Public Sub New(ByVal PathLink As String)
            LinkPath = PathLink
        End Sub

        Public Property TargetPath As String = "" Implements IWshShortcut_Class.TargetPath
        Public Property Arguments As String = "" Implements IWshShortcut_Class.Arguments
        Public Property Description As String = "" Implements IWshShortcut_Class.Description
        Public Property WorkingDirectory As String = "" Implements IWshShortcut_Class.WorkingDirectory
        Public Property IconLocation As String = "" Implements IWshShortcut_Class.IconLocation
        Public Property WindowStyle As Integer = 1 Implements IWshShortcut_Class.WindowStyle

        ' Writes the link in the Shell Link binary format: header, LinkInfo with the target as local
        ' base path, then the Unicode strings that are set, then the terminal block.
        Public Sub Save() Implements IWshShortcut_Class.Save
            Dim Icon As String = IconLocation, IconIndex As Integer = 0
            Dim Comma As Integer = InStrRev(Icon, ",")
            If Comma > 0 AndAlso Integer.TryParse(Mid(Icon, Comma + 1), IconIndex) Then Icon = Left(Icon, Comma - 1)
            Dim Strings() As String = {Description, WorkingDirectory, Arguments, Icon}
            Dim StringFlags() As Integer = {&H4, &H10, &H20, &H40} ' HasName, HasWorkingDir, HasArguments, HasIconLocation
            Dim Flags As Integer = &H2 Or &H80 ' HasLinkInfo, IsUnicode
            For i As Integer = 0 To 3
                If Len(Strings(i)) Then Flags = Flags Or StringFlags(i)
            Next
            ' Unlike Windows Script Host, which reads the attributes, times and size from the
            ' target file, this stub writes zero attributes, zero times, a zero file size and a
            ' fixed-drive volume entry whatever the target is.
            Using Out As New BinaryWriter(File.Create(LinkPath))
                Out.Write(&H4C)
                Out.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
                Out.Write(Flags)
                Out.Write(0)            ' FileAttributes
                Out.Write(New Byte(23) {}) ' creation, access and write times
                Out.Write(0)            ' FileSize
                Out.Write(IconIndex)
                Out.Write(WindowStyle)  ' ShowCommand
                Out.Write(New Byte(11) {}) ' HotKey and reserved
                ' LinkInfo: a fixed-drive VolumeID with an empty label, then the target path.
                Dim Target() As Byte = Encoding.Default.GetBytes(TargetPath & vbNullChar)
                Dim VolumeId() As Byte = {&H11, 0, 0, 0, 3, 0, 0, 0, 0, 0, 0, 0, &H10, 0, 0, 0, 0}
                Out.Write(&H1C + VolumeId.Length + Target.Length + 1) ' LinkInfoSize
                Out.Write(&H1C)                                        ' LinkInfoHeaderSize
                Out.Write(1)                                           ' VolumeIDAndLocalBasePath
                Out.Write(&H1C)                                        ' VolumeIDOffset
                Out.Write(&H1C + VolumeId.Length)                      ' LocalBasePathOffset
                Out.Write(0)                                           ' CommonNetworkRelativeLinkOffset
                Out.Write(&H1C + VolumeId.Length + Target.Length)      ' CommonPathSuffixOffset
                Out.Write(VolumeId)
                Out.Write(Target)
                Out.Write(CByte(0))
                For i As Integer = 0 To 3
                    If Len(Strings(i)) Then
                        Out.Write(CShort(Strings(i).Length))
                        Out.Write(Encoding.Unicode.GetBytes(Strings(i)))
                    End If
                Next
                Out.Write(0) ' TerminalBlock
            End Using
        End Sub
    End Class

End Namespace
