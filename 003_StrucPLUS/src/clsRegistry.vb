' Reads and writes registry values under a caller-supplied base key, and builds a list of
' installed programs from the Windows uninstall keys. The listing walks up to three uninstall
' locations across the 32- and 64-bit registry views. It passes each entry key to a checker that
' reads the entry's values through DrameVioSupport_RegistryGetValue, filters them, drops
' duplicates and appends to one shared list. A value read creates a missing key when it is given a
' Boolean or String default, by calling the DWORD or string setter. Progress is recorded in
' clsError.intDebugPosition so the shared error handler can report which stage failed, and Option
' Compare Text makes = and InStr comparisons here case-insensitive.
Option Compare Text
Imports Microsoft.Win32
Public NotInheritable Class clsRegistry
    ''' <summary>
    ''' Opens strKey read-only relative to regKey. A path with backslashes is opened in one call,
    ''' and the handle is closed at once because only its presence matters. Any exception, such as a
    ''' Nothing regKey or a key the user may not read, is reported and yields False.
    ''' </summary>
    Public Shared Function DrameVioSupport_regGet_KeyExist(regKey As RegistryKey, strKey As String) As Boolean
        Try
            Dim keyExists = False
            Dim Key = regKey.OpenSubKey(strKey)
            If Key Is Nothing Then
                Return False
            Else
                Key.Close()
                Return True
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks only the direct children of regKey by scanning their names, so a nested path
    ''' containing a backslash never matches. The loop stops at the first match or when i reaches
    ''' SubKeyCount, so a key with zero subkeys gives False at once.
    ''' </summary>
    Public Shared Function DrameVioSupport_regGet_SubKeyExist(regKey As RegistryKey, strSubKey As String) As Boolean
        Try
            Dim keyExists = False

            'search for folder in list
            Dim i As Integer = 0
            Do Until keyExists = True Or (i = regKey.SubKeyCount)
                If regKey.GetSubKeyNames(i).ToLower = strSubKey.ToLower Then keyExists = True
                i += 1
            Loop

            Return keyExists

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same scan as the subkey check, but over the value names of regKey, stopping at the first
    ''' match or at ValueCount.
    ''' </summary>
    Private Function DrameVioSupport_regGet_ValueExist(regKey As RegistryKey, strValueName As String) As Boolean
        Try
            Dim keyExists = False

            'search for folder in list
            Dim i As Integer = 0
            Do Until keyExists = True Or (i = regKey.ValueCount)
                If regKey.GetValueNames(i).ToLower = strValueName.ToLower Then keyExists = True
                i += 1
            Loop

            Return keyExists

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens a multi-level path one segment at a time: for "A\B\C" it opens "A" from regKey,
    ''' recurses with "B\C" against that key, and finally opens "C". Each intermediate key is
    ''' disposed by the Using block once the deeper call returns. The final key is returned open and
    ''' read-only, so the caller must close it. If a segment is missing, the next call receives
    ''' Nothing and throws, and the Catch returns Nothing without reporting.
    ''' </summary>
    Public Shared Function DrameVioSupport_regGet_SubKey(regKey As RegistryKey, strSubKey As String) As RegistryKey
        Try
            Dim keyexists As RegistryKey = Nothing

            If InStr(strSubKey, "\") > 0 Then
                'branching required
                Using parentKey As RegistryKey = regKey.OpenSubKey(Left(strSubKey, InStr(strSubKey, "\") - 1))
                    keyexists = DrameVioSupport_regGet_SubKey(parentKey, Mid(strSubKey, InStr(strSubKey, "\") + 1))
                End Using
            Else
                keyexists = regKey.OpenSubKey(strSubKey)
            End If

            Return keyexists

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' When the key exists, GetValue returns objDefault for an absent value name, but nothing is
    ''' written. Only when the whole key is missing is a Boolean or String default stored, which
    ''' creates the key so that a later read finds it. Defaults of other types are returned but not
    ''' stored, and without a default the result is Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_RegistryGetValue(regRoot As Microsoft.Win32.RegistryKey, strKey As String, strRegistryName As String, Optional objDefault As Object = Nothing) As Object
        Try

            Using ksrc As RegistryKey = regRoot.OpenSubKey(strKey, False)
                If ksrc IsNot Nothing Then
                    Return ksrc.GetValue(strRegistryName, objDefault)
                Else
                    'set default if used
                    If objDefault IsNot Nothing Then
                        If TypeOf (objDefault) Is Boolean Then
                            ' The DWORD setter stores True as 1 and False as 0.
                            DrameVioSupport_RegistrySetDWORDvalue(regRoot, strKey, strRegistryName, objDefault)
                        ElseIf TypeOf (objDefault) Is String Then
                            DrameVioSupport_RegistrySetStringValue(regRoot, strKey, strRegistryName, objDefault)
                        End If
                    End If
                    Return objDefault
                End If
            End Using

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens the subkey writable, creating it when absent, and stores objValue with the kind
    ''' SetValue infers from its type, so a String becomes a string value. A Nothing value skips the
    ''' write entirely. Failures are shown in a message box naming the full key path and the value,
    ''' not passed to the error handler.
    ''' </summary>
    Public Shared Sub DrameVioSupport_RegistrySetStringValue(objParentKey As RegistryKey, strSubKeyName As String, strValueName As String, objValue As Object)
        If objValue IsNot Nothing Then
            Try

                Dim ksrc As RegistryKey = objParentKey.OpenSubKey(strSubKeyName, True)
                If ksrc Is Nothing Then
                    'create
                    ksrc = objParentKey.CreateSubKey(strSubKeyName)
                End If
                ksrc.SetValue(strValueName, objValue)
                ksrc.Close()


            Catch ex As Exception
                clsMessaging.DrameVioSupport_MsgBox("DrameVioSupport_RegistrySetStringValue: Unable to set key '" & objParentKey.Name & "\" & strSubKeyName & "\" & strValueName & "'" & objValue.ToString & "'..." & ex.Message)

            End Try
        End If
    End Sub


    Public Shared Sub DrameVioSupport_RegistrySetDWORDvalue(regRoot As Microsoft.Win32.RegistryKey, strKey As String, strRegistryName As String, objValue As Object)
        Try
            ' Booleans become 1 or 0 first, because the DWORD kind needs a number.
            If TypeOf (objValue) Is Boolean Then
                If CBool(objValue) = True Then
                    objValue = 1
                Else
                    objValue = 0
                End If
            End If

            ' CreateSubKey opens the key writable whether or not it already exists, so the key is
            ' made on demand.
            Dim kdst As RegistryKey = regRoot.CreateSubKey(strKey)
            kdst.SetValue(strRegistryName, objValue, RegistryValueKind.DWord)
            kdst.Close()

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub


    ''' <summary>
    ''' Three passes fill one list in a fixed order. The first pass reads the 64-bit view's native
    ''' uninstall key (tag "1"). Only when bolSearchx86 is set, the Wow6432Node path is then read in
    ''' the 32-bit view ("2") and in the 64-bit view ("3"). The checker drops any entry whose
    ''' DisplayName is already listed, so an entry found in an earlier pass wins over a same-named
    ''' one found later. If an exception occurs, the partial list gathered so far is still returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms(bolSearchx86 As Boolean, bolMustHaveExe As Boolean) As List(Of clsWindowsInstalledProgram)
        Dim ListOfWindowsInstalledProgram As New List(Of clsWindowsInstalledProgram)
        Try
            clsError.intDebugPosition = 1
            Dim i As Integer = 0
            ' Both base keys open HKEY_LOCAL_MACHINE in a fixed view, whatever the bitness of the
            ' running process.
            Dim registryViewRegular As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
            clsError.intDebugPosition = 2
            Dim registryView64 As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)

            clsError.intDebugPosition = 3
            Dim strSearchKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            Dim rkList As RegistryKey = DrameVioSupport_regGet_SubKey(registryView64, strSearchKey)
            clsError.intDebugPosition = 4
            If rkList IsNot Nothing Then

                ' The base key is passed on and stored with each program, so later reads use the
                ' same view the entry came from.
                Dim regularView As RegistryKey = registryView64
                ' Walks the subkeys by index up to SubKeyCount. Each folder name is joined onto
                ' the search path, so the checker reads values relative to the base key rather
                ' than to rkList.
                Do Until i = rkList.SubKeyCount
                    Dim strUninstallFolder As String = rkList.GetSubKeyNames(i)
                    Dim strUninstallKey As String = strSearchKey & "\" & strUninstallFolder
                    DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties("1", bolMustHaveExe, regularView, strUninstallKey, ListOfWindowsInstalledProgram)
                    i += 1
                Loop
                rkList.Close()
            End If

            clsError.intDebugPosition = 5
            If bolSearchx86 Then

                i = 0
                strSearchKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                ' The same key name is read through the 32-bit view here and through the 64-bit
                ' view in the next pass. An entry seen in both is dropped the second time by the
                ' DisplayName check.
                rkList = DrameVioSupport_regGet_SubKey(registryViewRegular, strSearchKey)
                clsError.intDebugPosition = 6
                If rkList IsNot Nothing Then
                    Dim regularView As RegistryKey = registryViewRegular
                    Do Until i = rkList.SubKeyCount
                        Dim strUninstallFolder As String = rkList.GetSubKeyNames(i)
                        Dim strUninstallKey As String = strSearchKey & "\" & strUninstallFolder
                        DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties("2", bolMustHaveExe, regularView, strUninstallKey, ListOfWindowsInstalledProgram)
                        i += 1
                    Loop
                    rkList.Close()
                End If
                clsError.intDebugPosition = 7
                i = 0
                strSearchKey = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                rkList = DrameVioSupport_regGet_SubKey(registryView64, strSearchKey)
                If rkList IsNot Nothing Then
                    Dim regularView As RegistryKey = registryView64
                    clsError.intDebugPosition = 9
                    Do Until i = rkList.SubKeyCount
                        Dim strUninstallFolder As String = rkList.GetSubKeyNames(i)
                        Dim strUninstallKey As String = strSearchKey & "\" & strUninstallFolder
                        DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties("3", bolMustHaveExe, regularView, strUninstallKey, ListOfWindowsInstalledProgram)
                        i += 1
                    Loop
                    rkList.Close()
                End If
            End If
            clsError.intDebugPosition = 10

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
        Return ListOfWindowsInstalledProgram
    End Function

    ''' <summary>
    ''' Adds a clsWindowsInstalledProgram only if Publisher, DisplayName and UninstallString are
    ''' non-empty and the DisplayName is not already listed. That match uses String.Equals, which is
    ''' exact and case-sensitive. The reads pass no default, so a missing key or value gives Nothing
    ''' and nothing is written back. The shared list is changed in place, and a duplicate ends the
    ''' method early without adding.
    ''' </summary>
    Public Shared Sub DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties(strMessage As String, bolMustHaveExe As Boolean, regularView As RegistryKey, strUninstallKey As String, ByRef ListOfWindowsInstalledProgram As List(Of clsWindowsInstalledProgram))

        Try
            clsError.intDebugPosition = 1
            Dim strName As String = DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "DisplayName")
            Dim strVersion As String = DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "DisplayVersion")
            Dim strPublisher As String = DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "Publisher")
            Dim strInstallLocation As String = DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "InstallLocation")
            Dim strUninstallString As String = DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "UninstallString")
            clsError.intDebugPosition = 2
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strPublisher) And clsOperators.DrameVioSupport_NotNothingNotEmpty(strName) And clsOperators.DrameVioSupport_NotNothingNotEmpty(strPublisher) And clsOperators.DrameVioSupport_NotNothingNotEmpty(strUninstallString) Then
                For Each itemOfListOfWindowsInstalledProgram In ListOfWindowsInstalledProgram
                    If itemOfListOfWindowsInstalledProgram.DisplayName.Equals(strName) Then
                        Exit Sub
                    End If
                Next
                clsError.intDebugPosition = 3
                ' Both sides are lowered, so a name ending in "LANGUAGE PACK" is skipped as well.
                If Not strName.ToLower.Contains("Language Pack".ToLower) Then
                    Dim WindowsInstalledProgram As New clsWindowsInstalledProgram With {
                        .Message = strMessage,
                        .Publisher = strPublisher,
                        .DisplayName = strName
                    }
                    If clsOperators.DrameVioSupport_NotNothingNotEmpty(strVersion) Then
                        WindowsInstalledProgram.DisplayVersion = strVersion
                    End If
                    If clsOperators.DrameVioSupport_NotNothingNotEmpty(strInstallLocation) Then
                        WindowsInstalledProgram.InstallLocation = strInstallLocation
                    End If
                    WindowsInstalledProgram.UninstallString = strUninstallString
                    WindowsInstalledProgram.UninstallKey = strUninstallKey
                    WindowsInstalledProgram.regularView = regularView
                    Dim bolPlatformOK = False
                    Dim strExeTestName = ""
                    clsError.intDebugPosition = 4
                    ' An executable path is guessed only when bolMustHaveExe is set and
                    ' InstallLocation is non-empty. The name is tested case-insensitively against
                    ' the product substrings in this order, and the first match picks the file
                    ' name. With no match, strExeTestName stays empty.
                    If bolMustHaveExe And clsOperators.DrameVioSupport_NotNothingNotEmpty(strInstallLocation) Then
                        If Not strInstallLocation.EndsWith("\") Then strInstallLocation &= "\"

                        If InStr(strName.ToUpper, "AUTOCAD".ToUpper) > 0 Then
                            ' A backslash is added above to an InstallLocation without one, so
                            ' "C:\Program Files\Autodesk\AutoCAD" gives
                            ' "C:\Program Files\Autodesk\AutoCAD\Acad.exe".
                            strExeTestName = strInstallLocation & "Acad.exe"
                        ElseIf InStr(strName.ToUpper, "BRICSCAD".ToUpper) > 0 Then
                            strExeTestName = strInstallLocation & "Bricscad.exe"
                        ElseIf InStr(strName.ToUpper, "ZWCAD".ToUpper) > 0 Then
                            strExeTestName = strInstallLocation & "ZWCAD.exe"
                        ElseIf InStr(strName.ToUpper, "Revit".ToUpper) > 0 Then
                            strExeTestName = strInstallLocation & "Revit.exe"
                        ElseIf InStr(strName.ToUpper, "Navisworks".ToUpper) > 0 Then
                            strExeTestName = strInstallLocation & "Roamer.exe"
                        End If
                    End If

                    clsError.intDebugPosition = 5
                    If clsOperators.DrameVioSupport_NotNothingNotEmpty(strExeTestName) Then
                        ' A found executable is compared, ignoring case, with the exeFile of every
                        ' program already listed. If two entries point at the same executable, the
                        ' later one is dropped even when its DisplayName differs.
                        If clsFileAndFolder.DrameVioSupport_FileExists(strExeTestName, False) Then
                            WindowsInstalledProgram.exeFile = strExeTestName
                            bolPlatformOK = True
                            For Each theWindowsInstalledProgram6 As clsWindowsInstalledProgram In ListOfWindowsInstalledProgram
                                If clsOperators.DrameVioSupport_NotNothingNotEmpty(theWindowsInstalledProgram6.exeFile) Then
                                    If strExeTestName.ToLower.Equals(theWindowsInstalledProgram6.exeFile.ToLower) Then
                                        Exit Sub
                                    End If
                                End If
                            Next
                        End If
                    End If

                    clsError.intDebugPosition = 6
                    ' With bolMustHaveExe set, an entry is added only when its guessed executable
                    ' exists, so entries with no InstallLocation or an unrecognised name are left
                    ' out. Without it, every entry that passed the earlier filters is added and
                    ' its exeFile stays empty.
                    If bolMustHaveExe Then
                        If bolPlatformOK Then
                            ListOfWindowsInstalledProgram.Add(WindowsInstalledProgram)
                        End If
                    Else
                        ListOfWindowsInstalledProgram.Add(WindowsInstalledProgram)
                    End If
                End If
            End If
            clsError.intDebugPosition = 7

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Sub
End Class

''' <summary>
''' Record for one uninstall entry. Message holds the pass tag "1", "2" or "3", and regularView with
''' UninstallKey locates the entry's key so it can be read again. exeFile is set only when an
''' expected executable was found, and ToString returns DisplayName so list controls show the name.
''' </summary>
Public Class clsWindowsInstalledProgram
    Public Message As String
    Public Publisher As String
    Public DisplayName As String
    Public DisplayVersion As String
    Public exeFile As String
    Public InstallLocation As String
    Public UninstallString As String
    Public regularView As RegistryKey
    Public UninstallKey As String

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class

''' <summary>
''' Publisher, name, version and add-in sub folder of a required program; as with
''' clsWindowsInstalledProgram, ToString gives DisplayName.
''' </summary>
Public Class clsInstalledProgramPrerequisite
    Public Publisher As String
    Public DisplayName As String
    Public DisplayVersion As String
    Public AddInSubFolder As String


    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class
