' Replaces %NAME% environment references in a string with their values, using a 500-character
' Unicode buffer.
Option Strict On
Option Explicit On

Module modExpandEnvStrings


    ' Expands the environment variable strings (such as %TEMP%) in a path.
    Private Declare Unicode Function ExpandEnvironmentStrings Lib "kernel32" _
        Alias "ExpandEnvironmentStringsW" (ByVal lpSrc As String, _
        ByVal lpDst As String, ByVal nSize As Int32) As Int32

    Public Function ExpandEnvStrings(ByVal src As String) As String

        Dim DestString As String
        Dim NullPos As Integer

        DestString = New String(Char.MinValue, 500)
        src = Trim$(src)
        If Len(src) <> 0 Then
            ExpandEnvironmentStrings(src, DestString, _
                Len(DestString))
            ' Look for the string terminator
            NullPos = InStr(1, DestString, vbNullChar)
            ' Only a terminator found after position 1 yields a result, so an empty expansion or
            ' no null in the buffer returns Nothing.
            If NullPos > 1 And NullPos <= Len(DestString) Then Return Left$(DestString, NullPos - 1)
        End If

        Return Nothing

    End Function

End Module
