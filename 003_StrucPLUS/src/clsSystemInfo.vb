' Gathers facts about the local machine and user: computer, user and domain names, a drive serial
' number, an adapter MAC address, an IP address and installed Office versions. It also provides a
' year-plus-day-of-year number and a wait for a file to become free. Names come from Win32 calls
' declared at the top, which fill fixed-size ANSI string buffers that each method trims
' afterwards. Other values come from late-bound COM objects (WMI, Scripting.FileSystemObject,
' WScript.Network), which Option Strict Off allows, or from System.Net. The Office methods test
' registry keys through clsRegistry, and DrameVioSupport_Office_vers combines its own check with
' the list from DrameVioSupport_get_MicrosoftOfficeVersion.
Option Compare Text
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Public NotInheritable Class clsSystemInfo

#Region "Declares"
    ''' <summary>
    ''' ANSI entry point: the String buffer is marshalled as single-byte text, and nSize passes the
    ''' buffer length in and receives a length back.
    ''' </summary>
    Private Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" _
    (ByVal lpBuffer As String, ByRef nSize As Int32) As Int32

    ''' <summary>
    ''' The first argument takes a ComputerNameFormat value, which selects which form of the name is
    ''' written into lpBuffer.
    ''' </summary>
    Private Declare Function GetComputerNameEx Lib "kernel32.dll" Alias "GetComputerNameExA" _
       (ByVal NameType As ComputerNameFormat, ByVal lpBuffer As String, ByRef nSize As Int32) As Int32
    Private Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" _
       (ByVal lpBuffer As String, ByRef nSize As Int32) As Int32


    ''' <summary>
    ''' Returns zero on success, which the display-name method compares against NoError.
    ''' </summary>
    Private Declare Function WNetGetUser Lib "mpr.dll" Alias "WNetGetUserA" _
          (ByVal lpName As String, ByVal lpUserName As String, ByRef lpnLength As Int32) As Int32

    ''' <summary>
    ''' Field order and the fixed 16-element character arrays set the unmanaged layout that this
    ''' structure marshals to.
    ''' </summary>
    Private Structure NET_CONTROL_BLOCK
        Dim ncb_command As Byte
        Dim ncb_retcode As Byte
        Dim ncb_lsn As Byte
        Dim ncb_num As Byte
        Dim ncb_buffer As Int32
        Dim ncb_length As Short
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Dim ncb_callname() As Char
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Dim ncb_name() As Char
        Dim ncb_rto As Byte
        Dim ncb_sto As Byte
        Dim ncb_post As Int32
        Dim ncb_lannum As Byte
        Dim ncb_cmd_cplt As Byte
        <VBFixedArray(9)> Dim ncb_reserve() As Byte
        Dim ncb_event As Int32

        ''' <summary>
        ''' ReDim with upper bound 9 gives ten elements, indices 0 to 9, matching the
        ''' VBFixedArray(9) declaration.
        ''' </summary>
        Public Sub Initialize()
            ReDim ncb_reserve(9)
        End Sub
    End Structure

    Private Structure ADAPTER_STATUS
        <VBFixedArray(5)> Dim adapter_address() As Byte
        Dim rev_major As Byte
        Dim reserved0 As Byte
        Dim adapter_type As Byte
        Dim rev_minor As Byte
        Dim duration As Short
        Dim frmr_recv As Short
        Dim frmr_xmit As Short
        Dim iframe_recv_err As Short
        Dim xmit_aborts As Short
        Dim xmit_success As Int32
        Dim recv_success As Int32
        Dim iframe_xmit_err As Short
        Dim recv_buff_unavail As Short
        Dim t1_timeouts As Short
        Dim ti_timeouts As Short
        Dim Reserved1 As Int32
        Dim free_ncbs As Short
        Dim max_cfg_ncbs As Short
        Dim max_ncbs As Short
        Dim xmit_buf_unavail As Short
        Dim max_dgram_size As Short
        Dim pending_sess As Short
        Dim max_cfg_sess As Short
        Dim max_sess As Short
        Dim max_sess_pkt_size As Short
        Dim name_count As Short

        Public Sub Initialize()
            ' Upper bound 5 gives a six-byte array.
            ReDim adapter_address(5)
        End Sub
    End Structure

    Private Structure NAME_BUFFER
        <VBFixedString(16), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Dim name() As Char
        Dim name_num As Short
        Dim name_flags As Short
    End Structure

    Private Structure ASTAT

        Dim adapt As ADAPTER_STATUS
        <VBFixedArray(30)> Dim NameBuff() As NAME_BUFFER

        Public Sub Initialize()
            adapt.Initialize()
            ' Upper bound 30 gives thirty-one NAME_BUFFER entries after the nested adapter array
            ' has been sized.
            ReDim NameBuff(30)
        End Sub
    End Structure

    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Byte, ByVal hpvSource As Int32, ByVal cbCopy As Int32)
    Private Declare Function GetProcessHeap Lib "kernel32" () As Int32
    Private Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Int32, ByVal dwFlags As Int32, ByVal dwBytes As Int32) As Int32
    Private Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Int32, ByVal dwFlags As Int32, ByRef lpMem As Long) As Int32

    Private Declare Function Netbios Lib "netapi32" (ByRef pncb As NET_CONTROL_BLOCK) As Byte

    ''' <summary>
    ''' Compared with the Short result of WNetGetUser.
    ''' </summary>
    Private Const NoError As Short = 0
    Private Const NCBASTAT As Int32 = &H33
    Private Const NCBNAMSZ As Int32 = 16              '/* absolute length of a net name */
    Private Const HEAP_ZERO_MEMORY As Int32 = &H8
    Private Const HEAP_GENERATE_EXCEPTIONS As Int32 = &H4
    Private Const NCBRESET As Int32 = &H32
    Private Const HKEY_LOCAL_MACHINE As Int32 = &H80000002

    ''' <summary>
    ''' The numeric values are passed straight to GetComputerNameEx as its name type.
    ''' </summary>
    Private Enum ComputerNameFormat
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
#End Region

#Region "Methods"
    Public Shared Function DrameVioSupport_GetWindowsComputerName() As String
        Dim computername As String = Space(256) '<- not sure of length so I just went with 256
        Dim returnsize As Integer
        Dim NameType As Int32
        Dim ret As Short

        ' The buffer size is passed by reference and is updated by the call, but the trimming
        ' below relies on the buffer contents, not on that size.
        returnsize = Len(computername)

        'retrieve the computer name from windows
        'see enumerator for choices
        NameType = ComputerNameFormat.ComputerNameDnsHostname
        ' The return code is not checked. Trim removes the padding spaces, and the final Left
        ' drops one more character, which the code treats as the terminator left after the name.
        ret = GetComputerNameEx(NameType, computername, returnsize)

        'if successful the return buffer should contain the computer name
        DrameVioSupport_GetWindowsComputerName = Trim(computername)

        'because of the way Windows processes the return buffer from
        'the call we need to strip off the last character
        DrameVioSupport_GetWindowsComputerName = Left(DrameVioSupport_GetWindowsComputerName, Len(DrameVioSupport_GetWindowsComputerName) - 1)
    End Function

    'retrieve the computer name from windows
    Public Shared Function DrameVioSupport_NameOfComputer() As Object
        ' n is passed in as the buffer size; on success GetComputerName overwrites it with the
        ' length of the name, so Left(s, n) cuts the name exactly.
        Dim n As Integer = 256 '< not sure of length so I just went with 256
        Dim s As String = Space(n)
        Dim RetVal As Integer = GetComputerName(s, n)

        ' A nonzero Integer counts as True, so any nonzero result is taken as success and zero
        ' yields "Unknown".
        If RetVal Then
            DrameVioSupport_NameOfComputer = Left(s, n)
        Else
            DrameVioSupport_NameOfComputer = "Unknown"
        End If
    End Function

    Public Shared Function DrameVioSupport_UserName() As String
        Dim lpuser As Int32
        Dim busername As String = New String(" "c, &H32)
        ' NCBRESET is &H32, which equals the 50-character buffer above, so it serves here as the
        ' buffer size passed in; the variable is then overwritten by the call's return value.
        lpuser = NCBRESET
        lpuser = GetUserName(busername, lpuser)
        ' The name is everything before the first null character that the call writes into the
        ' buffer.
        Return busername.Substring(0, busername.IndexOf(vbNullChar))

    End Function

    Public Shared Function DrameVioSupport_GetWindowsUserName() As String
        'retrieve the user name from windows
        Dim username As String = Space(256) '< not sure of length so I just went with 256
        Dim ret As Short
        Dim returnsize As Integer

        ' Same pattern as DrameVioSupport_GetWindowsComputerName: the return code is ignored, and
        ' the result is trimmed and loses its last character.
        returnsize = Len(username)

        'if successful the return buffer should contain the user
        'name for the local computer
        ret = GetUserName(username, returnsize)

        DrameVioSupport_GetWindowsUserName = Trim(username)

        'because of the way Windows processes the return buffer from
        'the call we need to strip off the last character
        DrameVioSupport_GetWindowsUserName = Left(DrameVioSupport_GetWindowsUserName, Len(DrameVioSupport_GetWindowsUserName) - 1)

    End Function
    Public Shared Function DrameVioSupport_GetWindowsUserDisplayName() As String
        'retrieve the display user name from windows
        Dim r As Short
        Dim DispUserName As String = Space(256)
        Dim lname As String = Nothing
        Dim Length As Integer = 255
        ' A Nothing name is passed for lpName, and 255 is the buffer size given, one less than the
        ' 256 spaces allocated.
        r = WNetGetUser(lname, DispUserName, Length)

        If r = NoError Then
            ' Keeps the text before the first null character; Option Compare Text does not affect
            ' this search for Chr(0).
            DispUserName = Microsoft.VisualBasic.Left(DispUserName, InStr(DispUserName, Chr(0), CompareMethod.Text) - 1)
            'the user name is now in DispUserName
        Else
            ' On failure the user sees a message box and the function returns an empty string.
            MsgBox("Unable to get the name.")
            DrameVioSupport_GetWindowsUserDisplayName = ""
            Return DrameVioSupport_GetWindowsUserDisplayName
        End If

        DrameVioSupport_GetWindowsUserDisplayName = DispUserName
    End Function

    Public Shared Function DrameVioSupport_GetHardDriveSerialNumber(ByVal strDrive As String) As String
        Dim fso As Object
        Try
            fso = CreateObject("Scripting.FileSystemObject")
            ' Example: "C:" becomes "C:\" for GetDrive; SerialNumber can come back negative, and
            ' Math.Abs makes it non-negative before it is turned into a string.
            DrameVioSupport_GetHardDriveSerialNumber = Math.Abs(fso.GetDrive(strDrive & "\").SerialNumber)
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            ' Any failure, such as a missing drive, is reported and the function returns Nothing.
            DrameVioSupport_GetHardDriveSerialNumber = Nothing
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Every adapter configuration is scanned. When more than one matches, the last one wins.
    ''' Returns "" when none match.
    ''' </summary>
    Public Shared Function DrameVioSupport_MACAddress() As String
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        Dim WshNetwork As Object
        Dim strComputer As String = "."

        ' The "." computer name makes the WMI moniker connect to the local machine.
        objWMIService = GetObject("winmgmts:" & "\\" & strComputer)
        objItems = objWMIService.Instancesof("Win32_NetworkAdapterConfiguration")

        ' WScript.Network supplies the computer name that each adapter's host name is compared
        ' against.
        WshNetwork = CreateObject("WScript.Network")

        DrameVioSupport_MACAddress = ""

        For Each objItem In objItems
            ' The DNS host name, cut to the 15 characters of a NetBIOS name, is compared with the
            ' computer name in any case; an adapter without a host name never matches.
            If UCase(Left(objItem.DNSHostname & "", 15)) = UCase(WshNetwork.computerName) Then
                DrameVioSupport_MACAddress = objItem.MacAddress
            End If
        Next
    End Function

    Public Shared Function DrameVioSupport_wmiGetDomain() As String

        Dim colComputers As Object
        Dim objComputer As Object

        DrameVioSupport_wmiGetDomain = ""

        ' Every Win32_ComputerSystem instance is visited and the last one's Domain wins; with no
        ' instances the result stays "".
        colComputers = GetObject("winmgmts:\").Instancesof("Win32_ComputerSystem")
        For Each objComputer In colComputers
            DrameVioSupport_wmiGetDomain = objComputer.Domain
        Next objComputer
    End Function

    ''' <summary>
    ''' The list runs newest first and is comma separated with no spaces, e.g. "2007,2003" when the
    ''' 12.0 and 11.0 keys both exist. This is the same form that DrameVioSupport_Office_vers
    ''' splits.
    ''' </summary>
    Public Shared Function DrameVioSupport_get_MicrosoftOfficeVersion() As String
        Dim office As String

        office = "SOFTWARE\Microsoft\Office\"
        DrameVioSupport_get_MicrosoftOfficeVersion = ""

        ' The 12.0 check assigns rather than appends, so it always forms the head of the list;
        ' each later check adds a comma only when something is already present.
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "12.0" & "\Common\InstallRoot") Then DrameVioSupport_get_MicrosoftOfficeVersion = "2007"
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "11.0" & "\Common\InstallRoot") Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",2003"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "2003"
            End If
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "10.0" & "\Common\InstallRoot") Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",2002"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "2002"
            End If
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "9.0" & "\Common\InstallRoot") Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",2000"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "2000"
            End If
        End If
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "8.0" & "\Common\InstallRoot") Then
            If Len(DrameVioSupport_get_MicrosoftOfficeVersion) > 0 Then
                DrameVioSupport_get_MicrosoftOfficeVersion = DrameVioSupport_get_MicrosoftOfficeVersion & ",97"
            Else
                DrameVioSupport_get_MicrosoftOfficeVersion = "97"
            End If
        End If
    End Function

    Public Shared Function DrameVioSupport_Date2Julian(ByVal objDate As Date) As Integer
        ' The year as four digits is joined to the 1-based day of the year padded to three digits,
        ' so day 32 gives yyyy032, which is then converted to the Integer result. "01/01/" is
        ' January 1st whether dates are parsed day-first or month-first.
        DrameVioSupport_Date2Julian = Format$(Year(objDate), "0000") & Format$(DateDiff(DateInterval.Day, CDate("01/01/" & Format$(Year(objDate), "0000")), objDate) + 1, "000") 'finds the number of days since Jan 1 of objdate and adds it to the objdate's year
    End Function

    Public Shared Function DrameVioSupport_GetIpAddrString() As String
        Dim strHostName As String
        strHostName = System.Net.Dns.GetHostName()
        Dim objIPHE As System.Net.IPHostEntry

        objIPHE = System.Net.Dns.GetHostEntry(strHostName)
        ' Takes the first address the resolver lists, which may be IPv4 or IPv6; an empty list
        ' raises an exception to the caller.
        Return objIPHE.AddressList.GetValue(0).ToString()
    End Function

    ''' <summary>
    ''' Every installed version that DrameVioSupport_get_MicrosoftOfficeVersion lists is tested.
    ''' Entries in vers_find must match exactly apart from case, so " 2007" with a space does not
    ''' match.
    ''' </summary>
    Public Shared Function DrameVioSupport_Office_vers(ByRef vers_find As String) As String
        Dim office As String
        Dim x As Integer
        Dim vers() As String
        Dim vers_test As String

        office = "SOFTWARE\Microsoft\Office\"

        ' The ElseIf chain keeps only the newest installed version in vers_test.
        If clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "12.0" & "\Common\InstallRoot") Then
            vers_test = "2007"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "11.0" & "\Common\InstallRoot") Then
            vers_test = "2003"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "10.0" & "\Common\InstallRoot") Then
            vers_test = "2002"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "9.0" & "\Common\InstallRoot") Then
            vers_test = "2000"
        ElseIf clsRegistry.DrameVioSupport_regGet_KeyExist(Microsoft.Win32.Registry.LocalMachine, office & "8.0" & "\Common\InstallRoot") Then
            vers_test = "97"
        Else
            ' With no Office keys found, vers_test holds "0", so a vers_find entry of "0" also
            ' matches.
            vers_test = 0
        End If

        vers = Split(vers_find, ",")
        ' RemoveEmptyEntries turns an empty version string into an empty array, so nothing can
        ' match through it.
        Dim versInstalled() As String = DrameVioSupport_get_MicrosoftOfficeVersion().Split({","c}, StringSplitOptions.RemoveEmptyEntries)

        ' Boolean results are stored in the String return value, so callers receive "True" or
        ' "False".
        DrameVioSupport_Office_vers = False

        For x = 0 To UBound(vers)
            ' The loop does not stop at the first match. Example: vers_find "2003,2007" with only
            ' the 11.0 key present sets vers_test to "2003", matches at x = 0, and returns "True".
            If vers(x) = vers_test OrElse Array.IndexOf(versInstalled, vers(x)) >= 0 Then DrameVioSupport_Office_vers = True
        Next
    End Function

    Public Shared Sub DrameVioSupport_FileReadyToRead(ByVal strFullFilename As String, ByVal intWaitTimeMilliseconds As Integer)
        Dim intTimeoutCounter As Integer = 0
        Dim pintResult As Integer
        ' Each failed attempt counts 1000 ms, whatever time it actually took, so a wait of 5000
        ' allows up to five attempts roughly a second apart.
        Do Until intTimeoutCounter >= intWaitTimeMilliseconds
            Try
                ' Opening for reading with FileShare.None succeeds only once no other handle
                ' holds the file.
                Using s1 As New System.IO.FileStream(strFullFilename,
                                                     System.IO.FileMode.Open,
                                                     System.IO.FileAccess.Read,
                                                     System.IO.FileShare.None,
                                                     100)
                    ' Reading one byte confirms the file can really be read; Exit Sub leaves
                    ' through Using, which closes the stream first.
                    s1.ReadByte()
                    Exit Sub
                End Using
            Catch ex As Exception
                ' Any exception, including a missing file or a denied path, is treated as "still
                ' busy" and retried.
                System.Threading.Thread.Sleep(1000)
                intTimeoutCounter += 1000
            End Try
        Loop

        ' After the time runs out, the user is asked whether to keep waiting.
        pintResult = clsMessaging.DrameVioSupport_YesNoCancel("Timeout waiting for file to finish writing '" & strFullFilename & "' would you like to wait for longer?", True)
        If pintResult = MsgBoxResult.Yes Then
            ' Answering Yes starts a new wait of the same length through recursion; any other
            ' answer returns without saying whether the file ever became ready.
            DrameVioSupport_FileReadyToRead(strFullFilename, intWaitTimeMilliseconds)
        End If
    End Sub

#End Region
End Class 'clsSystemInfo
