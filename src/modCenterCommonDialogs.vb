' Shows the Windows open, save, colour, font and print dialogs through comdlg32 and turns their
' results into SelectedFile, SelectedColor and SelectedFont, or passes back the raw print dialog
' result. Each Show function fills a module-level dialog structure (FileDialog, ColorDialog,
' FontDialog or PrintDialog) and records the owner window in ParenthWnd. These structures persist
' between calls, so a caller can preset fields before calling. Just before the blocking dialog
' call, each Show function sets a CBT hook limited to the current thread. The hook procedure moves
' the first window activated on that thread to the centre of the owner or of the primary screen,
' then removes itself and clears hHook. The Show function removes the hook after the dialog
' returns only if it is still set.
Option Strict Off
Option Explicit On
Module modCenterCommonDialogs

	Private Const GWL_HINSTANCE As Integer = -6
	Private Const SWP_NOSIZE As Integer = &H1
	Private Const SWP_NOZORDER As Integer = &H4
	Private Const SWP_NOACTIVATE As Integer = &H10
	''' <summary>
	''' HCBT_ACTIVATE is the code a WH_CBT hook receives when a window is about to be activated; its
	''' wParam then holds that window's handle.
	''' </summary>
	Private Const HCBT_ACTIVATE As Integer = 5
	Private Const WH_CBT As Integer = 5
	
	''' <summary>
	''' Handle of the centering hook currently set, or 0 when none is set. The Show functions write
	''' it and the hook procedures clear it, so both sides agree on whether an unhook is still due.
	''' </summary>
	Private hHook As Integer
	''' <summary>
	''' The hook procedures are kept here while a hook is set, so that they are not collected.
	''' </summary>
	Private CenterFormProc As WindowsHookProc = AddressOf WinProcCenterForm
	Private CenterScreenProc As WindowsHookProc = AddressOf WinProcCenterScreen
	
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure SelectedFile
		Dim nFilesSelected As Short
		Dim sFiles() As String
		Dim sLastDirectory As String
		Dim bCanceled As Boolean
	End Structure
	
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure SelectedColor
		Dim oSelectedColor As System.Drawing.Color
		Dim bCanceled As Boolean
	End Structure
	
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure SelectedFont
		Dim sSelectedFont As String
		Dim bCanceled As Boolean
		Dim bBold As Boolean
		Dim bItalic As Boolean
		Dim nSize As Short
		Dim bUnderline As Boolean
		Dim bStrikeOut As Boolean
		Dim lColor As Integer
		Dim sFaceName As String
	End Structure
	
	Public Structure RECT
		Dim ILeft As Integer
		Dim ITop As Integer
		Dim IRight As Integer
		Dim IBottom As Integer
	End Structure
	
	Public Structure NMHDR
		Dim hwndFrom As Integer
		Dim idfrom As Integer
		Dim code As Integer
	End Structure
	
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure OPENFILENAME
		Dim nStructSize As Integer
		Dim hwndOwner As Integer
		Dim hInstance As Integer
		Dim sFilter As String
		Dim sCustomFilter As String
		Dim nCustFilterSize As Integer
		Dim nFilterIndex As Integer
		Dim sFile As String
		Dim nFileSize As Integer
		Dim sFileTitle As String
		Dim nTitleSize As Integer
		Dim sInitDir As String
		Dim sDlgTitle As String
		Dim flags As Integer
		Dim nFileOffset As Short
		Dim nFileExt As Short
		Dim sDefFileExt As String
		Dim nCustDataSize As Integer
		Dim fnHook As Integer
		Dim sTemplateName As String
	End Structure
	Public Const OFN_ALLOWMULTISELECT As Integer = &H200
	Public Const OFN_CREATEPROMPT As Integer = &H2000
	Public Const OFN_ENABLEHOOK As Integer = &H20
	Public Const OFN_ENABLETEMPLATE As Integer = &H40
	Public Const OFN_ENABLETEMPLATEHANDLE As Integer = &H80
	Public Const OFN_EXPLORER As Integer = &H80000
	Public Const OFN_EXTENSIONDIFFERENT As Integer = &H400
	Public Const OFN_FILEMUSTEXIST As Integer = &H1000
	Public Const OFN_HIDEREADONLY As Integer = &H4
	Public Const OFN_LONGNAMES As Integer = &H200000
	Public Const OFN_NOCHANGEDIR As Integer = &H8
	Public Const OFN_NODEREFERENCELINKS As Integer = &H100000
	Public Const OFN_NOLONGNAMES As Integer = &H40000
	Public Const OFN_NONETWORKBUTTON As Integer = &H20000
	Public Const OFN_NOREADONLYRETURN As Integer = &H8000
	Public Const OFN_NOTESTFILECREATE As Integer = &H10000
	Public Const OFN_NOVALIDATE As Integer = &H100
	Public Const OFN_OVERWRITEPROMPT As Integer = &H2
	Public Const OFN_PATHMUSTEXIST As Integer = &H800
	Public Const OFN_READONLY As Integer = &H1
	Public Const OFN_SHAREAWARE As Integer = &H4000
	Public Const OFN_SHAREFALLTHROUGH As Integer = 2
	Public Const OFN_SHAREWARN As Integer = 0
	Public Const OFN_SHARENOWARN As Integer = 1
	Public Const OFN_SHOWHELP As Integer = &H10
	
	Public Const OFS_MAXPATHNAME As Integer = 256
	Public Const LF_FACESIZE As Integer = 32
	
	''' <summary>
	''' Shared by ShowOpen and ShowSave, so a filter, initial directory or title set by a caller
	''' stays in place for later calls until changed.
	''' </summary>
	Public FileDialog As OPENFILENAME
	''' <summary>
	''' Explorer-style multi-select open: several picked names come back in sFile as a directory
	''' followed by null-separated file names.
	''' </summary>
	Public Const OFS_FILE_OPEN_FLAGS As Integer = (OFN_EXPLORER Or OFN_LONGNAMES Or OFN_CREATEPROMPT Or OFN_NODEREFERENCELINKS Or OFN_HIDEREADONLY Or OFN_ALLOWMULTISELECT)
	Public Const OFS_FILE_SAVE_FLAGS As Integer = (OFN_EXPLORER Or OFN_LONGNAMES Or OFN_OVERWRITEPROMPT Or OFN_HIDEREADONLY)
	
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure CHOOSECOLORS
		Dim lStructSize As Integer
		Dim hwndOwner As Integer
		Dim hInstance As Integer
		Dim rgbResult As Integer
		Dim lpCustColors As String
		Dim flags As Integer
		Dim lCustData As Integer
		Dim lpfnHook As Integer
		Dim lpTemplateName As String
	End Structure
	Public Const CC_RGBINIT As Integer = &H1
	Public Const CC_FULLOPEN As Integer = &H2
	Public Const CC_PREVENTFULLOPEN As Integer = &H4
	Public Const CC_SHOWHELP As Integer = &H8
	Public Const CC_ENABLEHOOK As Integer = &H10
	Public Const CC_ENABLETEMPLATE As Integer = &H20
	Public Const CC_ENABLETEMPLATEHANDLE As Integer = &H40
	Public Const CC_SOLIDCOLOR As Integer = &H80
	Public Const CC_ANYCOLOR As Integer = &H100
	''' <summary>
	''' CC_RGBINIT makes the dialog start on the rgbResult kept from the previous call, and
	''' CC_FULLOPEN shows the custom colour section at once.
	''' </summary>
	Public Const COLOR_FLAGS As Integer = CC_RGBINIT Or CC_FULLOPEN Or CC_ANYCOLOR
	Public Const CF_SCREENFONTS As Integer = &H1
	Public Const CF_PRINTERFONTS As Integer = &H2
	Public Const CF_BOTH As Integer = (CF_SCREENFONTS Or CF_PRINTERFONTS)
	Public Const CF_SHOWHELP As Integer = &H4
	Public Const CF_ENABLEHOOK As Integer = &H8
	Public Const CF_ENABLETEMPLATE As Integer = &H10
	Public Const CF_ENABLETEMPLATEHANDLE As Integer = &H20
	Public Const CF_INITTOLOGFONTSTRUCT As Integer = &H40
	Public Const CF_USESTYLE As Integer = &H80
	Public Const CF_EFFECTS As Integer = &H100
	Public Const CF_APPLY As Integer = &H200
	Public Const CF_ANSIONLY As Integer = &H400
	Public Const CF_SCRIPTSONLY As Integer = CF_ANSIONLY
	Public Const CF_NOVECTORFONTS As Integer = &H800
	Public Const CF_NOOEMFONTS As Integer = CF_NOVECTORFONTS
	Public Const CF_NOSIMULATIONS As Integer = &H1000
	Public Const CF_LIMITSIZE As Integer = &H2000
	Public Const CF_FIXEDPITCHONLY As Integer = &H4000
	Public Const CF_WYSIWYG As Integer = &H8000
	Public Const CF_FORCEFONTEXIST As Integer = &H10000
	Public Const CF_SCALABLEONLY As Integer = &H20000
	Public Const CF_TTONLY As Integer = &H40000
	Public Const CF_NOFACESEL As Integer = &H80000
	Public Const CF_NOSTYLESEL As Integer = &H100000
	Public Const CF_NOSIZESEL As Integer = &H200000
	Public Const CF_SELECTSCRIPT As Integer = &H400000
	Public Const CF_NOSCRIPTSEL As Integer = &H800000
	Public Const CF_NOVERTFONTS As Integer = &H1000000
	Public Const SIMULATED_FONTTYPE As Integer = &H8000
	Public Const PRINTER_FONTTYPE As Integer = &H4000
	Public Const SCREEN_FONTTYPE As Integer = &H2000
	Public Const BOLD_FONTTYPE As Integer = &H100
	Public Const ITALIC_FONTTYPE As Integer = &H200
	Public Const REGULAR_FONTTYPE As Integer = &H400
	Public Const LBSELCHSTRING As String = "commdlg_LBSelChangedNotify"
	Public Const SHAREVISTRING As String = "commdlg_ShareViolation"
	Public Const FILEOKSTRING As String = "commdlg_FileNameOK"
	Public Const COLOROKSTRING As String = "commdlg_ColorOK"
	Public Const SETRGBSTRING As String = "commdlg_SetRGBColor"
	Public Const HELPMSGSTRING As String = "commdlg_help"
	Public Const FINDMSGSTRING As String = "commdlg_FindReplace"
	Public Const CD_LBSELNOITEMS As Short = -1
	Public Const CD_LBSELCHANGE As Short = 0
	Public Const CD_LBSELSUB As Short = 1
	Public Const CD_LBSELADD As Short = 2
	''' <summary>
	''' Persists between calls, so a caller-set flags value or iPointSize is kept by ShowFont
	''' instead of its defaults.
	''' </summary>
	Public FontDialog As CHOOSEFONTS
	''' <summary>
	''' Ansi layout to match ChooseFontA, declared further down.
	''' </summary>
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
	Public Structure CHOOSEFONTS
		Dim lStructSize As Integer
		Dim hwndOwner As Integer
		Dim hDC As Integer
		Dim lpLogFont As Integer
		Dim iPointSize As Integer
		Dim flags As Integer
		Dim rgbColors As Integer
		Dim lCustData As Integer
		Dim lpfnHook As Integer
		Dim lpTemplateName As String
		Dim hInstance As Integer
		Dim lpszStyle As String
		Dim nFontType As Short
		''' <summary>
		''' A two-byte filler after the Short nFontType, so nSizeMin starts on a four-byte boundary
		''' as in the native structure.
		''' </summary>
		Dim MISSING_ALIGNMENT As Short
		Dim nSizeMin As Integer
		Dim nSizeMax As Integer
	End Structure
	
	Public Structure LOGFONT
		Dim lfHeight As Integer
		Dim lfWidth As Integer
		Dim lfEscapement As Integer
		Dim lfOrientation As Integer
		Dim lfWeight As Integer
		Dim lfItalic As Byte
		Dim lfUnderline As Byte
		Dim lfStrikeOut As Byte
		Dim lfCharSet As Byte
		Dim lfOutPrecision As Byte
		Dim lfClipPrecision As Byte
		Dim lfQuality As Byte
		Dim lfPitchAndFamily As Byte
		<VBFixedArray(LF_FACESIZE), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=LF_FACESIZE)> Dim lfFaceName() As Byte
		''' <summary>
		''' The face name array must exist before ShowFont writes name bytes into it and before
		''' Marshal.StructureToPtr copies it out as a fixed-length array.
		''' </summary>
		Public Sub Initialize()
			ReDim lfFaceName(LF_FACESIZE)
		End Sub
	End Structure
	Public Const PD_ALLPAGES As Integer = &H0
	Public Const PD_SELECTION As Integer = &H1
	Public Const PD_PAGENUMS As Integer = &H2
	Public Const PD_NOSELECTION As Integer = &H4
	Public Const PD_NOPAGENUMS As Integer = &H8
	Public Const PD_COLLATE As Integer = &H10
	Public Const PD_PRINTTOFILE As Integer = &H20
	Public Const PD_PRINTSETUP As Integer = &H40
	Public Const PD_NOWARNING As Integer = &H80
	Public Const PD_RETURNDC As Integer = &H100
	Public Const PD_RETURNIC As Integer = &H200
	Public Const PD_RETURNDEFAULT As Integer = &H400
	Public Const PD_SHOWHELP As Integer = &H800
	Public Const PD_ENABLEPRINTHOOK As Integer = &H1000
	Public Const PD_ENABLESETUPHOOK As Integer = &H2000
	Public Const PD_ENABLEPRINTTEMPLATE As Integer = &H4000
	Public Const PD_ENABLESETUPTEMPLATE As Integer = &H8000
	Public Const PD_ENABLEPRINTTEMPLATEHANDLE As Integer = &H10000
	Public Const PD_ENABLESETUPTEMPLATEHANDLE As Integer = &H20000
	Public Const PD_USEDEVMODECOPIES As Integer = &H40000
	Public Const PD_USEDEVMODECOPIESANDCOLLATE As Integer = &H40000
	Public Const PD_DISABLEPRINTTOFILE As Integer = &H80000
	Public Const PD_HIDEPRINTTOFILE As Integer = &H100000
	Public Const PD_NONETWORKBUTTON As Integer = &H200000
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure PRINTDLGS
		Dim lStructSize As Integer
		Dim hwndOwner As Integer
		Dim hDevMode As Integer
		Dim hDevNames As Integer
		Dim hDC As Integer
		Dim flags As Integer
		Dim nFromPage As Short
		Dim nToPage As Short
		Dim nMinPage As Short
		Dim nMaxPage As Short
		Dim nCopies As Short
		Dim hInstance As Integer
		Dim lCustData As Integer
		Dim lpfnPrintHook As Integer
		Dim lpfnSetupHook As Integer
		Dim lpPrintTemplateName As String
		Dim lpSetupTemplateName As String
		Dim hPrintTemplate As Integer
		Dim hSetupTemplate As Integer
	End Structure
    Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hHook As Integer) As Integer
	
	''' <summary>
	''' Signature of a CBT hook procedure: the hook code, then wParam and lParam whose meaning
	''' depends on that code.
	''' </summary>
	Public Delegate Function WindowsHookProc(ByVal lMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
	
	Declare Function GetWindowLong Lib "user32"  Alias "GetWindowLongA"(ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
	Declare Function GetCurrentThreadId Lib "kernel32" () As Integer
    ''' <summary>
    ''' The delegate is marshalled as a function pointer; CenterFormProc and CenterScreenProc hold
    ''' it for the module's lifetime.
    ''' </summary>
    Declare Function SetWindowsHookEx Lib "user32"  Alias "SetWindowsHookExA"(ByVal idHook As Integer, ByVal lpfn As WindowsHookProc, ByVal hmod As Integer, ByVal dwThreadId As Integer) As Integer
	
	Declare Function SetWindowPos Lib "user32"  (ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer

    Public Declare Auto Function GetOpenFileName Lib "comdlg32.dll" Alias "GetOpenFileNameW" (ByRef pOpenfilename As OPENFILENAME) As Integer
    Public Declare Auto Function GetSaveFileName Lib "comdlg32.dll" Alias "GetSaveFileNameW" (ByRef pOpenfilename As OPENFILENAME) As Integer

    Public Declare Auto Function ChooseColor Lib "comdlg32.dll" Alias "ChooseColorW" (ByRef pChoosecolor As CHOOSECOLORS) As Integer
    Public Declare Function CommDlgExtendedError Lib "comdlg32.dll" () As Integer

    Public Declare Auto Function GetShortPathname Lib "kernel32" Alias "GetShortPathNameW" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
    Public Structure DEVNAMES
		Dim wDriverOffset As Short
		Dim wDeviceOffset As Short
		Dim wOutputOffset As Short
		Dim wDefault As Short
	End Structure
	Public Const DN_DEFAULTPRN As Integer = &H1
	
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
	Public Structure OFNOTIFY
		Dim hdr As NMHDR
		Dim lpOFN As OPENFILENAME
		Dim pszFile As String
	End Structure
    ' The ANSI dialog, as LOGFONT holds its face name one byte a character.
    Public Declare Ansi Function ChooseFont Lib "comdlg32.dll" Alias "ChooseFontA" (ByRef pChoosefont As CHOOSEFONTS) As Integer
    Public Declare Auto Function PrintDlg Lib "comdlg32.dll" Alias "PrintDlgW" (ByRef pPrintdlg As PRINTDLGS) As Integer
	
	Public PrintDialog As PRINTDLGS
	Public ColorDialog As CHOOSECOLORS
	''' <summary>
	''' Owner window of the dialog now being shown, read by WinProcCenterForm to find the rectangle
	''' to centre on.
	''' </summary>
	Private ParenthWnd As Integer
	
	Public Declare Function GetDC Lib "user32" (ByVal hwnd As Integer) As Integer
	
	Public Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hDC As Integer) As Integer
	
	''' <summary>
	''' Each value equals the matching PD_ constant, so ShowPrinter can pass these flags straight
	''' into PrintDialog.flags.
	''' </summary>
	Public Enum CDLGFlags
		cdlgAllPages = &H0
		cdlgCollate = &H10
		cdlgDisablePrintToFile = &H80000
		cdlgHelpButton = &H800
		cdlgHidePrintToFile = &H100000
		cdlgNoPageNums = &H8
		cdlgNoSelection = &H4
		cdlgNoWarning = &H80
		cdlgPageNums = &H2
		cdlgPrintSetup = &H40
		cdlgPrintToFile = &H20
		cdlgReturnDC = &H100
		cdlgReturnDefault = &H400
		cdlgReturnIC = &H200
		cdlgSelection = &H1
		CdlgUseDevModeCopies = &H40000
	End Enum
	
	''' <summary>
	''' Runs the open dialog and splits its file buffer into a directory and one or more file names.
	''' </summary>
	Public Function ShowOpen(ByRef Frm As System.Windows.Forms.Form, Optional ByVal centerForm As Boolean = True) As SelectedFile
		
		Dim i As Integer
		Dim j As Integer
        Dim prev As Integer
        Dim lOwnerWnd As Integer
        ' Names go in from index 1 and index 0 is never used. The array grows by 200 names when it
        ' is full.
        Dim sTempFiles(200) As String
		Dim lInstance As Integer
        Dim lThreadID As Integer
        Dim lResult As Integer
		
		ShowOpen = New SelectedFile
		
		' The owner handle is stored both in the structure and in ParenthWnd for the centering
		' hook.
		lOwnerWnd = Frm.Handle.ToInt32
		ParenthWnd = lOwnerWnd
		' The dialog checks this size against the structure it expects, so it must be set before
		' every call.
		FileDialog.nStructSize = Len(FileDialog)
		FileDialog.hwndOwner = lOwnerWnd
		FileDialog.sFileTitle = Space(2048)
		FileDialog.nTitleSize = Len(FileDialog.sFileTitle)
		' Appending to the existing sFile keeps any initial name a caller placed there ahead of
		' the blank space the dialog writes into.
		FileDialog.sFile = FileDialog.sFile & Space(2047) & vbNullChar
		FileDialog.nFileSize = Len(FileDialog.sFile)
		FileDialog.flags = OFS_FILE_OPEN_FLAGS
		' The owner's instance and the current thread id make the hook watch only this thread, the
		' one on which the modal dialog runs.
		lInstance = GetWindowLong(lOwnerWnd, GWL_HINSTANCE)
		lThreadID = GetCurrentThreadId
		If centerForm Then
			' The hook is set immediately before the dialog call so that the dialog is the first
			' window it sees being activated.
			hHook = SetWindowsHookEx(WH_CBT, CenterFormProc, lInstance, lThreadID)
		Else
			hHook = SetWindowsHookEx(WH_CBT, CenterScreenProc, lInstance, lThreadID)
		End If
		lResult = GetOpenFileName(FileDialog)
		' The hook procedure unhooks itself and zeroes hHook once it has moved the dialog; this
		' line only acts if that never happened, for example when the dialog failed to open.
		If hHook Then UnhookWindowsHookEx(hHook) : hHook = 0
		' The open flags are not left for ShowSave, which keeps a caller's flags.
		FileDialog.flags = 0
		If lResult Then
			' A blank title buffer is taken to mean several files were picked, so sFile is read as
			' "dir" NUL "name1" NUL "name2" NUL NUL.
			If Trim(FileDialog.sFileTitle) = "" Then
				prev = 0
				i = 0
				
				' Worked case: for "C:\dir" NUL "a.txt" NUL "b.txt" NUL NUL, the first pass finds
				' j = 7 and stores "C:\dir" as the directory. The second finds j = 13 and stores
				' "a.txt" as name 1. It then sees that the next NUL (19) is also where the double
				' NUL starts, so it takes "b.txt" as name 2 and stops with a count of 2.
				Do While ShowOpen.nFilesSelected = 0
					j = InStr(prev + 1, FileDialog.sFile, vbNullChar, CompareMethod.Text)
					If i > 0 Then
						sTempFiles(i) = Mid(FileDialog.sFile, prev + 1, j - prev - 1)
					Else
						ShowOpen.sLastDirectory = Mid(FileDialog.sFile, prev + 1, j - prev - 1)
					End If
					i = i + 1
					If i > UBound(sTempFiles) Then ReDim Preserve sTempFiles(i + 200)
					' When the next single null is also the start of the double null, the text
					' between j and it is the last name, which ends the loop.
					If InStr(j + 1, FileDialog.sFile, vbNullChar, CompareMethod.Text) = InStr(j + 1, FileDialog.sFile, vbNullChar & vbNullChar, CompareMethod.Text) Then
						sTempFiles(i) = Mid(FileDialog.sFile, j + 1, InStr(j + 1, FileDialog.sFile, vbNullChar & vbNullChar, CompareMethod.Text) - j - 1)
						ShowOpen.nFilesSelected = CShort(i)
					End If
					prev = j
				Loop 
				' Resized to exactly the count, with names copied to indices 1 through
				' nFilesSelected.
				ReDim ShowOpen.sFiles(ShowOpen.nFilesSelected)
				For i = 1 To ShowOpen.nFilesSelected
					ShowOpen.sFiles(i) = sTempFiles(i)
				Next i
			Else
				ReDim ShowOpen.sFiles(1)
				' nFileOffset is where the file name starts, so the left part is the directory
				' with its trailing backslash; for "C:\docs\a.txt" the offset is 8, giving
				' "C:\docs\".
				ShowOpen.sLastDirectory = Left(FileDialog.sFile, FileDialog.nFileOffset)
				ShowOpen.nFilesSelected = 1
				' An added null guarantees InStr finds an end for the name. With "C:\docs\a.txt"
				' NUL, the null at 14 gives length 14 - 8 - 1 = 5, which is "a.txt".
				FileDialog.sFile = FileDialog.sFile & Chr(0)
				ShowOpen.sFiles(1) = Mid(FileDialog.sFile, FileDialog.nFileOffset + 1, InStr(1, FileDialog.sFile, Chr(0), CompareMethod.Binary) - FileDialog.nFileOffset - 1)
			End If
			ShowOpen.bCanceled = False
		Else
			ShowOpen.sLastDirectory = ""
			ShowOpen.nFilesSelected = 0
			ShowOpen.bCanceled = True
			ShowOpen.sFiles = Nothing
		End If
	End Function
	
	''' <summary>
	''' Runs the save dialog and splits the chosen path into directory and file name, using the same
	''' SelectedFile layout as ShowOpen.
	''' </summary>
	Public Function ShowSave(ByRef Frm As System.Windows.Forms.Form, Optional ByVal centerForm As Boolean = True) As SelectedFile
		
		Dim lOwnerWnd As Integer
		Dim lResult As Integer
		Dim lInstance As Integer
		Dim lThreadID As Integer
		Dim SaveResult As SelectedFile
		
		SaveResult = New SelectedFile
		
		lOwnerWnd = Frm.Handle.ToInt32
		ParenthWnd = lOwnerWnd
		FileDialog.nStructSize = Len(FileDialog)
		FileDialog.hwndOwner = lOwnerWnd
		FileDialog.sFileTitle = Space(2048)
		FileDialog.nTitleSize = Len(FileDialog.sFileTitle)
		' Unlike ShowOpen, the buffer is reset each time, so no earlier name is offered.
		FileDialog.sFile = Space(2047) & vbNullChar
		FileDialog.nFileSize = Len(FileDialog.sFile)
		' A zero value means no caller preset, which is also the state ShowOpen leaves behind; the
		' save defaults then apply.
		If FileDialog.flags = 0 Then
			FileDialog.flags = OFS_FILE_SAVE_FLAGS
		End If
		lInstance = GetWindowLong(lOwnerWnd, GWL_HINSTANCE)
		lThreadID = GetCurrentThreadId
		If centerForm Then
			hHook = SetWindowsHookEx(WH_CBT, CenterFormProc, lInstance, lThreadID)
		Else
			hHook = SetWindowsHookEx(WH_CBT, CenterScreenProc, lInstance, lThreadID)
		End If
		lResult = GetSaveFileName(FileDialog)
		If hHook Then UnhookWindowsHookEx(hHook) : hHook = 0
		ReDim SaveResult.sFiles(1)
		If lResult Then
			' Same split as in ShowOpen's single-file case: the text left of nFileOffset is the
			' directory, and the name runs from there to the first null.
			SaveResult.sLastDirectory = Left(FileDialog.sFile, FileDialog.nFileOffset)
			SaveResult.nFilesSelected = 1
			FileDialog.sFile = FileDialog.sFile & Chr(0)
			SaveResult.sFiles(1) = Mid(FileDialog.sFile, FileDialog.nFileOffset + 1, InStr(1, FileDialog.sFile, Chr(0), CompareMethod.Text) - FileDialog.nFileOffset - 1)
			SaveResult.bCanceled = False
		Else
			SaveResult.sLastDirectory = ""
			SaveResult.nFilesSelected = 0
			SaveResult.bCanceled = True
			SaveResult.sFiles = Nothing
		End If
		ShowSave = SaveResult
	End Function
	
	''' <summary>
	''' Runs the colour dialog and returns the picked colour as a System.Drawing.Color, with
	''' bCanceled set when the user closes it without choosing.
	''' </summary>
	Public Function ShowColor(ByRef Frm As System.Windows.Forms.Form, Optional ByVal centerForm As Boolean = True) As SelectedColor
		
		Dim lOwnerWnd As Integer
        Dim lResult As Integer
        Dim i As Integer
        Dim lThreadID As Integer
        Dim lInstance As Integer
		Dim bytCustColors() As Byte
		
		ShowColor = New SelectedColor
		
		lOwnerWnd = Frm.Handle.ToInt32
		ParenthWnd = lOwnerWnd
		' The custom colour buffer is built only on the first call and then kept in ColorDialog,
		' so custom colours made by the user stay across calls.
		If ColorDialog.lpCustColors = "" Then
			ReDim bytCustColors(63)
			For i = LBound(bytCustColors) To UBound(bytCustColors)
				bytCustColors(i) = 254
			Next i
			ColorDialog.lpCustColors = StrConv(System.Text.Encoding.Unicode.GetString(bytCustColors), VbStrConv.Wide)
		End If
		ColorDialog.hwndOwner = lOwnerWnd
		ColorDialog.lStructSize = Len(ColorDialog)
		ColorDialog.flags = COLOR_FLAGS
		lInstance = GetWindowLong(lOwnerWnd, GWL_HINSTANCE)
		lThreadID = GetCurrentThreadId
		If centerForm Then
			hHook = SetWindowsHookEx(WH_CBT, CenterFormProc, lInstance, lThreadID)
		Else
			hHook = SetWindowsHookEx(WH_CBT, CenterScreenProc, lInstance, lThreadID)
		End If
		lResult = ChooseColor(ColorDialog)
		If hHook Then UnhookWindowsHookEx(hHook) : hHook = 0
		If lResult Then
			ShowColor.bCanceled = False
			' rgbResult is a COLORREF whose byte order matches an OLE colour, so FromOle converts
			' it directly.
			ShowColor.oSelectedColor = System.Drawing.ColorTranslator.FromOle(ColorDialog.rgbResult)
		Else
			ShowColor.bCanceled = True
			' On cancel the colour is black, so callers must check bCanceled rather than the
			' colour.
			ShowColor.oSelectedColor = System.Drawing.ColorTranslator.FromOle(0)
		End If
	End Function
	
	''' <summary>
	''' Runs the font dialog seeded with startingFontName and reads the picked face, style, size and
	''' colour back from a LOGFONT in unmanaged memory.
	''' </summary>
	Public Function ShowFont(ByRef Frm As System.Windows.Forms.Form, ByVal startingFontName As String, Optional ByVal centerForm As Boolean = True) As SelectedFont
		Dim lOwnerWnd As Integer
		Dim LogFnt As LOGFONT
		Dim i As Integer
        Dim lThreadID As Integer
        Dim lResult As Integer
        Dim lInstance As Integer
		
		ShowFont = New SelectedFont
		
		LogFnt = New LOGFONT
		LogFnt.Initialize()
		lOwnerWnd = Frm.Handle.ToInt32
		ParenthWnd = lOwnerWnd
		' These fields are cleared on every call, while flags and iPointSize keep any value a
		' caller or earlier call left.
		FontDialog.nSizeMax = 0
		FontDialog.nSizeMin = 0
		FontDialog.nFontType = 0
		FontDialog.hwndOwner = lOwnerWnd
		FontDialog.hDC = 0
		FontDialog.lpfnHook = 0
		FontDialog.lCustData = 0
		' The dialog reads and writes the LOGFONT in memory of its own, copied back once it closes.
		Dim LogFntPtr As IntPtr = System.Runtime.InteropServices.Marshal.AllocHGlobal(System.Runtime.InteropServices.Marshal.SizeOf(GetType(LOGFONT)))
		FontDialog.lpLogFont = LogFntPtr.ToInt32
		' iPointSize is in tenths of a point, so 100 starts the dialog at 10 point.
		If FontDialog.iPointSize = 0 Then
			FontDialog.iPointSize = 10 * 10
		End If
		FontDialog.lpTemplateName = Space(2048)
		' The starting effects colour is set anew on each call, so a colour picked earlier is not
		' offered again.
		FontDialog.rgbColors = RGB(0, 255, 255)
		FontDialog.lStructSize = Len(FontDialog)
		If FontDialog.flags = 0 Then
			FontDialog.flags = CF_SCREENFONTS Or CF_EFFECTS Or CF_INITTOLOGFONTSTRUCT
		End If
		' Each character's code goes into one byte of the face name, matching the Ansi dialog.
		For i = 0 To (Len(startingFontName) - 1)
			LogFnt.lfFaceName(i) = Asc(Mid(startingFontName, i + 1, 1))
		Next 
		lInstance = GetWindowLong(lOwnerWnd, GWL_HINSTANCE)
		lThreadID = GetCurrentThreadId
		If centerForm Then
			hHook = SetWindowsHookEx(WH_CBT, CenterFormProc, lInstance, lThreadID)
		Else
			hHook = SetWindowsHookEx(WH_CBT, CenterScreenProc, lInstance, lThreadID)
		End If
		' The LOGFONT is copied into the unmanaged block only after the face name is filled in;
		' fDeleteOld is False because the block is freshly allocated.
		System.Runtime.InteropServices.Marshal.StructureToPtr(LogFnt, LogFntPtr, False)
		lResult = ChooseFont(FontDialog)
		If hHook Then UnhookWindowsHookEx(hHook) : hHook = 0
		LogFnt = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(LogFntPtr, GetType(LOGFONT)), LOGFONT)
		' The block is read back and then freed on both the OK and the cancel path, so no
		' allocation outlives the call.
		System.Runtime.InteropServices.Marshal.FreeHGlobal(LogFntPtr)
		If lResult <> 0 Then
			ShowFont.bCanceled = False
			' LOGFONT weight 400 is normal, so any heavier weight, such as 700, counts as bold.
			ShowFont.bBold = LogFnt.lfWeight > 400
			ShowFont.bItalic = (LogFnt.lfItalic <> 0)
			ShowFont.bStrikeOut = (LogFnt.lfStrikeOut <> 0)
			ShowFont.bUnderline = (LogFnt.lfUnderline <> 0)
			ShowFont.lColor = FontDialog.rgbColors
			' Tenths to points with VB rounding: 120 gives 12, and 105 gives 10.5, which rounds to
			' even as 10.
			ShowFont.nSize = CShort(FontDialog.iPointSize / 10)
			For i = 0 To LF_FACESIZE - 1
				ShowFont.sSelectedFont = ShowFont.sSelectedFont & Chr(LogFnt.lfFaceName(i))
			Next 
			' The 32 face name bytes are cut at the first null to leave only the name.
			ShowFont.sSelectedFont = Mid(ShowFont.sSelectedFont, 1, InStr(1, ShowFont.sSelectedFont, vbNullChar) - 1)
		Else
			ShowFont.bCanceled = True
		End If
	End Function
	
	''' <summary>
	''' Runs the print dialog with the caller's flags and returns PrintDlg's result unchanged;
	''' device handles and page choices are read by the caller from PrintDialog.
	''' </summary>
	Public Function ShowPrinter(ByRef Frm As System.Windows.Forms.Form, ByRef flags As CDLGFlags, Optional ByVal centerForm As Boolean = True) As Integer
		Dim lOwnerWnd As Integer
		Dim lThreadID As Integer
		Dim lInstance As Integer
		
		
		lOwnerWnd = Frm.Handle.ToInt32
		ParenthWnd = lOwnerWnd
		PrintDialog.hwndOwner = lOwnerWnd
		PrintDialog.lStructSize = Len(PrintDialog)
		lInstance = GetWindowLong(lOwnerWnd, GWL_HINSTANCE)
		lThreadID = GetCurrentThreadId
		If centerForm Then
			hHook = SetWindowsHookEx(WH_CBT, CenterFormProc, lInstance, lThreadID)
		Else
			hHook = SetWindowsHookEx(WH_CBT, CenterScreenProc, lInstance, lThreadID)
		End If
		PrintDialog.lStructSize = Len(PrintDialog)
		PrintDialog.flags = flags
		' A non-zero result means the user confirmed; zero covers both cancel and failure, which
		' CommDlgExtendedError can tell apart.
		ShowPrinter = PrintDlg(PrintDialog)
		If hHook Then UnhookWindowsHookEx(hHook) : hHook = 0
	End Function
	
	''' <summary>
	''' CBT hook that moves the activated dialog to the centre of the primary screen, keeping its
	''' size.
	''' </summary>
	Private Function WinProcCenterScreen(ByVal lMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
		
		Dim lScreenCenterX As Integer
		Dim lScreenCenterY As Integer
		Dim DialogRect As RECT
		
		' Only activation is handled; the function returns 0 for every code, which lets the
		' activation go ahead.
		If lMsg = HCBT_ACTIVATE Then
			Call GetWindowRect(wParam, DialogRect)
			' The primary screen's half width minus the dialog's half width; a 1920-wide screen
			' and a 500-wide dialog give x = 960 - 250 = 710.
			lScreenCenterX = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - ((DialogRect.IRight - DialogRect.ILeft) / 2))
			lScreenCenterY = CInt(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - ((DialogRect.IBottom - DialogRect.ITop) / 2))
			' With SWP_NOSIZE and SWP_NOZORDER, the zero size and insert-after arguments are
			' ignored and only the position changes.
			Call SetWindowPos(wParam, 0, lScreenCenterX, lScreenCenterY, 0, 0, SWP_NOSIZE Or SWP_NOZORDER Or SWP_NOACTIVATE)
			' The hook removes itself after the first activation, so later activations on the
			' thread, such as returning to the owner, are left alone; zeroing hHook tells the Show
			' function no unhook remains.
			Call UnhookWindowsHookEx(hHook)
			hHook = 0
		End If
	End Function
	
	''' <summary>
	''' CBT hook that moves the activated dialog to the centre of the owner window stored in
	''' ParenthWnd, keeping its size.
	''' </summary>
	Private Function WinProcCenterForm(ByVal lMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
		
		Dim ParentRect As RECT
		Dim DialogRect As RECT
		Dim FormX As Integer
		Dim FormY As Integer
		
		If lMsg = HCBT_ACTIVATE Then
			Call GetWindowRect(ParenthWnd, ParentRect)
			Call GetWindowRect(wParam, DialogRect)
			' The owner's left edge plus half its width, minus half the dialog's width; an owner
			' from 100 to 900 with a 400-wide dialog gives 100 + 400 - 200 = 300.
			FormX = CInt(ParentRect.ILeft + ((ParentRect.IRight - ParentRect.ILeft) / 2) - ((DialogRect.IRight - DialogRect.ILeft) / 2))
			FormY = CInt(ParentRect.ITop + ((ParentRect.IBottom - ParentRect.ITop) / 2) - ((DialogRect.IBottom - DialogRect.ITop) / 2))
			Call SetWindowPos(wParam, 0, FormX, FormY, 0, 0, SWP_NOSIZE Or SWP_NOZORDER Or SWP_NOACTIVATE)
			' As in WinProcCenterScreen, only the first activation is handled before the hook
			' removes itself and clears hHook.
			Call UnhookWindowsHookEx(hHook)
			hHook = 0
		End If
	End Function
End Module
