''' <summary>
''' Decides whether a standalone access code licenses this release on this machine, and returns True
''' only when every test passes. The code is either passed in or read from the public licence file,
''' then decrypted with glCommonLicense's shared parameters and split at "|" into feature, release
''' and hard-drive serial, plus an expiry date when there are exactly four fields. The tests run in
''' that order, and the first one that fails returns False, showing its message only when
''' bolShowMessage is True. The method also writes glCommonLicense.strPublicLicenseExpiry: the
''' fourth field, or "Unlimited" when the value it holds is not a date.
''' </summary>
Public Class clsLicenseStandalone

    Public Shared Function DrameVioSupport_License_StandaloneCheckLicenseKey(Optional ByVal StandaloneAccessCode As String = "",
                                                                            Optional ByVal bolShowMessage As Boolean = False) As Boolean
        Try

            Dim bolReturnValue As Boolean = True
            ' Only an empty argument makes it read the stored code, from the
            ' "StandaloneAccessCode" key of the "License Information" section.
            If StandaloneAccessCode = "" Then StandaloneAccessCode = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile,
                                                                                                          "License Information",
                                                                                                          "StandaloneAccessCode",
                                                                                                          Nothing)

            If clsOperators.DrameVioSupport_NotNothingNotEmpty(StandaloneAccessCode) = False Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Standalone access code empty..." & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                Return False

            End If

            ' Decrypt returns Nothing both for text that is not Base64 and for text these
            ' parameters cannot decrypt, so the single test below covers both cases.
            Dim strStandaloneAccessCode As String = clsEncript.DrameVioSupport_Decrypt(StandaloneAccessCode,
                                                                                       glCommonLicense.passPhraseVisible,
                                                                                       glCommonLicense.saltValue,
                                                                                       glCommonLicense.hashAlgorithm,
                                                                                       glCommonLicense.passwordIterations,
                                                                                       glCommonLicense.initVector,
                                                                                       glCommonLicense.keySize)

            If strStandaloneAccessCode Is Nothing Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code..." & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                Return False
            End If

            ' A decrypted "StrucPLUS|2021" splits into 2 items and fails here, because a third
            ' field, the serial, is required.
            Dim sSplit As String() = Split(strStandaloneAccessCode, "|")
            Dim intArraySize As Integer = sSplit.Length
            If intArraySize < 3 Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Length..." & intArraySize.ToString & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                Return False
            End If

            Dim strFeature As String = sSplit(0)
            Dim strRelease As String = sSplit(1)
            Dim strHDD As String = sSplit(2)

            ' Only a count of exactly four fields sets the expiry; with three or with five or
            ' more, the value already held is used.
            If sSplit.Length = 4 Then glCommonLicense.strPublicLicenseExpiry = sSplit(3)

            ' All three field tests check containment without regard to case, so a feature such as
            ' "StrucPLUS Pro" passes.
            If Not strFeature.ToLower.Contains("StrucPLUS".ToLower) Then

                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Feature. '" & strFeature & "'..." & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                Return False
            End If

            ' The release passes when it contains "2021" or "all" in any case; for example
            ' "2021-2022", "All" and "ALL" all pass.
            If Not strRelease.ToLower.Contains("2021".ToLower) Then
                If Not strRelease.ToLower.Contains("ALL".ToLower) Then
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Release year. '" & strRelease & "'..." & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                    Return False

                End If

            End If

            ' The C: drive's serial must appear inside the stored field; the serial is read a
            ' second time only for the message.
            If Not strHDD.ToLower.Contains(clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:").ToLower) Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Hard drive serial number. '" & clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:") & "' '" & strHDD & "'..." & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                Return False
            End If

            ' IsDate and the implicit conversion to Date read the text by the current culture, so
            ' the same text can give different dates on different machines.
            If IsDate(glCommonLicense.strPublicLicenseExpiry) = True Then

                Dim ExpiryDate As Date = glCommonLicense.strPublicLicenseExpiry
                Dim TodayDate As Date = Today
                ' The implicit conversion rounds the Double to Integer; an expiry with no time
                ' five days ahead gives exactly 5.
                Dim DaysRemaining As Integer = (ExpiryDate - TodayDate).TotalDays

                ' Only a day after the expiry fails: on the expiry day itself Compare gives 0, so
                ' the code is still valid.
                If Date.Compare(TodayDate, ExpiryDate) > 0 Then

                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Standalone access code expired. '" & glCommonLicense.strPublicLicenseExpiry & "'..." & vbCr & vbCr & "Please register and obtain your access code soon.." & vbCr & "Contact DorleRex in case of any problems...")
                    Return False

                End If

                ' Today plus 7 is later than the expiry only when the expiry is 0 to 6 days ahead;
                ' at exactly 7 days no reminder is shown.
                If Date.Compare(TodayDate.AddDays(7), ExpiryDate) > 0 Then

                    Dim timespanMessage As String = "in " & DaysRemaining & " days"
                    If DaysRemaining = 1 Then timespanMessage = "in 1 day"
                    ' 0 is the expiry day itself, which the test above still lets through.
                    If DaysRemaining = 0 Then timespanMessage = "today!"

                    ' The reminder goes to RunOnce with today's Julian date and its own name; it
                    ' does not block, and the method still returns True below.
                    clsSetting.DrameVioSupport_RunOnce("...Your Standalone License expires " & timespanMessage & vbCr & "Expiry: " & glCommonLicense.strPublicLicenseExpiry & vbCr & "...Please contact DorleRex for license renewal...", "StandaloneLicenseReminder", clsSystemInfo.DrameVioSupport_Date2Julian(Today))


                End If

            Else

                ' Expiry text that is missing or not a date counts as no expiry, and the global is
                ' overwritten to say so.
                glCommonLicense.strPublicLicenseExpiry = "Unlimited"

            End If

            If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Thank you for licensing StrucPLUS...")
            Return True


        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try
        ' Reached only after an exception has been reported; every other path returns inside the
        ' Try.
        Return False

    End Function

End Class
