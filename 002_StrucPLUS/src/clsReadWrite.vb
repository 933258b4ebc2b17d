' Reads and writes whole text files line by line, sorts a file's lines in place, and searches a
' file for the first line containing a text while showing a line counter through
' clsBelvaTroMessaging. Each public shared method catches its exceptions and passes them to
' clsError.DrameVioSupport_Exception, returning Nothing or False where it has a result. The class
' also holds a tab separator, private kernel32 declarations for ini-file profile strings, and an
' instance that only remembers the file name given to its constructor. clsSettingLine is a plain
' holder for one section, key and value.
Imports System.IO
Imports System.IO.StreamReader
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.StringBuilder
Public NotInheritable Class clsReadWrite
    '*************************************************************************************************
    '*                                    Rock API SECTION                                           *
    '*************************************************************************************************
#Region "API Declares"

    '**variables used to read/write to ini file via the WIN32 API...
    Public Shared ReadOnly strPublicConstCSVsepp As String = Chr(9) '09
    ''' <summary>
    ''' Instance state set once by the constructor and read through FileName; the shared methods
    ''' cannot reach it.
    ''' </summary>
    Dim _FileName As String

    'declare functions and subs from kernel32.dll library:
    'GetPrivateProfileSring declaration:
    <System.Runtime.InteropServices.DllImportAttribute("kernel32.dll", EntryPoint:="GetPrivateProfileStringA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function GetPrivateProfileString(<System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, _
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, _
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpDefault As String, _
            ByVal lpReturnedString As System.Text.StringBuilder, _
            ByVal nSize As Integer, _
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String _
        ) As Integer
    End Function

    'WritePrivateProfileSring declaration:
    <System.Runtime.InteropServices.DllImportAttribute("kernel32.dll", EntryPoint:="WritePrivateProfileStringA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function WritePrivateProfileString(<System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, _
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, _
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpString As String, _
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String _
    ) As Integer
    End Function

    'API Alternative to GetPrivateProfileSring and WritePrivateProfileSring...

    'GetPrivateProfileInt declaration:
    <System.Runtime.InteropServices.DllImportAttribute("kernel32.dll", EntryPoint:="GetPrivateProfileIntA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function GetPrivateProfileInt(<System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpApplicationName As String, _
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpKeyName As String, _
            ByVal nDefault As Integer, _
            <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String _
        ) As Integer
    End Function

    'FlushPrivateProfileString declaration:
    <System.Runtime.InteropServices.DllImportAttribute("kernel32.dll", EntryPoint:="WritePrivateProfileStringA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function FlushPrivateProfileString(ByVal lpApplicationName As Integer, _
        ByVal lpKeyName As Integer, _
        ByVal lpString As Integer, _
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpFileName As String _
        ) As Integer
    End Function
#End Region

    '*************************************************************************************************
    '*                                    API SECTION END                                            *
    '*************************************************************************************************
    ReadOnly Property FileName() As String
        Get
            Return _FileName
        End Get
    End Property

    Public Sub New(ByVal Filename As String)
        _FileName = Filename
    End Sub

    '''<summary>Read a file into a list of string...</summary>
    '''<param name="strFullFileName">The full file name to read...</param>
    Public Shared Function DrameVioSupport_ReadFileToListOfString(ByVal strFullFileName As String) As List(Of String)
        Try
            If clsFileAndFolder.DrameVioSupport_FileExists(strFullFileName, True) Then
                Dim strLine As String = Nothing
                Dim lstListOfString As New List(Of String)
                ' FileShare.ReadWrite lets the file be read while another process still has it
                ' open for writing.
                Dim fileFilestream As New System.IO.FileStream(strFullFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' Disposing the reader also closes the FileStream it wraps.
                Using brReadFile As New System.IO.StreamReader(fileFilestream)
                    ' The read before the loop plus the null checks add each line exactly once; an
                    ' empty file gives an empty list, not Nothing.
                    strLine = brReadFile.ReadLine 'First Read
                    If Not strLine Is Nothing Then lstListOfString.Add(strLine)
                    While Not strLine Is Nothing 'Loop while not the end of the file,
                        strLine = brReadFile.ReadLine 'Process file line (your code)
                        If Not strLine Is Nothing Then lstListOfString.Add(strLine)
                    End While 'Loop back and read next line
                    brReadFile.Close() : End Using 'Close the file...
                Return lstListOfString
            End If
        Catch ex As Exception
            ' Nothing comes back when the file check fails or an exception is reported, so callers
            ' must test for Nothing as well as an empty list.
            clsError.DrameVioSupport_Exception(ex, "", 0) : End Try : Return Nothing : End Function
    '''<summary>Write a list of string into a file.</summary>
    '''<param name="strFullFileName">This is the full file name.</param>
    '''<param name="strListOfString">List of string to write into file.</param>
    Public Shared Sub DrameVioSupport_WriteListOfStringToFile(ByVal strFullFileName As String, ByVal strListOfString As List(Of String))
        Try 'Open a file handle in create mode.
            ' FileMode.Create replaces any existing file, and Encoding.Unicode writes UTF-16
            ' little-endian text with a byte-order mark.
            Using fileWriter As StreamWriter = New StreamWriter(New FileStream(strFullFileName, FileMode.Create), Encoding.Unicode)
            If fileWriter Is Nothing Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to create file '" & strFullFileName & "' to write...")
            Else
                ' A Nothing list throws here and is reported by the handler, leaving an empty file
                ' behind.
                For Each strWriteLine As String In strListOfString
                    fileWriter.WriteLine(strWriteLine) 'Write the line into the file.
                Next strWriteLine : fileWriter.Close()
            End If
            End Using
        Catch ex As Exception : clsError.DrameVioSupport_Exception(ex, "", 0) : End Try : End Sub
    Public Shared Function DrameVioSupport_FileSort(ByVal strFileFullPath As String) As Boolean
        Try
            If Not clsFileAndFolder.DrameVioSupport_FileExists(strFileFullPath, False) Then
                clsMessaging.DrameVioSupport_MsgBox("The file '" & strFileFullPath & "' does not exist to sort...") : Return False
            End If

            Dim lstStrings As List(Of String) = New List(Of String) 'my list

            Dim srSourceFile As New StreamReader(New FileStream(strFileFullPath, FileMode.Open)) 'I like StreamReaders.
            Dim strLine As String = srSourceFile.ReadLine

            While strLine IsNot Nothing 'add all the objects to the list.
                lstStrings.Add(strLine) : strLine = srSourceFile.ReadLine
            End While
            srSourceFile.Close()
            ' List.Sort uses the default culture-sensitive string comparison, so under an English
            ' culture "apple" sorts before "Banana".
            lstStrings.Sort() 'do the magic.
            'now write results to file.
            Dim swSourceFile As New StreamWriter(New FileStream(strFileFullPath, FileMode.Create))
            For Each strLine In lstStrings
                swSourceFile.WriteLine(strLine)
            Next strLine : swSourceFile.Close() : Return True
        Catch ex As Exception : clsError.DrameVioSupport_Exception(ex, "", 0) : Return False : End Try : End Function

    Public Shared Function DrameVioSupport_SearchFileForString(ByVal strFullFileName As String, ByVal strSerachString As String, _
                                                              Optional ByVal intNumberOfFollowingLinesToCombine As Integer = 0) As String
        ' File.OpenText reads the file as UTF-8; a missing file throws, and the handler path
        ' returns Nothing.
        Try : Dim srReader As System.IO.StreamReader = System.IO.File.OpenText(strFullFileName)
            Dim input As String
            Dim intLineCount As Integer = 0
            clsBelvaTroMessaging.BelvaTro_Prompt("Searching for '" & strSerachString & "' line number ")
            input = ""
            ' Holds the last counter text printed so the right number of backspaces can remove it.
            Dim intLastLineCount As String = ""
            While input IsNot Nothing
                ' The counter rises before the read, so the pass that reaches end of file prints
                ' one more than the line count.
                intLineCount += 1
                '# erase whatever is there...
                Dim intLastLineCountLen As Integer = intLastLineCount.Length - 1
                For ID As Integer = 0 To intLastLineCountLen : clsBelvaTroMessaging.BelvaTro_Prompt_NoCrLf(vbBack) : Next
                clsBelvaTroMessaging.BelvaTro_Prompt_NoCrLf(intLineCount.ToString)
                intLastLineCount = intLineCount.ToString
                input = srReader.ReadLine
                ' look for a specific string
                If input IsNot Nothing Then
                    ' Both sides are upper-cased, so the match ignores letter case and may fall
                    ' anywhere in the line.
                    If input.ToUpper.Contains(strSerachString.ToUpper) = True Then
                        Dim strCombinedLines As String = "" 'bring back more lines...
                        If intNumberOfFollowingLinesToCombine > 0 Then
                            ' The loop runs count plus one times, starting with the matching line,
                            ' and joins lines with no separator; a count of 2 on lines "A", "B",
                            ' "C" returns "ABC". Lines past the end of the file are skipped.
                            For intAppendLines As Integer = 0 To intNumberOfFollowingLinesToCombine
                                If Not input Is Nothing Then strCombinedLines = strCombinedLines & input
                                input = srReader.ReadLine
                            Next intAppendLines
                        Else
                            ' With a count of 0 or less only the matching line comes back.
                            strCombinedLines = input
                        End If
                        srReader.Close() ' Close the reader and return the result
                        Return strCombinedLines
                    End If
                End If
            End While
            srReader.Close() ' Close the reader and return a null value
            ' Nothing means no line matched.
            Return Nothing
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try : End Function
End Class

''' <summary>
''' Holds one setting as separate section, key and value fields.
''' </summary>
Public Class clsSettingLine
    Public strSection As String 'return correct section...
    Public strKey As String
    Public strValue As String
    ''' <summary>
    ''' Returns only the key, so wherever the object is turned into text, such as in a list control,
    ''' only the key appears.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return strKey
    End Function
End Class
