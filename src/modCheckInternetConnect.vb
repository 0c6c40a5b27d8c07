' Asks the WinINet API whether the machine has an Internet connection and reports the answer as a
' Boolean, a masked flag value or a readable name. The three public wrappers call
' InternetConnected and read its ByRef outputs, so all the logic lives there and no state is kept
' between calls.
Option Strict Off
Option Explicit On
Module modCheckInternetConnect

    Private Declare Function InternetGetConnectedState Lib "wininet.dll" _
        (ByRef lpdwFlags As Int32, ByVal dwReserved As Int32) As Int32

    Public Enum EIGCInternetConnectionState As Int32
        INTERNET_CONNECTION_MODEM = &H1
        INTERNET_CONNECTION_LAN = &H2
        INTERNET_CONNECTION_PROXY = &H4
        INTERNET_CONNECTION_MODEM_BUSY = &H8
        INTERNET_RAS_INSTALLED = &H10
        INTERNET_CONNECTION_OFFLINE = &H20
        INTERNET_CONNECTION_CONFIGURED = &H40
    End Enum

    Private Declare Auto Function GetSystemDirectory Lib "kernel32.dll" _
        (ByVal sb As String, ByVal length As Int32) As Int32

    Public Function CheckInternetConnect() As Boolean
        Dim ConnectionState As EIGCInternetConnectionState
        Return InternetConnected(ConnectionState)
    End Function

    Public Function GetInternetConnectType() As Integer
        Dim ConnectionState As EIGCInternetConnectionState
        Dim ConnectType As Integer

        ConnectType = 0
        If InternetConnected(ConnectionState) Then
            ' The &H77 mask keeps every listed flag except MODEM_BUSY (&H8): raw flags &H0A (LAN
            ' and busy) give 2, and a failed check leaves 0.
            ConnectType = CInt(ConnectionState) And &H77
        End If
        Return ConnectType
    End Function

    Public Function GetInternetConnectName() As String
        Dim ConnectionState As EIGCInternetConnectionState
        Dim sName As String = Nothing
        ' The name is returned only when connected, even though InternetConnected may already have
        ' set it to "Not Configured".
        If InternetConnected(ConnectionState, sName) Then Return sName
        Return Nothing
    End Function

    Public Function InternetConnected(ByRef eConnectionInfo As _
            EIGCInternetConnectionState, _
            Optional ByRef sConnectionName As String = Nothing) As Boolean
        Dim lFlags As Int32
        Dim sTmp As String
        Dim lCnt As Int32
        Dim lConnected As Int32

        ' The system directory is read into a 260-character buffer of nulls, and the returned
        ' count is the path length, so Left$ cuts off the padding.
        sTmp = New String(Char.MinValue, 260)
        lCnt = GetSystemDirectory(sTmp, Len(sTmp))
        sTmp = Left$(sTmp, lCnt)
        lFlags = 0
        lConnected = 0

        ' WinINet is called only if wininet.dll is in the system directory; otherwise the result
        ' stays 0 and neither ByRef output is assigned.
        If System.IO.File.Exists(sTmp & "\wininet.dll") Then
            Try
                lConnected = InternetGetConnectedState(lFlags, 0)
            Catch
                lConnected = 0
            End Try
            ' sTmp is reused to build the name from the flags, and appending to Nothing gives just
            ' the appended text.
            sTmp = Nothing
            If lConnected = 1 Then
                If (lFlags And EIGCInternetConnectionState.INTERNET_RAS_INSTALLED) <> 0 Then
                    sTmp = sTmp & "RAS "
                End If
                If (lFlags And EIGCInternetConnectionState.INTERNET_CONNECTION_MODEM) <> 0 Then
                    sTmp = sTmp & "Modem "
                End If
                If (lFlags And EIGCInternetConnectionState.INTERNET_CONNECTION_LAN) <> 0 Then
                    sTmp = sTmp & "LAN "
                End If
                If (lFlags And EIGCInternetConnectionState.INTERNET_CONNECTION_PROXY) <> 0 Then
                    sTmp = sTmp & "Proxy "
                End If
                If (lFlags And EIGCInternetConnectionState.INTERNET_CONNECTION_MODEM_BUSY) <> 0 Then
                    sTmp = sTmp & "Busy "
                End If
                If (lFlags And EIGCInternetConnectionState.INTERNET_CONNECTION_OFFLINE) <> 0 Then
                    sTmp = sTmp & "- Offline "
                End If
            End If
            ' This runs even when not connected, so a failed check still gets the "Not Configured"
            ' name.
            If Len(sTmp) = 0 Then
                sTmp = "Not Configured"
            End If
            eConnectionInfo = CType(lFlags, EIGCInternetConnectionState)
            ' Trim drops the trailing space, so flags &H12 give "RAS LAN".
            sConnectionName = Trim(sTmp)
        End If

        Return lConnected = 1

    End Function

End Module
