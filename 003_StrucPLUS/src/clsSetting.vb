' Stores settings in the current user's registry under a fixed vendor root, either in the
' product's own branch or in a shared Common branch, and reads INI-format text files through the
' kernel32 profile-string functions. On the first read, the registry getter seeds a missing value
' with the caller's default. The setter chooses a string or DWORD write from the data's type, and
' both go through clsRegistry. The run-once check builds on this pair by reading a flag and
' writing it the first time.
Option Compare Text
Public NotInheritable Class clsSetting
    ' The product and release whose registry settings are read and written here.
    Private Shared ReadOnly strProduct As String = glProduct.strPublicConstProductName
    ''' <summary>
    ''' Only checked for being empty; it is never part of a registry path, so settings are shared by
    ''' every release of the product.
    ''' </summary>
    Private Shared ReadOnly strReleaseRevitVersion As String = "2021"

    'inifile fuctions
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32

    ''' <summary>
    ''' With Reset_Renamed False, the stored value is ignored and Default_Renamed is returned
    ''' unread. Otherwise VB's GetSetting reads AppName\Section\key from the VB program-settings
    ''' area of the current user's registry, falling back to Default_Renamed. That area is separate
    ''' from the paths used by the functions below.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetSetting(AppName As String, Section As String, key As String, Optional Default_Renamed As String = "", Optional Reset_Renamed As Boolean = True) As Object
        If Reset_Renamed = False Then
            Return Default_Renamed
        End If

        Return GetSetting(AppName, Section, key, Default_Renamed)
    End Function

    ''' <summary>
    ''' Value names are derived from variable names by stripping the type prefix, so
    ''' "strPublicUserName" becomes "UserName", matching the setter. bolCommon chooses the Common
    ''' branch over the product branch, and strRegistrySubPath is appended in both cases.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetRegNoVersion(strRegistrySubPath As String, strRegistryKey As String, Optional objDefault As Object = Nothing, Optional bolCommon As Boolean = False) As Object
        Try
            Dim objRegVal As Object = Nothing
            strRegistryKey = strRegistryKey.Replace("strPublic", "")
            strRegistryKey = strRegistryKey.Replace("bolPublic", "")
            strRegistryKey = strRegistryKey.Replace("lngPublic", "")
            Dim strRegistrySrcPath As String
            If bolCommon Then
                strRegistrySrcPath = "Software\CAD International\Common\" & strRegistrySubPath
            Else
                strRegistrySrcPath = "Software\CAD International\" & strProduct & "\" & strRegistrySubPath
            End If
            Dim objRegVals As Object = Nothing

            'check product and version are specified
            If strProduct = "" Then
            Else
                If strReleaseRevitVersion = "" Then
                    clsMessaging.DrameVioSupport_MsgBox("GetRegSoftVersion Product version not specified...")
                Else

                        'main registry in CurrentUserRegistry path
                        objRegVals = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey)

                        'default
                        If objRegVals Is Nothing And objDefault IsNot Nothing Then
                            ' A missing value with a default stores that default and returns it: a
                            ' String as a string value, a Boolean as DWORD 1 or 0, and an Integer
                            ' as a DWORD. A Boolean default therefore comes back as 1 or 0, the
                            ' same form a later DWORD read returns. Defaults of any other type are
                            ' neither stored nor returned, so the result stays Nothing.
                            If TypeOf (objDefault) Is String Then
                                clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, objDefault)
                                objRegVals = objDefault
                            ElseIf TypeOf (objDefault) Is Boolean Then
                                If objDefault = True Then
                                    objDefault = 1
                                Else
                                    objDefault = 0
                                End If

                                clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, objDefault)
                                objRegVals = objDefault
                            ElseIf TypeOf (objDefault) Is Integer Then
                                clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, CInt(objDefault))
                                objRegVals = objDefault
                            End If
                        End If
                    End If

                    Return objRegVals
            End If
            Return Nothing
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same prefix stripping and path choice as the getter, so a value written here is
    ''' found by it. Strings are stored as string values, while Boolean, Integer and Decimal data
    ''' are stored as DWORDs, with Booleans turned into 1 or 0 inside the DWORD setter. Data of any
    ''' other type, including Nothing, is ignored without a message.
    ''' </summary>
    Public Shared Sub DrameVioSupport_SetRegNoVersion(strRegistrySubPath As String, strRegistryKey As String, objRegData As Object, Optional bolCommon As Boolean = False)
        Try
            strRegistryKey = strRegistryKey.Replace("strPublic", "")
            strRegistryKey = strRegistryKey.Replace("bolPublic", "")
            strRegistryKey = strRegistryKey.Replace("lngPublic", "")

            Dim strRegistrySrcPath As String
            If bolCommon Then
                strRegistrySrcPath = "Software\CAD International\Common\" & strRegistrySubPath
            Else
                strRegistrySrcPath = "Software\CAD International\" & strProduct & "\" & strRegistrySubPath

            End If

            'check product and version are specified
            If strProduct = "" Then
                clsMessaging.DrameVioSupport_MsgBox("SetRegSoftVersion Product not specified...")
            Else
                If strReleaseRevitVersion = "" Then
                    clsMessaging.DrameVioSupport_MsgBox("SetRegSoftVersion Product version not specified...")
                Else
                    If TypeOf (objRegData) Is String Then
                        clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, objRegData)
                    ElseIf TypeOf (objRegData) Is Boolean Then
                        clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, objRegData)
                    ElseIf TypeOf (objRegData) Is Integer Then
                        clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, objRegData)
                    ElseIf TypeOf (objRegData) Is Decimal Then
                        clsRegistry.DrameVioSupport_RegistrySetDWORDvalue(Microsoft.Win32.Registry.CurrentUser, strRegistrySrcPath, strRegistryKey, objRegData)
                    End If
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub

#Region "Text Files"
    ''' <summary>
    ''' Reads into a buffer of 255 nulls. GetPrivateProfileString returns the count of characters
    ''' copied, and the text is cut at the first null before
    ''' clsString.DrameVioSupport_StandardReplacements runs on it. A count of 0 covers both a
    ''' missing key and an empty value. In that case a given default is written to the file and
    ''' returned; with no default the result is Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetFromTXT(strTXTFile As String, strSection As String, strKey As String, Optional objDefault As String = Nothing) As String
        Try
            Dim returnString As String
            returnString = New [String](Chr(0), 255)
            Dim storeSize As Integer
            Dim dftString As String = ""
            storeSize = GetPrivateProfileString(strSection, strKey, dftString, returnString, Len(returnString), strTXTFile)

            If storeSize = 0 Then
                If objDefault IsNot Nothing Then
                    'set default
                    DrameVioSupport_AddToTXT(strTXTFile, strSection, strKey, objDefault)
                    Return objDefault
                End If
            Else
                Return clsString.DrameVioSupport_StandardReplacements(Left(returnString, InStr(returnString, vbNullChar) - 1), "")
            End If

            Return Nothing
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the file's folder exists, then opens the file with OpenOrCreate and closes it at
    ''' once. This creates an empty file when none exists and fails early if the file cannot be
    ''' opened for writing. On that failure the message goes to the active AutoCAD document's
    ''' command line when there is one, or to a message box otherwise, and False is returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_AddToTXT(strTXTFile As String, strSection As String, strKey As String, strValue As String) As Boolean
        Try
            clsError.intDebugPosition = 1
            'create file it it doesnt exist
            Dim strPath = clsFileAndFolder.DrameVioSupport_GetPath(strTXTFile)
            clsFileAndFolder.DrameVioSupport_CreateFolder(strPath)

            Try
                clsError.intDebugPosition = 2
                'check you can write to it
                Dim strmFile As New System.IO.StreamWriter(New System.IO.FileStream(strTXTFile, System.IO.FileMode.OpenOrCreate))
                strmFile.Close()
            Catch ex As Exception
                Dim acdDoc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
                If acdDoc IsNot Nothing Then
                    acdDoc.Editor.WriteMessage(vbNewLine & "Unable to write to file '" & strTXTFile & "' '" & strKey & "'...")
                Else
                    clsMessaging.DrameVioSupport_MsgBox("Unable to write to file '" & strTXTFile & "' '" & strKey & "'...")
                End If
                Return False
            End Try

            clsError.intDebugPosition = 3
            ' A nonzero return code from the profile write means success.
            Dim returnCode As Integer = WritePrivateProfileString(strSection, strKey, strValue, strTXTFile)
            Dim bolAddedOK As Boolean = False
            ' The API returns zero when the write fails.
            If returnCode <> 0 Then bolAddedOK = True
            If returnCode = 1 Then bolAddedOK = True
            clsError.intDebugPosition = 4
            Return bolAddedOK
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
        ' Reached only after the outer Catch; Nothing converts to False for the Boolean result.
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Only DBNull is replaced, by NullValue, which is an empty string unless given. Nothing and
    ''' every other value are returned unchanged.
    ''' </summary>
    Public Shared Function DrameVioSupport_IfNull(ByRef value As Object, Optional ByRef NullValue As Object = "") As Object
        If IsDBNull(value) Then
            Return NullValue
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Uses a registry value under the product's RunOnce sub path as a flag, named strCommand or
    ''' strCommand &amp; "_" &amp; strCode; "Import" with code "A" gives "Import_A". When the flag
    ''' is missing or empty, it writes "1", shows strMessage if that is non-empty and returns True.
    ''' Later calls find the flag and return False, and errors also give False.
    ''' </summary>
    Public Shared Function DrameVioSupport_RunOnce(strMessage As String, strCommand As String, Optional strCode As String = Nothing) As Boolean
        Try
            Dim strRunOnceVal As String
            If strCode IsNot Nothing Then
                strRunOnceVal = DrameVioSupport_GetRegNoVersion("RunOnce", strCommand & "_" & strCode)
            Else
                strRunOnceVal = DrameVioSupport_GetRegNoVersion("RunOnce", strCommand)
            End If
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strRunOnceVal) = False Then
                If strCode IsNot Nothing Then
                    DrameVioSupport_SetRegNoVersion("RunOnce", strCommand & "_" & strCode, "1")
                Else
                    DrameVioSupport_SetRegNoVersion("RunOnce", strCommand, "1")
                End If
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strMessage) Then clsMessaging.DrameVioSupport_MsgBox(strMessage)
                Return True
            End If
            Return False
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return False
        End Try
    End Function


End Class
