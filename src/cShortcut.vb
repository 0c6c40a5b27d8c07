' Creates Windows shell shortcuts through a WSH shell object that is held for the object's
' lifetime. It writes .lnk shortcuts either into a special folder chosen by enum or into any given
' folder, and it writes .url Internet shortcuts as plain text files on the desktop or in a given
' folder. Each existence check builds a path the same way, adds the extension if it is missing,
' and then tests the file system. The shell reference is created in the constructor and released
' by Dispose, so every method must be called before disposal.
Option Explicit On
Imports IWshRuntimeLibrary

Friend Class cShortcut
	Implements IDisposable
	''' <summary>
	''' Shared by every method; it is set in New and cleared to Nothing in Dispose.
	''' </summary>
	Private oshell As IWshShell_Class
	Private disposedValue As Boolean = False		' To detect redundant calls
	
	Public Sub New()
		MyBase.New()
		oshell = New IWshShell_ClassClass
	End Sub
	
	Public Sub CreateShortcut(ByVal sName As String, ByVal sPath As String, Optional ByVal sArg As String = vbNullString, Optional ByVal sDesc As String = vbNullString, Optional ByVal sDir As String = vbNullString, Optional ByVal sIcon As String = vbNullString, Optional ByVal SpclFolder As modGetSpecialFolder.SpecialFolders = modGetSpecialFolder.SpecialFolders.AllUsersDesktop, Optional ByRef WinStyle As IWshRuntimeLibrary.WshWindowStyle = IWshRuntimeLibrary.WshWindowStyle.WshNormalFocus)
		'~~ Purpose: creates a shortcut (optional arguments can be added to compensate for minimal requirements
		'~~          like name, path, and arguments
		Dim sShort As String
		Dim oLink As IWshRuntimeLibrary.IWshShortcut_Class

		' The enum is turned into a folder name and resolved to a path, and ".lnk" is appended to
		' the name. CreateShortcut only builds the shortcut in memory, and nothing reaches disk
		' until Save.
		sShort = GetSpecialFolderText(SpclFolder)
		oLink = CType(oshell.CreateShortcut(AddSlash(GetSpecialFolder(sShort)) & sName & ".lnk"), IWshRuntimeLibrary.IWshShortcut_Class)
		oLink.TargetPath = ExpandEnvStrings(sPath)

		' Len of an empty or vbNullString argument is 0, which tests False, so each optional
		' property keeps its default unless a value is given.
		If Len(sDesc) Then
			oLink.Description = sDesc
		End If
		If Len(sArg) Then
			oLink.Arguments = ExpandEnvStrings(sArg)
		End If

		If Len(sDir) Then
			oLink.WorkingDirectory = ExpandEnvStrings(sDir)
		End If
		If Len(sIcon) Then
			oLink.IconLocation = ExpandEnvStrings(sIcon)
		End If
		' WinStyle is ByRef but is only read here; its enum value is stored as an integer.
		oLink.WindowStyle = CInt(WinStyle)
		' Writes the .lnk file, replacing any shortcut already at that path.
		oLink.Save()
		oLink = Nothing
	End Sub
	Public Sub CreateShortcutAt(ByVal sFolder As String, ByVal sName As String, ByVal sPath As String, Optional ByVal sArg As String = vbNullString, Optional ByVal sDesc As String = vbNullString, Optional ByVal sDir As String = vbNullString, Optional ByVal sIcon As String = vbNullString, Optional ByRef WinStyle As IWshRuntimeLibrary.WshWindowStyle = IWshRuntimeLibrary.WshWindowStyle.WshNormalFocus)
		Dim oLink As IWshRuntimeLibrary.IWshShortcut_Class
		' Same steps as CreateShortcut, but the folder is used as given; unlike
		' CreateInternetShortcutAt, it is not trimmed.
		oLink = CType(oshell.CreateShortcut(AddSlash(sFolder) & sName & ".lnk"), IWshRuntimeLibrary.IWshShortcut_Class)
		oLink.TargetPath = ExpandEnvStrings(sPath)

		If Len(sDesc) Then
			oLink.Description = sDesc
		End If
		If Len(sArg) Then
			oLink.Arguments = ExpandEnvStrings(sArg)
		End If

		If Len(sDir) Then
			oLink.WorkingDirectory = ExpandEnvStrings(sDir)
		End If
		If Len(sIcon) Then
			oLink.IconLocation = ExpandEnvStrings(sIcon)
		End If
		oLink.WindowStyle = CInt(WinStyle)
		oLink.Save()
		oLink = Nothing
	End Sub
	Public Function LinkExists(ByVal LinkName As String, Optional ByVal SpcFolder As String = vbNullString) As Boolean
		Dim spath As String

		' A blank folder argument falls back to the shell's Desktop folder.
		If Len(SpcFolder) Then
			spath = AddSlash(Trim(SpcFolder)) & LinkName
		Else
			spath = AddSlash(CStr(oshell.SpecialFolders.Item("DeskTop"))) & LinkName
		End If
		' The suffix test ignores case, so "App" becomes "App.lnk" while "App.LNK" is kept as it
		' is.
		If LCase(Right(spath, 4)) <> ".lnk" Then spath = spath & ".lnk"
		LinkExists = System.IO.File.Exists(spath)
	End Function
	Public Sub CreateInternetShortcut(ByVal sName As String, ByVal sPath As String, Optional ByVal sType As String = "file")
		Dim iCounter As Integer
		Dim sShort As String

		sShort = CStr(oshell.SpecialFolders.Item("Desktop"))
		' FreeFile supplies an unused file number. OpenMode.Output creates the file or overwrites
		' an existing one.
		iCounter = FreeFile
		FileOpen(iCounter, AddSlash(sShort) & sName & ".url", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		PrintLine(iCounter, "[InternetShortcut]")
		If LCase(sType) = "file" Then
			PrintLine(iCounter, "URL=file://" & sPath)
		Else
			PrintLine(iCounter, "URL=http://" & sPath)
		End If
		FileClose(iCounter)
	End Sub
	Public Sub CreateInternetShortcutAt(ByVal sFolder As String, ByVal sName As String, ByVal sPath As String, Optional ByVal sType As String = "file")
		Dim iCounter As Integer
		iCounter = FreeFile
		FileOpen(iCounter, AddSlash(Trim(sFolder)) & sName & ".url", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		PrintLine(iCounter, "[InternetShortcut]")
		If LCase(sType) = "file" Then
			PrintLine(iCounter, "URL=file://" & sPath)
		Else
			PrintLine(iCounter, "URL=http://" & sPath)
		End If
		FileClose(iCounter)
	End Sub
	Public Function URLExists(ByVal URLName As String) As Boolean
		Dim spath As String

		' Only the Desktop folder is checked. The name is trimmed and ".url" is added when
		' missing, as in LinkExists.
		spath = AddSlash(CStr(oshell.SpecialFolders.Item("Desktop"))) & Trim(URLName)
		If LCase(Right(spath, 4)) <> ".url" Then spath = spath & ".url"
		URLExists = System.IO.File.Exists(spath)
	End Function
	
	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' disposedValue makes repeated calls harmless; the shell reference is dropped only on an
		' explicit Dispose.
		If Not Me.disposedValue Then
			If disposing Then
				oshell = Nothing
			End If
		End If
		Me.disposedValue = True
	End Sub
	
#Region " IDisposable Support "
	' Do not change or add Overridable to these methods.
	' Put cleanup code in Dispose(ByVal disposing As Boolean).
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
	
End Class
