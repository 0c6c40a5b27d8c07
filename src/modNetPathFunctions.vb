Option Strict Off
Option Explicit On

Module modNetPathFunctions
    Private Const MAX_COMPUTERNAME_LENGTH As Integer = 15
    Private Const MAX_PATH As Integer = 260
    Private Const DRIVE_REMOTE As Integer = 4
    Private Const CONNECT_UPDATE_PROFILE As Integer = &H1 'if this flag is set, the system will write the information about the connection to the user profile. When the user logs onto a Microsoft Windows 95, Windows NT workstation, or Windows NT Server system with a roaming profile, the system will automatically attempt to restore the connection.
    Private Const RESOURCE_PUBLICNET As Integer = &H2
    Private Const RESOURCETYPE_DISK As Integer = &H1 'disk resources. 
    Private Const RESOURCEUSAGE_CONNECTABLE As Integer = &H1 'The resource can be connected using the WNetAddConnection or WNetAddConnection2 function. 

    ''' <summary>
    ''' Ansi layout matches the "A" entry points declared below, so these strings are passed as ANSI
    ''' pointers.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, CharSet:=Runtime.InteropServices.CharSet.Ansi)>
    Private Structure NETRESOURCE
        Dim dwScope As Integer 'The scope of the enumeration. It can be one of the following values: RESOURCE_CONNECTED    All connected resources RESOURCE_GLOBALNET    All resources on the network RESOURCE_REMEMBERED    All remembered (persistent) connections 
        Dim dwType As Integer 'The type of resource to enumerate. It can be one of the following values:  RESOURCETYPE_ANY    All resources RESOURCETYPE_DISK    Disk resources RESOURCETYPE_PRINT    Print resources 
        Dim dwDisplayType As Integer 'The display options for the network object in a network browsing user interface. It can be one of the following values:RESOURCEDISPLAYTYPE_DOMAIN    The object should be displayed as a domain. RESOURCEDISPLAYTYPE_GENERIC    The method used to display the object does not matter. RESOURCEDISPLAYTYPE_SERVER    The object should be displayed as a server. RESOURCEDISPLAYTYPE_SHARE    The object should be displayed as a share. 
        Dim dwUsage As Integer 'Variable that specifies the usage. To enumerate those network resources that are containers (such as servers that hold shares, or groups that hold servers), specify the following value:RESOURCEUSAGE_CONTAINER    Resource is a container. 
        Public lpLocalName As String 'Pointer to a null-terminated character string that specifies the name of a local device. Because network connections can be made without specifying a local device name, this member can be NULL or point to an empty string. 
        Public lpRemoteName As String 'Pointer to a null-terminated character string that specifies the network name of a resource. 
        Public lpComment As String 'Pointer to a null-terminated character string that contains a description of the resource provided by the network provider. The user interface can display this string to help the end-user better distinguish the network resources. 
        Public lpProvider As String 'Pointer to a null-terminated character string that contains the name of the network provider that owns a resource. (Every resource has this parameter.)
    End Structure

#If _MyType <> "Console" Then
    Private Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Boolean
#End If
    Private Declare Function WNetAddConnection2 Lib "mpr.dll" Alias "WNetAddConnection2A" (ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer
    Private Declare Function WNetCancelConnection2 Lib "mpr.dll" Alias "WNetCancelConnection2A" (ByVal lpName As String, ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer
    Private Declare Function WNetGetConnection Lib "mpr.dll" Alias "WNetGetConnectionA" (ByVal lpszLocalName As String, ByVal lpszRemoteName As String, ByRef cbRemoteName As Integer) As Integer
    Private Declare Function GetDriveType Lib "kernel32.dll" Alias "GetDriveTypeA" (ByVal nDrive As String) As Integer

    ''' <summary>
    ''' Resolves a UNC path to a drive letter plus the rest of the path: "\\srv\data\a\b.txt" on X:
    ''' gives "X:\a\b.txt". With no matching drive the path comes back whole. A path with no
    ''' backslash after the server returns Nothing, and a non-UNC path comes back trimmed.
    ''' </summary>
    Public Function GetDriveFromNetPath(ByVal NetPath As String) As String
        Dim UNCServerName As String
        Dim conn As String
        Dim k As Integer
        Dim i As Integer
        Dim NetDrv As String
        Dim buf As String
        Dim tmpComputerName As String
        Dim NullPos As Integer
        Dim OtherData As String
        Dim bufLen As Integer

        '\\computername\c$\folder\...
        conn = Trim(NetPath)
        If Left(conn, 2) = "\\" Then
            ' The buffer holds the longest computer name plus its terminating null. The name ends
            ' at the first Chr(0).
            tmpComputerName = New String(" "c, MAX_COMPUTERNAME_LENGTH + 1)
            k = MAX_COMPUTERNAME_LENGTH + 1
            GetComputerName(tmpComputerName, k)
            ' A local drive has no connection name, so it is compared as "\\<this
            ' computer>\<letter>". On a machine named PC1, "\\PC1\D\x.txt" resolves to "D:\x.txt".
            UNCServerName = "\\" & Left$(tmpComputerName, InStr(1, tmpComputerName, Chr(0)) - 1) & "\"
            ' Starting at 3 skips the leading "\\", so this finds the backslash that ends the
            ' server name.
            i = InStr(3, conn, "\")
            If i = 0 Then
                GetDriveFromNetPath = Nothing
                Exit Function
            End If
            'Find end of the sharename
            k = InStr(i + 1, conn, "\")
            OtherData = Nothing
            If k Then
                OtherData = Mid(conn, k)
                conn = Left(conn, k - 1)
            End If
            ' Letters are scanned from C: upward and the first match wins. A: and B: are never
            ' tried.
            For i = 2 To 26
                NetDrv = Chr(i + 65) & ":"
                ' 0 is an unknown type and 1 is no root directory, so above 1 means the letter is
                ' in use.
                If GetDriveType(NetDrv) > 1 Then
                    bufLen = MAX_PATH
                    buf = New String(" "c, MAX_PATH)
                    ' The return code is ignored. A failed lookup leaves the buffer as spaces,
                    ' which trims to empty and is then treated as a local drive.
                    WNetGetConnection(NetDrv, buf, bufLen)
                    NullPos = InStr(1, buf, Chr(0))
                    If NullPos Then
                        buf = Left(buf, NullPos - 1)
                    Else
                        buf = Trim(buf)
                    End If
                    If Len(buf) = 0 Then
                        buf = UNCServerName & Left(NetDrv, 1)
                    End If
                    ' The comparison ignores case, so "\\SRV\Data" matches "\\srv\data".
                    If StrComp(buf, conn, CompareMethod.Text) = 0 Then
                        GetDriveFromNetPath = NetDrv & OtherData
                        Exit Function
                    End If
                End If
            Next i
        End If
        GetDriveFromNetPath = conn & OtherData
    End Function

    ''' <summary>
    ''' Returns the first letter from StartFrom onward whose GetDriveType is 0 or 1, meaning not in
    ''' use. "e" scans from E:. An empty StartFrom, or no free letter, returns Nothing.
    ''' </summary>
    Public Function GetFreeDriveLetter(Optional ByVal StartFrom As String = "C") As String
        Dim i As Integer
        Dim fDrv As String
        Dim j As Integer

        If Len(StartFrom) Then
            ' "A" gives 0, so A:, B: and anything past Z start from C: instead.
            i = Asc(UCase(StartFrom)) - 65
            If i < 2 Or i > 25 Then i = 2
            For j = i To 25
                fDrv = Chr(j + 65) & ":"
                If GetDriveType(fDrv) < 2 Then
                    GetFreeDriveLetter = fDrv
                    Exit Function
                End If
            Next j
        End If
        'no free drives
        GetFreeDriveLetter = Nothing
    End Function

    ''' <summary>
    ''' Maps LocalDrive to the \\server\share root of NetPath; any deeper path is ignored. It
    ''' returns False without calling the network API when the letter is invalid or taken, the path
    ''' is not UNC, the share is missing, or nothing can be listed at the share root. The mapping is
    ''' written to the user profile so it persists across logons.
    ''' </summary>
    Public Function ConnectNetDrive(ByVal LocalDrive As String, ByVal NetPath As String) As Boolean
        'This code connects the local drive with the networked path.
        Dim ld As String
        Dim i As Integer
        Dim j As Integer
        Dim conn As String
        Dim N As NETRESOURCE

        'get the drive letter
        ld = UCase(Left(LocalDrive, 1))
        ' An empty LocalDrive gives "" and fails here too.
        If ld < "A" Or ld > "Z" Then
            '#ERROR - drive not specified
            ConnectNetDrive = False
            Exit Function
        End If
        ld = ld & ":"
        'check to see if the local drive is free
        If GetDriveType(ld) > 1 Then
            'it's a dup - skip it.
            ConnectNetDrive = False
            Exit Function
        End If
        'get the network path
        conn = Trim(NetPath)
        If Left(conn, 2) <> "\\" Then
            'Not UNC - skip it
            '#ERROR - Incorrect net path specified
            ConnectNetDrive = False
            Exit Function
        End If
        i = InStr(3, conn, "\")
        If i = 0 Then
            'No share name specified
            '#ERROR - Share missing
            ConnectNetDrive = False
            Exit Function
        End If
        'Find end of the sharename
        j = InStr(i + 1, conn, "\")
        If j Then conn = Left(conn, j - 1)

        'check if the server is accessible
        If Len(Dir$(conn & "\*.*", FileAttribute.Normal)) = 0 And Len(Dir$(conn & "\*.*", FileAttribute.Directory)) = 0 Then
            'not accessible
            '#ERROR - Can't access the share
            ConnectNetDrive = False
            Exit Function
        End If
        'Connect the drive
        N = Nothing
        N.dwScope = RESOURCE_PUBLICNET
        N.dwType = RESOURCETYPE_DISK
        N.dwUsage = RESOURCEUSAGE_CONNECTABLE
        N.lpComment = vbNullString
        N.lpProvider = vbNullString
        N.lpLocalName = ld
        N.lpRemoteName = conn

        ' A null password and user name make WNetAddConnection2 use the current user's
        ' credentials. Only a return of 0 counts as success.
        ConnectNetDrive = (WNetAddConnection2(N, vbNullString, vbNullString, CONNECT_UPDATE_PROFILE) = 0)
    End Function

    Public Function DisconnectNetDrive(ByVal LocalDrive As String) As Boolean
        Dim ld As String
        'get the drive letter
        ld = UCase(Left(LocalDrive, 1))
        If ld < "A" Or ld > "Z" Then
            '#ERROR - drive not specified
            DisconnectNetDrive = False
            Exit Function
        End If
        ld = ld & ":"
        'check if local drive is remote
        If GetDriveType(ld) = DRIVE_REMOTE Then
            ' With fForce 0 the call fails rather than closing open files. CONNECT_UPDATE_PROFILE
            ' also removes the persistent mapping.
            DisconnectNetDrive = (WNetCancelConnection2(ld, CONNECT_UPDATE_PROFILE, 0) = 0)
        Else
            DisconnectNetDrive = False
        End If
    End Function

    ''' <summary>
    ''' Returns GetDriveType minus 1: a fixed drive (3) gives 2 and a network drive (4) gives 3. An
    ''' unknown type, a missing root directory and an invalid letter all give 0.
    ''' </summary>
    Public Function GetDriveLetterType(ByVal LocalDrive As String) As Integer
        Dim ld As String
        Dim DrvType As Integer
        Dim tmp As String

        tmp = Nothing

        If Left(LocalDrive, 2) = "\\" Then
            tmp = GetDriveFromNetPath(LocalDrive)
            'If no drive for the network path, then assume it's not connected.
            If Len(tmp) = 0 OrElse Left(tmp, 2) = "\\" Then
                GetDriveLetterType = 3
                Exit Function
            End If
            ld = UCase(Left(tmp, 1))
        Else
            'get the drive letter
            ld = UCase(Left(LocalDrive, 1))
        End If
        If ld < "A" Or ld > "Z" Then
            '#ERROR - drive not specified
            GetDriveLetterType = 0
            Exit Function
        End If
        ld = ld & ":"
        'check if drive
        DrvType = GetDriveType(ld)
        If DrvType Then
            GetDriveLetterType = DrvType - 1
        Else
            GetDriveLetterType = 0
        End If
    End Function
End Module
