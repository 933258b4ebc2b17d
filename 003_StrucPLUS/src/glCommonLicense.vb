Option Explicit On
Option Strict On
Option Infer Off
''' <summary>
''' Shared license state: the paths and encrypted values are set when the type first loads, and the
''' user, access-code and network fields start empty until other code fills them.
''' </summary>
Public NotInheritable Class glCommonLicense

    ''' <summary>
    ''' Based on the machine-wide common application data folder, so every Windows user on the
    ''' machine gets the same license folder and file.
    ''' </summary>
    Public Shared strPublicLicenseFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & "CAD International"
    ''' <summary>
    ''' Depends on strPublicLicenseFolder being initialised first, which holds only because its
    ''' declaration comes earlier in the class.
    ''' </summary>
    Public Shared strPublicLicenseFile As String = strPublicLicenseFolder & "\RockCAD-License.txt"
    ''' <summary>
    ''' Encrypted once, at type initialisation, with the visible pass phrase and the constants
    ''' below, so any change to those constants changes the result.
    ''' </summary>
    Public Shared strPublicProductNameEncript As String = clsEncript.DrameVioSupport_Encrypt("StrucPLUS", passPhraseVisible, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
    ''' <summary>
    ''' Today is converted to a Julian number and encrypted only when the type initialises, so the
    ''' value stays on that day even if the session runs past midnight.
    ''' </summary>
    Public Shared strPublicTodayEncript As String = clsEncript.DrameVioSupport_Encrypt(CStr(clsSystemInfo.DrameVioSupport_Date2Julian(Today)), passPhraseVisible, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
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
    ''' Network totals are filled by other code.
    ''' </summary>
    Public Shared intPublicNetworkTotalNoOfLicenses As Integer
    Public Shared intPublicNetworkLicensesNowActiveCount As Integer
    Public Shared strPublicLicenseExpiry As String

    'ENCRYPTION/DECRYPTION
    Public Const passPhraseVisible As String = "<PASS_PHRASE_VISIBLE>"        ' can be any string
    Public Const passPhraseNonVisible As String = "<PASS_PHRASE_NON_VISIBLE>"        ' can be any string
    Public Const saltValue As String = "<SALT_VALUE>"        ' can be any string
    Public Const hashAlgorithm As String = "SHA1"             ' can be "SHA1" or "MD5"
    Public Const passwordIterations As Integer = 2                  ' can be any number
    Public Const initVector As String = "@1B2c3D4e5F6g7H8" ' must be 16 bytes
    Public Const keySize As Integer = 256                ' can be 128

    ' Registry Keys
    Public Const strPublicConstLicenseRegKey As String = "Software\CAD International\Common\License"


End Class
