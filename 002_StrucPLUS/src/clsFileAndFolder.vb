Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Windows.Forms
''' <summary>
''' file related exports
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class clsFileAndFolder


#Region "Create new folder"

    ''' <summary>
    ''' create new folder
    ''' </summary>
    ''' <param name="strFoldeName">folder name</param>
    ''' <returns>true if successful false if unsuccessful</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_CreateFolder(strFoldeName As String) As Boolean
        ' Nothing or empty input shows a message and returns False without touching the file
        ' system.
        If clsOperators.DrameVioSupport_NotNothingNotEmpty(strFoldeName) = False Then
            clsMessaging.DrameVioSupport_MsgBox("Error, create folder path is empty...")
            Return False
        End If

        ' get folder info
        Dim di As New IO.DirectoryInfo(strFoldeName)
        Try
            ' create folder if not exists
            If di.Exists = False Then
                ' Create also makes any missing parent folders, and an existing folder still
                ' counts as success.
                di.Create()
            End If

        Catch ex As Exception
            clsMessaging.DrameVioSupport_MsgBox("Unable to create folder '" & strFoldeName & "'..." & vbCr & ex.Message)
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Wait for file"

    ''' <summary>
    ''' Wait for file availability
    ''' </summary>
    ''' <param name="strFoldername">folder name which holds the file to be watched</param>
    ''' <param name="strFullFilename">full file name including path which will be watched</param>
    ''' <returns>
    ''' 2 - if failed
    ''' 8 - if successful
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_WaitForFile(strFoldername As String, strFullFilename As String, intWaitTimeMilliseconds As Integer) As Integer
        Try
            If DrameVioSupport_FolderExists(strFoldername, True, "WaitForFile") = False Then Return 2
            ' A file already present returns 8 at once without watching.
            If File.Exists(strFullFilename) = True Then Return 8
            ' The filter is the bare file name, so only that name in strFoldername is watched, not
            ' subfolders.
            Using Watcher As New FileSystemWatcher(strFoldername, Path.GetFileName(strFullFilename))
            Watcher.EnableRaisingEvents = True
            ' Blocks the calling thread for up to intWaitTimeMilliseconds, and -1 waits without
            ' limit. Any change to that name, including a delete or rename, ends the wait with 8.
            Dim result As WaitForChangedResult = Watcher.WaitForChanged(WatcherChangeTypes.All, intWaitTimeMilliseconds)
            If result.TimedOut = True Then
                Watcher.Dispose()
                Return 2
            Else
                Return 8
            End If
            End Using

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return 2
    End Function
#End Region

#Region "Check if file exists"

    ''' <summary>
    ''' Checks if a file exists based on the file full path and file name
    ''' </summary>
    ''' <param name="strFileFullName">file name and path</param>
    ''' <param name="bolMessageIfNotFound">display a message if file not found</param>
    ''' <returns>
    ''' true - file exists
    ''' false - file not exists
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_FileExists(strFileFullName As String, Optional ByVal bolMessageIfNotFound As Boolean = False) As Boolean
        Try
            ' Nothing returns False with no message. A folder path also returns False, because
            ' FileInfo checks files only.
            If strFileFullName Is Nothing Then Return False
            Dim file As New FileInfo(strFileFullName)
            Dim bolReturn As Boolean = file.Exists
            If bolReturn = False And bolMessageIfNotFound = True Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to locate file '" & strFileFullName & "'...")
            End If
            Return bolReturn
        Catch ex As System.Exception
            If strFileFullName IsNot Nothing Then
                clsError.DrameVioSupport_Exception(ex, strFileFullName, 0)
            Else
                clsError.DrameVioSupport_Exception(ex, "", 0)
            End If
        End Try
        Return False
    End Function
#End Region

#Region "Find file owner"

    ''' <summary>
    ''' Find file owner
    ''' </summary>
    ''' <param name="strFileFullPath">file path</param>
    ''' <returns>file owner string including SID</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_FileOwner(strFileFullPath As String) As String
        Try
            If DrameVioSupport_FileExists(strFileFullPath) = False Then
                clsMessaging.DrameVioSupport_MsgBox("The file '" & strFileFullPath & "' does not exist to check for ownership...")
                ' Nothing is returned when the file is missing, when the descriptor cannot be
                ' read, or after a logged error.
                Return Nothing
            End If
            Dim server = "." ' use this computer
            ' WMI is reached through late-bound COM; GetSecurityDescriptor returns 0 on success
            ' and fills sd.
            Dim service As Object = GetObject("winmgmts:\\", Nothing)
            Dim s As String = "Win32_LogicalFileSecuritySetting='" & strFileFullPath & "'"
            Dim item As Object = service.Get(s)
            Dim sd As Object = Nothing
            Dim retval As Integer = item.GetSecurityDescriptor(sd)
            If retval = 0 Then
                Return sd.Owner.Domain & "\" & sd.Owner.Name
            Else
                clsMessaging.DrameVioSupport_MsgBox("Couldn't retrieve security descriptor...")
                Return Nothing
            End If

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return Nothing

    End Function

#End Region

#Region "Check if folder exists"

    ''' <summary>
    ''' Check if folder exists
    ''' </summary>
    ''' <param name="strFolder">folder name and path</param>
    ''' <param name="bolDisplayWarnings">To display warnings</param>
    ''' <param name="strMessage">additional warning message</param>
    ''' <returns>true if successful false if unsuccessful</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_FolderExists(strFolder As String, Optional ByVal bolDisplayWarnings As Boolean = True, Optional ByVal strMessage As String = "") As Boolean
        Try
            ' Nothing or empty input returns False without any message, even with warnings on.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strFolder) = True Then
                Dim dirFolder As New IO.DirectoryInfo(strFolder)
                If dirFolder.Exists = False And bolDisplayWarnings Then
                    clsMessaging.DrameVioSupport_MsgBox("The folder '" & strFolder & "' does not exist..." & strMessage)
                End If
                Return dirFolder.Exists
            Else
                Return False
            End If

        Catch ex As System.Exception
            ' With warnings off, exceptions are swallowed and False is returned.
            If bolDisplayWarnings Then
                If strFolder IsNot Nothing Then
                    clsError.DrameVioSupport_Exception(ex, "Folder Name '" & strFolder & "'...", 0)
                Else
                    clsError.DrameVioSupport_Exception(ex, "", 0)
                End If
            End If
        End Try
        Return False
    End Function

#End Region

#Region "Check path name format and exists"

    ''' <summary>
    ''' Check path name format and exists
    ''' </summary>
    ''' <param name="strPathName">path name</param>
    ''' <returns>original path name if path not exists or path plus trailing slash if path exists</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_CheckPathFormatAndExists(strPathName As String) As String
        ' make sure folder is terminated with backslash
        If Right$(strPathName, 1) <> "\" Then
            ' Nothing or empty input becomes "\" here.
            strPathName = strPathName & "\"
        End If

        ' Check if path exists...
        Const vbDirectory = 16
        ' Attribute 16 lets Dir$ match folders; it returns an empty string when nothing matches.
        If Dir$(strPathName, vbDirectory) = "" Then
            clsMessaging.DrameVioSupport_MsgBox("Path '" & strPathName & "' does not exist...")
            ' Both branches return the backslash-terminated path; the message is the only sign
            ' that it is missing.
            Return strPathName
        Else
            Return strPathName
        End If

    End Function
#End Region

#Region "Create unique file name"

    ''' <summary>
    ''' Will create a unique file name using the first unique file name available
    ''' E.g. of a duplicate file name :
    ''' Draw.dwg - this file exists so 
    ''' Draw(1).dwg - this file name becomes available to use
    ''' Draw(2).dwg - if Draw(1).dwg exists the next unique file name is renamed Draw(2).dwg and so on
    ''' </summary>
    ''' <param name="strFullFileName">original file name</param>
    ''' <returns>
    ''' unique file name
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_UniqueFileName(
        strFullFileName As String
    ) As String
        Try

            ' GetPath drops the last backslash, so it is put back before the base name is joined
            ' on.
            Dim strPathOnly As String = DrameVioSupport_TrailingSlash(DrameVioSupport_GetPath(strFullFileName))
            Dim strFileOnly As String = DrameVioSupport_FileNameBaseOnly(strFullFileName)
            Dim strExtension As String = Path.GetExtension(strFullFileName)

            Dim i As Integer = 1
            Do While DrameVioSupport_FileExists(strFullFileName)
                ' The counter is appended to the original base name each time, so candidates run
                ' Draw(1).dwg, Draw(2).dwg, and so on, never Draw(1)(1).dwg. If the first name is
                ' free it is returned unchanged.
                strFullFileName = strPathOnly & strFileOnly & "(" & i.ToString() & ")" & strExtension
                i = i + 1
            Loop

            ' The name is only tested, not created; the caller has to create the file.
            Return strFullFileName

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Get file"

    ''' <summary>
    ''' returns file name from a full file path name
    ''' </summary>
    ''' <param name="strPathAndFile">full file path and file name</param>
    ''' <returns>returns empty string in case no file found</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_GetFile(
        strPathAndFile As String
    ) As String
        Try

            ' A path ending in a separator gives an empty string.
            Return Path.GetFileName(strPathAndFile)

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, strPathAndFile, 0)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Get path"

    ''' <summary>
    ''' return file path without file name
    ''' </summary>
    ''' <param name="strFileName">full file path and name</param>
    ''' <returns>file path without file name strFileName</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_GetPath(strFileName As String) As String
        Try

            ' Backslashes and forward slashes split the path. "C:\a\b.dwg" gives "C:\a" and
            ' "C:\b.dwg" gives "C:", both without a trailing separator. A string with no separator
            ' is returned whole.
            Dim intPosition As Integer = strFileName.LastIndexOfAny({"\"c, "/"c})
            If intPosition >= 0 Then
                Dim strFilePath As String = strFileName.Substring(0, intPosition)
                Return strFilePath
            End If

            Return strFileName

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, strFileName, 0)
            Return strFileName
        End Try
    End Function

#End Region

#Region "Get path hierarchy up"

    ''' <summary>
    ''' Find the prior hierarch in a folder path
    ''' </summary>
    ''' <param name="strPath">required folder path to determine the level higher in hierarchy</param>
    ''' <param name="intNumber">hierarchy level 
    ''' 1 - one up
    ''' 2 - two up
    ''' i - N up
    ''' </param>
    ''' <returns>
    ''' returns level up path
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_PathHierarchyUp(ByVal strPath As String, ByVal intNumber As Integer) As String
        Try

            ' If intNumber exceeds the number of separators, the string runs empty, Left throws
            ' and Nothing is returned. An intNumber of 0 or less returns the path without its
            ' trailing backslash. Nothing or empty input also returns Nothing.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strPath) = True Then
                ' Only one trailing backslash is removed first, so "C:\a\b\" counts the same as
                ' "C:\a\b". A trailing "/" is not removed and counts as one level.
                strPath = clsFileAndFolder.DrameVioSupport_TrailingSlashNo(strPath)
                Dim intCounter As Integer = 1
                Dim strTmpPath = strPath
                ' Characters are dropped from the end one at a time, and each separator met counts
                ' as one level and is dropped too. Example: "C:\a\b\c" with 1 gives "C:\a\b", and
                ' with 2 gives "C:\a".
                Do While intCounter < (intNumber + 1)
                    If Right(strTmpPath, 1).Equals("\") Or Right(strTmpPath, 1).Equals("/") Then intCounter += 1
                    strTmpPath = Left(strTmpPath, strTmpPath.Length - 1)
                Loop
                Return strTmpPath
            End If

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Get drive name"
    ''' <summary>
    ''' Function to get drive from full path string
    ''' </summary>
    ''' <param name="strFullFileName">full file path</param>
    ''' <returns>drive name from strFullFileName</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_GetDrive(strFullFileName As String) As String
        ' First character only: "C:\x.dwg" gives "C", and a UNC path gives "\".
        Dim strDriveName As String = Left(strFullFileName, 1)
        Return strDriveName
    End Function
#End Region

#Region "Strip Nulls"
    ''' <summary>
    ''' This will strip nulls from a string
    ''' ref sets it by reference
    ''' </summary>
    ''' <param name="OriginalStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_StripNulls(ByRef OriginalStr As String) As String

        ' This removes the extra Nulls so comparisons will work
        If InStr(OriginalStr, Chr(0)) > 0 Then
            ' Cuts at the first null, not only trailing ones: "abc" & Chr(0) & "def" becomes
            ' "abc". The argument is ByRef, so the caller's variable changes too.
            OriginalStr = Left(OriginalStr, InStr(OriginalStr, Chr(0)) - 1)
        End If

        Return OriginalStr

    End Function
#End Region

#Region "Trailing slash function"

    ''' <summary>
    ''' returns a path with or backslash
    ''' </summary>
    ''' <param name="strIn">file path</param>
    ''' <returns>path with backslash</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_TrailingSlash(strIn As String) As String

        ' Empty or Nothing input is returned as is rather than turned into "\". Only a backslash
        ' counts as terminator, so "a/" becomes "a/\".
        If Len(strIn) > 0 Then
            If Right(strIn, 1) = "\" Then
                DrameVioSupport_TrailingSlash = strIn
            Else
                DrameVioSupport_TrailingSlash = strIn & "\"
            End If
        Else
            DrameVioSupport_TrailingSlash = strIn
        End If

    End Function

#End Region

#Region "trailing slash no"

    ''' <summary>
    ''' returns a path without trailing backslash
    ''' </summary>
    ''' <param name="strIn">full path</param>
    ''' <returns>path without trailing backslash</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_TrailingSlashNo(strIn As String) As String
        Dim strTmpOut As String = strIn

        If Len(strIn) > 0 Then
            ' Only one backslash is removed: "C:\" becomes "C:", and "a\\" becomes "a\".
            If Right(strIn, 1) = "\" Then
                strTmpOut = Left(strIn, strIn.Length - 1)
            Else
            End If
        Else
        End If
        Return strTmpOut
    End Function

#End Region

#Region "Delete full file name as path and file name with extension"

    ''' <summary>
    ''' deletes an existing file
    ''' </summary>
    ''' <param name="strFullFileName">full file path and name</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_DeleteFileName(strFullFileName As String, Optional ByVal bolMessageIfFail As Boolean = False)
        Try

            If DrameVioSupport_FileExists(strFullFileName) Then
                My.Computer.FileSystem.DeleteFile(strFullFileName)
                ' Checked again after the delete, so a file still present without an exception is
                ' reported too.
                If DrameVioSupport_FileExists(strFullFileName) And bolMessageIfFail Then
                    clsMessaging.DrameVioSupport_MsgBox("Unable to delete file '" & strFullFileName & "' it could be open by another user...")
                End If
            End If

        Catch ex As Exception
            ' Failures are silent unless bolMessageIfFail is set.
            If bolMessageIfFail Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to delete file '" & strFullFileName & "' it could be open by another user...")
            End If
        End Try
    End Sub

#End Region

#Region "Get file name only"

    ''' <summary>
    ''' returns file name without path and file extension
    ''' </summary>
    ''' <param name="strFullFileName">full file path and file name</param>
    ''' <returns>file name</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_FileNameBaseOnly(strFullFileName As String) As String
        Dim strTmpFile As String = DrameVioSupport_GetFile(strFullFileName)
        Try

            ' Only the last extension is removed: "C:\a\Draw.v2.dwg" gives "Draw.v2".
            Return Path.GetFileNameWithoutExtension(strTmpFile)

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, strFullFileName & " - " & strTmpFile, 0)
        End Try
        Return Nothing
    End Function

#End Region

#Region "UNC Path on AutoCAD"

    Private Const NO_ERROR As Long = 0
    Private Const ERROR_MORE_DATA As Long = 234
    Private Const ERROR_NOT_SUPPORTED As Long = 50
    Private Const ERROR_BAD_DEVICE As Long = 1200
    Private Const ERROR_CONNECTION_UNAVAIL As Long = 1201
    Private Const ERROR_NO_NETWORK As Long = 1222
    Private Const ERROR_EXTENDED_ERROR As Long = 1208
    Private Const ERROR_NO_NET_OR_BAD_PATH As Long = 1203
    Private Const ERROR_NOT_CONNECTED As Long = 2250

    ''' <summary>
    ''' UNC Path on AutoCAD
    ''' </summary>
    ''' <param name="strOriginalPath">Path to the file for which the UNC is desired</param>
    ''' <returns>String containing the UNC path or the original file path</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_UNCPath(
                                                  strOriginalPath As String
                                                 ) As String
        Try

            Dim Remote As REMOTE_NAME_INFO
            Dim CallSuccess As Boolean
            Dim LocalDriveStr As String = ""
            Dim RemoteStr As String = ""
            Dim RemainingPath As String = ""
            Dim sz As Integer = 1024
            Dim result As Integer
            Dim buffer As IntPtr = Marshal.AllocHGlobal(sz)
            ' WNetGetUniversalName fills the buffer with a REMOTE_NAME_INFO header followed by the
            ' strings its fields point to, so every field must be read out before the buffer is
            ' freed. sz is passed ByRef and receives the needed byte count when 1024 is too small.
            result = WNetGetUniversalName(strOriginalPath, INFO_LEVEL.REMOTE_NAME_INFO_LEVEL, buffer, sz)

            Dim counter As Integer = 0
TryAgain:
            Select Case result
                Case NO_ERROR
                    Remote = DirectCast(Marshal.PtrToStructure(buffer, GetType(REMOTE_NAME_INFO)), REMOTE_NAME_INFO)
                    ' lpUniversalName is the full UNC form of the path, and this is what the
                    ' method returns.
                    LocalDriveStr = Remote.lpUniversalName
                    RemoteStr = Remote.lpConnectionName
                    RemainingPath = Remote.lpRemainingPath
                    CallSuccess = True
                ' On ERROR_MORE_DATA sz now holds the size the API asked for, so the new buffer
                ' uses it; after four retries the original path is returned.
                Case ERROR_MORE_DATA
                    If counter > 3 Then
                        CallSuccess = False
                        GoTo endTryAgain
                    End If
                    counter += 1
                    Marshal.FreeHGlobal(buffer)
                    buffer = Marshal.AllocHGlobal(sz)
                    result = WNetGetUniversalName(strOriginalPath, INFO_LEVEL.REMOTE_NAME_INFO_LEVEL, buffer, sz)
                    GoTo TryAgain
                ' Any other code, such as a local drive or a path not on a network share, falls
                ' back to the original path unchanged.
                Case Else
                    CallSuccess = False
            End Select
endTryAgain:
            ' Reached on both the success and the give-up path, after the fields were copied into
            ' managed strings.
            Marshal.FreeHGlobal(buffer)
            If CallSuccess Then
                Return LocalDriveStr
            Else
                Return strOriginalPath
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        ' Nothing is returned only when an exception was logged; every API failure returns the
        ' original path instead.
        Return Nothing
    End Function

    Private Declare Auto Function WNetGetUniversalName Lib "mpr.dll" _
    (ByVal lpLocalPath As String, ByVal dwInfoLevel As INFO_LEVEL, _
    ByVal lpBuffer As IntPtr, ByRef lpBufferSize As Integer) As Integer

    Private Enum INFO_LEVEL As Integer
        UNIVERSAL_NAME_INFO_LEVEL = 1
        REMOTE_NAME_INFO_LEVEL = 2
    End Enum

    ''' <summary>
    ''' Field order and LPTStr marshalling follow the native REMOTE_NAME_INFO layout, with the
    ''' string width set by the Auto declare.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure REMOTE_NAME_INFO
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpUniversalName As String
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpConnectionName As String
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpRemainingPath As String
    End Structure

#End Region

#Region "Compact path"
    Private Declare Function PathCompactPathEx Lib "shlwapi.dll" Alias "PathCompactPathExA" (ByVal pszOut As String, ByVal pszSrc As String, ByVal cchMax As Integer, ByVal dwFlags As Integer) As Integer
    Private Declare Function PathCompactPath Lib "shlwapi.dll" Alias "PathCompactPathA" (ByVal hDC As IntPtr, ByVal pszPath As String, ByVal dx As Integer) As Integer
    ''' <summary>
    ''' Comapct path
    ''' </summary>
    ''' <param name="strOriginalPath">path to compact</param>
    ''' <param name="lngMaxChars">max characters</param>
    ''' <returns>compacted path</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_CompactPath(
                                                      strOriginalPath As String,
                                                      lngMaxChars As Long
                                                     ) As String
        Try

            ' The output buffer holds 255 characters, so lngMaxChars must not exceed that. cchMax
            ' counts the terminating null, so the result has at most lngMaxChars - 1 characters.
            Dim sTmp As String = New String(Chr(0), 255)
            ' A ByVal String in a Declare is passed as a writable buffer, so the call fills sTmp
            ' in place; the padding nulls are trimmed afterwards.
            PathCompactPathEx(sTmp, strOriginalPath, lngMaxChars, 0)
            Return sTmp.TrimEnd(Chr(0))

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Get next or previous file in folder based on current file in the folder"
    ''' <summary>
    ''' For File go to next or previous file in folder
    ''' </summary>
    ''' <param name="strFullFileName">full file path</param>
    ''' <param name="strFileType">file type which is required to either be open or go to next or previous</param>
    ''' <param name="objOperation">It can be
    ''' 1/clsFileAndFolder.BuildListForNextOrPrevious.DoNext = next or 
    ''' 2/clsFileAndFolder.BuildListForNextOrPrevious.DoPrevious = previous
    ''' </param>
    ''' <remarks></remarks>
    Public Enum BuildListForNextOrPrevious
        DoNext = 1
        DoPrevious = 2
    End Enum
    Public Shared Function DrameVioSupport_BuildListFor_nxt_prv(
                                                               strFullFileName As String,
                                                               strFileType As String,
                                                               objOperation As BuildListForNextOrPrevious
                                                              ) As String
        Try

            ' Only files with the same extension in the same folder are listed, top level only,
            ' with "*.00*" as the exclude spec.
            Dim strFileExtension As String = Path.GetExtension(strFullFileName)
            Dim strFileWildcart As String = "*" & strFileExtension
            Dim strInputFile_Path As String = DrameVioSupport_GetPath(strFullFileName)
            'Now we get all the files with the specific extension - into a list - case the files are not alphabetically sorted in the directry
            Dim strTmpList As New List(Of String)
            DrameVioSupport_ListFileList(strTmpList, strInputFile_Path, strFileWildcart, False, "*.00*")

            'Second list without autosave files (if any exist) since we do not need them
            Dim strFullFileNameList As New List(Of String)
            For Each strCurrentFileNameInTheFolder As String In strTmpList
                ' The "~" test runs on the full path, so a folder name containing "~" removes
                ' every entry and the lookup below fails.
                If strCurrentFileNameInTheFolder.Contains("~") = False Then
                    strFullFileNameList.Add(strCurrentFileNameInTheFolder)
                End If
            Next

            'Sort the list alphabeticaly including whatever numbers are in the file names
            strFullFileNameList.Sort()
            ' IndexOf needs an exact, case-sensitive match against the listed paths, so
            ' strFullFileName must use the same folder spelling and casing.
            Dim intCurrentIndexInFullList As Integer = strFullFileNameList.IndexOf(strFullFileName)
            If intCurrentIndexInFullList = -1 Then
                clsMessaging.DrameVioSupport_MsgBox("Error '" & strFullFileName & "' not found...")
                Return Nothing
            End If
            ' At either end of the list the user is told and Nothing is returned; the list does
            ' not wrap around.
            If (intCurrentIndexInFullList + 1) = strFullFileNameList.Count And objOperation = BuildListForNextOrPrevious.DoNext Then
                clsMessaging.DrameVioSupport_MsgBox("This is the last '" & strFileType & "' in the folder...")
                Return Nothing
            End If
            If objOperation = BuildListForNextOrPrevious.DoNext Then
                Return strFullFileNameList.Item(intCurrentIndexInFullList + 1)
            End If

            If intCurrentIndexInFullList = 0 And objOperation = BuildListForNextOrPrevious.DoPrevious Then
                clsMessaging.DrameVioSupport_MsgBox("This is the first '" & strFileType & "' in the folder...")
                Return Nothing
            End If

            If objOperation = BuildListForNextOrPrevious.DoPrevious Then
                Return strFullFileNameList.Item(intCurrentIndexInFullList - 1)
            End If
            ' Reached only for an objOperation other than DoNext or DoPrevious.
            Return Nothing


        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return Nothing
    End Function
#End Region

#Region "Get file list"

    ''' <summary>
    ''' Gets list of files in a folder. It can build a list with files from the same folder or any subfholders
    ''' It has two options to define file types to be included using "include file specification parameter strIncludeFileSpec" and to be excluded using "exclude file specification parameter strExcludeFileSpec"
    ''' It returns the file type. E.g:
    ''' copy*.dwg - will return all AutoCAD files starting with the word copy
    ''' copy*.dwg - will return all AutoCAD files not starting with the word copy
    ''' *.dwg - will return all AutoCAD files
    ''' copy*.* - will return all files regardless of file type
    ''' </summary>
    ''' <param name="strFileList">file list at root level of strScanFolder</param>
    ''' <param name="strScanFolder">folder to scan and list files</param>
    ''' <param name="strIncludeFileSpec">include file specifications</param>
    ''' <param name="bolIncludeSubfolders">include subfolder flag</param>
    ''' <param name="strExcludeFileSpec">exclude filr specifications</param>
    ''' <param name="objListBox">listbox which with display the files</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_ListFileList(ByRef strFileList As List(Of String), strScanFolder As String, strIncludeFileSpec As String, bolIncludeSubfolders As Boolean, Optional strExcludeFileSpec As String = Nothing, Optional ByRef objListBox As ListBox = Nothing)
        ' intDebugPosition is a shared progress marker handed to the error log, so a failure can
        ' be placed within these steps.
        clsError.intDebugPosition = 1
        ' Will scan the folder only for the files you specify. Subfolders will be
        ' included if you specify it.
        Try
            Dim strErrorMessage = "The following folders are too long:" & vbCr
            Dim bolError As Boolean = False

            ' A missing folder shows a message and leaves strFileList untouched. Results are
            ' always appended; the list is never cleared here.
            If DrameVioSupport_FolderExists(strScanFolder, True, "ListFileList") = False Then
                clsError.intDebugPosition = 2
                Exit Sub
            End If
            ' The FileSystemObject is late bound through COM and only the recursive branch uses
            ' it.
            Dim objFSO = CreateObject("Scripting.FileSystemObject", "")

            ' for ListBox
            Dim intCountFolders As Integer = 0
            clsError.intDebugPosition = 3
            strScanFolder = DrameVioSupport_TrailingSlash(strScanFolder)
            clsError.intDebugPosition = 4
            If bolIncludeSubfolders Then
                clsError.intDebugPosition = 5
                ' recurse subfolders
                If strScanFolder.Length >= 248 Then
                    strErrorMessage += vbCr & strScanFolder
                    bolError = True
                Else
                    clsError.intDebugPosition = 6

                    Try
                        ' if strOrigFolder omitted, assume strScanFolder
                        clsError.intDebugPosition = 7
                        ' strScanFolder is passed twice, as the folder to scan and as the root.
                        DrameVioSupport_ListFileList_SubFolders(objFSO, intCountFolders, strIncludeFileSpec, strExcludeFileSpec, strScanFolder, strScanFolder, strFileList, objListBox)

                    Catch ex As Exception
                        clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
                    End Try
                End If
            Else
                clsError.intDebugPosition = 10
                If strScanFolder.Length >= 248 Then
                    strErrorMessage += vbCr & strScanFolder
                    bolError = True
                Else

                    Try
                        ' In top-level mode each matching file goes to both the ListBox and
                        ' strFileList. In recursive mode the ListBox only shows "Scanning folder"
                        ' lines.
                        For Each oFile In My.Computer.FileSystem.GetFiles(strScanFolder, FileIO.SearchOption.SearchTopLevelOnly)

                            clsError.intDebugPosition = 11
                            If clsString.DrameVioSupport_TestStringWithSplitAndLike("|", oFile, strIncludeFileSpec, strExcludeFileSpec) = True Then
                                If objListBox IsNot Nothing Then
                                    objListBox.Items.Add(oFile)
                                    strFileList.Add(oFile)
                                Else
                                    strFileList.Add(oFile)
                                End If
                            End If
                            clsError.intDebugPosition = 13
                        Next
                    Catch ex As Exception
                        clsError.DrameVioSupport_Exception(ex, strScanFolder, 0)
                    End Try
                End If
            End If
            If bolError Then
                clsMessaging.DrameVioSupport_MsgBox(strErrorMessage)
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Sub

    ''' <summary>
    ''' Gets list of files in a folder. It can build a list with files from the same folder or any subfholders
    ''' It has two options to define file types to be included using "include file specification parameter strIncludeFileSpec" and to be excluded using "exclude file specification parameter strExcludeFileSpec"
    ''' It searches through subfolders
    ''' It returns the file type. E.g:
    ''' copy*.dwg - will return all AutoCAD files starting with the word copy
    ''' copy*.dwg - will return all AutoCAD files not starting with the word copy
    ''' *.dwg - will return all AutoCAD files
    ''' copy*.* - will return all files regardless of file type
    ''' </summary>
    ''' <param name="objFSO">file system object</param>
    ''' <param name="intCountFolders">count of folders</param>
    ''' <param name="strIncludeFileSpec">include file specifications</param>
    ''' <param name="strExcludeFileSpec">exclude filr specifications</param>
    ''' <param name="strScanFolder">folder to scan and list files</param>
    ''' <param name="strOrigFolder">original folder name specified as the root folder to scan, usually files from the root folder and subfolders or only from the root folder</param>
    ''' <param name="strFileList">file list at root level of strScanFolder</param>
    ''' <param name="objListBox">listbox which with display the files</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_ListFileList_SubFolders(ByRef objFSO As [Object], ByRef intCountFolders As Integer, strIncludeFileSpec As String, strExcludeFileSpec As String, ByRef strScanFolder As String, ByRef strOrigFolder As String, ByRef strFileList As List(Of String), ByRef objListBox As ListBox)
        ' recursive procdure for subfolders
        Try
            clsError.intDebugPosition = 1
            ' intCountFolders is ByRef and shared across all recursion levels, so the ListBox
            ' clearing counts folders over the whole scan, not per level.
            intCountFolders = intCountFolders + 1
            If objListBox IsNot Nothing Then
                clsError.intDebugPosition = 2
                clsError.intDebugPosition = 7
                objListBox.Items.Add("Scanning folder " & strScanFolder)
                ' After 21 "Scanning folder" lines the ListBox is emptied and counting starts
                ' over.
                If intCountFolders > 20 Then
                    ' ListBox is cleared every 21st folder
                    ' to make sure it does not scroll too long
                    ' this is faster
                    objListBox.Items.Clear()
                    intCountFolders = 0
                End If
                clsError.intDebugPosition = 3
            End If
            clsError.intDebugPosition = 4

            Dim objFolder = objFSO.GetFolder(strScanFolder)
            Dim objSubfolder
            ' objFiles holds the subfolders and objSubfolders holds the files.
            Dim objFiles = objFolder.SubFolders
            Dim objSubfolders = objFolder.Files
            Dim strSubFolder As String
            clsError.intDebugPosition = 5
            If objSubfolders IsNot Nothing Then
                clsError.intDebugPosition = 6
                ' An error while reading one folder's files is swallowed without a message; the
                ' rest of that folder's files are skipped and the scan moves on to its subfolders.
                Try

                    ' determine if the file is one that's asked for 
                    ' if so, put it in the list
                    ' avoid calling this again for the subfolders 
                    ' (i.e. pass in partial filenames)

                    For Each oFile In objSubfolders
                        clsError.intDebugPosition = 7

                        ' File names from the FileSystemObject carry no path, so the full path is
                        ' built from the scan folder. Subfolder paths from .Path have no trailing
                        ' backslash, hence TrailingSlash.
                        strSubFolder = DrameVioSupport_TrailingSlash(strScanFolder) & oFile.Name
                        If clsString.DrameVioSupport_TestStringWithSplitAndLike("|", strSubFolder, strIncludeFileSpec, strExcludeFileSpec) = True Then
                            clsError.intDebugPosition = 9
                            strFileList.Add(strSubFolder)
                            clsError.intDebugPosition = 10
                        End If
                        clsError.intDebugPosition = 11
                    Next

                    ' ------------- RECURSION HERE
                    ' recurse each subfolder for more subfolders (OR MORE FILES)
                Catch exx As Exception

                End Try
            End If

            clsError.intDebugPosition = 12
            ' An error enumerating the subfolders is swallowed without a message. Errors inside
            ' one subfolder are handled by the recursive call itself.
            Try
                objFiles = objFolder.SubFolders
                For Each objSubfolder In objFiles
                    ' Recursion depth follows folder depth; strOrigFolder is passed down
                    ' unchanged.
                    DrameVioSupport_ListFileList_SubFolders(objFSO, intCountFolders, strIncludeFileSpec, strExcludeFileSpec, objSubfolder.Path, strOrigFolder, strFileList, objListBox)
                Next
            Catch exx As Exception

            End Try
            clsError.intDebugPosition = 13
        Catch ex As Exception
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strScanFolder) Then
                clsError.DrameVioSupport_Exception(ex, strScanFolder, clsError.intDebugPosition)
            Else
                clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
            End If
        End Try
    End Sub

#End Region

#Region "List subfolders"
    ''' <summary>
    ''' List subfolders
    ''' </summary>
    ''' <param name="strSourceFolder">directory to list subfolders</param>
    ''' <param name="strSubFoldersArray">subfolders located in strSourceFolder</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_ListSubFolders(
                                                    strSourceFolder As String,
                                                    ByRef strSubFoldersArray As String()
                                                   )
        Try

            Dim strCombinedList As String = ""
            clsError.intDebugPosition = 1
            'define directory
            Dim di As New IO.DirectoryInfo(strSourceFolder)
            clsError.intDebugPosition = 2
            'Gets All Sub Folders Using di.GetDirectories()
            Dim diar1 As System.IO.DirectoryInfo() = di.GetDirectories
            Dim dra As System.IO.DirectoryInfo
            For Each dra In diar1
                clsError.intDebugPosition = 3
                ' ReDim Preserve with the old Length as upper bound grows the array by one and
                ' keeps existing entries; the new last slot takes the folder path. The caller must
                ' pass an initialised array: Nothing makes .Length throw, which is logged.
                ReDim Preserve strSubFoldersArray(strSubFoldersArray.Length)

                clsError.intDebugPosition = 4
                strSubFoldersArray(strSubFoldersArray.Length - 1) = dra.FullName
                clsError.intDebugPosition = 5
            Next
            clsError.intDebugPosition = 6

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub

#End Region

#Region "Open document"

    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Open document with associated viewer
    ''' </summary>
    ''' <param name="strDocFile">full file path and file name to be opened</param>
    ''' <param name="bolWarning">display a warning</param>
    ''' <param name="bolWait">Wait for file edit lock to be released to complete opening the file</param>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_OpenDoc(strDocFile As String, bolWarning As Boolean, bolWait As Boolean) As Boolean
        Try
            ' A missing file stops the method only when bolWarning is set; otherwise it still goes
            ' on to the shell call.
            If DrameVioSupport_FileExists(strDocFile) = False And bolWarning = True Then
                clsMessaging.DrameVioSupport_MsgBox("The file '" & strDocFile & "' does not exist or cannot be found to open...")
                Return False
            End If

            ' Here "read-only" also means locked by another process, as reported by
            ' DrameVioSupport_IsFileReadOnly.
            If bolWait = True And DrameVioSupport_IsFileReadOnly(strDocFile) = True Then
                If clsMessaging.DrameVioSupport_YesNoCancel("The file '" & strDocFile & "' is read-only. Would you like to open the file once it becomes available?...", True) = Windows.Forms.DialogResult.Yes Then
                    Dim i As Integer = 0
                    ' Polls once a second up to 100 times, about 100 seconds, blocking the calling
                    ' thread.
                    While (DrameVioSupport_IsFileReadOnly(strDocFile) = True And i < 100)
                        i = i + 1
                        System.Threading.Thread.Sleep(1000)
                    End While
                    If DrameVioSupport_IsFileReadOnly(strDocFile) = False Then
                        Dim iRetVal0 As Integer = ShellExecute(0, Nothing, strDocFile, Nothing, Nothing, 1)
                    Else
                        clsMessaging.DrameVioSupport_MsgBox("Unable to wait for file '" & strDocFile & "' to become read only...")
                    End If
                End If
            Else
                ' A Nothing verb runs the file's default action, and 1 shows the window normally.
                Dim iRetVal = ShellExecute(0, Nothing, strDocFile, Nothing, Nothing, 1)
            End If
            ' True does not depend on the ShellExecute result, and is also returned when the user
            ' declines to wait.
            Return True
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return False
    End Function
#End Region

#Region "Open With Notepad"
    ''' <summary>
    ''' Open a text file in notepad
    ''' </summary>
    ''' <param name="strFullFileName">full file path and file name</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_OpenWithNotePad(strFullFileName As String)
        Try
            Dim str As String
            ' The quotes keep a path with spaces as one argument to Notepad.
            str = "notepad.exe """ & strFullFileName & """"
            Dim intReturn As Integer = Shell(str, vbNormalFocus)

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub

#End Region


#Region "Open with Word"
    ''' <summary>
    ''' Open a word document in Word
    ''' </summary>
    ''' <param name="strFullFileName">full path and file name</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_OpenWithWord(strFullFileName As String)
        Try
            Dim vrtApp
            Dim vrtDoc
            ' Word is started through late-bound COM and is left visible and running after the
            ' call.
            vrtApp = CreateObject("Word.Application")
            vrtApp.Visible = True
            vrtDoc = vrtApp.Documents.Open(strFullFileName)
            vrtDoc.Activate()
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Sub
#End Region


#Region "Confirm access to folder"
    ''' <summary>
    ''' Confirm access to folder
    ''' </summary>
    ''' <param name="dir">folder</param>
    ''' <returns>false - cannot access the folder
    ''' true - can access the folder</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_CanAccess(dir As DirectoryInfo) As Boolean
        Try
            ' Reading the file list is the access test, and any exception means no access. An
            ' empty folder still returns True.
            Dim files As FileInfo() = dir.GetFiles
            For Each temp As FileInfo In files

            Next
        Catch
            Return False
        End Try
        Return True
    End Function
#End Region

#Region "Open with Excel"
    ''' <summary>
    ''' open a full file name with excel
    ''' </summary>
    ''' <param name="strFullFileName">full file path and file name</param>
    ''' <remarks></remarks>
    Public Shared Sub DrameVioSupport_OpenWithExcel(strFullFileName As String)
        Try
            clsError.intDebugPosition = 1
            ' The quotes keep a path with spaces as one argument.
            System.Diagnostics.Process.Start("EXCEL.EXE", """" & strFullFileName & """")
        Catch ex As Exception
            ' If Excel cannot be started, Explorer opens on the file's folder so the user can open
            ' the file by hand.
            Dim intReturn As Integer = Shell("explorer.exe """ & DrameVioSupport_GetPath(strFullFileName) & """", vbNormalFocus)
            clsMessaging.DrameVioSupport_MsgBox("Unable to open Excel..." & vbCr & ex.Message & vbCr & "Please manually open the file '" & strFullFileName & "'...")
        End Try
    End Sub
#End Region

#Region "Is application running"

    ''' <summary>
    ''' Is application running and if yes then kill it
    ''' </summary>
    ''' <param name="name">application name</param>
    ''' <returns>
    ''' true if the application is running</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_IsProcessRunningWithKillOption(
                                                                    ByVal name As String
                                                                   ) As Boolean
        Try

            For Each clsProcess As Process In Process.GetProcesses()
                ' The match is a case-insensitive substring of the process name, so "cad" matches
                ' any name containing it, and an empty name matches every process. No process is
                ' stopped.
                If clsProcess.ProcessName.ToLower().Contains(name.ToLower()) Then
                    Return True
                End If
            Next
            Return False

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return False
    End Function

#End Region

#Region "Is file read only"

    ''' <summary>
    ''' function to verify if file is read-only
    ''' </summary>
    ''' <param name="strFileName">file to be checked</param>
    ''' <returns>
    ''' false - not read only
    ''' true - read only
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_IsFileReadOnly(strFileName As String) As Boolean
        Try
            ' FileShare.None fails with a sharing violation while any other process holds the file
            ' open. A True result therefore covers both a lock and the read-only attribute. The
            ' stream is only a probe and is closed at once.
            Dim fs As IO.FileStream = IO.File.Open(strFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None)
            fs.Close()
            fs.Dispose()
            fs = Nothing
            Dim FI As New FileInfo(strFileName)
            If FI.IsReadOnly Then
                Return True
            Else
                Return False
            End If
        Catch ex As System.IO.IOException
            ' FileNotFoundException and DirectoryNotFoundException derive from IOException, so a
            ' missing file also reports True here.
            Return True ' The file is still locked since we receive an IOException error - therefore the file is open
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            ' Any other failure, such as access denied, is logged and also gives True.
            Return True
        End Try
    End Function
#End Region

#Region "Check if file is read only exclude current document"
    ''' <summary>
    ''' Is file read only, excluding the current document
    ''' </summary>
    ''' <param name="strFullFileName">full file path and file name</param>
    ''' <param name="strCurrentDocFullFileName">current document full file path and file name</param>
    ''' <returns>
    ''' true - if strFullFileName file is different than the provided strCurrentDocFullFileName and is open
    ''' false - if strFullFileName file is different than the provided strCurrentDocFullFileName and is not open
    ''' false - if file name is the same as the current document file name
    ''' </returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_IsFileReadOnlyExclCurrentDocument(strFullFileName As String, Optional ByVal strCurrentDocFullFileName As String = Nothing) As Boolean
        Try
            ' The match against the current document ignores case. A Nothing strFullFileName
            ' throws, is logged, and gives False.
            If strCurrentDocFullFileName IsNot Nothing Then
                If strFullFileName.ToLower.Equals(strCurrentDocFullFileName.ToLower) Then Return False
            End If

            ' This checks only the read-only attribute, not whether another process has the file
            ' open.
            Dim FI As New FileInfo(strFullFileName)
            Return FI.IsReadOnly
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return False
    End Function
#End Region

#Region "Find short version path to folder"

    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal longPath As String, ByVal shortPath As String, ByVal shortBufferSize As Integer) As Integer

    ''' <summary>
    ''' Returns the short version of a folder path name
    ''' </summary>
    ''' <param name="strFolderName">folder name and path</param>
    ''' <returns>short path name</returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_FolderShortPath(
                                                          strFolderName As String
                                                         ) As String
        Try

            Dim sBuff As String = Space(255)
            Dim sBuffLen As Integer = Len(sBuff)
            ' The call returns the number of characters written, or 0 on failure, and the path
            ' must exist. A failure therefore yields an empty string rather than the input.
            Dim lngTmpStr As Integer = GetShortPathName(strFolderName, sBuff, sBuffLen)
            Return Left$(sBuff, lngTmpStr)

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return strFolderName
    End Function

#End Region

#Region "Find long version path to folder"

    Private Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" (ByVal lpszShortPath As String, ByVal lpszLongPath As StringBuilder, ByVal cchBuffer As Integer) As Integer

    ''' <summary>
    ''' The folder tot be converted to long version of the folder name
    ''' </summary>
    ''' <param name="strFolderName">folder name</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_FolderLongPath(strFolderName As String) As String
        Try

            Dim sBuff As New StringBuilder(256)
            Dim sBuffLen As Integer = sBuff.Capacity
            ' The return value is ignored; on failure the builder stays empty and an empty string
            ' is returned.
            GetLongPathName(strFolderName, sBuff, sBuffLen)
            Return sBuff.ToString()
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return strFolderName
    End Function
#End Region

#Region "sort a list and provide error message if a file is read only"
    ''' <summary>
    ''' Sort strTmpFileList file path list and file name list
    ''' </summary>
    ''' <param name="strTmpFileList">file path list and file name list</param>
    ''' <param name="strCurrentDocumentFullFileNameList">current document file path and file name which should be excluded from the strTmpFileList</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DrameVioSupport_SortAndContinueOptionIfReadOnly(
                                                                          strTmpFileList As List(Of String),
                                                                          strCurrentDocumentFullFileNameList As List(Of String)
                                                                         ) As Boolean
        Try

            ' A Nothing exclusion list is treated as empty, so every file is checked.
            If strCurrentDocumentFullFileNameList Is Nothing Then strCurrentDocumentFullFileNameList = New List(Of String)
            ' Sorts the caller's list in place, so the caller sees the new order after the call.
            strTmpFileList.Sort()
            Dim strTmpFileFound As String = ""
            'if any files in the drawings folder are open and in edit mode stop with an error
            ' excludes current document open
            For Each strFile As String In strTmpFileList
                ' The exclusion list is compared against the lowercased path, so its entries must
                ' already be lowercase to be skipped.
                If strCurrentDocumentFullFileNameList.Contains(strFile.ToLower) = False Then
                    If DrameVioSupport_IsFileReadOnly(strFile) = True Then
                        ' DrameVioSupport_FileOwner may show its own message and return Nothing,
                        ' which leaves the owner part empty between the quotes.
                        strTmpFileFound &= "'" & strFile & "' by '" & DrameVioSupport_FileOwner(strFile) & "'" & vbCr
                    End If
                End If
            Next
            ' Only Yes continues; No, Cancel or closing the dialog all return False. With no
            ' flagged files the user is not asked and True is returned.
            If strTmpFileFound <> "" Then
                Select Case clsMessaging.DrameVioSupport_YesNoCancel("The following file/s are read-only: " & vbCr & vbCr & strTmpFileFound & vbCr & "Would you like to continue?...", True)
                    Case DialogResult.Yes
                        Return True
                    Case DialogResult.No
                        Return False
                    Case DialogResult.Cancel
                        Return False
                    Case Else
                        Return False
                End Select
            Else
                Return True
            End If
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
        Return False
    End Function

#End Region

End Class
