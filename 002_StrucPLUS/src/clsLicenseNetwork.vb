''' <summary>
''' Checks a network license and manages per-workstation seat files in a shared license folder. The
''' main check reads the access code and folder from the public license file when they are not
''' passed in. It then decrypts the code into feature, release year, folder, seat count and an
''' optional expiry, and validates each part before asking for a seat. A seat is a text file named
''' after the computer, in which every running process adds a "|assembly:pid|" token; on exit the
''' token is removed, and the file is deleted once no listed process is still running. Seat count,
''' expiry and the folder are kept in shared glCommonLicense fields that later calls read.
''' </summary>
Public Class clsLicenseNetwork
    ''' <summary>
    ''' Returns True only when every check passes and a seat is held or obtained for this
    ''' workstation. Any failing check returns False, with a message only when bolShowMessage is
    ''' True.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_NetworkCheckLicenseKey(Optional NetworkAccessCode As String = "", Optional NetworkLicenseFolder As String = "", Optional ByRef bolShowAccessCodeFormRegardless As Boolean = False, Optional bolShowMessage As Boolean = False) As Boolean
        Try
            Dim bolOk As Boolean = True

            ' Empty arguments fall back to the values stored in the public license file, so
            ' callers may pass nothing.
            If NetworkAccessCode = "" Then
                NetworkAccessCode = clsSetting.
                        DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkAccessCode", Nothing)
            End If

            If NetworkLicenseFolder = "" Then
                NetworkLicenseFolder = clsSetting.
                            DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkLicenseFolder", Nothing)
            End If

            If clsOperators.DrameVioSupport_NotNothingNotEmpty(NetworkAccessCode) = False Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. Network access code empty. Switch to Stanalone license to continue to run in Trial mode...")
                Return False
            End If

            If clsOperators.DrameVioSupport_NotNothingNotEmpty(NetworkLicenseFolder) = False Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. License folder empty...")
                Return False
            End If

            ' A Nothing result means the code could not be decrypted, and the next check rejects
            ' it.
            Dim strKey As String = clsEncript.DrameVioSupport_Decrypt(NetworkAccessCode, "<passphrase>",
                                                                     "<salt>", "SHA1",
                                                                     2, "<init-vector>",
                                                                     256)
            If strKey Is Nothing Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. Empty...")
                Return False
            End If

            ' The decrypted key is pipe-separated, for example "StrucPLUS|ALL|\\srv\lic|5", which
            ' gives four parts: feature, release year, license folder and seat count.
            Dim strKeysplit As String() = Split(strKey, "|")
            Dim intKeysplitLength As Integer = strKeysplit.Length

            ' Four parts are the minimum; a fifth part, when present, is the expiry.
            If intKeysplitLength < 4 Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. Length..." & intKeysplitLength.ToString)
                Return False
            End If

            Dim strAccessCodeFeature As String = strKeysplit(0)
            Dim strAccessCodeReleaseYear As String = strKeysplit(1)
            Dim strAccessCodeLicenseFolder As String = strKeysplit(2)
            ' The seat count is stored for the pool check done later. A non-numeric count throws
            ' and ends in the Catch below.
            glCommonLicense.intPublicNetworkTotalNoOfLicenses = CInt(strKeysplit(3))
            ' The expiry is set only when there are exactly five parts; otherwise the shared
            ' expiry keeps whatever value it had before this call.
            If strKeysplit.Length = 5 Then glCommonLicense.strPublicLicenseExpiry = strKeysplit(4)

            ' The match is a case-insensitive substring test, so any feature text containing
            ' "strucplus" passes.
            If strAccessCodeFeature.ToLower.Contains("StrucPLUS".ToLower) = False Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. Feature. '" & strAccessCodeFeature & "'...")
                Return False
            End If

            ' The release year passes if it contains either "2021" or "all".
            If strAccessCodeReleaseYear.ToLower.Contains("2021".ToLower) = False Then
                If strAccessCodeReleaseYear.ToLower.Contains("ALL".ToLower) = False Then
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. Release year. '" & strAccessCodeReleaseYear & "'...")
                    Return False
                End If
            End If

            If IsDate(glCommonLicense.strPublicLicenseExpiry) Then
                Dim dateExpiry As Date = CDate(glCommonLicense.strPublicLicenseExpiry)
                Dim dateToday As Date = Today
                ' Today has no time part, so an expiry three days away gives dateDiff 3 and the
                ' text "in 3 days".
                Dim dateDiff As Integer = CInt((dateExpiry - dateToday).TotalDays)
                ' The expiry day itself is still valid: dateDiff is 0 and the warning reads
                ' "today!".
                If dateToday > dateExpiry Then
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Network access code expired. '" & glCommonLicense.strPublicLicenseExpiry & "'...")
                    Return False
                End If

                ' The reminder appears only when fewer than seven days remain. With dateDiff 6,
                ' Today+6 is the expiry and Today+7 is later, so it shows; with dateDiff 7 the two
                ' dates are equal and nothing shows.
                If dateToday.AddDays(7) > dateExpiry Then
                    Dim strDaysRemaining As String = "in " & dateDiff & " days"
                    If dateDiff = 1 Then strDaysRemaining = "in 1 day"
                    If dateDiff = 0 Then strDaysRemaining = "today!"

                    ' The run-once helper receives the reminder name and today's Julian date as
                    ' its key.
                    clsSetting.DrameVioSupport_RunOnce("...Your Network License expires " & strDaysRemaining & vbCr &
                                                      "Expiry: " & glCommonLicense.strPublicLicenseExpiry & vbCr &
                                                      "License folder: " & glCommonLicense.strPublicNetworkLicenseFolder & vbCr &
                                                      vbCr &
                                                      "...Please contact Northwind Software for license renewal...",
                                                      "NetworkLicenseReminder",
                                                      clsSystemInfo.DrameVioSupport_Date2Julian(Today))
                End If
            Else
                ' An expiry that is missing or cannot be parsed is treated as no expiry at all.
                glCommonLicense.strPublicLicenseExpiry = "Unlimited"
            End If

            ' This is a case-insensitive containment test. A folder in the code of "\\srv\lic\a"
            ' accepts a configured folder of "\\srv\lic", but not the reverse.
            If strAccessCodeLicenseFolder.ToLower.Contains(NetworkLicenseFolder.ToLower) = False Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Invalid network access code. Network license folder. " & vbCr & vbCr &
                                                                                 "Required: " & strAccessCodeLicenseFolder & vbCr & vbCr &
                                                                                 "Current: " & NetworkLicenseFolder)
                Return False
            End If

            ' Seat allocation re-reads the folder from the license file into the shared field; the
            ' NetworkLicenseFolder argument is not used there.
            If DrameVioSupport_License_NetworkThisWorkstationHasLicenseWriteIfNotAndAvail(bolShowAccessCodeFormRegardless,
                                                                                         bolShowMessage) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' After the exception is logged, the function falls through and returns the Boolean
            ' default, False.
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Function

    ''' <summary>
    ''' Builds the seat file path as the license folder with a trailing separator, then the computer
    ''' name, then "-license.txt". For example, folder "\\srv\lic" and computer "PC7" give
    ''' "\\srv\lic\PC7-license.txt".
    ''' </summary>
    Public Shared Function DrameVioSupport_License_NetworkGetLicenseFullFileName() As String
        Try
            ' The folder is read from the license file only when the shared field is still empty;
            ' otherwise the cached value is used.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(glCommonLicense.strPublicNetworkLicenseFolder) = False Then
                glCommonLicense.strPublicNetworkLicenseFolder = clsSetting.
                    DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkLicenseFolder", Nothing)
            End If

            Return clsFileAndFolder.DrameVioSupport_TrailingSlash(glCommonLicense.strPublicNetworkLicenseFolder) & clsSystemInfo.DrameVioSupport_GetWindowsComputerName() & "-license.txt"
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns a token such as "|StrucPLUS:1234|". The leading and trailing pipes let tokens be
    ''' concatenated into a list and removed again with a plain Replace.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_NetworkUniqueProcessName(objProcess As Process) As String
        Dim assAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strAssemblyTitle As String = assAssembly.GetName().Name

        Return "|" & strAssemblyTitle & ":" & objProcess.Id.ToString & "|"
    End Function

    ''' <summary>
    ''' Releases this process's claim on the workstation's seat file. It removes the current process
    ''' token, then either deletes the file or writes back the tokens of processes that are still
    ''' running.
    ''' </summary>
    Public Shared Sub DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp()
        Try
            ' The debug position records how far the method got, so the exception handler can
            ' report the failing step.
            clsError.intDebugPosition = 1
            Dim strLicenseFullFileName As String = DrameVioSupport_License_NetworkGetLicenseFullFileName()
            clsError.intDebugPosition = 2
            If clsFileAndFolder.DrameVioSupport_FileExists(strLicenseFullFileName, False) Then
                clsError.intDebugPosition = 3
                Dim strNetworkLicenseProcessId As String = clsSetting.DrameVioSupport_GetFromTXT(strLicenseFullFileName,
                                                                                                clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                                                                                "NetworkLicenseProcessId", Nothing)
                clsError.intDebugPosition = 4
                ' Only this process's own token is removed; tokens of other instances on the same
                ' computer stay.
                strNetworkLicenseProcessId = Replace(strNetworkLicenseProcessId,
                                                     DrameVioSupport_License_NetworkUniqueProcessName(Process.GetCurrentProcess()), "")
                clsError.intDebugPosition = 5
                ' A Nothing list is only shown in a message box, and the file is left untouched.
                If strNetworkLicenseProcessId Is Nothing Then
                    MsgBox("Nothing" & clsSetting.DrameVioSupport_GetFromTXT(strLicenseFullFileName,
                                                                            clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                                                            "NetworkLicenseProcessId", Nothing))
                Else
                    clsError.intDebugPosition = 6
                    ' An empty list means this process was the last holder, so the seat file is
                    ' deleted and the seat returns to the pool.
                    If strNetworkLicenseProcessId.Equals("") Then
                        clsError.intDebugPosition = 7
                        clsFileAndFolder.DrameVioSupport_DeleteFileName(strLicenseFullFileName, False)
                    Else
                        clsError.intDebugPosition = 8
                        Dim bolKillLicenseFile As Boolean = False

                        For Each strProcessId As String In clsProcess.DrameVioSupport_ListProcessIds()
                            ' The search looks for ":" & pid & "|" in the remaining list. For
                            ' example, "|StrucPLUS:5678|" is kept if process 5678 is still
                            ' running, whatever its assembly name.
                            If InStr(strNetworkLicenseProcessId.ToUpper, ":" & strProcessId.ToUpper & "|") > 0 Then
                                bolKillLicenseFile = True
                                Exit For
                            End If
                        Next

                        clsError.intDebugPosition = 9
                        ' If a listed process is alive, the reduced list is written back. If none
                        ' are alive, the remaining tokens are stale and the file is deleted.
                        If bolKillLicenseFile = True Then
                            clsSetting.DrameVioSupport_AddToTXT(strLicenseFullFileName,
                                                               clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                                               "NetworkLicenseProcessId", strNetworkLicenseProcessId)
                        Else
                            clsFileAndFolder.DrameVioSupport_DeleteFileName(strLicenseFullFileName, False)
                        End If
                    End If
                End If
            End If
            clsError.intDebugPosition = 10
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Sub

    ''' <summary>
    ''' Creates or extends this computer's seat file and adds the current process token to its list.
    ''' It returns False when the file cannot be written.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_NetworkLicenseWrite(bolShowMessage As Boolean) As Boolean
        Try
            clsError.intDebugPosition = 1
            Dim strLicenseFullFileName As String = DrameVioSupport_License_NetworkGetLicenseFullFileName()
            Dim intFreeFile As Integer = FreeFile()

            ' Append mode creates the file if it does not exist, and adds to the end if it does.
            FileOpen(intFreeFile, strLicenseFullFileName, OpenMode.Append)

            ' The header and token are written only when the handle number is 1. Any other number
            ' is reported as a write failure and returns False.
            If intFreeFile = 1 Then
                Dim assAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                Dim strAssemblyLocation As String = assAssembly.Location

                ' The section is named after the computer, which is the section name every later
                ' read and write of NetworkLicenseProcessId uses.
                PrintLine(intFreeFile, "[" & clsSystemInfo.DrameVioSupport_GetWindowsComputerName() & "]")
                PrintLine(intFreeFile, "UserName=" & clsSystemInfo.DrameVioSupport_GetWindowsUserName())
                PrintLine(intFreeFile, "DriveSerial=" & clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:"))
                PrintLine(intFreeFile, "StrucPLUSAssembly=" & strAssemblyLocation & "|" & assAssembly.FullName)
                FileClose(intFreeFile)

                ' The file must be closed before this settings read, and before the write-back
                ' that appends the current token to any list already stored.
                Dim strNetworkLicenseProcessId As String = clsSetting.DrameVioSupport_GetFromTXT(strLicenseFullFileName,
                                                                                                clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                                                                                "NetworkLicenseProcessId", Nothing)
                strNetworkLicenseProcessId = strNetworkLicenseProcessId & DrameVioSupport_License_NetworkUniqueProcessName(Process.GetCurrentProcess())

                clsSetting.DrameVioSupport_AddToTXT(strLicenseFullFileName,
                                                       clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                                       "NetworkLicenseProcessId", strNetworkLicenseProcessId)

                Return True
            Else
                If bolShowMessage Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to write license file '" & strLicenseFullFileName & "'...")
                End If
                Return False
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "Unable to add network License",
                                              clsError.intDebugPosition)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True if this computer already holds a seat file or a free seat can be written. Along
    ''' the way it sets the shared active-seat count.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_NetworkThisWorkstationHasLicenseWriteIfNotAndAvail(bolShowAccessCodeFormRegardless As Boolean,
                                                                                                     bolShowMessage As Boolean) As Boolean
        clsError.intDebugPosition = 1
        Try
            glCommonLicense.strPublicNetworkLicenseFolder = clsSetting.
                    DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkLicenseFolder", Nothing)

            ' A missing or unreachable folder fails the check, with a message only when
            ' bolShowMessage allows it.
            If clsFileAndFolder.
                    DrameVioSupport_FolderExists(glCommonLicense.strPublicNetworkLicenseFolder, bolShowMessage, "NetworkThisWorkstationHasLicense") = False Then

                Return False
            End If

            clsError.intDebugPosition = 2
            Dim listStrFileNames As New List(Of String)
            clsFileAndFolder.DrameVioSupport_ListFileList(listStrFileNames,
                                                             glCommonLicense.strPublicNetworkLicenseFolder,
                                                             "*.txt", False, Nothing, Nothing)

            ' The count is rebuilt from scratch on every call from the files currently in the
            ' folder.
            glCommonLicense.intPublicNetworkLicensesNowActiveCount = 0

            clsError.intDebugPosition = 3
            For Each strFileName As String In listStrFileNames
                clsError.intDebugPosition = 4

                Dim strFileNameBseOnly As String = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strFileName)
                ' This computer's own seat is a file whose base name contains "license" and the
                ' computer name followed by "-".
                If strFileNameBseOnly.ToLower.Contains("LICENSE".ToLower) And
                    strFileNameBseOnly.ToLower.Contains(clsSystemInfo.DrameVioSupport_GetWindowsComputerName().ToLower & "-") Then

                    ' The workstation's own file is counted before the early return, so the count
                    ' includes it.
                    glCommonLicense.intPublicNetworkLicensesNowActiveCount = 1 + glCommonLicense.intPublicNetworkLicensesNowActiveCount

                    Dim assAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
                    Dim strAssembly As String = assAssembly.Location & "|" & assAssembly.FullName

                    Dim strNetworkLicenseProcessId As String = clsSetting.
                            DrameVioSupport_GetFromTXT(strFileName, clsSystemInfo.DrameVioSupport_GetWindowsComputerName(), "NetworkLicenseProcessId", Nothing)

                    ' Adding the token only when it is missing keeps the list free of duplicates
                    ' if the same process runs the check more than once.
                    If strNetworkLicenseProcessId.Contains(DrameVioSupport_License_NetworkUniqueProcessName(Process.GetCurrentProcess())) = False Then
                        strNetworkLicenseProcessId = strNetworkLicenseProcessId & DrameVioSupport_License_NetworkUniqueProcessName(Process.GetCurrentProcess())

                        clsSetting.DrameVioSupport_AddToTXT(strFileName,
                                   clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                   "StrucPLUSAssembly", strAssembly)
                        clsSetting.DrameVioSupport_AddToTXT(strFileName,
                                   clsSystemInfo.DrameVioSupport_GetWindowsComputerName(),
                                   "NetworkLicenseProcessId", strNetworkLicenseProcessId)

                    End If
                    clsError.intDebugPosition = 5

                    ' An existing seat for this computer is reused without checking the pool
                    ' limit.
                    Return True
                Else
                    ' Any other file path containing "license" counts as a seat held by another
                    ' workstation.
                    If strFileName.ToLower.Contains("LICENSE".ToLower) Then
                        glCommonLicense.intPublicNetworkLicensesNowActiveCount = glCommonLicense.intPublicNetworkLicensesNowActiveCount + 1
                    End If
                End If
            Next

            clsError.intDebugPosition = 6
            ' The pool is full when the active count reaches the total. With 5 seats and 5 other
            ' files the check fails; with 4 files a new seat is written and the count becomes 5.
            If glCommonLicense.intPublicNetworkLicensesNowActiveCount >= glCommonLicense.intPublicNetworkTotalNoOfLicenses Then
                ' When the caller asked to show the access code form regardless, the pool-full
                ' message is suppressed, but False is still returned.
                If bolShowAccessCodeFormRegardless = False Then
                    clsMessaging.DrameVioSupport_MsgBox("...Sorry your current network license pool is full..." & vbCr & vbCr &
                                                       "Active licenses: " & glCommonLicense.intPublicNetworkLicensesNowActiveCount & vbCr &
                                                       "Total licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses & vbCr &
                                                       "Remaining licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses - glCommonLicense.intPublicNetworkLicensesNowActiveCount & vbCr &
                                                       "Expiry: " & glCommonLicense.strPublicLicenseExpiry & vbCr &
                                                       "License folder: " & glCommonLicense.strPublicNetworkLicenseFolder & vbCr &
                                                       vbCr &
                                                       "...Please contact Northwind Software for more licenses...")
                End If

                Return False
            End If

            clsError.intDebugPosition = 7
            If DrameVioSupport_License_NetworkLicenseWrite(bolShowMessage) = True Then
                ' The count is raised so that it includes the seat just written.
                glCommonLicense.intPublicNetworkLicensesNowActiveCount = glCommonLicense.intPublicNetworkLicensesNowActiveCount + 1

                Return True
            Else
                If bolShowMessage Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to write network license...")
                End If

                Return False
            End If
        Catch ex As Exception
            ' After the exception is logged, the function falls through and returns the Boolean
            ' default, False.
            clsError.DrameVioSupport_Exception(ex, "",
                                              clsError.intDebugPosition)
        End Try
    End Function
End Class
