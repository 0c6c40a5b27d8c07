Option Strict On
Option Explicit On

Module modSysMenu
    Private Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As IntPtr, ByVal revert As Boolean) As IntPtr
    Public Declare Function EnableMenuItem Lib "user32" (ByVal hMenu As IntPtr, ByVal wIDEnableItem As Integer, ByVal wEnable As Integer) As Integer
    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As IntPtr, ByVal lIndex As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As IntPtr, ByVal lIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Private Declare Function RemoveMenu Lib "user32" (ByVal hMenu As IntPtr, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Private Declare Auto Function AppendMenu Lib "user32" Alias "AppendMenu" (ByVal hMenu As IntPtr, ByVal wFlags As Integer, ByVal wIDNewItem As Integer, ByVal lpNewItem As String) As Integer
    Private Declare Function DrawMenuBar Lib "user32" (ByVal hwnd As Integer) As Integer

    'Declare constants
    Private Const MF_STRING As Integer = &H0
    Private Const SC_CLOSE As UInt32 = &HF060&
    Private Const MF_BYPOSITION As Integer = &H400
    Private Const MAXIMIZE_BUTTON As Integer = &HFFFEFFFF
    Private Const MINIMIZE_BUTTON As Integer = &HFFFDFFFF
    Private Const GWL_STYLE As Short = -16
    Private Const SCOFFSET As Short = 2000

    'Declare enumerations
    Public Enum ButtonOption As Integer
        MF_ENABLED = &H0
        MF_GRAYED = &H1
        MF_DISABLED = &H2
    End Enum

    ''' <summary>
    ''' Values are menu positions, not command IDs; each removal shifts later items up by one, so a
    ''' second call with a higher value hits a different item.
    ''' </summary>
    Public Enum RemoveMenuEnum As Integer
        rmRestore = 0
        rmMove = 1
        rmSize = 2
        rmMinimize = 3
        rmMaximize = 4
        rmSep = 5
        rmClose = 6
    End Enum

    ''' <summary>
    ''' Shared by every form using this module and starts at 0, so item IDs run 2000, 2001, and so
    ''' on across all forms.
    ''' </summary>
    Private CurrentID As Integer

    'VBRemoveMenuItem routine
    '* DESCRIPTION: Removes menu item from system menu
    '*     Call: VBRemoveMenuItem(frmMain, RemoveMenuEnum.rmClose)
    '****************************************************************************************
    '* PARAMETERS:
    '*     TargetForm - the parent form
    '*     MenuToRemove - 0 to 6 - see enum - the system menu item to remove
    '****************************************************************************************
    '* RETURNS:
    '*             No return value
    '****************************************************************************************

    Public Sub VBRemoveMenuItem(ByVal TargetForm As Form, ByVal MenuToRemove As RemoveMenuEnum)

        Dim hMenu As IntPtr
        Dim lNewStyle As Integer
        Dim lWindowStyle As Integer

        'Store the system menu in hMenu
        hMenu = GetSystemMenu(TargetForm.Handle, False)

        'Call function to remove item from menu
        RemoveMenu(hMenu, MenuToRemove, MF_BYPOSITION)

        'Also need to remove the separator or disable maximize or minimize button
        Select Case MenuToRemove
            Case RemoveMenuEnum.rmClose
                'Also need to remove the separator above the close option
                RemoveMenu(hMenu, RemoveMenuEnum.rmSep, MF_BYPOSITION)

            ' Removing the menu entry leaves the title-bar button in place; the window style bit
            ' is what hides or disables it.
            Case RemoveMenuEnum.rmMaximize, RemoveMenuEnum.rmMinimize
                'Get Window Style
                lWindowStyle = GetWindowLong(TargetForm.Handle, GWL_STYLE)

                'Disable button according to user choice
                If MenuToRemove = RemoveMenuEnum.rmMaximize Then
                    ' The mask clears only the maximize-box style bit (&H10000), e.g. &H16CF0000
                    ' becomes &H16CE0000; all other style bits are kept.
                    lNewStyle = lWindowStyle And MAXIMIZE_BUTTON
                Else
                    ' The mask clears only the minimize-box style bit (&H20000) and keeps all
                    ' other style bits.
                    lNewStyle = lWindowStyle And MINIMIZE_BUTTON
                End If

                'Set the new window style
                SetWindowLong(TargetForm.Handle, GWL_STYLE, lNewStyle)


            ' The other items need no extra step.
            Case Else
                'Do nothing; Avoids stupid warning
        End Select
    End Sub

    'This sub modifies the Close button(X) on the parent form
    '* DESCRIPTION: Sets or resets the parent form's close button(X)
    '*     Call: VBModifyCloseButton(frmMain, ButtonOption.MF_GRAYED)
    '****************************************************************************************
    '* PARAMETERS:
    '*     TargetForm - the parent form
    '*     Choice - 0=enable, 1=gray x; 2=disable - sets/resets the parent form's close button(X)
    '****************************************************************************************
    '* RETURNS:
    '*             No return value
    '****************************************************************************************

    Public Sub VBModifyCloseButton(ByVal TargetForm As Form, ByVal Choice As ButtonOption)
        Dim Result As Integer
        Dim hMenu As IntPtr

        'Store the system menu in hMenu
        hMenu = GetSystemMenu(TargetForm.Handle, False)

        'Set the choice - enabled=0; grayed=1; disabled=2
        Result = EnableMenuItem(hMenu, SC_CLOSE, Choice)
    End Sub

    '* DESCRIPTION: Adds a new menu item to system menu
    '*     Call: VBAppendMenuItem(frmMain, "Testing...")
    '****************************************************************************************
    '* PARAMETERS:
    '*     TargetForm - the parent form
    '*     ItemToAppend - a string value identifying the name of the new menu item.
    '****************************************************************************************
    '* RETURNS:
    '*             The value of the new item
    '****************************************************************************************
    Public Function VBAppendMenuItem(ByVal TargetForm As Form, ByVal ItemToAppend As String) As Integer
        Dim hMenu As IntPtr

        'Start the function
        'All custom menu item IDs must be > 1000 and < 65535
        VBAppendMenuItem = 0

        'Now, store the system menu in hMenu
        hMenu = GetSystemMenu(TargetForm.Handle, False)


        'If we have a valid Hwnd...
        If CInt(hMenu) <> 0 Then
            'Add the menu item
            Call AppendMenu(hMenu, MF_STRING, SCOFFSET + CurrentID, ItemToAppend)
            CurrentID = CurrentID + 1
            'Redraw the title bar
            Call DrawMenuBar(TargetForm.Handle.ToInt32)
            'Set the function return value
            VBAppendMenuItem = SCOFFSET + CurrentID - 1
        End If

    End Function

End Module
