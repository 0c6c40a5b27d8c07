' Thin path helpers around System.IO.Path and DriveInfo. GetFilePath and GetDirPath remove the
' file name and its separator.
Option Strict On
Option Explicit On

Module modGetFileAndDirData

    Public Function GetFileName(ByVal Path As String) As String
        Return IO.Path.GetFileName(Path)
    End Function

    Public Function GetDirName(ByVal Path As String) As String
        Return IO.Path.GetDirectoryName(Path)
    End Function

    Public Function GetFilePath(ByVal Path As String) As String
        ' For "C:\a\b.txt", this gives 10 - 5 - 1 = 4, so "C:\a". For a bare "b.txt", Math.Max
        ' turns -1 into 0 and the result is "".
        Return Left$(Path, Math.Max(Len(Path) - Len(GetFileName(Path)) - 1, 0))
    End Function

    Public Function GetDirPath(ByVal Path As String) As String
        'If we are passed just a drive, don't strip it off
        If LCase$(GetDriveName(Path)) = LCase$(Path) Then Return Path
        Return Left$(Path, Len(Path) - Len(GetFileName(Path)) - 1)
    End Function

    Public Function GetDriveName(ByVal Path As String) As String
        Dim Drive As IO.DriveInfo
        Drive = New IO.DriveInfo(Path)
        Return Drive.Name
    End Function

End Module
