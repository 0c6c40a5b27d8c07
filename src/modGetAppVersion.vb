Option Explicit On
Option Strict On

Module modGetAppVersion

    Public Function GetAppVersion() As String
        Return My.Application.Info.Version.Major.ToString & "." & _
               My.Application.Info.Version.Minor.ToString & "." & _
               My.Application.Info.Version.Revision.ToString
    End Function

End Module
