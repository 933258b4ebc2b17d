' Provides line-based text file helpers plus declarations of the ANSI Win32 profile (INI)
' functions. Reading returns a List(Of String) of every line, and writing replaces a file with one
' line per item. Sorting loads, sorts and rewrites a file, and searching returns the first line
' containing a string, optionally joined with the lines after it. Failures go to
' clsError.DrameVioSupport_Exception, and the functions return Nothing or False. An instance only
' records a file name, and clsSettingLine holds one section, key and value.
Imports System.IO
Imports System.Text
Imports System
Imports System.Collections

Public NotInheritable Class clsReadWrite
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" _
       Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
       ByVal lpKeyName As String, ByVal lpDefault As String, _
       ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Int32, _
       ByVal lpFileName As String) As Int32

    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" _
        Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, ByVal lpString As String, _
        ByVal lpFileName As String) As Int32

    Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Same export as WritePrivateProfileString, declared with Integer parameters so 0 can be
    ''' passed where the API takes null pointers. With section, key and string all null, the API
    ''' flushes its cache of the named file.
    ''' </summary>
    Private Declare Function FlushPrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lpFileName As String) As Integer

#Region "DrameVio Read Write Commands"
    Public Shared ReadOnly strPublicConstCSVsepp As String = Chr(9)

    Public ReadOnly Property FileName() As String
        Get
            Return _FileName
        End Get
    End Property
    Private _FileName As String

    Public Sub New(ByVal Filename As String)
        Me._FileName = Filename
    End Sub

#End Region

#Region "DrameVio File Read"
    ''' <summary>
    ''' Returns every line in file order with line endings removed, an empty list for an empty file,
    ''' and Nothing when the file is missing or reading fails. FileShare.ReadWrite lets the file be
    ''' read while another process holds it open for writing.
    ''' </summary>
    Public Shared Function DrameVioSupport_ReadFileToListOfString(ByVal strFullFileName As String) As List(Of String)
        Try
            If clsFileAndFolder.DrameVioSupport_FileExists(strFullFileName, True) = True Then
                Dim listOfString As New List(Of String)

                ' Holds the input from the file
                Dim strInput As String

                ' Open file specified by argument
                Dim fsStream As New FileStream(strFullFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' StreamReader detects a byte order mark and otherwise decodes as UTF-8, and
                ' disposing it also closes fsStream, even on the early Return inside this block.
                Using reader As New StreamReader(fsStream)

                    ' Read first line
                    strInput = reader.ReadLine()

                    ' Add the first line to the list
                    If strInput IsNot Nothing Then
                        listOfString.Add(strInput)
                    End If

                    ' Loop while we aren't at end of file
                    Do Until strInput Is Nothing

                        ' Read a line from the file
                        strInput = reader.ReadLine()

                        ' Add the line to the list
                        If strInput IsNot Nothing Then
                            listOfString.Add(strInput)
                        End If

                    Loop

                    ' Close file
                    reader.Close()

                    Return listOfString


                End Using
            End If
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return Nothing
    End Function


#End Region

#Region "DrameVio File Write"
    ''' <summary>
    ''' FileMode.Create truncates an existing file or creates a new one, and Encoding.Unicode writes
    ''' UTF-16 little-endian with a byte order mark, whatever encoding the file had before. Errors
    ''' such as a missing folder or a Nothing list go to the handler and are not reported to the
    ''' caller.
    ''' </summary>
    Public Shared Sub DrameVioSupport_WriteListOfStringToFile(ByVal strFullFileName As String, ByVal strListOfString As List(Of String))
        Try

            Using strFileStreamW As StreamWriter = New StreamWriter(New FileStream(strFullFileName, FileMode.Create), System.Text.Encoding.Unicode)

            If strFileStreamW Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to create file '" & strFullFileName & "' to write...")
                Exit Sub
            End If

            For Each strLine As String In strListOfString
                strFileStreamW.WriteLine(strLine)
            Next

            strFileStreamW.Close()
            End Using
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
    End Sub
#End Region

#Region "DrameVio File Sort"
    ''' <summary>
    ''' The whole file is read and closed before FileMode.Create truncates it, since opening for
    ''' writing first would erase the lines. List.Sort uses current-culture string comparison, so
    ''' under English rules Banana sorts between apple and cherry, where ordinal order puts it
    ''' first. The result is written back as UTF-8 without a byte order mark.
    ''' </summary>
    Public Shared Function DrameVioSupport_FileSort(ByVal strFileFullPath As String) As Boolean
        Try
            If clsFileAndFolder.DrameVioSupport_FileExists(strFileFullPath, False) = False Then
                clsMessaging.DrameVioSupport_MsgBox("The file '" & strFileFullPath & "' does not exist to sort...")
                Return False
            End If

            'create generic list
            Dim listofString As New List(Of String)

            'Open the file, load into list
            Dim sr As New StreamReader(New FileStream(strFileFullPath, FileMode.Open))

            Dim strLine As String = sr.ReadLine
            While (strLine IsNot Nothing)
                listofString.Add(strLine)
                strLine = sr.ReadLine
            End While
            sr.Close()

            'Sort
            listofString.Sort()

            ' Write it back out
            Dim fsw As New StreamWriter(New FileStream(strFileFullPath, FileMode.Create))

            For Each strLine In listofString
                fsw.WriteLine(strLine)
            Next
            fsw.Close()
            Return True
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return False
    End Function
#End Region
#Region "DrameVio Search File"
    ''' <summary>
    ''' Matching ignores case via ToUpper, and only the first matching line counts. With N following
    ''' lines requested, the loop runs N + 1 times, joining the match and up to N later lines with
    ''' no separator; N = 2 over lines a1, b, c gives a1bc. Reaching end of file just stops adding.
    ''' Returns Nothing when nothing matches or an error occurs.
    ''' </summary>
    Public Shared Function DrameVioSupport_SearchFileForString(ByVal strFullFileName As String,
                                     ByVal strSerachString As String,
                                     Optional ByVal intNumberOfFollowingLinesToCombine As Integer = 0) As String
        Try
            ' This is the stream, or 'pointer' to the main file we are using 
            Dim strFileStream As StreamReader = File.OpenText(strFullFileName)

            ' Open file specified by argument
            Dim strFileLine As String

            Dim intSelectedLine As Integer = 0

            strFileLine = ""
            Dim strModuleName As String = ""
            While strFileLine IsNot Nothing
                strFileLine = strFileStream.ReadLine()
                If strFileLine IsNot Nothing Then
                    If strFileLine.ToUpper.Contains(strSerachString.ToUpper) = True Then
                        Dim strMultiLineText As String = ""
                        If intNumberOfFollowingLinesToCombine > 0 Then
                            For i As Integer = 0 To intNumberOfFollowingLinesToCombine
                                If strFileLine IsNot Nothing Then
                                    strMultiLineText &= strFileLine
                                End If
                                strFileLine = strFileStream.ReadLine()
                            Next
                        Else
                            strMultiLineText = strFileLine
                        End If
                        strFileStream.Close()
                        Return strMultiLineText
                    End If
                End If
            End While

            strFileStream.Close()
            Return Nothing
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
            Return Nothing
        End Try
    End Function

#End Region

End Class

''' <summary>
''' ToString returns only the key, so a list control showing these objects displays their keys.
''' </summary>
Public Class clsSettingLine

    Public strSection As String
    Public strKey As String
    Public strValue As String

    Public Overrides Function ToString() As String
        Return strKey
    End Function

End Class
