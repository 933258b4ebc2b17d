' Locates the product's installation folder and inspects running processes. Candidate roots are
' written to the shared glCompany.strPublicProduct_folderRoot and tested by
' DrameVioSupport_CheckProductFolderRoot, which also saves a confirmed root to the current user's
' registry. The search order is therefore the saved value, then the executing assembly's location,
' then a folder browser. The process helpers reduce the given name with
' clsFileAndFolder.DrameVioSupport_FileNameBaseOnly and match Process.ProcessName by
' case-insensitive substring, then report, kill or list the matches. Errors go to clsError and
' give False or a partial result.
Imports Microsoft.Win32

Public Class clsProcess

    'to get/set current product folder
    Public Shared Function DrameVioSupport_SetProductFolderRootFromExecutingAssembly(ByVal strSearchFile As String) As Boolean
        Try
            'Config
            'Current Folder
            glCompany.strPublicProduct_folderRoot = CStr(clsRegistry.DrameVioSupport_RegistryGetValue(Registry.CurrentUser,
                                                                                                "Software\Fabrikam\StrucPLUS",
                                                                                                "CurFolder", Nothing))

            'look for file in current folder
            If clsProcess.DrameVioSupport_CheckProductFolderRoot(strSearchFile) = True Then Return True

            clsError.intDebugPosition = 1

            'look for path based on execution directory
            Dim strExecutingAssemblyPath As String = System.Reflection.Assembly.GetExecutingAssembly().Location

            Dim strExecutingAssemblyPathHierarchyDown As String
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strExecutingAssemblyPath) Then
                ' Assembly paths containing local\assembly are never used as a root; the search
                ' goes straight to the prompt.
                If strExecutingAssemblyPath.ToLower.Contains("local\assembly".ToLower) = False Then
                    strExecutingAssemblyPathHierarchyDown = clsFileAndFolder.DrameVioSupport_GetPath(strExecutingAssemblyPath)
                    ' A path containing \install or \windows anywhere, ignoring case, is passed
                    ' through DrameVioSupport_PathHierarchyUp with a count of 1; any other path
                    ' uses the GetPath result as is. The test is a substring match, so
                    ' C:\Tools\Installer\x.dll qualifies too.
                    If strExecutingAssemblyPath.ToLower.Contains("\Install".ToLower) Or strExecutingAssemblyPath.ToLower.Contains("\Windows".ToLower) Then
                        glCompany.strPublicProduct_folderRoot = clsFileAndFolder.DrameVioSupport_PathHierarchyUp(strExecutingAssemblyPathHierarchyDown, 1)
                    Else
                        glCompany.strPublicProduct_folderRoot = strExecutingAssemblyPathHierarchyDown
                    End If

                    'look in folder executing from
                    If clsProcess.DrameVioSupport_CheckProductFolderRoot(strSearchFile) = True Then Return True
                End If
            End If

            clsMessaging.DrameVioSupport_MsgBox("Please browse to the location 'StrucPLUS' is installed...")

            'prompt user
            Dim fbd As FolderBrowserDialog = New FolderBrowserDialog

            With fbd
                .RootFolder = Environment.SpecialFolder.Desktop
                ' The browser opens on the last candidate tried, so the user starts from the
                ' nearest guess.
                .SelectedPath = glCompany.strPublicProduct_folderRoot
                .Description = "Please select your StrucPLUS installation folder..."
                If .ShowDialog = DialogResult.OK Then
                    glCompany.strPublicProduct_folderRoot = .SelectedPath
                    If DrameVioSupport_CheckProductFolderRoot(strSearchFile) = True Then Return True
                End If
            End With

            clsMessaging.DrameVioSupport_MsgBox("Sorry 'StrucPLUS' cannot continue. The installation folder cannot be located...")
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Succeeds only when the shared root is non-empty and the root, joined to strSearchFile via
    ''' DrameVioSupport_TrailingSlash, names an existing file. Success overwrites the saved
    ''' CurFolder value, so the next run's first guess is this root.
    ''' </summary>
    Public Shared Function DrameVioSupport_CheckProductFolderRoot(ByVal strSearchFile As String) As Boolean
        Try
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(glCompany.strPublicProduct_folderRoot) Then

                Dim strAllFile As String = clsFileAndFolder.DrameVioSupport_TrailingSlash(glCompany.strPublicProduct_folderRoot) & strSearchFile
                If clsFileAndFolder.DrameVioSupport_FileExists(strAllFile, False) = True Then
                    clsRegistry.DrameVioSupport_RegistrySetStringValue(Registry.CurrentUser,
                                                                      "Software\Fabrikam\StrucPLUS",
                                                                      "CurFolder", glCompany.strPublicProduct_folderRoot)
                    Return True
                End If
            End If
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return False
    End Function
    'is process running
    Public Shared Function DrameVioSupport_IsProcessRunning(ByVal strProcessName As String) As Boolean
        Try
            Dim myProcesses As Process()
            Dim intIndex As Integer = 0

            strProcessName = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strProcessName)

            myProcesses = Process.GetProcesses
            For Each p As Process In myProcesses
                If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                    Return True
                End If
            Next
            Return False
        Catch Ex As Exception
            clsError.DrameVioSupport_Exception(Ex)
            Return False
        End Try
    End Function
    ' is process running with the option to kill it
    Public Shared Function DrameVioSupport_IsProcessRunningWithKillOption(ByVal strProcessName As String, ByVal bolKill As Boolean,
                                                                         ByVal bolShowMessage As Boolean,
                                                                         Optional ByVal strMessage As String = "") As Boolean
        Try
            Dim myProcesses As Process()
            Dim intIndex As Integer = 0

            strProcessName = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strProcessName)

            myProcesses = Process.GetProcesses
            For Each p As Process In myProcesses
                If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                    If bolKill = True Then
                        ' A process that has exited or may not be killed is passed over, so the
                        ' other matches are still killed and the scan below still sees it.
                        Try
                            p.Kill()
                        Catch exKill As Exception
                        End Try
                    End If
                End If
            Next

            If bolShowMessage = True Then
                ' The processes are listed again because the first snapshot still holds processes
                ' that were just told to exit.
                myProcesses = Process.GetProcesses
                For Each p As Process In myProcesses
                    If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                        clsMessaging.DrameVioSupport_MsgBox("The process '" & p.ProcessName & "' is still running. You should wait for this process to finish before pressing OK.." & vbCr & strMessage)
                        Return True
                    End If
                Next
            End If

            Return False
        Catch Ex As Exception
            clsError.DrameVioSupport_Exception(Ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Ids are returned as strings in GetProcesses order; if enumeration fails, the ids gathered so
    ''' far are returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_ListProcessIds() As List(Of String)
        Dim listOfString As New List(Of String)
        Try
            Dim myProcesses As Process()

            myProcesses = Process.GetProcesses
            For Each p As Process In myProcesses
                listOfString.Add(CStr(p.Id))
            Next

            Return listOfString
        Catch Ex As Exception
            clsError.DrameVioSupport_Exception(Ex)
            Return listOfString
        End Try
    End Function
    ''' <summary>
    ''' Does not poll. It shows one modal message per matching process, each box blocking until OK,
    ''' and nothing is rechecked afterwards. The first scan only decides whether the second,
    ''' message-showing scan runs.
    ''' </summary>
    Public Shared Sub DrameVioSupport_WaitForProcessToClose(ByVal strProcessName As String, ByVal strMessage As String)
        Try
            Dim myProcesses As Process()
            Dim intIndex As Integer = 0

            strProcessName = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strProcessName)

            Dim bolFound As Boolean = False
            myProcesses = Process.GetProcesses
            For Each p As Process In myProcesses
                If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                    bolFound = True
                End If
            Next

            If bolFound = True Then

                myProcesses = Process.GetProcesses
                For Each p As Process In myProcesses
                    If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                        clsMessaging.DrameVioSupport_MsgBox("The process '" & p.ProcessName & "' is still running. You should wait for this process to finish before pressing OK.." & vbCr & strMessage)
                    End If
                Next
            End If
        Catch Ex As Exception
            clsError.DrameVioSupport_Exception(Ex)
        End Try
    End Sub

End Class
