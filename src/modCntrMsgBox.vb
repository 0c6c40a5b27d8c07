Option Explicit On

Module modCntrMsgBox

    ' Centers a Window on its parent.
    ' Api declaration for SetWindowsHookEx
    Public Declare Function SetWindowsHookEx Lib "user32.dll" Alias _
        "SetWindowsHookExA" _
        (ByVal idHook As Integer, _
        ByVal lpfn As ThreadProcCenterDelegate, _
        ByVal hmod As Integer, _
        ByVal dwThreadId As Integer) As Integer

    ' Constants for SetWindowsHookEx
    Private Const WH_CBT As Integer = 5
    ''' <summary>
    ''' The CBT hook code for window activation. It happens to equal WH_CBT.
    ''' </summary>
    Private Const HCBT_ACTIVATE As Integer = 5

    ' Handle to the centered window
    Private FrmhWnd As IntPtr

    ' Holds the Hook ID return from SetWindowsHookEx.
    ' Zero means no hook.
    Private hHook As Integer = 0

    ' The hook procedure is kept here while the hook is set, so that it is not collected.
    Private HookProc As ThreadProcCenterDelegate = AddressOf ThreadProcCenter

    ' The type for the ThreadProc delegate
    Public Delegate Function ThreadProcCenterDelegate(ByVal lMsg As Integer, _
                                                      ByVal wParam As Integer, _
                                                      ByVal lParam As Integer) As Integer

    ' Function to be called by Windows queue
    Private Function ThreadProcCenter(ByVal iMsg As Integer, _
            ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        ' Runs for CBT events on the hooked thread. The first activation after CntrMsgBox sets the
        ' hook is the message box, and the hook is then removed.
        Dim R1 As RECT, R2 As RECT

        ' Don't bother unless it is being activated
        If iMsg = HCBT_ACTIVATE Then
            ' wParam is the window handle to the activated window

            ' Get the rectangles of the two windows
            GetWindowRect(FrmhWnd, R1)
            GetWindowRect(wParam, R2)

            ' Now center R2 (msg window) in R1 (parent window)
            ' and move it to the screen
            Dim newLeft As Integer = _
                R1.iLeft + R1.Width \ 2 - R2.Width \ 2
            Dim newTop As Integer = _
                R1.iTop + R1.Height \ 2 - R2.Height \ 2
            ' SWP_NOSIZE makes the zero size arguments ignored, and SWP_NOZORDER does the same for
            ' the insert-after handle.
            SetWindowPos(wParam, 0, newLeft, newTop, 0, 0, _
                SWP_NOACTIVATE Or SWP_NOZORDER Or SWP_NOSIZE)


            ' We're done with the hook, unhook the thing
            ' We must always clean up
            UnhookWindowsHookEx(hHook)
            ' Reset so that 0 again means no hook is set.
            hHook = 0
        End If

        ' For HCBT_ACTIVATE, a return of 0 lets the activation proceed. A nonzero value would
        ' block it.
        Return 0

    End Function

    Private Const GWL_HINSTANCE As Integer = (-6)
    Private Const SWP_NOSIZE As Integer = &H1
    Private Const SWP_NOZORDER As Integer = &H4
    Private Const SWP_NOACTIVATE As Integer = &H10

    ' UDT used as Argument to GetWindowRect API
    Private Structure RECT
        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iRight As Integer
        Dim iBottom As Integer

        ''' <summary>
        ''' RECT stores edges, not a size, so width is right minus left.
        ''' </summary>
        Public Function Width() As Integer
            Return iRight - iLeft
        End Function

        Public Function Height() As Integer
            Return iBottom - iTop
        End Function
    End Structure

    ' Windows API declarations
    Private Declare Auto Function MessageBox Lib "user32" _
        Alias "MessageBox" (ByVal hwnd As IntPtr, _
        ByVal lpMessage As String, ByVal lpTitle As String, _
        ByVal wStyles As MsgBoxStyle) As MsgBoxResult

    Private Declare Function SetWindowPos Lib "user32.dll" _
        (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, _
        ByVal X As Integer, ByVal Y As Integer, _
        ByVal cx As Integer, ByVal cy As Integer, _
        ByVal wFlags As Integer) As Integer

    Private Declare Function GetWindowLong Lib "user32" _
        Alias "GetWindowLongA" _
        (ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer

    Private Declare Function UnhookWindowsHookEx Lib "user32" _
        (ByVal hHook As Integer) As Integer

    Private Declare Function GetWindowRect Lib "user32.dll" _
        (ByVal hwnd As IntPtr, _
        ByRef lpRect As RECT) As Integer

    Private Declare Function GetWindowRect Lib "user32.dll" _
        (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer

    Private Declare Function GetCurrentThreadId Lib "kernel32.dll" () As Integer

    ' Shows the Message Box centered on the passed Form
    Public Function CntrMsgBox(ByRef ParentForm As System.Windows.Forms.Form, _
                               ByVal TextMsg As String, _
                               Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.Information, _
                               Optional ByVal Title As String = Nothing _
                               ) As MsgBoxResult

        Dim hInstance As Integer
        Dim threadID As Integer

        ' Get for the instance handle of the thread that is about
        ' to display the Dialog Box, pass to next call to
        ' SetWindowsHookEx as the last argument
        ' Get the thread ID

        FrmhWnd = ParentForm.Handle
        ' FrmhWnd and hHook are module-level, so only one centered box can be pending at a time.
        hInstance = GetWindowLong(FrmhWnd, GWL_HINSTANCE)
        ' The hook is limited to the calling thread, so only windows created here, such as the
        ' message box, trigger it.
        threadID = GetCurrentThreadId()

        ' Set the Hook
        hHook = SetWindowsHookEx(WH_CBT, HookProc, _
            hInstance, threadID)

        ' MessageBox is modal. The hook fires while the box is activated, before this call
        ' returns.
        CntrMsgBox = _
            MessageBox(FrmhWnd, TextMsg, If(Title, ""), Buttons)

    End Function

End Module
