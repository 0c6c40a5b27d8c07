' Wraps three kernel32 calls that report the Windows, system and current directories. Each one
' uses the same pattern: a preallocated string buffer and a returned character count.
Option Strict On

Module modGetWinSysCurDir

    '----------------------------------------------------------------------
    'GetWindowDirectory declaration
    '----------------------------------------------------------------------
    Declare Auto Function GetWindowsDirectory Lib "kernel32.dll" (ByVal sb As String, ByVal length As Integer) As Integer

    '----------------------------------------------------------------------
    'GetSystemDirectory declaration
    '----------------------------------------------------------------------
    Declare Auto Function GetSystemDirectory Lib "kernel32.dll" (ByVal sb As String, ByVal length As Integer) As Integer

    '----------------------------------------------------------------------
    'GetCurrentDirectory declaration
    '----------------------------------------------------------------------
    Declare Auto Function GetCurrentDirectory Lib "kernel32.dll" (ByVal length As Integer, ByVal sb As String) As Integer

    '----------------------------------------------------------------------
    'GetWindowsDir call
    '----------------------------------------------------------------------
    Public Function GetWindowsDir() As String

        ' A 260-character buffer of NULs is handed to the API, which writes the path into it
        ' through VB's ByVal String marshalling.
        Dim sb As String = New String(Chr(0), 260)

        Dim cnt As Integer = GetWindowsDirectory(sb, 260)

        ' The API returns the number of characters it wrote, so Left drops the trailing NULs; a
        ' return of 0 on failure gives an empty string.
        Return Left(sb, cnt)

    End Function

    '----------------------------------------------------------------------
    'GetSystemDir call
    '----------------------------------------------------------------------
    Public Function GetSystemDir() As String

        Dim sb As String = New String(Chr(0), 260)

        Dim cnt As Integer = GetSystemDirectory(sb, 260)

        Return Left(sb, cnt)

    End Function

    '----------------------------------------------------------------------
    'GetCurrentDir call
    '----------------------------------------------------------------------
    Public Function GetCurrentDir() As String

        Dim sb As String = New String(Chr(0), 260)

        ' GetCurrentDirectory takes the length before the buffer, the reverse of the two calls
        ' above.
        Dim cnt As Integer = GetCurrentDirectory(260, sb)

        Return Left(sb, cnt)

    End Function
End Module
