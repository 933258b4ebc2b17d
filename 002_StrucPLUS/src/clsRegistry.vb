' Shared registry helpers built on Microsoft.Win32 that catch their own errors: existence tests,
' opening a nested key one segment at a time, reading a value with a default that is written back
' when the key is missing, and writing string or DWORD values. The uninstall scan walks the
' Windows uninstall keys in HKLM and hands each entry to CheckAndAddProperties. That routine reads
' the entry through DrameVioSupport_RegistryGetValue and appends qualifying programs to one shared
' list. Both scan routines write step numbers into the shared clsError.intDebugPosition, which
' goes to clsError.DrameVioSupport_Exception when an error is caught.
Imports Microsoft.Win32
Public NotInheritable Class clsRegistry

    Public Shared Function DrameVioSupport_regGet_KeyExist(ByVal regKey As RegistryKey, ByVal strKey As String) As Boolean
        Try
            Dim regKeyTest As RegistryKey
            Dim bolKeyExist As Boolean = False
            ' OpenSubKey opens read-only, accepts a nested path such as "A\B" and returns Nothing
            ' when the path is absent. A found key is closed at once because only its presence is
            ' reported. Any exception, such as missing access rights, is reported through clsError
            ' and counts as not found.
            regKeyTest = regKey.OpenSubKey(strKey)
            If regKeyTest Is Nothing Then
                Return False
            Else
                regKeyTest.Close()
                Return True
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Looks only among the direct children of regKey, so strSubKey must be a single name without
    ''' backslashes. Both sides are lowered before comparing, so "Uninstall" matches a child named
    ''' "UNINSTALL".
    ''' </summary>
    Public Shared Function DrameVioSupport_regGet_SubKeyExist(ByVal regKey As RegistryKey, ByVal strSubKey As String) As Boolean
        Try
            Dim bolKeyExist As Boolean = False

            Dim intID As Integer = 0
            Dim intMAX As Integer = regKey.SubKeyCount
            ' The loop stops at the first match or after the last index. A key with no children
            ' gives intMAX 0, so False is returned without reading any names.
            Do Until bolKeyExist Or intID = intMAX
                If regKey.GetSubKeyNames()(intID).ToLower() = strSubKey.ToLower() Then
                    bolKeyExist = True
                End If
                intID = intID + 1
            Loop

            Return bolKeyExist

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same comparison as DrameVioSupport_regGet_SubKeyExist, but over the value names of regKey.
    ''' </summary>
    Private Function DrameVioSupport_regGet_ValueExist(ByVal regKey As RegistryKey, ByVal strValueName As String) As Boolean
        Try
            Dim bolKeyExist As Boolean = False

            Dim intID As Integer = 0
            ' With no values intMAX is 0 and the loop never runs. A Nothing strValueName only
            ' fails inside the loop, and that failure is reported and gives False.
            Dim intMAX As Integer = regKey.ValueCount
            Do Until bolKeyExist Or intID = intMAX
                If regKey.GetValueNames()(intID).ToLower() = strValueName.ToLower() Then
                    bolKeyExist = True
                End If
                intID = intID + 1
            Loop

            Return bolKeyExist

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Splits the path at its first backslash, opens that segment and recurses on the rest. For
    ''' example, "SOFTWARE\Microsoft\Windows" opens "SOFTWARE", then "Microsoft", then "Windows".
    ''' Each intermediate key is disposed by its Using block. Only the deepest key is returned,
    ''' still open, and the caller must close it.
    ''' </summary>
    Public Shared Function DrameVioSupport_regGet_SubKey(ByVal regKey As RegistryKey, ByVal strSubKey As String) As RegistryKey
        Try
            Dim regSubKey As RegistryKey = Nothing
            ' A missing segment leaves regParentKey as Nothing, and the recursive call then fails
            ' on it. Its Catch returns Nothing, so an absent path yields Nothing with no error
            ' report.
            If InStr(strSubKey, "\") > 0 Then
                Using regParentKey As RegistryKey = regKey.OpenSubKey(Left(strSubKey, InStr(strSubKey, "\") - 1))
                    regSubKey = DrameVioSupport_regGet_SubKey(regParentKey, Mid(strSubKey, InStr(strSubKey, "\") + 1))
                End Using
            Else
                regSubKey = regKey.OpenSubKey(strSubKey)
            End If
            Return regSubKey
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' When the key exists, GetValue returns objDefault for a missing value and nothing is written.
    ''' Only a missing key causes a Boolean or String default to be stored: a default of True writes
    ''' DWORD 1 and returns True. Other default types are returned but not stored. An exception
    ''' gives Nothing, not the default.
    ''' </summary>
    Public Shared Function DrameVioSupport_RegistryGetValue(ByVal regRoot As RegistryKey, ByVal strKey As String, ByVal strRegistryName As String, Optional ByVal objDefault As Object = Nothing) As Object

        Try

            Using regsubKey As RegistryKey = regRoot.OpenSubKey(strKey, False)
                If regsubKey Is Nothing = False Then
                    Return regsubKey.GetValue(strRegistryName, objDefault)
                Else
                    If objDefault Is Nothing = False Then

                        If TypeOf objDefault Is Boolean Then
                            DrameVioSupport_RegistrySetDWORDvalue(regRoot, strKey, strRegistryName, objDefault)
                        ElseIf TypeOf objDefault Is String Then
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
    ''' SetValue without a kind picks the registry type from the runtime type, so an Integer becomes
    ''' a DWORD and a String a string value. CreateSubKey also creates missing parent keys. A
    ''' Nothing objValue writes nothing. Failures are shown in a message box naming the full key
    ''' path instead of going to clsError.
    ''' </summary>
    Public Shared Sub DrameVioSupport_RegistrySetStringValue(ByVal objParentKey As RegistryKey, ByVal strSubKeyName As String, ByVal strValueName As String, ByVal objValue As Object)
        If objValue Is Nothing = False Then
            Try

                Dim objRegistryKey As RegistryKey = objParentKey.OpenSubKey(strSubKeyName, True)

                If objRegistryKey Is Nothing Then
                    objRegistryKey = objParentKey.CreateSubKey(strSubKeyName)
                End If
                objRegistryKey.SetValue(strValueName, objValue)
                objRegistryKey.Close()
            Catch ex As Exception
                clsMessaging.DrameVioSupport_MsgBox("DrameVioSupport_RegistrySetStringValue: Unable to set key '" & objParentKey.Name & "\" & strSubKeyName & "\" & strValueName & "'" & objValue.ToString & "'..." & ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' A Boolean is turned into 1 or 0 before writing, and CreateSubKey opens the key for writing
    ''' or creates it. A value that can't be converted to a 32-bit integer, such as a non-numeric
    ''' String, makes SetValue throw, and the error is reported through clsError.
    ''' </summary>
    Public Shared Sub DrameVioSupport_RegistrySetDWORDvalue(ByVal regRoot As RegistryKey, ByVal strKey As String, ByVal strRegistryName As String, ByVal objValue As Object)
        Try

            If TypeOf objValue Is Boolean Then
                If CBool(objValue) = True Then
                    objValue = 1
                Else
                    objValue = 0
                End If
            End If

            Dim subkey As RegistryKey = regRoot.CreateSubKey(strKey)
            subkey.SetValue(strRegistryName, objValue, RegistryValueKind.DWord)
            subkey.Close()
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try


    End Sub

    ''' <summary>
    ''' Scans the Uninstall key in the 64-bit view of HKLM (tag "1"). When bolSearchx86 is set, it
    ''' also scans the Wow6432Node path through the 32-bit view ("2") and the 64-bit view ("3").
    ''' CheckAndAddProperties drops entries whose DisplayName is already listed, so this order
    ''' decides which copy is kept. An exception ends the scan, but the programs found so far are
    ''' still returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms(ByVal bolSearchx86 As Boolean, ByVal bolMustHaveExe As Boolean) As List(Of clsWindowsInstalledProgram)
        Dim ListOfWindowsInstalledProgram As New List(Of clsWindowsInstalledProgram)

        Try
            ' CheckAndAddProperties writes this same shared field, so after each call it holds
            ' that routine's last step number.
            clsError.intDebugPosition = 1

            Dim intReply As Integer = 0

            Dim reg32 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry32)
            clsError.intDebugPosition = 2
            Dim reg64 As Microsoft.Win32.RegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64)
            clsError.intDebugPosition = 3

            Dim subkeyPath = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            Dim subkey As RegistryKey = clsRegistry.DrameVioSupport_regGet_SubKey(regKey:=reg64, strSubKey:=subkeyPath)

            clsError.intDebugPosition = 4
            If subkey Is Nothing = False Then
                ' The base key is passed on, not subkey, because each entry is read through the
                ' full relative path in strUninstallKey.
                Dim regularView As Microsoft.Win32.RegistryKey = reg64

                Dim intMAX As Integer = subkey.SubKeyCount
                ' intReply runs through the indexes 0 to SubKeyCount - 1 of GetSubKeyNames.
                While intReply <> intMAX
                    Dim uninstallKey As String = subkey.GetSubKeyNames()(intReply)
                    Dim strUninstallKey As String = subkeyPath & "\" & uninstallKey
                    clsRegistry.DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties("1", bolMustHaveExe, regularView, strUninstallKey, ListOfWindowsInstalledProgram)
                    intReply = intReply + 1
                End While
                subkey.Close()
            End If
            clsError.intDebugPosition = 5
            If bolSearchx86 Then

                intReply = 0
                subkeyPath = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                Dim subkeyx86 As RegistryKey = clsRegistry.DrameVioSupport_regGet_SubKey(regKey:=reg32, strSubKey:=subkeyPath)

                clsError.intDebugPosition = 6
                Dim subkeyx64 As RegistryKey
                If subkeyx86 Is Nothing = False Then
                    Dim regularView As Microsoft.Win32.RegistryKey = reg32

                    Dim intMAX As Integer = subkeyx86.SubKeyCount
                    While intReply <> intMAX
                        Dim uninstallKey As String = subkeyx86.GetSubKeyNames()(intReply)
                        Dim strUninstallKey As String = subkeyPath & "\" & uninstallKey
                        clsRegistry.DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties("2", bolMustHaveExe, regularView, strUninstallKey, ListOfWindowsInstalledProgram)
                        intReply = intReply + 1
                    End While
                    subkeyx86.Close()

                End If

                clsError.intDebugPosition = 7
                intReply = 0
                subkeyPath = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall"
                ' The same Wow6432Node path is opened again, this time through the 64-bit base
                ' key. Names already listed from the earlier sources are skipped.
                subkeyx64 = clsRegistry.DrameVioSupport_regGet_SubKey(regKey:=reg64, strSubKey:=subkeyPath)
                If subkeyx64 Is Nothing = False Then
                    Dim regularView As Microsoft.Win32.RegistryKey = reg64

                    Dim intMAX As Integer = subkeyx64.SubKeyCount
                    clsError.intDebugPosition = 9
                    While intReply <> intMAX
                        Dim uninstallKey As String = subkeyx64.GetSubKeyNames()(intReply)
                        Dim strUninstallKey As String = subkeyPath & "\" & uninstallKey
                        clsRegistry.DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties("3", bolMustHaveExe, regularView, strUninstallKey, ListOfWindowsInstalledProgram)
                        intReply = intReply + 1
                    End While

                    subkeyx64.Close()
                End If

            End If

            clsError.intDebugPosition = 10

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

        Return ListOfWindowsInstalledProgram


    End Function

    ''' <summary>
    ''' strMessage is stored unchanged as Message, which records the scan that produced the entry.
    ''' regularView together with strUninstallKey locates the entry's key.
    ''' </summary>
    Public Shared Sub DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms_CheckAndAddProperties(ByVal strMessage As String, ByVal bolMustHaveExe As Boolean, ByVal regularView As Microsoft.Win32.RegistryKey, ByVal strUninstallKey As String, ByRef ListOfWindowsInstalledProgram As List(Of clsWindowsInstalledProgram))
        Try
            clsError.intDebugPosition = 1

            ' A Nothing default means a missing key or value comes back as Nothing, and nothing is
            ' written to the registry.
            Dim displayName As String = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "DisplayName", Nothing))
            Dim displayVersion As String = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "DisplayVersion", Nothing))
            Dim displayPublisher As String = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "Publisher", Nothing))
            Dim displayInstallLocation As String = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "InstallLocation", Nothing))
            Dim displayUninstallString As String = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(regularView, strUninstallKey, "UninstallString", Nothing))
            clsError.intDebugPosition = 2
            ' Publisher, DisplayName and UninstallString must all pass
            ' DrameVioSupport_NotNothingNotEmpty, or the entry is skipped.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(displayPublisher) And clsOperators.DrameVioSupport_NotNothingNotEmpty(displayName) And clsOperators.DrameVioSupport_NotNothingNotEmpty(displayPublisher) And clsOperators.DrameVioSupport_NotNothingNotEmpty(displayUninstallString) Then
                ' Equals is case-sensitive: a listed "Tool 1.0" blocks another "Tool 1.0" but not
                ' "tool 1.0". Exit Sub leaves the list unchanged, so the first source scanned
                ' wins.
                For Each e As clsWindowsInstalledProgram In ListOfWindowsInstalledProgram
                    If e.DisplayName.Equals(displayName) Then Exit Sub

                Next
                clsError.intDebugPosition = 3
                ' Names containing "Language Pack" in any letter case are skipped, such as "Suite
                ' Language Pack - Deutsch".
                If displayName.ToLower.Contains("Language Pack".ToLower) = False Then
                    Dim wip As New clsWindowsInstalledProgram
                    With wip
                        .Message = strMessage
                        .Publisher = displayPublisher
                        .DisplayName = displayName
                        ' A read value that fails DrameVioSupport_NotNothingNotEmpty leaves the
                        ' field at Nothing.
                        If clsOperators.DrameVioSupport_NotNothingNotEmpty(displayVersion) Then
                            .DisplayVersion = displayVersion
                        End If

                        If clsOperators.DrameVioSupport_NotNothingNotEmpty(displayInstallLocation) Then
                            .InstallLocation = displayInstallLocation
                        End If
                        .UninstallString = displayUninstallString
                        .UninstallKey = strUninstallKey
                        .regularView = regularView
                    End With
                    Dim bolAcad As Boolean = False
                    Dim strexeFile As String = ""
                    clsError.intDebugPosition = 4
                    ' An exe is guessed only when bolMustHaveExe is set and InstallLocation is
                    ' present. The name tests run in order and the first match wins, so a name
                    ' containing both "AutoCAD" and "Revit" gets Acad.exe. A backslash is added
                    ' to an InstallLocation without one: "C:\Apps\BricsCAD" gives
                    ' "C:\Apps\BricsCAD\Bricscad.exe".
                    If bolMustHaveExe = True And clsOperators.DrameVioSupport_NotNothingNotEmpty(displayInstallLocation) Then
                        If Not displayInstallLocation.EndsWith("\") Then displayInstallLocation &= "\"
                        If InStr(displayName.ToUpper, "AUTOCAD".ToUpper) > 0 Then
                            strexeFile = displayInstallLocation & "Acad.exe"
                        ElseIf InStr(displayName.ToUpper, "BRICSCAD".ToUpper) > 0 Then
                            strexeFile = displayInstallLocation & "Bricscad.exe"
                        ElseIf InStr(displayName.ToUpper, "ZWCAD".ToUpper) > 0 Then
                            strexeFile = displayInstallLocation & "ZWCAD.exe"
                        ElseIf InStr(displayName.ToUpper, "Revit".ToUpper) > 0 Then
                            strexeFile = displayInstallLocation & "Revit.exe"
                        ElseIf InStr(displayName.ToUpper, "Navisworks".ToUpper) > 0 Then
                            strexeFile = displayInstallLocation & "Roamer.exe"
                        End If

                    End If

                    clsError.intDebugPosition = 5
                    ' A guessed path counts only if the file exists; bolAcad then marks the entry
                    ' as having an exe. Another entry already listed with the same exe path,
                    ' compared in lower case, makes this one be dropped.
                    If clsOperators.DrameVioSupport_NotNothingNotEmpty(strexeFile) Then
                        If clsFileAndFolder.DrameVioSupport_FileExists(strexeFile, False) Then
                            wip.exeFile = strexeFile
                            bolAcad = True
                            For Each e As clsWindowsInstalledProgram In ListOfWindowsInstalledProgram
                                If clsOperators.DrameVioSupport_NotNothingNotEmpty(e.exeFile) Then
                                    If strexeFile.ToLower.Equals(e.exeFile.ToLower) Then Exit Sub
                                End If
                            Next
                        End If
                    End If
                    clsError.intDebugPosition = 6
                    ' With bolMustHaveExe set, only entries whose exe was found are added.
                    ' Otherwise every filtered entry is added, and exeFile stays Nothing because
                    ' no path is guessed in that mode.
                    If bolMustHaveExe Then
                        If bolAcad Then
                            ListOfWindowsInstalledProgram.Add(wip)
                        End If
                    Else
                        ListOfWindowsInstalledProgram.Add(wip)
                    End If

                End If
            End If
            clsError.intDebugPosition = 7
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Sub



End Class
