' Returns the folder that holds the executing assembly's file.
Option Explicit On
Option Strict On
Imports System.IO

Module modGetAppPath

    Public Function GetAppPath() As String
        Return Path.GetDirectoryName( _
               System.Reflection.Assembly.GetExecutingAssembly.Location _
               )
    End Function

End Module
