' Reports which Windows family and release the process runs on as a small numeric code.
' GetOSVERSIONINFO builds an OSVERSIONINFO record by parsing My.Computer.Info rather than calling
' the Win32 version API. GetOSType and GetExactOSType then walk that record through nested Select
' Case blocks on platform id, then major and minor version. GetExactOSType also reads the low 16
' bits of the build number through GetLoWord to split some 9x releases further. IsNT reduces the
' GetOSType code to a Boolean, so the two must keep the same numbering.
Option Strict Off
Option Explicit On

Module modGetOSType
    ''' <summary>
    ''' Only GetOSVERSIONINFO fills this record, and szCSDVersion is never given a value there.
    ''' </summary>
    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <VBFixedString(128)> Public szCSDVersion() As Char
    End Structure

    ' OSVERSIONINFO dwPlatformId defines:
    Private Const VER_PLATFORM_WIN32s As Short = 0
    Private Const VER_PLATFORM_WIN32_WINDOWS As Short = 1
    Private Const VER_PLATFORM_WIN32_NT As Short = 2
    Private Const VER_PLATFORM_WIN32_CE As Short = 3
    ''' <summary>
    ''' Copies Length raw bytes from an Integer into a Short; GetLoWord passes 2, so on
    ''' little-endian Windows this takes the low 16 bits.
    ''' </summary>
    Private Declare Sub CopyMemoryIS Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Short, ByRef Source As Integer, ByVal Length As Integer)

    ''' <summary>
    ''' No other platform id can reach the Select, because GetOSVERSIONINFO maps unknown platform
    ''' names to the 9x id. Example: OSVersion "10.0.19045.0" on Win32NT gives major 10, which falls
    ''' to the inner Case Else and returns 12.
    ''' </summary>
    Public Function GetOSType() As Short
        Dim osinfo As OSVERSIONINFO = GetOSVERSIONINFO()
        With osinfo
            Select Case .dwPlatformId
                Case VER_PLATFORM_WIN32_CE : Return 0
                Case VER_PLATFORM_WIN32s : Return 3
                Case VER_PLATFORM_WIN32_WINDOWS
                    If .dwMinorVersion = 0 Then   'Win95
                        Return 4
                    ElseIf .dwMinorVersion > 10 Then  'WinMe
                        Return 7
                    Else  'Win98
                        Return 5
                    End If
                Case VER_PLATFORM_WIN32_NT
                    Select Case .dwMajorVersion
                        Case 3 : Return 1  'NT3.5
                        Case 4 : Return 2  'NT4
                        Case 5
                            Select Case .dwMinorVersion
                                Case 0 : Return 6  'win2k
                                Case 1 : Return 8  'WinXP
                                Case Else : Return 9  'unknown NT5 version
                            End Select
                        Case 6
                            Select Case .dwMinorVersion
                                Case 0 : Return 10  'WinVista
                                Case 1 : Return 11 'Windows 7
                                Case Else : Return 12 'unknown NT6 version
                            End Select
                        Case Else : Return 12 'unknown NT version
                    End Select
            End Select
        End With
        Return 4   ' unreachable, satisfy compiler
    End Function

    ''' <summary>
    ''' NT and CE codes match GetOSType, but 9x releases are split by the low word of the build
    ''' number. A minor-0 build other than 950 gives 14, build 2222 gives 15, and a non-zero-minor
    ''' build matching none of the three cases leaves the Select and reaches the closing Return 4.
    ''' </summary>
    Public Function GetExactOSType() As Short
        Dim osinfo As OSVERSIONINFO = GetOSVERSIONINFO()

        Select Case osinfo.dwPlatformId
            Case VER_PLATFORM_WIN32_CE : Return 0
            Case VER_PLATFORM_WIN32s : Return 3
            Case VER_PLATFORM_WIN32_WINDOWS 'Win95/98/Me
                If osinfo.dwMinorVersion = 0 Then   'Win95
                    If GetLoWord(osinfo.dwBuildNumber) = 950 Then    'version
                        Return 4
                    Else
                        Return 14
                    End If
                Else 'not Win95
                    Select Case GetLoWord(osinfo.dwBuildNumber)
                        Case 1998 : Return 5  'Win98
                        Case 2222 : Return 15  'Win98 SE
                        Case 3000 : Return 7  'WinMe
                    End Select
                End If
            Case VER_PLATFORM_WIN32_NT
                Select Case osinfo.dwMajorVersion
                    Case 3 : Return 1  'NT3.5
                    Case 4 : Return 2  'NT4
                    Case 5
                        Select Case osinfo.dwMinorVersion
                            Case 0 : Return 6  'win2k
                            Case 1 : Return 8  'WinXP
                            Case Else : Return 9  'unknown NT5 version
                        End Select
                    Case 6
                        If osinfo.dwMinorVersion = 0 Then
                            Return 10
                        ElseIf osinfo.dwMinorVersion = 1 Then
                            Return 11
                        Else
                            Return 12
                        End If
                    Case Else : Return 12 'unknown NT version
                End Select
        End Select
        Return 4
    End Function

    ''' <summary>
    ''' Codes 0, 1, 2, 6 and anything from 8 up count as True; 3, 4, 5 and 7 do not. Example: a code
    ''' of 5 gives False, while 10 gives True.
    ''' </summary>
    Public Function IsNT() As Boolean
        Select Case GetOSType()
            Case 0, 1, 2, 6, Is >= 8 : Return True
            Case Else : Return False
        End Select
    End Function

    ''' <summary>
    ''' ByRef lets CopyMemoryIS read the caller's Integer in place, with the function's own return
    ''' value as the destination. Example: 65537 (&amp;H00010001) yields 1.
    ''' </summary>
    Private Function GetLoWord(ByRef LongIn As Integer) As Short
        CopyMemoryIS(GetLoWord, LongIn, 2)
    End Function

    Private Function GetOSVERSIONINFO() As OSVERSIONINFO
        Dim result As OSVERSIONINFO
        With result
            .dwOSVersionInfoSize = Len(result)
            Dim ver As String = My.Computer.Info.OSVersion
            ' Any platform name other than the three listed is treated as Windows 9x.
            Select Case My.Computer.Info.OSPlatform
                Case "Win32NT" : .dwPlatformId = VER_PLATFORM_WIN32_NT
                Case "Win32s" : .dwPlatformId = VER_PLATFORM_WIN32s
                Case "Win32CE" : .dwPlatformId = VER_PLATFORM_WIN32_CE
                Case Else : .dwPlatformId = VER_PLATFORM_WIN32_WINDOWS
            End Select
            ' Each pass takes the text before the next dot and keeps the rest for the following
            ' pass, so "6.1.7601.0" gives major 6, minor 1 and build 7601.
            Dim p As Integer = InStr(ver, ".", CompareMethod.Binary)
            .dwMajorVersion = CInt(Left(ver, p - 1))
            ver = Mid(ver, p + 1)
            p = InStr(ver, ".", CompareMethod.Binary)
            .dwMinorVersion = CInt(Left(ver, p - 1))
            ver = Mid(ver, p + 1)
            p = InStr(ver, ".", CompareMethod.Binary)
            .dwBuildNumber = CInt(Left(ver, p - 1))
        End With
        Return result
    End Function
End Module
