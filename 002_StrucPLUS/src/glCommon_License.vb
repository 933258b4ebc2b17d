Imports ServerLicensing.ServerLicensing

''' <summary>
''' Shared license state used by clsLicense: file and registry locations, the current license type,
''' user and access-code details, network license counts, and the encryption settings that produce
''' the encrypted product name used in registry value names.
''' </summary>
Public NotInheritable Class glCommonLicense

    ''' <summary>
    ''' CurrentUser subkey holding user details, the AuthoriseCommandButton_Count counter, and the
    ''' first-install and last-success days.
    ''' </summary>
    Public Const strPublicConstLicenseRegKey = "Software\CAD International\Common\License"

    ''' <summary>
    ''' Placed under the all-users application data folder, so one license file serves every user of
    ''' the machine.
    ''' </summary>
    Public Shared strPublicLicenseFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\DorleRex"
    Public Shared strPublicLicenseFile As String = strPublicLicenseFolder & "\RockCAD-License.txt"

    ''' <summary>
    ''' Nothing until GetLicenseType runs; the code compares it case-sensitively with "Standalone"
    ''' and "Network".
    ''' </summary>
    Public Shared strPublicLicenseType As String

    Public Shared strPublicLicenseUserName As String
    Public Shared strPublicLicenseUserCompanyName As String
    Public Shared strPublicLicenseUserEmail As String
    Public Shared strPublicLicenseUserAddressCity As String
    Public Shared strPublicLicenseUserAddressLine1 As String
    Public Shared strPublicLicenseUserAddressLine2 As String
    Public Shared strPublicLicenseUserAddressState As String
    Public Shared strPublicLicenseUserAddressPostCode As String
    Public Shared strPublicLicenseUserPhone As String
    Public Shared strPublicLicenseUserMobile As String

    Public Shared strPublicNetworkLicenseFolder As String
    Public Shared strPublicNetworkAccessCode As String
    Public Shared strPublicStandaloneAccessCode As String
    Public Shared strPublicOnlineSerialNo As String

    Public Shared strPublicOnlineAccessCode As String
    ''' <summary>
    ''' Both counts appear in network license messages, with remaining shown as their difference.
    ''' </summary>
    Public Shared intPublicNetworkTotalNoOfLicenses As Integer
    Public Shared intPublicNetworkLicensesNowActiveCount As Integer

    Public Shared strPublicLicenseExpiry As String

    ' Settings
    Public Shared strPublicProductNameEncript As String = clsEncript.DrameVioSupport_Encrypt("StrucPLUS", passPhraseVisible, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
    ''' <summary>
    ''' Evaluated once at type initialization, so it holds the day the class was first used in the
    ''' process, not the current day.
    ''' </summary>
    Public Shared strPublicTodayEncript As String = clsEncript.DrameVioSupport_Encrypt(CStr(clsSystemInfo.DrameVioSupport_Date2Julian(Today)), passPhraseVisible, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)

    ''' <summary>
    ''' These settings feed clsEncript for both encrypted fields. Changing any of them changes
    ''' strPublicProductNameEncript and so the registry value names, which leaves existing
    ''' first-install and last-success data unread and restarts the trial.
    ''' </summary>
    Public Const passPhraseVisible As String = "PASSPHRASE_VISIBLE_PLACEHOLDER"
    Public Const passPhraseNonVisible As String = "PASSPHRASE_NONVISIBLE_PLACEHOLDER"
    Public Const saltValue As String = "SALT_PLACEHOLDER"
    Public Const hashAlgorithm As String = "SHA1"
    Public Const passwordIterations As Integer = 2
    Public Const initVector As String = "IV_PLACEHOLDER16" ' must be 16 bytes
    Public Const keySize As Integer = 256

End Class

Public Class clsStucPLUSCommandsCheck
    Private clsStrucPLUSmassProp As clsStrucPLUSmassProp

    Private clsBelvaTroLisp As clsBelvaTroLisp
    Private clsBelvaTroLoadLisp As clsBelvaTroLoad
    Private clsBelvaTroMessaging As clsBelvaTroMessaging

End Class
