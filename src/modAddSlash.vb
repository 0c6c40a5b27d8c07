' Trims a path, then either adds one trailing backslash if it is missing or removes one if it is
' present.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module modAddSlash
    Public Function AddSlash(ByVal strPath As String) As String
        Dim strTemp As String
        strTemp = Trim(strPath)
        If Right(strTemp, 1) <> "\" Then strTemp = strTemp & "\"
        AddSlash = strTemp
    End Function
    Public Function RemoveSlash(ByVal strPath As String) As String
        Dim strTemp As String
        strTemp = Trim(strPath)
        ' Only a single backslash is removed, so "C:\Data\\" becomes "C:\Data\".
        If Right(strTemp, 1) = "\" Then strTemp = Left(strTemp, Len(strTemp) - 1)
        RemoveSlash = strTemp
    End Function
End Module
