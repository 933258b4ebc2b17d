Imports Microsoft.Win32
Imports Teigha.Colors
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports ServerLicensing.ServerLicensing

''' <summary>
''' Shared license logic. It decides whether the standalone or network license is valid, falls back
''' to a 30-day trial plus a short grace period counted in Julian day numbers, and opens the license
''' manager dialog when neither passes. Its state lives in glCommonLicense fields, the license text
''' file and two CurrentUser registry keys.
''' </summary>
Public NotInheritable Class clsLicense

    ''' <summary>
    ''' Sets glCommonLicense.strPublicLicenseType from the "License Information" section of the
    ''' license file, using "Standalone" when the entry is absent, so every later branch on
    ''' "Standalone" or "Network" sees the current file contents. If reading throws, the error is
    ''' reported and the previous value stays.
    ''' </summary>
    Public Shared Sub DrameVioSupport_License_GetLicenseType()
        Try

            glCommonLicense.strPublicLicenseType = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "LicenseType", "Standalone")

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when a license key check passes without needing the dialog, or when the dialog
    ''' closes in a way that still leaves the user licensed. bolShowAccessCodeFormRegardless forces
    ''' the dialog even when the key check passes. bolShowMessage is passed to the key checks and
    ''' controls the summary pop-ups. Any exception returns False.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_LicenseManager(ByVal strMessage As String,
                                                                 Optional ByVal objForm As System.Windows.Forms.IWin32Window = Nothing,
                                                                 Optional ByVal bolShowAccessCodeFormRegardless As Boolean = False,
                                                                 Optional ByVal bolShowMessage As Boolean = False) As Boolean
        Try
            ' intDebugPosition is a shared marker updated through the method so
            ' clsError.DrameVioSupport_Exception can report how far execution got.
            clsError.intDebugPosition = 1
            Dim LicenseKey As System.String = Nothing
            Dim FingerPrint As String = Nothing

            ' The type is reloaded first because the license file may have changed since the last
            ' call.
            DrameVioSupport_License_GetLicenseType()
            ' Each entry into the manager resets the AuthoriseCommandButton_Count counter in the
            ' common license registry key to zero.
            clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, glCommonLicense.strPublicConstLicenseRegKey, "AuthoriseCommandButton_Count", 0)

            glCommonLicense.strPublicLicenseUserCompanyName = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                              glCommonLicense.strPublicConstLicenseRegKey,
                                                                              "CompanyName", Nothing)
            glCommonLicense.strPublicLicenseUserName = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                       glCommonLicense.strPublicConstLicenseRegKey,
                                                                       "UserName", Nothing)
            Dim strNumberOfLicenses As String = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser,
                                                                                glCommonLicense.strPublicConstLicenseRegKey,
                                                                                "NetworkOrOnlineNoOfRequestedLicenses", Nothing)

            ' The access codes, network folder and online details are re-read from the license
            ' file so the key checks below use the values currently saved.
            glCommonLicense.strPublicStandaloneAccessCode = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "StandaloneAccessCode", Nothing)
            glCommonLicense.strPublicNetworkAccessCode = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkAccessCode", Nothing)
            glCommonLicense.strPublicNetworkLicenseFolder = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "NetworkLicenseFolder", Nothing)

            glCommonLicense.strPublicOnlineSerialNo = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "OnlineSerialNo", Nothing)
            glCommonLicense.strPublicOnlineAccessCode = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "OnlineAccessCode", Nothing)

            ' The comparison is case-sensitive, so any other type value skips both checks and goes
            ' straight to the dialog.
            If glCommonLicense.strPublicLicenseType.Equals("Standalone") Then
                clsError.intDebugPosition = 4
                If clsLicenseStandalone.DrameVioSupport_License_StandaloneCheckLicenseKey(glCommonLicense.strPublicStandaloneAccessCode, bolShowMessage) = True Then

                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Standalone License...")

                    ' With the flag set, a valid key does not return early, and control falls
                    ' through so the dialog still opens.
                    If bolShowAccessCodeFormRegardless = True Then
                    Else
                        Return True
                    End If

                End If
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Network") Then
                clsError.intDebugPosition = 5
                If clsLicenseNetwork.DrameVioSupport_License_NetworkCheckLicenseKey(glCommonLicense.strPublicNetworkAccessCode, glCommonLicense.strPublicNetworkLicenseFolder, bolShowAccessCodeFormRegardless, bolShowMessage) = True Then

                    ' Remaining is total minus active; for example, 10 total and 3 active shows 7
                    ' remaining.
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Network Licence..." &
                                                                vbCr &
                                                                vbCr & "Active licenses: " & glCommonLicense.intPublicNetworkLicensesNowActiveCount &
                                                                vbCr & "Total licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses &
                                                                vbCr & "Remaining licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses - glCommonLicense.intPublicNetworkLicensesNowActiveCount &
                                                                vbCr & "Expiry: " & glCommonLicense.strPublicLicenseExpiry)

                    If bolShowAccessCodeFormRegardless = True Then
                    Else
                        Return True
                    End If
                End If
            End If

            clsError.intDebugPosition = 7
            ' Called before the dialog so the first-install day is recorded on a first run, giving
            ' the trial countdown its start day.
            DrameVioSupport_License_FirstInstalled()

            Dim LicenseManagerForm As New LicenseManager

            clsError.intDebugPosition = 8
            If objForm Is Nothing Then
                LicenseManagerForm.ShowDialog()
            Else
                Try
                    LicenseManagerForm.ShowDialog(objForm)
                Catch ex As Exception
                    'problem solving the window forcing off screen
                    LicenseManagerForm.ShowDialog()
                End Try
            End If

            ' Cancel re-checks the license with bolFromLicenseManager True, so a failed network
            ' check in CheckLicense does not reopen this dialog and recurse.
            If LicenseManagerForm.DialogResult = Windows.Forms.DialogResult.Cancel Then
                If DrameVioSupport_License_CheckLicense("LicenseManager", "DialogResult.Cancel", bolShowMessage, True, Nothing, Nothing) = True Then Return True Else Return False
            ElseIf LicenseManagerForm.DialogResult = Windows.Forms.DialogResult.OK Then

                ' OK is taken as success with no further check here.
                Return True

            Else
                clsError.intDebugPosition = 9
                ' Ignore means carry on with the trial, and the result is whatever NumberOfDays
                ' decides, with its status shown. Any other dialog result reaches the final Return
                ' False.
                If LicenseManagerForm.DialogResult = Windows.Forms.DialogResult.Ignore Then

                    Dim NumberOfDays As Integer
                    If DrameVioSupport_License_NumberOfDays("LicenseManager", True, NumberOfDays, Nothing) = True Then Return True Else Return False

                End If
            End If
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Decides whether trial use may continue. An expired trial is reported and returns False. An
    ''' active trial opens the license manager and returns its result when
    ''' clsSetting.DrameVioSupport_RunOnce returns True for the "LicenseManager" key and today's
    ''' Julian day; otherwise it logs "Trial License Active." without a pop-up and returns True.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_CheckTrialIsValid(ByVal strCommand As String, Optional ByVal objForm As WindowHandle = Nothing, Optional ByVal bolShowMessage As Boolean = False, Optional ByVal objTestingListBox As System.Windows.Forms.ListBox = Nothing) As Boolean

        Try
            Dim NumberOfDays As Integer
            Dim bolTestValue As Boolean = True
            clsError.intDebugPosition = 2
            ' The expiry message here always pops up, whereas NumberOfDays shows its own messages
            ' only when bolShowMessage is True.
            If DrameVioSupport_License_NumberOfDays(strCommand, bolShowMessage, NumberOfDays, objTestingListBox) = False Then
                DrameVioSupport_SetLicenseStatus(strCommand, "Trial License Expired.", objTestingListBox, True)
                Return False

            Else
                clsError.intDebugPosition = 3

                If clsSetting.DrameVioSupport_RunOnce(Nothing, "LicenseManager", clsSystemInfo.DrameVioSupport_Date2Julian(Today)) = True Then

                    Return DrameVioSupport_License_LicenseManager("DrameVioSupport_License_CheckTrialIsValid", objForm)

                Else
                    DrameVioSupport_SetLicenseStatus(strCommand, "Trial License Active.", objTestingListBox, False)
                    Return True

                End If
            End If

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Trial calculator for standalone only; any other license type returns False at once, so a
    ''' network install never runs on trial. It returns True while the 30-day trial or the following
    ''' grace period is running, and writes the remaining trial days to intDaysTrialDaysRemaining. A
    ''' clock set before the install day, an ended grace period or an exception returns False.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_NumberOfDays(ByVal strCommand As String, ByVal bolShowMessage As Boolean, ByRef intDaysTrialDaysRemaining As Integer, ByVal objTestingListBox As ListBox) As Boolean
        Try

            If glCommonLicense.strPublicLicenseType.Equals("Standalone") Then

                clsError.intDebugPosition = 1
                Dim TodayJulian As Double = clsSystemInfo.DrameVioSupport_Date2Julian(Today)
                ' FirstInstalled records today on its first call and returns 0 if it fails. In
                ' that case days used equals the whole Julian day number and the trial counts as
                ' over.
                Dim FirstDateJulian As Double = DrameVioSupport_License_FirstInstalled()

                ' A clock wound back before the recorded install day would give a negative count
                ' and a longer trial, so it is refused.
                If TodayJulian < FirstDateJulian Then
                    DrameVioSupport_SetLicenseStatus(strCommand, "Please check that your system clock is correct.", objTestingListBox, True)
                    Return False
                End If

                Dim NumberOfDaysUsed As Integer = CInt(TodayJulian - FirstDateJulian)

                ' Example: installed on Julian day 2459000 and today is 2459012 gives 12 used and
                ' 18 remaining. On day 2459030 remaining is 0, so the grace branch is taken.
                intDaysTrialDaysRemaining = 30 - NumberOfDaysUsed

                Dim strSetLicenseContent As String

                clsError.intDebugPosition = 2
                If intDaysTrialDaysRemaining > 0 Then
                    ' The singular "day" is used only when exactly one day remains.
                    If intDaysTrialDaysRemaining = 1 Then
                        strSetLicenseContent = "...StrucPLUS TRIAL will expire in " & intDaysTrialDaysRemaining & " day..." & vbCr & "..Please purchase and activate your license soon..."
                    Else
                        strSetLicenseContent = "...StrucPLUS TRIAL will expire in " & intDaysTrialDaysRemaining & " days..." & vbCr & "..Please purchase and activate your license soon..."
                    End If
                Else
                    Dim intLastSuccsessfulLicenseCheckDaysUsed As Integer
                    clsError.intDebugPosition = 3
                    Dim strLastSuccsessfulLicenseUserID As String = ""
                    Dim bolSetAsToday As Boolean = False
                    Dim strCurrentUserID As String = ""


                    ' Reads, without updating, the Julian day of the last successful license check
                    ' from the secondary registry key. If none is stored the day stays 0, so the
                    ' grace period is already over.
                    DrameVioSupport_License_LastSuccsessfulLicenseCheck(bolSetAsToday, strCurrentUserID, intLastSuccsessfulLicenseCheckDaysUsed, strLastSuccsessfulLicenseUserID)
                    Dim intDayThreeDaysUsed As Integer = TodayJulian - intLastSuccsessfulLicenseCheckDaysUsed
                    ' Grace runs for two days after the last successful check: a check today
                    ' leaves 2, yesterday leaves 1, and two days ago leaves 0, which ends it.
                    Dim intDaysGraceRemaining As Integer = 2 - intDayThreeDaysUsed

                    If intDaysGraceRemaining > 0 Then
                        strSetLicenseContent = "...Trial period expired. Grace period active. " & intDaysGraceRemaining & " days remaining..."
                    Else
                        clsError.intDebugPosition = 7
                        ' The expiry message is shown only on request, but False is returned
                        ' either way.
                        If bolShowMessage = True Then DrameVioSupport_SetLicenseStatus(strCommand, "...Trial and grace period expired...", objTestingListBox, True)

                        clsError.intDebugPosition = 9
                        Return False
                    End If

                End If

                clsError.intDebugPosition = 10
                ' Both the countdown and grace messages pop up only when bolShowMessage is True.
                If bolShowMessage = True Then DrameVioSupport_SetLicenseStatus(strCommand, strSetLicenseContent, objTestingListBox, True)
                clsError.intDebugPosition = 11
                Return True
            Else
                Return False
            End If

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Checks the current license type and returns True only when the network or standalone key
    ''' check passes, recording today as the last successful check so grace can later be measured
    ''' from it. On failure, network opens the license manager unless called from it, and standalone
    ''' falls back to the trial check. Paths that reach no Return, such as a failed network check
    ''' from the manager, an unrecognised type or an exception, yield the Boolean default False.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_CheckLicense(ByVal strCommand As String,
                                                               ByVal strWhy As String,
                                                               ByVal bolShowMessage As Boolean,
                                                               ByVal bolFromLicenseManager As Boolean,
                                                               ByVal objForm As System.Windows.Forms.IWin32Window,
                                                               ByVal objTestingListBox As System.Windows.Forms.ListBox) As Boolean
        Try
            clsError.intDebugPosition = 1

            clsError.intDebugPosition = 10
            If glCommonLicense.strPublicLicenseType.Equals("Network") Then

                ' Empty code and folder strings are passed here, not the values loaded from the
                ' license file.
                If clsLicenseNetwork.DrameVioSupport_License_NetworkCheckLicenseKey("", "", bolShowMessage, False) = True Then

                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Network Licence..." &
                                                                  vbCr &
                                                                  vbCr & "Active licenses: " & glCommonLicense.intPublicNetworkLicensesNowActiveCount &
                                                                  vbCr & "Total licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses &
                                                                  vbCr & "Remaining licenses: " & glCommonLicense.intPublicNetworkTotalNoOfLicenses - glCommonLicense.intPublicNetworkLicensesNowActiveCount &
                                                                  vbCr & "Expiry: " & glCommonLicense.strPublicLicenseExpiry)

                    ' Because the optional arguments are omitted, an empty user ID is stored in
                    ' the LUID value next to today's day.
                    DrameVioSupport_License_LastSuccsessfulLicenseCheck(True,,)

                    Return True

                Else
                    DrameVioSupport_SetLicenseStatus(strCommand, "No Network License.", objTestingListBox, False)

                    ' When called from the license manager, a network failure skips this and
                    ' leaves the method with False.
                    If bolFromLicenseManager = False Then Return DrameVioSupport_License_LicenseManager("DrameVioSupport_License_CheckLicense", objForm)
                End If
            ElseIf glCommonLicense.strPublicLicenseType.Equals("Standalone") Then

                If clsLicenseStandalone.DrameVioSupport_License_StandaloneCheckLicenseKey = True Then

                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Standalone License..." & vbCr & "Expiry: " & glCommonLicense.strPublicLicenseExpiry)
                    DrameVioSupport_License_LastSuccsessfulLicenseCheck(True,,)
                    Return True
                Else
                    ' Without a valid standalone key the trial decides, with NumberOfDays messages
                    ' suppressed. Its expiry message still pops up, and it may open the license
                    ' manager.
                    Return DrameVioSupport_License_CheckTrialIsValid(strCommand, Nothing, False, objTestingListBox)
                End If
            End If
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Function


    ''' <summary>
    ''' Returns the first-install Julian day, creating it from today when absent. Two copies are
    ''' kept: a value named by the encrypted product name under the secondary key, and
    ''' FirstInstalledStrucPLUS under the common license key. Only the first is read back, so
    ''' clearing the common one does not restart the trial. Exceptions, including a stored value
    ''' CInt cannot convert, return 0.
    ''' </summary>
    Public Shared Function DrameVioSupport_License_FirstInstalled() As Integer

        Try

            Dim TodayJulian As Integer = clsSystemInfo.DrameVioSupport_Date2Julian(Today)

            Dim strFirstInstalled As String = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript, Nothing)
            ' An empty string counts as missing, so a blanked value is overwritten with today and
            ' the trial restarts from today.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strFirstInstalled) = False Then
                strFirstInstalled = TodayJulian
                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript, strFirstInstalled)
            End If

            ' This copy is written only when missing, and its contents never reach the return
            ' value.
            Dim strFirstInstalledCommon As String = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, glCommonLicense.strPublicConstLicenseRegKey, "FirstInstalledStrucPLUS", Nothing)
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strFirstInstalledCommon) = False Then
                strFirstInstalledCommon = TodayJulian
                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, glCommonLicense.strPublicConstLicenseRegKey, "FirstInstalledStrucPLUS", strFirstInstalledCommon)
            End If


            Return CInt(strFirstInstalled)

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return 0
        End Try

    End Function


    ''' <summary>
    ''' With bolSetAsToday True, stores today's Julian day as the last successful check in both
    ''' registry keys and stores strCurrentUserID as the LUID value. Otherwise it reads the day and
    ''' user ID back through the ByRef arguments.
    ''' </summary>
    Public Shared Sub DrameVioSupport_License_LastSuccsessfulLicenseCheck(ByVal bolSetAsToday As Boolean,
                                                                         Optional ByRef strCurrentUserID As String = "",
                                                                         Optional ByRef intLastSuccsessfulLicense As Integer = 0,
                                                                         Optional ByRef strLastSuccsessfulLicenseUserID As String = "")

        Try

            Dim TodayJulian As Integer = clsSystemInfo.DrameVioSupport_Date2Julian(Today)

            If bolSetAsToday = True Then

                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, glCommonLicense.strPublicConstLicenseRegKey, "LastSuccsessfulLicense", CStr(TodayJulian))

                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript & "Last", CStr(TodayJulian))
                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript & "LUID", strCurrentUserID)
            Else

                ' Reading uses only the secondary key; the common-key copy written above is never
                ' read here.
                Dim strLastSuccsessfulLicense As String = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript & "Last", Nothing)
                strLastSuccsessfulLicenseUserID = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript & "LUID", Nothing)

                ' If nothing is stored, intLastSuccsessfulLicense keeps the value the caller
                ' passed in, which is 0 in NumberOfDays.
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strLastSuccsessfulLicense) = True Then intLastSuccsessfulLicense = CInt(strLastSuccsessfulLicense)

            End If

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try
    End Sub


    ''' <summary>
    ''' Blanks both stored last-success days but leaves the LUID value. Afterwards the read path
    ''' leaves the caller's day unchanged, so an expired trial gets no grace until another
    ''' successful check.
    ''' </summary>
    Public Shared Sub DrameVioSupport_License_LastSuccsessfulLicenseCheckReset()

        Try

            clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, glCommonLicense.strPublicConstLicenseRegKey, "LastSuccsessfulLicense", "")
            clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Notepad\CI2021", glCommonLicense.strPublicProductNameEncript & "Last", "")

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try
    End Sub


    ''' <summary>
    ''' Builds a status line and always sends it to the command prompt through
    ''' clsBelvaTroMessaging.BelvaTro_Prompt. It optionally shows a pop-up and appends the line to
    ''' the list box when one is given.
    ''' </summary>
    Public Shared Sub DrameVioSupport_SetLicenseStatus(ByVal strCommand As String,
                                                      ByVal strLicenseMessage As String,
                                                      ByVal objTestingListBox As ListBox,
                                                      ByVal bolDisplayPopOutMessage As Boolean)

        Try
            Dim strMessageToDisplay As String = "StrucPLUS(tm) 21.1.0 Command. '" &
                                                strCommand &
                                                "'. " &
                                                glCommonLicense.strPublicLicenseType &
                                                " " &
                                                strLicenseMessage

            Dim strLicenseStatus As String = "StrucPLUS(tm) 21.1.0 Command. '" &
                                                strCommand &
                                                "'. " &
                                                glCommonLicense.strPublicLicenseType &
                                                " " &
                                                strLicenseMessage &
                                                " Copyright© 2016 DorleRex. All Rights Reserved."

            clsBelvaTroMessaging.BelvaTro_Prompt(strLicenseStatus)

            If bolDisplayPopOutMessage = True Then clsMessaging.DrameVioSupport_MsgBox(strMessageToDisplay)

            ' When a list box is supplied, each status line is also collected there so callers can
            ' inspect the messages.
            If IsNothing(objTestingListBox) = False Then
                objTestingListBox.Items.Add(strLicenseStatus)

            End If
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try
    End Sub


End Class
