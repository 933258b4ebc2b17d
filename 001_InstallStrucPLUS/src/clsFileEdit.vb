' Runs find-and-replace over a text file one line at a time. Each clsFindAndReplaceObject holds a
' find string, a replacement and a case flag, and the whole list is applied to every line through
' clsString.DrameVioSupport_FindAndReplaceWithWcard. Lines come from
' clsReadWrite.DrameVioSupport_ReadFileToListOfString. When something changed and the caller asks
' for it, they go back through clsReadWrite.DrameVioSupport_WriteListOfStringToFile. Changed lines
' can be echoed to a ListBox, and clsError.intDebugPosition is updated along the way so the
' exception handler can report the last step reached.
Imports System.IO

Public Class clsFindAndReplaceObject
    Public FindString As String
    Public ReplaceString As String
    Public MatchCase As Boolean
End Class

Public Class clsFileEdit
#Region "DrameVio File Edit"

    ''' <summary>
    ''' Returns True when at least one line would change, whether or not it was written, so passing
    ''' bolDoReplace as False gives a dry run that only reports. Both wildcard flags apply to every
    ''' pair, while MatchCase comes from each pair.
    ''' </summary>
    Public Shared Function DrameVioSupport_FileEditFindAndReplace(ByVal strFullFileName As String,
                                                         ByVal listofFindReplaceObject As List(Of clsFindAndReplaceObject),
                                                         ByVal bolFindWildcardMatch As Boolean, ByVal bolReplaceWildcardMatch As Boolean,
                                                         ByVal bolDoReplace As Boolean, Optional ByVal objListBox As ListBox = Nothing) As Boolean
        Try
            clsError.intDebugPosition = 1
            Dim bolFileChanged As Boolean = False

            ' A missing file makes the read return Nothing; the For Each below then throws, and
            ' the handler leads to a False result.
            Dim listFileLines As List(Of String) = clsReadWrite.DrameVioSupport_ReadFileToListOfString(strFullFileName)

            Dim listReplacedFileLines As New List(Of String)
            For Each strFileLine As String In listFileLines
                Dim strOriginalFileLine As String = strFileLine
                ' we have a single line at this point
                For Each findReplaceObject As clsFindAndReplaceObject In listofFindReplaceObject
                    ' Pairs are applied in list order, each to the line as left by the ones before
                    ' it, so reordering the list can change the result.
                    strFileLine = clsString.DrameVioSupport_FindAndReplaceWithWcard(strFileLine,
                                                                                   findReplaceObject.FindString,
                                                                                   findReplaceObject.ReplaceString,
                                                                                   bolFindWildcardMatch,
                                                                                   bolReplaceWildcardMatch,
                                                                         findReplaceObject.MatchCase)
                    clsError.intDebugPosition = 2
                Next
                clsError.intDebugPosition = 3
                ' A Nothing result from the helper keeps the original text, so the line is neither
                ' reported as changed nor lost.
                If strFileLine Is Nothing Then strFileLine = strOriginalFileLine
                If Not strFileLine.Equals(strOriginalFileLine) Then
                    clsError.intDebugPosition = 4
                    If objListBox IsNot Nothing Then
                        objListBox.Items.Add("Original line: " & vbTab & strOriginalFileLine)
                        objListBox.Items.Add("New line: " & vbTab & strFileLine)
                    End If
                    bolFileChanged = True
                End If
                clsError.intDebugPosition = 5
                listReplacedFileLines.Add(strFileLine)
                clsError.intDebugPosition = 6
            Next
            clsError.intDebugPosition = 7
            If bolFileChanged Then
                ' The file is rewritten only when a line changed, so an unchanged file is left
                ' untouched on disk.
                If bolDoReplace Then clsReadWrite.DrameVioSupport_WriteListOfStringToFile(strFullFileName,
                                                                                        listReplacedFileLines)
                Return True
            Else
                Return False
            End If
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception, , clsError.intDebugPosition)
        End Try
        Return False
    End Function

#End Region
End Class
