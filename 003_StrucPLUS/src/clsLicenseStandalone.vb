' Validates a standalone license access code, taken from the argument or, when that is empty, from
' the license file. The code is decrypted into pipe-separated fields that must name the product, a
' matching release and the serial of drive C:, with an optional expiry date. Each failed check
' returns False and shows a reason only when bolShowMessage is True. A date close to expiry sends
' a reminder through DrameVioSupport_RunOnce. The expiry is left in
' glCommonLicense.strPublicLicenseExpiry, which is set to Unlimited when no valid date is present.
Option Compare Text
Imports System.Math
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports System
Imports System.Runtime.InteropServices


Public Class clsLicenseStandalone

#Region "Functions"
    ' 
    '§ Check licenses
    ' 
    Public Shared Function DrameVioSupport_License_StandaloneCheckLicenseKey(Optional StandaloneAccessCode As String = "", Optional bolShowMessage As Boolean = False) As Boolean
        Try
            Dim bolOkay As Boolean = True
            ' An empty argument falls back to the StandaloneAccessCode entry under License
            ' Information in the license file.
            If StandaloneAccessCode = "" Then StandaloneAccessCode = clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "StandaloneAccessCode", Nothing)

            If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(StandaloneAccessCode) Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Standalone access code empty..." & vbCr & vbCr &
                            "Please register and obtain your access code soon.." & vbCr &
                            "Contact DorleRex in case of any problems...")
                Return False
            End If

            Dim strKey As String = clsEncript.DrameVioSupport_Decrypt(StandaloneAccessCode, "PASSPHRASE_PLACEHOLDER", "SALT_PLACEHOLDER", "SHA1", 2, "IV_PLACEHOLDER16", 256)
            If strKey Is Nothing Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code..." & vbCr & vbCr &
                            "Please register and obtain your access code soon.." & vbCr &
                            "Contact DorleRex in case of any problems...")
                Return False
            End If

            Dim strLicenseInfo() As String
            ' The decrypted text is feature|release|drive serial, optionally followed by |expiry.
            ' For example, StrucPLUS|ALL|1A2B3C gives three fields and no expiry, and fewer than
            ' three fields fail below.
            strLicenseInfo = Split(strKey, "|")
            Select Case strLicenseInfo.Length
                Case Is < 3
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Length..." & strLicenseInfo.Length.ToString & vbCr & vbCr &
                            "Please register and obtain your access code soon.." & vbCr &
                            "Contact DorleRex in case of any problems...")
                    Return False
            End Select

            Dim strPublicLicenseFeature As String = strLicenseInfo(0)
            Dim strPublicLicenseRelease As String = strLicenseInfo(1)
            Dim strPublicLicenseHardDrive As String = strLicenseInfo(2)
            ' Only exactly four fields set the expiry; with three, or with five or more, the
            ' global keeps whatever value it already held.
            If strLicenseInfo.Length = 4 Then glCommonLicense.strPublicLicenseExpiry = strLicenseInfo(3)

            ' All three field checks are case-insensitive substring tests, so a feature of
            ' StrucPLUS-Pro or a release of 2020-2021 also passes.
            If Not strPublicLicenseFeature.ToLower.Contains("StrucPLUS".ToLower) Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Feature. '" & strPublicLicenseFeature & "'..." & vbCr & vbCr &
                            "Please register and obtain your access code soon.." & vbCr &
                            "Contact DorleRex in case of any problems...")
                Return False
            End If

            If Not strPublicLicenseRelease.ToLower.Contains("2021".ToLower) Then
                If Not strPublicLicenseRelease.ToLower.Contains("ALL".ToLower) Then
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Release year. '" & strPublicLicenseRelease & "'..." & vbCr & vbCr &
                                "Please register and obtain your access code soon.." & vbCr &
                                "Contact DorleRex in case of any problems...")
                    Return False
                End If
            End If

            ' The serial of drive C: must appear inside the third field; it is read again for the
            ' failure message.
            If Not strPublicLicenseHardDrive.ToLower.Contains(clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:").ToLower) Then
                If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Invalid standalone access code. Hard drive serial number. '" & clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:") & "' '" & strPublicLicenseHardDrive & "'..." & vbCr & vbCr &
                            "Please register and obtain your access code soon.." & vbCr &
                            "Contact DorleRex in case of any problems...")
                Return False
            End If

            ' A missing or unparsable expiry skips all date checks and records the license as
            ' Unlimited.
            If IsDate(glCommonLicense.strPublicLicenseExpiry) Then
                Dim dateExpiry As Date = CDate(glCommonLicense.strPublicLicenseExpiry)
                Dim dateNow As Date = Today
                ' Today has no time part, so an expiry three days ahead gives 3; CInt rounds any
                ' fractional remainder.
                Dim intDaysLeft As Integer = CInt((dateExpiry - dateNow).TotalDays)
                ' Only a later day counts as expired, so the code stays valid through the expiry
                ' date itself.
                If dateNow > dateExpiry Then 'expired
                    If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("Standalone access code expired. '" & glCommonLicense.strPublicLicenseExpiry & "'..." & vbCr & vbCr &
                                "Please register and obtain your access code soon.." & vbCr &
                                "Contact DorleRex in case of any problems...")
                    Return False
                End If

                ' Today plus seven must be past the expiry, so the reminder covers 0 to 6 days
                ' left. For example, 6 days gives "in 6 days" and 7 days gives no reminder.
                If dateNow.AddDays(7) > dateExpiry Then 'give a warning, once, a week before expiry
                    Dim strDays As String = "in " & CStr(intDaysLeft) & " days"
                    If intDaysLeft = 1 Then strDays = "in 1 day"
                    If intDaysLeft = 0 Then strDays = "today!"
                    ' The reminder goes through DrameVioSupport_RunOnce, with the
                    ' StandaloneLicenseReminder key and today's Julian date as arguments.
                    clsSetting.DrameVioSupport_RunOnce("...Your Standalone License expires " & strDays & vbCr &
                                                      "Expiry: " & glCommonLicense.strPublicLicenseExpiry & vbCr &
                                                      "...Please contact DorleRex for license renewal...",
                                                      "StandaloneLicenseReminder",
                                                      CStr(clsSystemInfo.DrameVioSupport_Date2Julian(Today)))
                End If

            Else : glCommonLicense.strPublicLicenseExpiry = "Unlimited"
            End If

            If bolShowMessage = True Then clsMessaging.DrameVioSupport_MsgBox("...Thank you for licensing StrucPLUS...")

            Return True

        Catch ex As System.Exception
            ' Any exception is reported and counted as an invalid license.
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function
#End Region

End Class
