Option Explicit On
Option Strict On
Option Infer Off
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Windows.Forms
Imports DorleRex.glCommon

Public NotInheritable Class clsStrucPLUSLicense


    ''' <summary>
    ''' Expects exactly one LISP argument, read as a string, and returns True only when
    ''' clsLicenseLorsaFen.DorleRex accepts it with the current process window as owner.
    ''' </summary>
    <LispFunction("DorleRex_dotNet")>
    Public Function DorleRex_dotNet(myLispArgs As ResultBuffer) As Boolean
        Dim myArrayOfLispArgs As Array = myLispArgs.AsArray()
        If myArrayOfLispArgs.Length = 1 Then
            Dim myTypedValueArgument As TypedValue = CType(myArrayOfLispArgs.GetValue(0), TypedValue)
            Dim strArgument1 As String = CType(myTypedValueArgument.Value, String)
            If clsLicenseLorsaFen.DorleRex(strArgument1, clsForms.DrameVioSupport_FormGetCurrentProcessWindowHandle, False, Nothing) Then
                Return True
            End If
            Return False
        Else
            ' Any other argument count, zero included, only prints a prompt and returns False.
            clsBelvaTroMessaging.BelvaTro_Prompt("Incorrect number of arguments...")
            Return False
        End If
    End Function


    ''' <summary>
    ''' Ignores its LISP arguments and asks the license manager to check the license with the access
    ''' code enabled and DorleRex suppression off.
    ''' </summary>
    <LispFunction("AccessCode_dotNet")>
    Public Function AccessCode_dotNet(myLispArgs As ResultBuffer) As Boolean
        Dim blnUseAccessCode As Boolean = True
        Dim blnDorleRexSuppression As Boolean = False
        If clsLicense.DrameVioSupport_License_LicenseManager("AccessCode_dotNet", clsForms.DrameVioSupport_FormGetCurrentProcessWindowHandle, blnUseAccessCode, blnDorleRexSuppression) Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Ignores its arguments, shows UserLicenseDetails modally over the current process window, and
    ''' returns True only when the dialog closes with OK.
    ''' </summary>
    <LispFunction("UserLicenseDetails_dotNet")>
    Public Function UserLicenseDetails_dotNet(myLispArgs As ResultBuffer) As Boolean
        Dim mySelectForm As New UserLicenseDetails
        If mySelectForm.ShowDialog(CType(clsForms.DrameVioSupport_FormGetCurrentProcessWindowHandle, IWin32Window)) = DialogResult.OK Then
            Return True
        End If
        Return False
    End Function

End Class
