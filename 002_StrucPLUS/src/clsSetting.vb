' Stores program settings in three places: the Visual Basic GetSetting store, string and DWORD
' values under a fixed per-user registry path written through clsRegistry, and INI-style text
' files handled by the ANSI Win32 private-profile functions declared here. The registry and text
' readers store a given default the first time a value is missing, so later reads find it.
' DrameVioSupport_RunOnce builds a show-once flag on the registry pair, and DrameVioSupport_IfNull
' maps DBNull to a fallback. Most routines catch their own errors and return Nothing or False.
Imports Teigha.Runtime
Imports Bricscad.ApplicationServices
Public NotInheritable Class clsSetting

    ''' <summary>
    ''' The A-suffixed entry points take ANSI strings, converted from and to the system code page.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias _
   "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal _
  lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString _
  As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32

    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias _
   "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal _
  lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' When Reset_Renamed is False the store is not read at all. Otherwise Interaction.GetSetting
    ''' reads the entry and falls back to Default_Renamed when it is absent.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetSetting(ByVal AppName As String, ByVal Section As String, ByVal key As String, Optional ByVal Default_Renamed As String = "", Optional ByVal Reset_Renamed As Boolean = True) As Object
        If Reset_Renamed = False Then
            Return Default_Renamed
        Else
            Return GetSetting(AppName, Section, key, Default_Renamed)
        End If

    End Function
    ''' <summary>
    ''' Reads from HKCU under Software\DorleRex\StrucPLUS or Software\DorleRex\Common, followed by
    ''' strRegistrySubPath. The three prefixes are removed wherever they occur in the name, e.g.
    ''' "bolPublicShowGrid" reads "ShowGrid".
    ''' </summary>
    Public Shared Function DrameVioSupport_GetRegNoVersion(ByVal strRegistrySubPath As String, ByVal strRegistryKey As String, Optional ByVal objDefault As Object = Nothing, Optional ByVal bolCommon As Boolean = False) As Object
        Try
            Dim objRegistry As Object = Nothing
            strRegistryKey = strRegistryKey.Replace("strPublic", "")
            strRegistryKey = strRegistryKey.Replace("bolPublic", "")
            strRegistryKey = strRegistryKey.Replace("lngPublic", "")

            Dim strPath As String
            If bolCommon = True Then
                strPath = "Software\DorleRex\Common\" & strRegistrySubPath
            Else
                strPath = "Software\DorleRex\StrucPLUS\" & strRegistrySubPath

            End If
            DrameVioSupport_GetRegNoVersion = Nothing
            Dim boldecimal As Boolean = True
            Dim bolInteger As Boolean = True
            ' A Nothing default keeps this read from writing anything, so the branch below decides
            ' what is stored. A missing key and a missing value both come back as Nothing.
            objRegistry = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, Nothing)
            ' Only a String, Boolean or Integer default is stored and returned; any other type,
            ' such as a Double, leaves the result Nothing. A Boolean default is stored as DWORD 1
            ' or 0, and that Integer is returned instead of True or False.
            If objRegistry Is Nothing = True And Not objDefault Is Nothing Then
                If TypeOf objDefault Is String Then
                    clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, objDefault)
                    objRegistry = objDefault
                ElseIf TypeOf objDefault Is Boolean Then
                    If objDefault = True Then
                        objDefault = 1
                    Else
                        objDefault = 0
                    End If
                    clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, objDefault)
                    objRegistry = objDefault
                ElseIf TypeOf objDefault Is Integer Then
                    clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, CInt(objDefault))
                    objRegistry = objDefault
                End If
            End If
            DrameVioSupport_GetRegNoVersion = objRegistry
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Uses the same prefix removal and path as DrameVioSupport_GetRegNoVersion, so
    ''' "bolPublicShowGrid" writes "ShowGrid". A String becomes a string value. A Boolean, Integer
    ''' or Decimal becomes a DWORD, and a Decimal must fit a 32-bit integer. Any other type, or
    ''' Nothing, writes nothing and raises no error.
    ''' </summary>
    Public Shared Sub DrameVioSupport_SetRegNoVersion(ByVal strRegistrySubPath As String, ByVal strRegistryKey As String, ByVal objRegData As Object, Optional ByVal bolCommon As Boolean = False)
        Try
            strRegistryKey = strRegistryKey.Replace("strPublic", "")
            strRegistryKey = strRegistryKey.Replace("bolPublic", "")
            strRegistryKey = strRegistryKey.Replace("lngPublic", "")

            Dim strPath As String
            If bolCommon = True Then
                strPath = "Software\DorleRex\Common\" & strRegistrySubPath
            Else
                strPath = "Software\DorleRex\StrucPLUS\" & strRegistrySubPath
            End If

            Dim boldecimal As Boolean = True
            Dim bolInteger As Boolean = True
            If TypeOf objRegData Is String Then
                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, objRegData)
            ElseIf TypeOf objRegData Is Boolean Then
                clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, objRegData)
            ElseIf TypeOf objRegData Is Integer Then
                clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, objRegData)
            ElseIf TypeOf objRegData Is Decimal Then
                clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strPath, strRegistryKey, objRegData)
            End If

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

    End Sub

    ''' <summary>
    ''' Reads through a 255-character buffer, so longer values are cut short. A result length of 0
    ''' covers both a missing key and an empty value. In that case a given default is written to the
    ''' file and returned; otherwise the result is Nothing. A found value is cut at the first null
    ''' character and passed through DrameVioSupport_StandardReplacements.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetFromTXT(ByVal strTXTFile As String, ByVal strSection As String, ByVal strKey As String, Optional ByVal objDefault As String = Nothing) As String
        Try
            ' The API fills this buffer and returns the number of characters copied, not counting
            ' the terminating null.
            Dim strResult As New String(Chr(0), 255)
            Dim lngLength As Integer
            Dim strDefault As String = ""

            ' The empty default makes a missing key come back with length 0.
            lngLength = GetPrivateProfileString(strSection, strKey, strDefault, strResult, Len(strResult), strTXTFile)
            If lngLength = 0 Then

                If objDefault Is Nothing = False Then
                    DrameVioSupport_AddToTXT(strTXTFile, strSection, strKey, objDefault)
                    Return objDefault
                End If
            Else
                ' A stored "abc" leaves "abc" followed by nulls in the buffer; InStr finds the
                ' first null at position 4, so Left keeps 3 characters.
                Return clsString.DrameVioSupport_StandardReplacements(Left(strResult, (InStr(strResult, Chr(0)) - 1)), "")
            End If
            Return Nothing
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes strKey=strValue into strSection of the file, adding the section or key when absent
    ''' and replacing an existing value. The folder and file are made first.
    ''' </summary>
    Public Shared Function DrameVioSupport_AddToTXT(ByVal strTXTFile As String, ByVal strSection As String, ByVal strKey As String, ByVal strValue As String) As Boolean
        Try
            clsError.intDebugPosition = 1
            Dim strOutputPath = clsFileAndFolder.DrameVioSupport_GetPath(strTXTFile)
            clsFileAndFolder.DrameVioSupport_CreateFolder(strOutputPath)
            Try
                clsError.intDebugPosition = 2
                ' Opening with OpenOrCreate and closing at once creates an empty file if none
                ' exists and keeps an existing file's contents. A failure here, such as a
                ' read-only folder, returns before any write.
                Dim objStreamWriter As New IO.StreamWriter(New IO.FileStream(strTXTFile, IO.FileMode.OpenOrCreate))
                objStreamWriter.Close()
            Catch ex As System.Exception
                ' The failure goes to the active document's editor when one is open, otherwise to
                ' a message box.
                Dim doc As Document = Application.DocumentManager.MdiActiveDocument
                If doc IsNot Nothing Then
                    doc.Editor.WriteMessage(vbCrLf & "Unable to write to file '" & strTXTFile & "' '" & strKey & "'...")
                Else
                    clsMessaging.DrameVioSupport_MsgBox("Unable to write to file '" & strTXTFile & "' '" & strKey & "'...")
                End If
                Return False
            End Try

            clsError.intDebugPosition = 3
            Dim lngLength As Integer = WritePrivateProfileString(strSection, strKey, strValue, strTXTFile)
            Dim bolReplyTXT As Boolean = False

            ' The API returns zero when the write fails.
            If lngLength <> 0 Then
                bolReplyTXT = True
            End If
            If lngLength = 1 Then
                bolReplyTXT = True
            End If
            clsError.intDebugPosition = 4
            Return bolReplyTXT

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)

            Return False

        End Try
    End Function

    ''' <summary>
    ''' Only DBNull is replaced; Nothing and every other value pass through unchanged. NullValue
    ''' defaults to an empty string.
    ''' </summary>
    Public Shared Function DrameVioSupport_IfNull(ByRef value As Object, Optional ByRef NullValue As Object = "") As Object
        If IsDBNull(value) Then
            Return NullValue
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Returns True, and shows strMessage if it is not empty, only while no flag exists for the
    ''' command. It then stores the string "1" as the flag, so later calls return False. The flag
    ''' lives under the RunOnce subpath and is named strCommand or strCommand_strCode; for example,
    ''' "Export" with code "7" gives "Export_7".
    ''' </summary>
    Public Shared Function DrameVioSupport_RunOnce(ByVal strMessage As String, ByVal strCommand As String, Optional ByVal strCode As String = Nothing) As Boolean

        Try
            Dim strRunOnce As String
            If strCode Is Nothing = False Then
                ' Nothing as the default keeps this read from creating the flag, so its absence
                ' can be detected.
                strRunOnce = CStr(DrameVioSupport_GetRegNoVersion("RunOnce", strCommand & "_" & strCode, Nothing, False))
            Else
                strRunOnce = CStr(DrameVioSupport_GetRegNoVersion("RunOnce", strCommand, Nothing, False))
            End If

            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strRunOnce) = False Then
                If strCode Is Nothing = False Then
                    DrameVioSupport_SetRegNoVersion("RunOnce", strCommand & "_" & strCode, "1", False)
                Else
                    DrameVioSupport_SetRegNoVersion("RunOnce", strCommand, "1", False)
                End If
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strMessage) Then
                    clsMessaging.DrameVioSupport_MsgBox(strMessage)
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function

End Class
