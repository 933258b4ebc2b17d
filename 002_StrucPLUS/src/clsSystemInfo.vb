Imports System.Runtime.InteropServices
Imports System.Net.Dns


''' <summary>
''' Shared helpers that read machine, user and Office details through ANSI Win32 calls, WMI,
''' scripting COM objects and the registry. Nothing is cached, so every call asks the system again.
''' </summary>
Public NotInheritable Class clsSystemInfo
    Private Const NoError As Short = 0
    ''' <summary>
    ''' The A alias is the ANSI entry point, so text is marshalled as single-byte characters. nSize
    ''' passes the buffer size in and is updated by the call.
    ''' </summary>
    Private Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    Private Enum ComputerNameFormat As Integer
        ComputerNameNetBIOS = 0
        ComputerNameDnsHostname = 1
        ComputerNameDnsDomain = 2
        ComputerNameDnsFullyQualified = 3
        ComputerNamePhysicalNetBIOS = 4
        ComputerNamePhysicalDnsHostname = 5
        ComputerNamePhysicalDnsDomain = 6
        ComputerNamePhysicalDnsFullyQualified = 7
        ComputerNameMax = 8
    End Enum

    Private Declare Function GetComputerNameEx Lib "kernel32.dll" Alias "GetComputerNameExA" (ByVal NameType As ComputerNameFormat, ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
    Private Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    Public Shared Function DrameVioSupport_GetWindowsComputerName() As String
        Dim returnValue As Short
        Dim strBuffer As String
        Dim nSize As Integer
        Dim eFormat As System.Int32
        ' ComputerNameDnsHostname gives the host name alone, without the DNS domain suffix.
        eFormat = ComputerNameFormat.ComputerNameDnsHostname
        strBuffer = Space(256)
        nSize = Len(strBuffer)
        returnValue = GetComputerNameEx(eFormat, strBuffer, nSize)
        ' Trim strips the space padding, which leaves the null terminator as the last character.
        ' Left with Len - 1 then drops that terminator.
        DrameVioSupport_GetWindowsComputerName = Trim(strBuffer)
        DrameVioSupport_GetWindowsComputerName = Left(DrameVioSupport_GetWindowsComputerName, Len(DrameVioSupport_GetWindowsComputerName) - 1)
    End Function

    'I think this is more reliable than GetComputerNameEx as i am worried about saved
    'scripts not knowing the computername (TFS41370)
    Public Shared Function DrameVioSupport_NameOfComputer()
        ' GetComputerName returns the NetBIOS name, which can differ from the DNS host name read
        ' by DrameVioSupport_GetWindowsComputerName.
        Dim MAX_COMPUTERNAME_LENGTH As Integer = 256

        Dim retVal As String
        Dim lngRetVal As Integer

        retVal = Space(MAX_COMPUTERNAME_LENGTH)
        lngRetVal = GetComputerName(retVal, MAX_COMPUTERNAME_LENGTH)

        ' A non-zero result means success. On failure callers get the literal text "Unknown"
        ' rather than an empty string, so they must test for that word.
        If lngRetVal Then
            Return Left(retVal, MAX_COMPUTERNAME_LENGTH)
        Else
            Return "Unknown"
        End If
    End Function

    Public Shared Function DrameVioSupport_UserName() As String

        Dim result As Integer
        Dim buf As String

        ' NCBRESET is &H32, which is 50, so the buffer and the size passed to GetUserName are both
        ' 50 characters.
        buf = New String(Chr(32), NCBRESET)

        'no more than 50 characters
        result = GetUserName(buf, NCBRESET)

        ' The name ends at the first null the API writes. If the buffer holds no null, IndexOf
        ' gives -1 and Substring throws ArgumentOutOfRangeException.
        Return buf.Substring(0, buf.IndexOf(ChrW(0)))
    End Function

    Public Shared Function DrameVioSupport_GetWindowsUserName() As String
        Dim returnValue As Short
        Dim strBuffer As String
        Dim nSize As Integer
        ' Uses the same padding and terminator handling as DrameVioSupport_GetWindowsComputerName:
        ' 256 spaces in, Trim, then drop the final null.
        strBuffer = Space(256)
        nSize = Len(strBuffer)

        returnValue = GetUserName(strBuffer, nSize)

        DrameVioSupport_GetWindowsUserName = Trim(strBuffer)
        DrameVioSupport_GetWindowsUserName = Left(DrameVioSupport_GetWindowsUserName, Len(DrameVioSupport_GetWindowsUserName) - 1)
    End Function

    Private Declare Function WNetGetUser Lib "mpr.dll" Alias "WNetGetUserA" (ByVal lpName As String, ByVal lpUserName As String, ByRef lpnLength As Integer) As Integer

    Public Shared Function DrameVioSupport_GetWindowsUserDisplayName() As String
        Dim returnValue As Short
        Dim strBuffer As String
        Dim sUsername As String
        Dim nSize As Integer

        strBuffer = Space(256)

        ' 255 is one less than the 256-character buffer.
        nSize = 255
        sUsername = Nothing

        ' With lpName Nothing, the call reports the user of the current process rather than the
        ' user of a named network connection.
        returnValue = WNetGetUser(sUsername, strBuffer, nSize)

        ' Zero is NO_ERROR. InStr is 1-based, so for "abc" followed by a null the null is at 4 and
        ' Left keeps 3 characters.
        If returnValue = 0 Then
            strBuffer = Left(strBuffer, InStr(strBuffer, vbNullChar) - 1)
        Else
            ' On any failure the user sees a message box and the caller gets an empty string, not
            ' an exception.
            MsgBox("Unable to get the name.")
            'Handle the error, something went terribly wrong!
            DrameVioSupport_GetWindowsUserDisplayName = ""
            Exit Function
        End If


        DrameVioSupport_GetWindowsUserDisplayName = strBuffer
    End Function

    ''' <summary>
    ''' Layout of the NetBIOS control block. Call Initialize before use, because array fields of a
    ''' Structure are Nothing until ReDim runs.
    ''' </summary>
    Private Structure NET_CONTROL_BLOCK
        ' change your net control block
        Public ncb_command As Byte
        Public ncb_retcode As Byte
        Public ncb_lsn As Byte
        Public ncb_num As Byte
        Public ncb_buffer As Integer
        Public ncb_length As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        <VBFixedString(16)> Public ncb_callname() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        <VBFixedString(16)> Public ncb_name() As Char
        Public ncb_rto As Byte
        Public ncb_sto As Byte
        Public ncb_post As Integer
        Public ncb_lannum As Byte
        Public ncb_cmd_cplt As Byte
        ''' <summary>
        ''' VB array bounds are upper bounds, so 9 gives 10 reserved bytes, matching ReDim
        ''' ncb_reserve(9).
        ''' </summary>
        <VBFixedArray(9)>
        Public ncb_reserve() As Byte
        Public ncb_event As Integer

        Public Sub Initialize()
            ReDim ncb_reserve(9)
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Private Structure ADAPTER_STATUS  ' change your adapter status
        ''' <summary>
        ''' Upper bound 5 gives six bytes, the length of a MAC address.
        ''' </summary>
        <VBFixedArray(5)>
        Public adapter_address() As Byte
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
            ReDim adapter_address(5)
        End Sub
    End Structure

    Private Structure NAME_BUFFER ' change your name buffer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)>
        <VBFixedString(16)>
        Public name() As Char
        Public name_num As Short
        Public name_flags As Short
    End Structure

    ''' <summary>
    ''' Adapter status followed by its name table. Initialize sets up both the nested adapter array
    ''' and NameBuff.
    ''' </summary>
    Private Structure ASTAT
        Public adapt As ADAPTER_STATUS
        ''' <summary>
        ''' Upper bound 30 gives 31 NAME_BUFFER entries.
        ''' </summary>
        <VBFixedArray(30)>
        Public NameBuff() As NAME_BUFFER

        Public Sub Initialize()
            adapt.Initialize()
            ReDim NameBuff(30)
        End Sub
    End Structure

    Private Const NCBASTAT As Integer = &H33    'win 3.5 and over only
    ''' <summary>
    ''' Must stay equal to the SizeConst of 16 on the name fields.
    ''' </summary>
    Private Const NCBNAMSZ As Integer = 16    ' absolute length of a net name

    Private Const HEAP_ZERO_MEMORY As Integer = &H8
    Private Const HEAP_GENERATE_EXCEPTIONS As Integer = &H4

    Private Declare Function Netbios Lib "netapi32" (ByRef pncb As NET_CONTROL_BLOCK) As Byte
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Byte, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Private Declare Function GetProcessHeap Lib "kernel32" () As Integer
    Private Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal dwBytes As Integer) As Integer
    Private Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByRef lpMem As Long) As Integer
    ''' <summary>
    ''' Also used as the 50-character buffer length in DrameVioSupport_UserName.
    ''' </summary>
    Private Const NCBRESET As Integer = &H32
    Private Const HKEY_LOCAL_MACHINE = &H80000002

    ''' <summary>
    ''' strDrive is a drive spec without the trailing backslash, such as "C:". Appending "\" forms
    ''' "C:\".
    ''' </summary>
    Public Shared Function DrameVioSupport_GetHardDriveSerialNumber(ByVal strDrive As String) As String
        'PURPOSE: Get the serial number of the given drive
        Try
            Dim oFSO = CreateObject("Scripting.FileSystemObject")
            ' The serial is a signed 32-bit value and can be negative. Math.Abs makes it positive,
            ' so -1234 and 1234 both give "1234".
            DrameVioSupport_GetHardDriveSerialNumber = Math.Abs(oFSO.GetDrive(strDrive & "\").SerialNumber)
        Catch ex As Exception
            ' Any failure, including a missing or not-ready drive, is reported through clsError
            ' and the function returns Nothing.
            clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_GetHardDriveSerialNumber = Nothing
        End Try

    End Function

    Public Shared Function DrameVioSupport_MACAddress() As String
        ' Purpose: Show The MAC Address of A DNS Host-Name

        Dim strComputer As String = "."
        ' "." names the local machine.
        Dim objWMIService = GetObject("winmgmts:\\" & strComputer)
        Dim colItems = objWMIService.Instancesof("Win32_NetworkAdapterConfiguration")
        Dim objItem
        Dim objNet = CreateObject("WScript.Network")
        DrameVioSupport_MACAddress = ""
        ' The loop does not stop at a match, so the last adapter whose DNS host name, cut to the
        ' 15 characters of a NetBIOS name, equals the computer name in any case wins. An adapter
        ' without a host name never matches. If none match, the result stays "".
        For Each objItem In colItems '' <<== Loop
            If UCase(Left(objItem.DNSHostname & "", 15)) = UCase(objNet.computerName) Then
                '' << Main Portion of Getting the MAC Address >>
                DrameVioSupport_MACAddress = objItem.MacAddress
            End If
        Next
    End Function

    Public Shared Function DrameVioSupport_wmiGetDomain() As String
        ' Purpose: Get a Given Computer's Domain Information
        Dim objItem

        DrameVioSupport_wmiGetDomain = ""
        ' If the loop runs more than once, the last Domain value is kept. If it finds no instance,
        ' "" is returned.
        For Each objItem In GetObject("winmgmts:\").Instancesof("Win32_ComputerSystem") '' << == LOOP
            '' << Main Function of Getting a Computer's Domain >>
            DrameVioSupport_wmiGetDomain = objItem.Domain
        Next
    End Function

    ''' <summary>
    ''' Lists every Office version whose InstallRoot key exists under HKLM, newest first and comma
    ''' separated. For example, "2007,2003" means both the 12.0 and 11.0 keys are present. Only 8.0
    ''' to 12.0 are checked, and none found gives "".
    ''' </summary>
    Public Shared Function DrameVioSupport_get_MicrosoftOfficeVersion() As String
        Dim strPrimaryRegField As String
        Dim strCommonSubfield As String

        strPrimaryRegField = "SOFTWARE\Microsoft\Office\"
        strCommonSubfield = "\Common\InstallRoot"

        DrameVioSupport_get_MicrosoftOfficeVersion = ""
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "12.0" & strCommonSubfield) Then
            DrameVioSupport_get_MicrosoftOfficeVersion = "2007"
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "11.0" & strCommonSubfield) Then 'Office 11
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",2003"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "2003"
            End If
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "10.0" & strCommonSubfield) Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",2002"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "2002"
            End If
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "9.0" & strCommonSubfield) Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",2000"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "2000"
            End If
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "8.0" & strCommonSubfield) Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",97"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "97"
            End If
        End If
    End Function

    ''' <summary>
    ''' The result is the year times 1000 plus the day of the year. For example, 1 Feb 2024 gives
    ''' 2024032 and 31 Dec 2024 gives 2024366.
    ''' </summary>
    Public Shared Function DrameVioSupport_Date2Julian(ByVal objDate As Date) As Integer
        'Takes a date and returns a Julian date.
        Dim strYear As String
        Dim strDate As String
        strYear = Format(Year(objDate), "0000")
        ' The "01/01/yyyy" text is parsed with the current culture, but day-first and month-first
        ' orders read it the same. Adding 1 makes 1 January day 001.
        strDate = Format(DateDiff(DateInterval.Day, CDate("01/01/" & strYear), objDate) + 1, "000")
        ' The largest possible value, 9999366, fits easily in an Integer.
        DrameVioSupport_Date2Julian = CInt(strYear & strDate)
    End Function


    ''' <summary>
    ''' Only the first resolved address is returned. The resolver decides the order, and the first
    ''' entry may be an IPv6 address rather than IPv4.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetIpAddrString() As String

        'sets at Values(0)...
        Dim IpEntry As System.Net.IPHostEntry
        IpEntry = System.Net.Dns.GetHostEntry(GetHostName)
        DrameVioSupport_GetIpAddrString = IpEntry.AddressList.GetValue(0).ToString

    End Function

    ''' <summary>
    ''' Every installed version from DrameVioSupport_get_MicrosoftOfficeVersion is compared.
    ''' vers_find is a comma list such as "2003,2007", and entries must match exactly, so
    ''' "2003, 2007" never matches 2007 because of the space. The answer is the text "True" or
    ''' "False".
    ''' </summary>
    Public Shared Function DrameVioSupport_Office_vers(ByRef vers_find As String) As String
        'Takes a string containing the version numbers to be checked based
        'on the registry reading above and then checking against what is
        'currently installed.

        'Office 11 is 2003

        'REMOVED BECAUSE OF TFS21043 - now only goes back to 8 (ie 97) TO BE CONSISTENT
        'i think this might cause problems and should have changed this instead
        'so that its checked based on the numbers the user is sending in not the number it checks for...

        Dim intCounter As Integer
        Dim strCurrentVersion As String
        Dim strArray As String()
        Dim strReturn As String
        Const strPrimaryRegField As String = "SOFTWARE\Microsoft\Office\"
        Const strCommonSubfield As String = "\Common\InstallRoot"

        'check whether we have the values in the registry
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "12.0" & strCommonSubfield) Then
            strCurrentVersion = "2007"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "11.0" & strCommonSubfield) Then
            strCurrentVersion = "2003"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "10.0" & strCommonSubfield) Then
            strCurrentVersion = "2002"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "9.0" & strCommonSubfield) Then
            strCurrentVersion = "2000"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, strPrimaryRegField & "8.0" & strCommonSubfield) Then
            strCurrentVersion = "97"
        Else
            ' With no Office key found the version becomes "0", so a vers_find containing "0"
            ' matches that case.
            strCurrentVersion = 0   'this would be the case where no version is available
        End If

        ' An empty vers_find splits into one empty entry, which never equals a version, giving
        ' "False". Every installed version counts, not only the newest.
        strArray = Split(vers_find, ",")
        Dim strInstalled() As String = DrameVioSupport_get_MicrosoftOfficeVersion().Split({","c}, StringSplitOptions.RemoveEmptyEntries)

        strReturn = False
        'loop through the array to see if user has any of the checked versions
        For intCounter = 0 To UBound(strArray)
            If strArray(intCounter) = strCurrentVersion OrElse Array.IndexOf(strInstalled, strArray(intCounter)) >= 0 Then
                strReturn = True
            End If
        Next

        DrameVioSupport_Office_vers = strReturn
    End Function

    ''' <summary>
    ''' Waits until a file can be read, and returns when it can be read
    ''' </summary>
    ''' <param name="strFullFilename">The file to read.</param>
    ''' <remarks>This function will show the user a messageBox if they wish to wait for an additional period if
    ''' the time taken is longer than passed to the routine.</remarks>
    Public Shared Sub DrameVioSupport_FileReadyToRead(ByVal strFullFilename As String, ByVal intWaitTimeMilliseconds As Integer)
        'this is from MSDN...

        Dim intCounter As Integer = 0
        Dim intReturn As Integer

        ' Polls once a second until the wait is used up, so the time rounds up to whole seconds.
        ' For example, 2500 ms allows attempts at 0, 1000 and 2000 ms. A wait of zero or less goes
        ' straight to the prompt.
        While intCounter < intWaitTimeMilliseconds
            Try
                ' Read with FileShare.None succeeds only when no other handle is open on the
                ' file. Only read access is asked for, so a read-only file can be ready too.
                Using stream As New System.IO.FileStream(strFullFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.None, 100)
                    stream.ReadByte()
                    Exit Sub
                End Using
            Catch exIOException As Exception
                System.Threading.Thread.Sleep(1000)
                intCounter += 1000
            End Try
        End While

        intReturn = clsMessaging.DrameVioSupport_YesNoCancel("Timeout waiting for file to finish writing '" & strFullFilename & "' would you like to wait for longer?", True)
        If intReturn = vbYes Then
            ' Each Yes starts a new full wait through recursion. The Sub returns the same way
            ' whether the file became ready or the user stopped, so callers cannot tell which
            ' happened.
            DrameVioSupport_FileReadyToRead(strFullFilename, intWaitTimeMilliseconds)
        End If

    End Sub

End Class
