Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
''' <summary>
''' Shared helpers that read machine details through Win32 calls, WMI and late-bound COM
''' objects. Under Option Strict Off, results from late-bound members are converted to the
''' declared return types at run time.
''' </summary>
Public NotInheritable Class clsSystemInfo


#Region "Variable Dimensions - clsSystemInfo"
    ''' <summary>
    ''' Field order and sizes mirror the block that Netbios reads. Reordering or resizing any
    ''' field changes the layout Netbios sees.
    ''' </summary>
    Private Structure NET_CONTROL_BLOCK
        Public ncb_command As Byte
        Public ncb_retcode As Byte
        Public ncb_lsn As Byte
        Public ncb_num As Byte
        Public ncb_buffer As Integer 'pointer
        Public ncb_length As Short
        ''' <summary>
        ''' ByValArray with SizeConst 16 marshals exactly NCBNAMSZ characters inline. Resizing
        ''' this array in code does not change the marshalled size.
        ''' </summary>
        <VBFixedString(16), MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> Public ncb_callname() As Char        '  16 bytes
        <VBFixedString(16), MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> Public ncb_name() As Char            '  16 bytes
        Public ncb_rto As Byte
        Public ncb_sto As Byte
        Public ncb_post As Integer 'pointer
        Public ncb_lannum As Byte
        Public ncb_cmd_cplt As Byte
        <VBFixedArray(9)> Public ncb_reserve() As Byte   ' Reserved, must be 0
        Public ncb_event As Integer 'Handle to Win32 event which
        'netbios is to set when net cmd complete
        Public Sub Initialize()
            ' ReDim takes an upper bound, so (9) gives 10 bytes, indexes 0 to 9.
            ReDim ncb_reserve(9)
        End Sub
    End Structure

    Private Structure ADAPTER_STATUS
        <VBFixedArray(5)> Public adapter_address() As Byte
        Public rev_major As Byte
        Public reserved0 As Byte
        Public adapter_type As Byte
        Public rev_minor As Byte
        Public duration As Short
        Public frmr_recv As Short
        Public frmr_xmit As Short
        Public iframe_recv_err As Short
        Public xmit_aborts As Short
        Public xmit_success As Integer
        Public recv_success As Integer
        Public iframe_xmit_err As Short
        Public recv_buff_unavail As Short
        Public t1_timeouts As Short
        Public ti_timeouts As Short
        Public Reserved1 As Integer
        Public free_ncbs As Short
        Public max_cfg_ncbs As Short
        Public max_ncbs As Short
        Public xmit_buf_unavail As Short
        Public max_dgram_size As Short
        Public pending_sess As Short
        Public max_cfg_sess As Short
        Public max_sess As Short
        Public max_sess_pkt_size As Short
        Public name_count As Short
        Public Sub Initialize()
            ' Upper bound 5 gives 6 bytes, the length of a MAC address.
            ReDim adapter_address(5)
        End Sub
    End Structure

    Private Structure NAME_BUFFER
        <VBFixedString(16), MarshalAs(UnmanagedType.ByValArray, sizeconst:=16)> Public name() As Char  '16 bytes
        Public name_num As Short
        Public name_flags As Short
    End Structure

    Private Structure ASTAT
        Public adapt As ADAPTER_STATUS
        ''' <summary>
        ''' Upper bound 30 means 31 NAME_BUFFER entries after Initialize.
        ''' </summary>
        <VBFixedArray(30)> Public NameBuff() As NAME_BUFFER
        Public Sub Initialize()
            adapt.Initialize()
            ReDim NameBuff(30)
        End Sub
    End Structure
#End Region

#Region "Constants - clsSystemInfo"
    Private Const NoError As Short = 0
    Private Const NCBASTAT As Integer = &H33
    Private Const NCBNAMSZ As Integer = 16
    Private Const HEAP_ZERO_MEMORY As Integer = &H8
    Private Const HEAP_GENERATE_EXCEPTIONS As Integer = &H4
    Private Const NCBRESET As Integer = &H32
    Private Const HKEY_LOCAL_MACHINE As Integer = (&H80000002)
#End Region

#Region "Enums - clsSystemInfo"
    ''' <summary>
    ''' Members take the values 0, 1, 2 and so on in this order, and are passed to
    ''' GetComputerNameEx as those numbers. ComputerNameDnsHostname is 1. Inserting a member
    ''' shifts every later value.
    ''' </summary>
    Private Enum ComputerNameFormat
        ComputerNameNetBIOS
        ComputerNameDnsHostname
        ComputerNameDnsDomain
        ComputerNameDnsFullyQualified
        ComputerNamePhysicalNetBIOS
        ComputerNamePhysicalDnsHostname
        ComputerNamePhysicalDnsDomain
        ComputerNamePhysicalDnsFullyQualified
        ComputerNameMax
    End Enum
#End Region

#Region "Private Function Declarations - clsSystemInfo"
    '///////////////////GetUserName API///////////////////////'

    Private Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    '/////////////////GetComputerNameEx API///////////////////'

    Private Declare Function GetComputerNameEx Lib "kernel32.dll" Alias "GetComputerNameExA" (ByVal NameType As ComputerNameFormat, ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    '///////////////////GetComputerName API///////////////////'

    Private Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    '/////////////////WNetGetUser API///////////////////'
    Private Declare Function WNetGetUser Lib "mpr.dll" Alias "WNetGetUserA" (ByVal lpName As String, ByVal lpUserName As String, ByRef lpnLength As Integer) As Integer
    '//////////////////////////////////////////

    Private Declare Function Netbios Lib "netapi32" (ByRef pncb As NET_CONTROL_BLOCK) As Byte
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Byte, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Private Declare Function GetProcessHeap Lib "kernel32" () As Integer
    Private Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal dwBytes As Integer) As Integer
    Private Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByRef lpMem As Long) As Integer

#End Region

    ''' <summary>
    ''' The buffer starts as 256 spaces. GetComputerNameEx writes the name and a terminating
    ''' null over the start of it. Trim removes the trailing spaces, which leaves the null as
    ''' the last character, and Left drops it. Example: "PC01" plus null plus 251 spaces becomes
    ''' "PC01". The return code is not checked.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetWindowsComputerName() As String
        '-----------------------------------------------------------------
        'PURPOSE - This procedure will return the computer's name.
        '
        'INPUT   - N/A
        '
        'RETURNS - N/A
        '-----------------------------------------------------------------
        Dim strComp As String
        Dim strPCName As String
        Dim intLen As Integer
        Dim nameFormat As Integer = ComputerNameFormat.ComputerNameDnsHostname

        strComp = Space(256)
        intLen = Len(strComp)

        Dim intGetErr As Short
        intGetErr = GetComputerNameEx(nameFormat, strComp, intLen)

        strPCName = Trim(strComp)
        strPCName = Left(strPCName, Len(strPCName) - 1)

        DrameVioSupport_GetWindowsComputerName = strPCName

    End Function

    ''' <summary>
    ''' On success GetComputerName sets lngLen to the name length without the null, so Left cuts
    ''' exactly. A zero result gives "Unknown". No return type is declared, so the result is an
    ''' Object.
    ''' </summary>
    Public Shared Function DrameVioSupport_NameOfComputer()
        '-----------------------------------------------------------------
        'PURPOSE - This procedure will return the computer's name.
        '
        'INPUT   - N/A
        '
        'RETURNS - N/A
        '-----------------------------------------------------------------

        '/////////////////////////////////////////////
        '///////////////Local Variables///////////////
        '/////////////////////////////////////////////

        Dim lngLen As Integer
        Dim strComputerName As String
        Dim lngX As Integer

        '/////////////////////////////////////////////
        '///////////Assign Default Values/////////////
        '/////////////////////////////////////////////

        'Set the length of the computer name (lngLen) to the maximum
        lngLen = 256
        strComputerName = Space(lngLen)

        '/////////////////////////////////////////////
        '////////////////Main Executable//////////////
        '/////////////////////////////////////////////

        lngX = GetComputerName(strComputerName, lngLen)

        If lngX <> 0 Then
            DrameVioSupport_NameOfComputer = Left(strComputerName, lngLen)
        Else
            DrameVioSupport_NameOfComputer = "Unknown"
        End If
    End Function


    Public Shared Function DrameVioSupport_UserName() As String


        Dim lngX As Integer
        ' NCBRESET (&H32) is used here only as a buffer length of 50 characters.
        Dim strUserName As String = New String(" "c, NCBRESET)
        Dim lngLen As Integer = NCBRESET


        'Get the username of the current user
        lngX = GetUserName(strUserName, lngLen)

        ' The cut is at the first null, which GetUserName writes after the name. The spaces
        ' left from the initial buffer are discarded with it.
        DrameVioSupport_UserName = strUserName.Substring(0, strUserName.IndexOf(ControlChars.NullChar))

    End Function

    Public Shared Function DrameVioSupport_GetWindowsUserName() As String
        '-----------------------------------------------------------------
        'PURPOSE - This procedure will return the User's name.
        '
        'INPUT   - N/A
        '
        'RETURNS - N/A
        '-----------------------------------------------------------------
        Dim strComp As String
        Dim strPCName As String
        Dim intLen As Integer

        strComp = Space(256)
        intLen = Len(strComp)

        Dim intGetErr As Short
        ' Same trimming rule as the computer name: trailing spaces are trimmed, then the final
        ' null is dropped.
        intGetErr = GetUserName(strComp, intLen)

        strPCName = Trim(strComp)
        strPCName = Left(strPCName, Len(strPCName) - 1)

        DrameVioSupport_GetWindowsUserName = strPCName

    End Function

    Public Shared Function DrameVioSupport_GetWindowsUserDisplayName() As String
        '-----------------------------------------------------------------
        'PURPOSE - This procedure will display the current users name.
        '
        'INPUT   - N/A
        '
        'RETURNS - N/A
        '-----------------------------------------------------------------
        Dim strUser As String
        Dim intWNetRes As Short
        Dim intLen As Integer


        'Set the length of the username (intLen) to 255
        intLen = 255

        'Fill the string with spaces so VB doesn't insert NULLS
        strUser = Space(256)

        'WNetGetUser is a 32-bit wrapper function in MPR.DLL that replaces the need for two seperate
        'functions, WNetGetCaps and WNetGetCurrentUser, found in USER.EXE. In the case of WNetGetUser,
        'it will return either the current windows user or they capability to change it.
        'NULL vbString gives us the current user, yes my friends, it really is that easy.
        intWNetRes = WNetGetUser(vbNullString, strUser, intLen)

        If intWNetRes = NoError Then
            ' InStr is 1-based, so subtracting 1 keeps exactly the characters before the null.
            strUser = Left(strUser, InStr(strUser, ControlChars.NullChar) - 1)
        Else
            ' Any non-zero result shows a message box and returns an empty string.
            MsgBox("Unable to get the name.", , Nothing)
            DrameVioSupport_GetWindowsUserDisplayName = ""
            Exit Function
        End If

        DrameVioSupport_GetWindowsUserDisplayName = strUser

    End Function

    ''' <summary>
    ''' strDrive is expected without a trailing backslash, for example "C:", which becomes
    ''' "C:\". Math.Abs turns a negative serial number into its positive value, so -123 is
    ''' returned as "123". On any error the exception is reported and Nothing is returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetHardDriveSerialNumber(strDrive As String) As String
        'proc added 24 Jan 2016

        Try
            Dim strMe As String
            Dim objDrive As Object
            Dim objFS As Object

            objFS = CreateObject("Scripting.FileSystemObject")
            objDrive = objFS.GetDrive(strDrive & "\")
            strMe = Math.Abs(objDrive.SerialNumber)

            DrameVioSupport_GetHardDriveSerialNumber = strMe
        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_GetHardDriveSerialNumber = Nothing
        End Try


    End Function

    ''' <summary>
    ''' Every adapter whose DNSHostname, cut to the 15 characters of a NetBIOS name, equals the
    ''' WScript.Network computer name in any case is visited. The last match wins. Adapters without
    ''' a host name never match, and the result stays "" when nothing matches.
    ''' </summary>
    Public Shared Function DrameVioSupport_MACAddress() As String
        '-----------------------------------------------------------------
        'PURPOSE - This procedure will return the mac address of the comnputer.
        '
        'INPUT   - N/A
        '
        'RETURNS - N/A
        '-----------------------------------------------------------------

        'Create Object
        Dim strComputer As String = "."
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        Dim Net As Object

        ' "." selects the local computer.
        objWMIService = GetObject("winmgmts:\\" & strComputer)
        objItems = objWMIService.Instancesof("Win32_NetworkAdapterConfiguration")

        Net = CreateObject("WScript.Network")
        DrameVioSupport_MACAddress = ""

        For Each objItem In objItems
            If UCase(Left(objItem.DNSHostname & "", 15)) = UCase(Net.computerName) Then
                DrameVioSupport_MACAddress = objItem.MacAddress
            End If
        Next


    End Function

    Public Shared Function DrameVioSupport_wmiGetDomain() As String

        'proc added 24 Jan 2016

        Dim objService As Object
        Dim objItems As Object
        Dim objComputer As Object

        objService = GetObject("winmgmts:\")
        objItems = objService.Instancesof("Win32_ComputerSystem")

        DrameVioSupport_wmiGetDomain = ""

        ' If there are several instances, the domain of the last one is returned. With none,
        ' the result is "".
        For Each objComputer In objItems
            DrameVioSupport_wmiGetDomain = objComputer.Domain
        Next

    End Function

    ''' <summary>
    ''' Only keys 12.0 down to 8.0 are checked, each by the presence of Common\InstallRoot.
    ''' Found versions are listed newest first, joined by commas with no spaces, for example
    ''' "2007,2003". With none found, the result is "".
    ''' </summary>
    Public Shared Function DrameVioSupport_get_MicrosoftOfficeVersion() As String
        '-----------------------------------------------------------------
        'PURPOSE - This function will return a string specifing which
        '           version of Microsoft Office is installed.
        '           ***Places a comma between more than one version***
        'INPUT   - N/A
        '
        'RETURNS - String
        '-----------------------------------------------------------------
        Const ROOTKEY As String = "SOFTWARE\Microsoft\Office\"
        Dim strSubkey As String
        Dim strVersions As String
        'added 4Feb2005: fetch value by checking for key existence
        strSubkey = "\Common\InstallRoot"
        'if key exists, then install exists
        strVersions = ""

        'check for 12 (2007)
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "12.0" & strSubkey) Then
            strVersions = "2007"
        End If

        'check for 11 (2003)
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "11.0" & strSubkey) Then
            If Len(strVersions) > 0 Then
                strVersions = strVersions & ",2003"
            Else
                strVersions = "2003"
            End If
        End If

        'check for 10 (2002)
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "10.0" & strSubkey) Then
            If Len(strVersions) > 0 Then
                strVersions = strVersions & ",2002"
            Else
                strVersions = "2002"
            End If
        End If

        'check for 9 (2000)
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "9.0" & strSubkey) Then
            If Len(strVersions) > 0 Then
                strVersions = strVersions & ",2000"
            Else
                strVersions = "2000"
            End If
        End If

        'check for 8 (97)
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "8.0" & strSubkey) Then
            If Len(strVersions) > 0 Then
                strVersions = strVersions & ",97"
            Else
                strVersions = "97"
            End If
        End If

        DrameVioSupport_get_MicrosoftOfficeVersion = strVersions

    End Function

    Public Shared Function DrameVioSupport_Date2Julian(ByVal objDate As Date) As Integer
        'proc rewritten 27 Feb 2003
        Return CInt(Format(Year(objDate), "0000") & Format(DateDiff(Microsoft.VisualBasic.DateInterval.Day, CDate("01/01/" & Format(Year(objDate), "0000")), objDate) + 1, "000"))
    End Function

    Public Shared Function DrameVioSupport_GetIpAddrString() As String
        ' proc added 1 Mar 2018
        ' need to import System.Net
        Dim host As System.Net.IPHostEntry
        host = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName)
        ' Only the first address is returned, and its family (IPv4 or IPv6) follows the
        ' resolver's order. An empty list makes GetValue throw.
        Return host.AddressList.GetValue(0).ToString
    End Function

    ''' <summary>
    ''' Only the newest installed version is found, because of the ElseIf chain. The Boolean
    ''' result is converted to the text "True" or "False". Example: "2003,2007" gives "True"
    ''' when 2007 is the newest.
    ''' </summary>
    Public Shared Function DrameVioSupport_Office_vers(ByRef vers_find As String) As String
        '-----------------------------------------------------------------
        'PURPOSE - This function will return a boolean specifing weather
        '           or not the version passed in is installed on the users
        '           machine.
        'INPUT   - Office Versions Year as a String. e.g. "97"
        '
        'RETURNS - Boolean
        '-----------------------------------------------------------------

        Const ROOTKEY As String = "SOFTWARE\Microsoft\Office\"
        Dim strAllInstallVersions As String
        Dim strSubkey As String
        Dim intX As Integer
        Dim arrVersions() As String

        'added 4Feb2005: fetch value by checking for key existence
        strSubkey = "\Common\InstallRoot"
        'if key exists, then install exists

        'check for 12 (2007)
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "12.0" & strSubkey) Then
            strAllInstallVersions = "2007"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "11.0" & strSubkey) Then
            strAllInstallVersions = "2003"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "10.0" & strSubkey) Then
            strAllInstallVersions = "2002"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "9.0" & strSubkey) Then
            strAllInstallVersions = "2000"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, ROOTKEY & "8.0" & strSubkey) Then
            strAllInstallVersions = "97"
        Else
            'NOTE: version is non-text strings, so return 0
            strAllInstallVersions = 0
        End If

        ' Entries are not trimmed, so "2003, 2007" compares " 2007" with its leading space and
        ' never matches "2007". Every installed version counts, not only the newest.
        arrVersions = Split(vers_find, ",")
        Dim arrInstalled() As String = DrameVioSupport_get_MicrosoftOfficeVersion().Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        DrameVioSupport_Office_vers = False
        For intX = 0 To UBound(arrVersions)
            If arrVersions(intX) = strAllInstallVersions OrElse Array.IndexOf(arrInstalled, arrVersions(intX)) >= 0 Then DrameVioSupport_Office_vers = True
        Next intX

    End Function

    ''' <summary>
    ''' Tries an exclusive open about once a second until intWaitTimeMilliseconds is used up.
    ''' Only the 1000 ms sleeps are counted, not the time spent opening. A timeout of 0 or less
    ''' goes straight to the prompt. Answering No returns normally, so the caller cannot tell a
    ''' timeout from success.
    ''' </summary>
    Public Shared Sub DrameVioSupport_FileReadyToRead(strFullFilename As String, intWaitTimeMilliseconds As Integer)
        'proc moved here 11 Sep 2018 from clsFileAndFolder
        'return base of presumed need for local code to open automation using non-default directories
        'procedure will wait until the file can be opened or until the timeout has been exceeded

        Dim intElapsed As Integer

        intElapsed = 0

        Do While intElapsed < intWaitTimeMilliseconds

            Try

                'file will be locked while being used (open or modifited) until finished, so try to
                ' open it for exclusive reading.  If this fails (throws an exception) then the
                ' file is not ready to read.
                Using fileStream As New System.IO.FileStream(strFullFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None, 100)

                    fileStream.ReadByte()

                    Exit Sub
                End Using
            Catch
                'do nothing, just fall through and wait before checking again
                System.Threading.Thread.Sleep(1000)
                ' Example: with 5000 ms there are at most five failed attempts before the
                ' prompt.
                intElapsed = intElapsed + 1000
            End Try
        Loop

        Dim intAnswer As Integer
        intAnswer = clsMessaging.DrameVioSupport_YesNoCancel("Timeout waiting for file to finish writing '" & strFullFilename & "' would you like to wait for longer?", True)
        If intAnswer = vbYes Then
            ' Yes restarts the full wait through recursion, so each repeat adds a stack frame.
            DrameVioSupport_FileReadyToRead(strFullFilename, intWaitTimeMilliseconds)
        End If

    End Sub

End Class
