' Finds the folder the program is installed in and inspects running processes by name. The folder
' search tries, in order, a folder stored under the current user's registry key, a folder derived
' from the executing assembly's location, and a folder the user browses to. Each candidate is
' written into glCompany.strPublicProduct_folderRoot and accepted only when
' DrameVioSupport_CheckProductFolderRoot finds the search file in it, which also stores it in the
' registry for the next run. The process helpers compare a base file name, case-insensitively and
' as a substring, against every process name from Process.GetProcesses, and may kill matches or
' hold the user with a message while they remain.
Imports System.Diagnostics ''The Process class provides access to local and remote processes and enables you to start and stop local system processes.
Imports System.Windows.Forms
Public Class clsProcess
    Public Shared Function DrameVioSupport_SetProductFolderRootFromExecutingAssembly(ByVal strSearchFile As String) As Boolean
        Try
            ' The stored value goes straight into the shared root, so last run's folder is tested
            ' first; when no value is stored, the Nothing default leaves the root empty and the
            ' check fails.
            glCompany.strPublicProduct_folderRoot = CStr(clsRegistry.DrameVioSupport_RegistryGetValue _
                (Microsoft.Win32.Registry.CurrentUser, "Software\DorleRex\StrucPLUS", "CurFolder", Nothing))
            If DrameVioSupport_CheckProductFolderRoot(strSearchFile) Then : Return True
            Else
                Dim strPartDocExec As String = Nothing
                clsError.intDebugPosition = 1
                strPartDocExec = System.Reflection.Assembly.GetExecutingAssembly().Location()
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strPartDocExec) Then
                    ' A location containing "local\assembly" yields no candidate, so the code goes
                    ' straight to the folder browser.
                    If strPartDocExec.ToLower.Contains("local\assembly".ToLower) Then
                    Else
                        Dim strPartDocExecPath As String = clsFileAndFolder.DrameVioSupport_GetPath(strPartDocExec)
                        ' A location containing "\install" or "\windows", in any letter case, uses
                        ' the folder one level above the assembly's folder; any other location
                        ' uses the assembly's own folder.
                        If strPartDocExec.ToLower.Contains("\Install".ToLower) Or strPartDocExec.ToLower.Contains("\Windows".ToLower) Then
                            glCompany.strPublicProduct_folderRoot = clsFileAndFolder.DrameVioSupport_PathHierarchyUp(strPartDocExecPath, 1)

                        Else : glCompany.strPublicProduct_folderRoot = strPartDocExecPath
                        End If
                        If DrameVioSupport_CheckProductFolderRoot(strSearchFile) Then : Return True
                        End If
                    End If
                End If
                clsMessaging.DrameVioSupport_MsgBox("Please browse to the location 'StrucPLUS' is installed...")
                Dim FolderBrowseApplicationInstallationDlg As New FolderBrowserDialog
                With FolderBrowseApplicationInstallationDlg
                    .RootFolder = System.Environment.SpecialFolder.Desktop
                    ' The browser opens at the last candidate tried, either the registry value or
                    ' the assembly-derived folder.
                    .SelectedPath = glCompany.strPublicProduct_folderRoot
                    .Description = "Please select your StrucPLUS installation folder..."
                    If .ShowDialog() = DialogResult.OK Then
                        glCompany.strPublicProduct_folderRoot = .SelectedPath
                        If DrameVioSupport_CheckProductFolderRoot(strSearchFile) Then : Return True
                        End If
                    End If
                End With
            End If
            ' Reached when every candidate fails, including a cancelled browse; False is then
            ' returned.
            clsMessaging.DrameVioSupport_MsgBox("Sorry 'StrucPLUS' cannot continue. The installation folder cannot be located...")
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : Exit Function
        End Try : Return False : End Function
    Public Shared Function DrameVioSupport_CheckProductFolderRoot(ByVal strSearchFile As String) As Boolean
        Try
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(glCompany.strPublicProduct_folderRoot) Then
                ' The search file name is appended to the root, so strSearchFile must be a name or
                ' relative path, not a full path.
                Dim strPath As String = clsFileAndFolder.DrameVioSupport_TrailingSlash(glCompany.strPublicProduct_folderRoot) & strSearchFile
                ' Only a folder that really holds the file is written back to the registry value
                ' read first by the loader, so a wrong folder is never remembered.
                If clsFileAndFolder.DrameVioSupport_FileExists(strPath, False) Then
                    'store CurFolder...
                    clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, "Software\DorleRex\StrucPLUS", "CurFolder", _
                                                          glCompany.strPublicProduct_folderRoot)

                    Return True 'file exists...
                End If 'does not exist then keep looking...
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : Exit Function
        End Try : Return False : End Function

    ''' <summary>Use the Process Class in the Diagnostics Namespace. Dim oProcess As Process ...</summary>
    ''' <param name="strProcessName">Name of process to test (can be full path)...</param>
    ''' <returns>True if process is running and False if it is not...</returns>
    Public Shared Function DrameVioSupport_IsProcessRunning(ByVal strProcessName As String) As Boolean
        Try
            Dim intProcessID As Integer = 0
            strProcessName = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strProcessName)
            'get all the processes with the name 'strProcessName'...:
            Dim procs As Process() = Process.GetProcesses
            For Each p As Process In procs
                ' The test is a case-insensitive substring match, so "note" also matches
                ' "notepad"; the first match returns True.
                If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then Return True
            Next p : Return False
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : Return False
        End Try : End Function
    Public Shared Function DrameVioSupport_IsProcessRunningWithKillOption(ByVal strProcessName As String, ByVal bolKill As Boolean, _
                                                                          ByVal bolShowMessage As Boolean, _
                                                                          Optional ByVal strMessage As String = "") As Boolean
        Try
            Dim intProcessID As Integer = 0
            strProcessName = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strProcessName)
            'get all the processes with the name 'strProcessName'...:
            Dim procs As Process() = Process.GetProcesses
            '### kill processes first...
            For Each p As Process In procs
                If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                    ' A process that has exited or may not be killed is passed over, so the other
                    ' matches are still killed and the scan below still sees it.
                    If bolKill Then
                        Try
                            p.Kill()
                        Catch exKill As Exception
                        End Try
                    End If
                End If
            Next p
            ' The second scan runs only when a message is wanted; otherwise the function returns
            ' False even if matches survived the kill.
            If bolShowMessage Then
                ' A fresh list is taken so processes that ended after Kill are no longer seen.
                procs = Process.GetProcesses
                For Each p As Process In procs
                    If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                        clsMessaging.DrameVioSupport_MsgBox("The process '" & p.ProcessName & "' is still running. You should wait for this process to finish before pressing OK.." & vbCr & strMessage)
                        ' Only the first surviving match gets a message, and True tells the caller
                        ' something is still running.
                        Return True
                    End If
                Next p
            End If
            Return False
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : Return False
        End Try : End Function
    Public Shared Function DrameVioSupport_ListProcessIds() As List(Of String)
        Dim lstListOfString As New List(Of String)
        Try
            Dim procs As Process() = Process.GetProcesses
            For Each p As Process In procs
                ' Each integer Id is stored through VB's implicit conversion to String.
                lstListOfString.Add(p.Id)
            Next p
        Catch ex As Exception
            ' On error the ids gathered so far are still returned.
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try : Return lstListOfString : End Function

    ''' <summary>Use the Process Class in the Diagnostics Namespace. Dim oProcess As Process ...</summary>
    ''' <param name="strProcessName">Name of process to test (can be full path)...</param>
    Public Shared Sub DrameVioSupport_WaitForProcessToClose(ByVal strProcessName As String, ByVal strMessage As String)
        Try
            Dim intProcessID As Integer = 0
            strProcessName = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strProcessName)
            'gets all the processes with the name 'strProcessName'...
            Dim procs As Process() = Process.GetProcesses
            Dim bolFoundProcess As Boolean = False
            For Each p As Process In procs
                If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then bolFoundProcess = True
            Next p
            If bolFoundProcess Then
                procs = Process.GetProcesses
                ' One modal message is shown per matching process; the method returns once all are
                ' dismissed and does not check again whether they ended.
                For Each p As Process In procs
                    If p.ProcessName.ToLower.Contains(strProcessName.ToLower) Then
                        clsMessaging.DrameVioSupport_MsgBox("The process '" & p.ProcessName & _
                                     "' is still running. You should wait for this process to finish before pressing OK.." _
                                     & vbCr & strMessage)
                    End If
                Next p
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0) : Exit Sub
        End Try : End Sub

End Class
