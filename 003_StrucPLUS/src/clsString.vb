' Shared string helpers: they cut text at nulls, pad and increment numbers, clean text for file
' names and SQL, slice text between markers, expand "!" tokens in path templates, and do wildcard
' matching and replacing. Most methods take a string, apply a fixed series of Replace or slicing
' steps, and return the result. On an exception they pass it to clsError.DrameVioSupport_Exception
' and return the input, a partial result, Nothing or a fixed value, depending on the method.
' Several methods set the shared clsError.intDebugPosition before each step, so the error handler
' receives the last step reached. Option Compare Text makes Like, string =, and the Replace, InStr
' and Split calls that leave out a compare argument ignore letter case.
Option Compare Text

Public NotInheritable Class clsString

#Region "private api declarations"

    ''' <summary>
    ''' Maps the kernel32 wide-character lstrlenW entry point under the name lstrlen.
    ''' </summary>
    Private Declare Function lstrlen Lib "kernel32" Alias "lstrlenW" (ByVal lpString As Long) As Long

#End Region

#Region "old from the utils class.  This function is the function that passes a string as ByRef "
    ' Returns all characters before the first Null character.
    ' Used(by callers of the GetCurrentDirectory API function) to strip 
    ' extra Nulls from the string returned and ignore all characters after
    ' the first Null returned by GetCurrentDirectory.

    Public Shared Function DrameVioSupport_StripNulls(ByVal strString As String) As String

        ' InStr is 1-based, so the null's position minus one is the count of characters before it;
        ' "ab" & vbNullChar & "cd" gives position 3 and keeps "ab". A string with no null, or
        ' Nothing, gives 0 and is returned as passed.
        If InStr(strString, vbNullChar) > 0 Then
            strString = Left$(strString, (InStr(strString, vbNullChar) - 1))
        End If

        DrameVioSupport_StripNulls = strString
    End Function
#End Region

#Region "this converts variants to short strings "

    ''' <summary>
    ''' Gives the same result as StripNulls, but cuts through tLeft. lPos - 1 is never more than the
    ''' length, so the clamp in tLeft is not needed here.
    ''' </summary>
    Public Shared Function DrameVioSupport_TrimNull(ByVal sFileName As String) As String

        Dim lPos As Long

        'there is a null character in the value
        lPos = InStr(1, sFileName, vbNullChar)
        Select Case lPos
            Case 0
                'pass back the whole value
                DrameVioSupport_TrimNull = sFileName

            Case Else
                ' pass back everything up to but not including the null
                DrameVioSupport_TrimNull = DrameVioSupport_tLeft(sFileName, lPos - 1)

        End Select

    End Function

    ''' <summary>
    ''' Cuts a string to at most lngMaxChars characters: "abcdef" with 3 gives "abc", and "ab" with
    ''' 3 is returned whole. Nothing and "" are returned unchanged.
    ''' </summary>
    Public Shared Function DrameVioSupport_TrimString(ByVal strOriginalString As String, ByVal lngMaxChars As Long) As String

        Try
            If String.IsNullOrEmpty(strOriginalString) Then

                DrameVioSupport_TrimString = strOriginalString
            Else
                ' A negative limit fails this test and makes Substring throw. The handler below
                ' then logs the error and returns the original text.
                If strOriginalString.Length <= lngMaxChars Then

                    DrameVioSupport_TrimString = strOriginalString
                Else
                    DrameVioSupport_TrimString = strOriginalString.Substring(0, lngMaxChars)

                End If
            End If


        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_TrimString = strOriginalString
        End Try

    End Function

    ''' <summary>
    ''' Left-pads the decimal text of intCounter with the text of strFill until it reaches intLength
    ''' characters: fill 0, counter 7 and length 3 give "007". If the counter already has intLength
    ''' or more digits, it is returned unchanged.
    ''' </summary>
    Public Shared Function DrameVioSupport_MakeNumberStringLength(strFill As Integer, ByVal intCounter As Integer, ByVal intLength As Integer) As String

        Dim strTemp As String

        strTemp = intCounter

        Do While Len(strTemp) < intLength

            ' Each pass adds the whole text of strFill, so a fill value of two or more digits adds
            ' that many characters at once and can overshoot intLength.
            strTemp = strFill & strTemp
        Loop

        Return strTemp
    End Function

#End Region

#Region "string functions like the the ones in VB.NET"

    ''' <summary>
    ''' Adds intIncrementBy to the first run of digits at or after the 0-based index intPosition,
    ''' keeping at least intNumberLength digits. For example, "DWG-009" at position 4, length 3,
    ''' increment 1: the rest is "009", 9 + 1 = 10, padded to "010", giving "DWG-010". The original
    ''' string comes back when it is empty, the position is at or past its end, no digits follow,
    ''' the digits are all zero, or any step throws.
    ''' </summary>
    Public Shared Function DrameVioSupport_IncrementString(ByVal strString As String,
                                                 ByVal intPosition As Integer,
                                                 ByVal intNumberLength As Integer,
                                                 ByVal intIncrementBy As Integer) As String

        Try
            ' intDebugPosition is shared with clsError, so the handler at the end reports which
            ' numbered step was reached.
            clsError.intDebugPosition = 1
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strString) = False Then Return strString
            ' A position equal to the length would leave nothing to search, so that case returns
            ' early as well.
            If strString.Length <= intPosition Then Return strString

            Dim strRestOfString As String
            Dim strBeginningOfString As String

            ' we need to set up the initial and rest of string to enable it to work
            ' when in beginning of string, end of string or middle of string
            If intPosition > 0 Then
                ' Right with length minus intPosition keeps the characters from index intPosition
                ' onward, and Left keeps the part before it. A zero or negative position searches
                ' the whole string.
                strRestOfString = Right(strString, strString.Length - intPosition)
                strBeginningOfString = Left(strString, intPosition)
            Else
                strRestOfString = strString
                strBeginningOfString = ""
            End If

            clsError.intDebugPosition = 2
            ' Takes only the first run of consecutive digits, so "A12B34" yields "12".
            Dim strMatchValue As String = System.Text.RegularExpressions.Regex.Match(strRestOfString, "\d+").Value
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strMatchValue) = False Then Return strString

            clsError.intDebugPosition = 3
            ' A run of digits too large for Integer throws OverflowException here; it is caught
            ' below and the input is returned.
            Dim intMatchValue As Integer = Integer.Parse(strMatchValue)

            clsError.intDebugPosition = 4
            ' A zero value such as "000" is not incremented, and control falls through to return
            ' the original string.
            If intMatchValue > 0 Then

                clsError.intDebugPosition = 5
                'we need to increment the string
                Dim intNewNumber As Integer = intMatchValue + intIncrementBy
                Dim intNewNumberLength As Integer = intNewNumber.ToString.Length
                Dim initialnumberlen As String = intMatchValue.ToString
                Dim strNewNumber As String

                'now we need to check the length in case the increment has increased the number of digits
                clsError.intDebugPosition = 6
                ' The D format pads with leading zeros, so 10 with length 3 becomes "010". When
                ' the new number already has intNumberLength digits or more, it is used as is, so
                ' 999 + 1 gives "1000".
                If intNewNumberLength < intNumberLength Then
                    strNewNumber = String.Format("{0:D" & intNumberLength & "}", intNewNumber)
                Else
                    strNewNumber = intNewNumber.ToString
                End If

                clsError.intDebugPosition = 7
                ' Only the first occurrence of the matched digit text, the first run, is replaced.
                ' For example "5-5" at position 0 becomes "6-5".
                strRestOfString = Replace(strRestOfString, strMatchValue, strNewNumber, 1, 1)

                Return strBeginningOfString & strRestOfString

            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

        Return strString

    End Function
    ''' <summary>
    ''' Returns the pieces through the ByRef array. Letter separators match in either case because
    ''' of vbTextCompare.
    ''' </summary>
    Public Shared Sub DrameVioSupport_SeparatorList(ByVal strTextAsList As String,
                                                       ByVal strSeparatorText As String,
                                                       ByRef strSplitText As String())

        strSplitText = Split(strTextAsList, strSeparatorText, , vbTextCompare)

    End Sub

    ''' <summary>
    ''' Collects the first character of each space-separated word: "alpha beta gamma" gives "abg".
    ''' Only the single space character counts as a separator, and each extra space adds a space as
    ''' an initial, so "a  b" gives "a b". A trailing space adds nothing, and "" gives "".
    ''' </summary>
    Public Shared Function DrameVioSupport_SetInitialsFromFullName(strFullName As String) As String
        Dim e As Integer    'position of white space character
        Dim Initials As String = ""
        Do While InStr(strFullName, " ", CompareMethod.Text) > 0
            e = InStr(strFullName, " ", CompareMethod.Text) 'position of first space
            Initials = Initials & Strings.Left(strFullName, 1) 'Save Initial
            ' Keeps everything after the first space, so the next pass starts at the following
            ' word.
            strFullName = Strings.Right(strFullName, Len(strFullName) - e)  'Strip Name to after white space character
        Loop

        Initials = Initials & Strings.Left(strFullName, 1)

        Return Initials
    End Function

    ''' <summary>
    ''' This is an instance method, unlike the others, so it needs a clsString object to call.
    ''' </summary>
    Public Function DrameVioSupport_RemoveNameBrackets(strNameWithBrackets As String) As String
        'This Function Removes things In brackets from a string Up to first bracket.
        'used for Xrefs in ACAD which may show 'Filename (Loaded but out of date)'
        Dim BracketPos As Integer   'openbracketposition
        BracketPos = InStr(strNameWithBrackets, " (", CompareMethod.Text)
        ' BracketPos is the 1-based position of the space before "(", so Left keeps that space:
        ' "Plan (Loaded)" gives "Plan " with a trailing space. Text with "(" but no space before
        ' it is returned whole.
        If BracketPos > 0 Then
            DrameVioSupport_RemoveNameBrackets = Strings.Left(strNameWithBrackets, BracketPos)
        Else
            DrameVioSupport_RemoveNameBrackets = strNameWithBrackets
        End If
    End Function

    Public Shared Function DrameVioSupport_CheckValidEmailAddress(ByVal address_addr As String) As Boolean

        ' Tests only that both "@" and "." occur somewhere, in any order and at any place; "a.b@c"
        ' passes. Nothing gives False because InStr returns 0.
        If InStr(address_addr, "@") > 0 And InStr(address_addr, ".") > 0 Then

            DrameVioSupport_CheckValidEmailAddress = True
        Else

            DrameVioSupport_CheckValidEmailAddress = False
        End If

    End Function

    ''' <summary>
    ''' Runs the removals in order, so "&amp;" becomes "and" and "/" becomes "-" before
    ''' RemoveIllegalFileCharacters would strip the slash. "A&amp;B/C.dwg" becomes "AandB-Cdwg". On
    ''' an exception it returns Nothing rather than the input.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveSpecialCharacters(ByVal strStringToCorrect As String) As String

        Try
            strStringToCorrect = Replace(strStringToCorrect, "¬", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "`", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "!", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "£", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "$", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "%", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "^", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "&", "and")
            strStringToCorrect = Replace(strStringToCorrect, "+", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, "=", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, "{", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, "[", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, "}", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, "]", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, "(", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, ")", "")    'nothing
            strStringToCorrect = Replace(strStringToCorrect, ":", "")    ' nothing
            strStringToCorrect = Replace(strStringToCorrect, "'", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "@", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "'", "")  'nothing  
            strStringToCorrect = Replace(strStringToCorrect, "~", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "#", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "|", "")  'nothing
            strStringToCorrect = Replace(strStringToCorrect, "\", "")  '- for paths and filenames
            ' This must run before RemoveIllegalFileCharacters, which drops "/" outright; here it
            ' is kept as a hyphen.
            strStringToCorrect = Replace(strStringToCorrect, "/", "-")
            strStringToCorrect = Replace(strStringToCorrect, ",", "")  'nothing, 
            strStringToCorrect = Replace(strStringToCorrect, ".", "")  'nothing

            ' Also removes "*", "?", "<", ">", tabs and line breaks, which the list above does not
            ' cover.
            strStringToCorrect = DrameVioSupport_RemoveIllegalFileCharacters(strStringToCorrect)

            DrameVioSupport_RemoveSpecialCharacters = strStringToCorrect
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_RemoveSpecialCharacters = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal: "it's" becomes
    ''' "it''s".
    ''' </summary>
    Public Shared Function DrameVioSupport_SQL_string(ByVal strStringToCorrect As String) As String

        Try
            strStringToCorrect = Replace(strStringToCorrect, "'", "''")
            DrameVioSupport_SQL_string = strStringToCorrect
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_SQL_string = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Under Option Compare Text these removals ignore case and match inside words, so "uxName"
    ''' gives "Name" and "cmdOk" gives "Ok".
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveFormCharacters(ByVal strStringToCorrect As String) As String

        strStringToCorrect = Replace(strStringToCorrect, "ux", "")
        strStringToCorrect = Replace(strStringToCorrect, "Cmd", "")
        Return strStringToCorrect
    End Function
    ''' <summary>
    ''' Strips characters that Windows file names cannot hold, and then tab and break characters. On
    ''' an exception the text is returned as far as it was processed, not Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveIllegalFileCharacters(ByVal strStringToCorrect As String) As String

        Try
            strStringToCorrect = Replace(strStringToCorrect, "*", "")  ' Don't use binary search as * would search entire disk
            strStringToCorrect = Replace(strStringToCorrect, "?", "")  '   or Drive if Root
            strStringToCorrect = Replace(strStringToCorrect, "\", "")  ' back slash can not be used in filenames
            strStringToCorrect = Replace(strStringToCorrect, "<", "")  ' less than symbol can not be used in windows filenames
            strStringToCorrect = Replace(strStringToCorrect, ">", "")  ' greater than symbol can not be used in windows filenames
            strStringToCorrect = Replace(strStringToCorrect, "/", "")  ' forward slash can not be used in windows filenames
            strStringToCorrect = Replace(strStringToCorrect, ":", "")  ' colon can not be used in windows filenames
            strStringToCorrect = DrameVioSupport_RemoveTabAndBreakCharacters(strStringToCorrect)

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

        Return strStringToCorrect

    End Function
    ''' <summary>
    ''' Each Replace pass joins non-overlapping pairs from left to right, so two passes turn up to
    ''' four hyphens into one: "----" becomes "--" and then "-", while "-----" ends as "--".
    ''' Underscores work the same way. "_-" is handled after the underscore passes, so "__-" ends as
    ''' "-".
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveDuplicateSpecialCharacters(ByVal strStringToCorrect As String) As String

        Try
            strStringToCorrect = Replace(strStringToCorrect, "--", "-")
            strStringToCorrect = Replace(strStringToCorrect, "--", "-")
            strStringToCorrect = Replace(strStringToCorrect, ",-", ",")
            strStringToCorrect = Replace(strStringToCorrect, "__", "_")
            strStringToCorrect = Replace(strStringToCorrect, "__", "_")
            strStringToCorrect = Replace(strStringToCorrect, "_-", "-")
            strStringToCorrect = Replace(strStringToCorrect, "-&-", "&")
            DrameVioSupport_RemoveDuplicateSpecialCharacters = strStringToCorrect

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_RemoveDuplicateSpecialCharacters = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Tabs, vertical tabs, form feeds and ChrW(14) are removed, while CR and LF each become a
    ''' space. On an exception the partly processed text is returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveTabAndBreakCharacters(ByVal strStringToCorrect As String) As String

        Try

            strStringToCorrect = Replace(strStringToCorrect, vbTab, "")       ' Not a tab in file name
            strStringToCorrect = Replace(strStringToCorrect, vbLf, " ")       ' Not a space in layer name
            strStringToCorrect = Replace(strStringToCorrect, vbVerticalTab, "")   ' Not a vertical tab
            strStringToCorrect = Replace(strStringToCorrect, vbFormFeed, "")   ' Not a formfeed
            strStringToCorrect = Replace(strStringToCorrect, vbCr, " ")       ' Not a space in layer name
            strStringToCorrect = Replace(strStringToCorrect, ChrW(14), "")   ' Not a shift out
            strStringToCorrect = Replace(strStringToCorrect, vbCr, " ")       ' Not a space in layer name
            ' CR and LF are already replaced one at a time above, so a CRLF pair has by now become
            ' two spaces and this line finds nothing.
            strStringToCorrect = Replace(strStringToCorrect, vbCrLf, " ")       ' Not a space in layer name

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

        Return strStringToCorrect

    End Function


    ''' <summary>
    ''' Strips every repeat of the given text from both ends: "--a-b--" with "-" gives "a-b". A
    ''' Nothing input throws inside the Try, and Nothing is returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveFromStartAndEnd(ByVal strStringToCorrect As String, ByVal strStringToRemoveFromStartAndEnd As String) As String

        Try
            While strStringToCorrect.StartsWith(strStringToRemoveFromStartAndEnd)
                strStringToCorrect = strStringToCorrect.Substring(strStringToRemoveFromStartAndEnd.Length)
            End While

            While strStringToCorrect.EndsWith(strStringToRemoveFromStartAndEnd)
                strStringToCorrect = strStringToCorrect.Substring(0, strStringToCorrect.Length - strStringToRemoveFromStartAndEnd.Length)
            End While

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

        Return strStringToCorrect

    End Function

    ''' <summary>
    ''' Because of Option Compare Text, mixed-case words such as "Street" also match. The match can
    ''' fall inside longer words, so "STREETS" becomes "STS".
    ''' </summary>
    Public Shared Function DrameVioSupport_Abbreviations(ByVal strStringToCorrect As String) As String

        Try
            strStringToCorrect = Replace(strStringToCorrect, "HIGHWAY", "HWY")
            strStringToCorrect = Replace(strStringToCorrect, "STREET", "ST")
            strStringToCorrect = Replace(strStringToCorrect, "AUSTRALIAN CATHOLIC UNIVERSITY", "ACU")
            DrameVioSupport_Abbreviations = strStringToCorrect
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_Abbreviations = Nothing
        End Try

    End Function

    ''' <summary>
    ''' For example, length 4 turns 7 into "0007" and 12345 into "2345", and length 0 gives "".
    ''' </summary>
    Public Shared Function DrameVioSupport_number_length(ByVal length_leng As Integer, ByVal length_num1 As Long) As String
        ' Returns formatted number. If the specified number is too small, zeroes are added
        ' to the left. If the specified number is too large, digits are removed from left.

        Dim length_num As String
        Dim length_length1 As Integer
        length_num = length_num1
        length_length1 = Len(length_num)

        If length_length1 < length_leng Then
            Do Until length_length1 = length_leng
                length_num = "0" & length_num
                length_length1 = Len(length_num)
            Loop
        End If

        If length_length1 > length_leng Then
            length_num = Right(length_num, length_leng)
        End If

        DrameVioSupport_number_length = length_num
    End Function
    ''' <summary>
    ''' Takes a 1-based substring in the manner of Mid: "abcdef" from 3 with length 2 takes Right(4)
    ''' = "cdef", then Left(2) = "cd". A length of 0 means the rest of the string.
    ''' </summary>
    Public Shared Function DrameVioSupport_substr(ByVal strString As String, ByVal intStart As Integer, Optional ByVal intLength As Integer = 0) As String

        Try
            ' A start below 1 only shows a message box and then carries on; with 0, Right asks for
            ' one more character than exists and returns the whole string.
            If intStart < 1 Then
                MsgBox("Error...")
            End If

            ' A start more than one past the end gives a negative length, which makes Right throw;
            ' the handler then returns Nothing.
            DrameVioSupport_substr = Right(strString, Len(strString) - intStart + 1)

            If intLength > 0 Then
                DrameVioSupport_substr = Left$(DrameVioSupport_substr, intLength)
            End If


            Return DrameVioSupport_substr
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns the text between the first case-insensitive match of objStartText and objEndText. A
    ''' Nothing start means from the beginning, a Nothing end means to the end, and an Integer end
    ''' means that many characters. "ab[cd]ef" with "[" and "]" gives "cd". Nothing is returned when
    ''' the start or end text is not found.
    ''' </summary>
    Public Shared Function DrameVioSupport_FilterText(ByVal InputText As String, ByVal objStartText As Object, ByVal objEndText As Object) As String

        Try
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(InputText) = False Then Return InputText

            Dim indStart As Integer, indEnd As Integer
            Dim lengthStr As Integer

            clsError.intDebugPosition = 1
            If objStartText Is Nothing Then
                indStart = 0
                lengthStr = 0
            Else
                ' objStartText is an Object, so the IndexOf call and the .Length on the next line
                ' are resolved by late binding at run time.
                indStart = InputText.IndexOf(objStartText, StringComparison.CurrentCultureIgnoreCase)
                lengthStr = objStartText.Length
            End If

            clsError.intDebugPosition = 2
            If indStart >= 0 Then
                indEnd = indStart + lengthStr

                If objEndText Is Nothing Then
                    ' indEnd is the index just past the start text, so Right keeps everything
                    ' after it.
                    Return Right(InputText, Len(InputText) - indEnd)
                Else
                    ' Super Wildcard Code
                    Dim strTemp As String = Right(InputText, Len(InputText) - indEnd)

                    clsError.intDebugPosition = 3
                    If TypeOf objEndText Is Integer Then
                        ' An Integer end value is a character count taken from just after the
                        ' start text.
                        Return Strings.Left(strTemp, objEndText)
                    Else

                        'Find End-text Within the string
                        clsError.intDebugPosition = 6
                        ' The end text is searched only in the part after the start text, so a
                        ' copy of it inside the start text itself does not count.
                        indEnd = strTemp.IndexOf(CStr(objEndText), StringComparison.CurrentCultureIgnoreCase)

                        If indEnd >= 0 Then

                            Return Strings.Left(strTemp, indEnd)
                        Else
                            Return Nothing
                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            ' The context passed here carries the input, start text and end text, and the step
            ' number, for the error log.
            clsError.DrameVioSupport_Exception(ex, "InputText:" & InputText & vbCr & "starttext:" & objStartText & vbCr & "endtext:" & objEndText, clsError.intDebugPosition)
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Like Left, but it clamps the count to the string length, so a count past the end returns the
    ''' whole string instead of throwing.
    ''' </summary>
    Public Shared Function DrameVioSupport_tLeft(ByVal sText As String, ByVal nLen As Integer) As String

        If nLen > sText.Length Then
            nLen = sText.Length
        End If
        Return sText.Substring(0, nLen)
    End Function

    ''' <summary>
    ''' Expands "!" tokens in a path or name template with folder, file name, date, time, login and
    ''' install-folder values, and last makes a "!UniqueFileName" token into a name that
    ''' clsFileAndFolder.DrameVioSupport_FileExists does not report. On an exception the text is
    ''' returned as processed so far.
    ''' </summary>
    Public Shared Function DrameVioSupport_StandardReplacements(ByVal strReplaceString As String, Optional ByVal strCurrentFullFileName As String = "") As String

        Try

            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strReplaceString) Then

                clsError.intDebugPosition = 1
                Dim strCurrentDocumentFolder As String = ""
                Dim strCurrentDocumentFileNameBaseOnly As String = ""

                ' Without a current file name, both document tokens are replaced with "".
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strCurrentFullFileName) Then
                    strCurrentDocumentFolder = clsFileAndFolder.DrameVioSupport_TrailingSlashNo(clsFileAndFolder.DrameVioSupport_GetPath(strCurrentFullFileName))
                    strCurrentDocumentFileNameBaseOnly = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strCurrentFullFileName)
                End If
                clsError.intDebugPosition = 2
                strReplaceString = Replace(strReplaceString, "!CurrentDocumentFolder", strCurrentDocumentFolder)
                strReplaceString = Replace(strReplaceString, "!CurrentDocumentFileNameBaseOnly", strCurrentDocumentFileNameBaseOnly)


                ' The date for file names goes through RemoveIllegalFileCharacters, so any
                ' characters in it that file names cannot hold are dropped.
                strReplaceString = Replace(strReplaceString, "!DateFileFormat", DrameVioSupport_RemoveIllegalFileCharacters(clsConvert.DrameVioSupport_current_date("DD.MM.YYYY")))   ' DD.MM.YYYY
                strReplaceString = Replace(strReplaceString, "!DateFolderFormat", clsConvert.DrameVioSupport_current_date("YYYY-MM-DD"))      ' YYYY-MM-DD

                strReplaceString = Replace(strReplaceString, "!DD", clsConvert.DrameVioSupport_current_date("DD"))              ' magic cade to get current date
                ' "!MMM" must be replaced before "!MM"; in the other order "!MM" would eat the
                ' first part of "!MMM" and leave a stray "M".
                strReplaceString = Replace(strReplaceString, "!MMM", clsConvert.DrameVioSupport_current_date("MMM"))              ' magic cade to get current date
                strReplaceString = Replace(strReplaceString, "!MM", clsConvert.DrameVioSupport_current_date("MM"))              ' magic cade to get current date
                ' Likewise "!YYYY" must come before "!YY", or a four-digit token would become the
                ' two-digit year followed by "YY".
                strReplaceString = Replace(strReplaceString, "!YYYY", Year(Today))               ' Today function is system date but as DATE type.
                strReplaceString = Replace(strReplaceString, "!YY", Right(Year(Today), 2))         ' Right a date.

                strReplaceString = Replace(strReplaceString, "!LeftSquareBracket", "[")
                strReplaceString = Replace(strReplaceString, "!RightSquareBracket", "]")

                ' The extension is read from the template string as it stands now, from its last
                ' dot, through Path.GetExtension. It is upper-cased without the dot. If there is
                ' no extension, the token is left in place.
                If strReplaceString.IndexOf("!FileExtension", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Dim strFileExtension As String = System.IO.Path.GetExtension(strReplaceString).ToUpper
                    If clsOperators.DrameVioSupport_NotNothingNotEmpty(strFileExtension) Then
                        strFileExtension = Replace(strFileExtension, ".", "")
                        strReplaceString = Replace(strReplaceString, "!FileExtension", strFileExtension)
                    End If
                End If

                strReplaceString = Replace(strReplaceString, "!ProductInstallFolder", glCompany.strPublicProduct_folderRoot)

                strReplaceString = Replace(strReplaceString, "!TimeFileFormat", clsConvert.DrameVioSupport_CurrentTimeFileFormat())
                strReplaceString = Replace(strReplaceString, "!TimeNoFormat", clsConvert.DrameVioSupport_current_time())
                strReplaceString = Replace(strReplaceString, "!LoginName", clsSystemInfo.DrameVioSupport_UserName())

                ' Lastly, check to see if the string contains a UniqueFileName

                clsError.intDebugPosition = 3
                ' This runs after every other token, so the folder and name it checks are already
                ' fully expanded.
                If (strReplaceString.IndexOf("!UniqueFileName", StringComparison.OrdinalIgnoreCase) >= 0) Then

                    clsError.intDebugPosition = 4
                    Dim strFilePath As String = clsFileAndFolder.DrameVioSupport_FolderLongPath(clsFileAndFolder.DrameVioSupport_GetPath(strReplaceString))
                    strFilePath = clsFileAndFolder.DrameVioSupport_TrailingSlash(strFilePath)
                    Dim strFileName As String = clsFileAndFolder.DrameVioSupport_GetFile(strReplaceString)
                    clsError.intDebugPosition = 5
                    Dim intCounter As Integer = 0
                    Dim strCounter As String = ""
                    clsError.intDebugPosition = 6
                    ' The first candidate drops the token altogether. Each later pass inserts
                    ' "(1)", "(2)" and so on in its place, while DrameVioSupport_FileExists
                    ' reports the candidate as present. For example, "Report!UniqueFileName.pdf"
                    ' tries "Report.pdf", then "Report(1).pdf".
                    Dim strTemp As String = Replace(strFilePath & strFileName, "!UniqueFileName", strCounter, 1, -1, CompareMethod.Text)

                    While clsFileAndFolder.DrameVioSupport_FileExists(strTemp, False)
                        intCounter += 1
                        strCounter = "(" + intCounter.ToString + ")"
                        strTemp = Replace(strFilePath & strFileName, "!UniqueFileName", strCounter, 1, -1, CompareMethod.Text)
                    End While

                    clsError.intDebugPosition = 7
                    strReplaceString = strTemp
                End If

                clsError.intDebugPosition = 10
            End If

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

        DrameVioSupport_StandardReplacements = strReplaceString

    End Function

    ''' <summary>
    ''' Names a discipline for a list of names, judged mostly from the first entry. If any entry
    ''' starts with a different letter, the result is "Multi-Discipline". An empty or Nothing list
    ''' throws at the first index, and "None" is returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetDiscipline(ByVal strStringList As List(Of String)) As String
        ' extracted from discipline portion
        ' Had to be modified as based on project number

        Try
            Dim MultiDisc As Boolean = True 'True. Multiple discipline Project.
            Dim i As Integer = 0
            Dim sFirstName As String = strStringList(0).ToUpper
            Dim sFirstLetter As String = Strings.Left(sFirstName, 1).ToUpper
            Dim sFirstTwo As String = Strings.Left(sFirstName, 2).ToUpper
            'Check For initial letters in all filenames.

            For Each strCurrentString As String In strStringList
                ' Compares only the first character of each entry, upper-cased, against the first
                ' entry's.
                If Strings.Left(strCurrentString, 1).ToUpper.Equals(sFirstLetter) = False Then
                    Return "Multi-Discipline"
                End If
            Next

            ' The first test that matches wins, so order matters: "MECH-ELEC" is tested before
            ' "MECH", and the single-letter tests come before "M0", "AV" and the others below.
            ' Those later tests are reached only by names whose first letter is not C, M, E, F, H
            ' or V. For example, "E-101" passes every earlier test and gets "Electrical" from its
            ' first letter.
            If sFirstName.Contains("TRANSMITTAL") Then : Return "Transmittal"
            ElseIf sFirstName.Contains("-LD-") Then : Return "Lighting"
            ElseIf sFirstTwo.Equals("FS") Then : Return "Fire"
            ElseIf sFirstName.Contains("MG-") Then : Return "Medical Gases"
            ElseIf sFirstName.Contains("COORD") Then : Return "Coordination"
            ElseIf sFirstName.Contains("AUDIO") Then : Return "Audio Visual"
            ElseIf sFirstName.Contains("-LG-") Then : Return "Specialist Lighting"
            ElseIf sFirstName.Contains("LIGHTING") Then : Return "Lighting"

            ElseIf sFirstName.Contains("MECH-ELEC") Then : Return "Mechanical & Electrical"
            ElseIf sFirstName.Contains("MECH") Then : Return "Mechanical"

            ElseIf sFirstName.Contains("NBN") Then : Return "National Broadband Network"

            ElseIf sFirstName.Contains("ELEC") Then : Return "Electrical"
            ElseIf sFirstName.Contains("ASP3") Then : Return "Electrical ASP3"
            ElseIf sFirstName.Contains("COM") Then : Return "Communications"
            ElseIf sFirstName.Contains("SEC") Then : Return "Security"
            ElseIf sFirstName.Contains("-C") Then : Return "Coordination"
            ElseIf sFirstName.Contains("-E") Then : Return "Electrical"
            ElseIf sFirstName.Contains("SKES") Then : Return "Electrical"
            ElseIf sFirstName.Contains("SKMS") Then : Return "Mechanical"
            ElseIf sFirstName.Contains("SKFS") Then : Return "Fire"
            ElseIf sFirstName.Contains("SKHS") Then : Return "Hydraulic"
            ElseIf sFirstName.Contains("-F") Then : Return "Fire"
            ElseIf sFirstName.Contains("-H") Then : Return "Hydraulic"
            ElseIf sFirstName.Contains("-M") Then : Return "Mechanical"

            ElseIf sFirstTwo.Equals("SE") Then : Return "Security"
            ElseIf sFirstTwo.Equals("LG") Then : Return "Lighting"
            ElseIf sFirstLetter.Equals("C") Then : Return "Coordination"
            ElseIf sFirstLetter.Equals("M") Then : Return "Mechanical"
            ElseIf sFirstLetter.Equals("E") Then : Return "Electrical"
            ElseIf sFirstLetter.Equals("F") Then : Return "Fire"
            ElseIf sFirstLetter.Equals("H") Then : Return "Hydraulic"
            ElseIf sFirstLetter.Equals("V") Then : Return "Vertical Transportation"

            ElseIf sFirstName.Contains("M0") Then : Return "Mechanical"

            ElseIf sFirstName.Contains("AV") And Not sFirstName.Contains("AVE") Then : Return "Audio Visual"
            ElseIf sFirstName.Contains("AC") Then : Return "Mechanical - HVAC"
            ElseIf sFirstName.Contains("EL") Then : Return "Electrical"
            ElseIf sFirstName.Contains("FA") Then : Return "Fire Alarm"
            ElseIf sFirstName.Contains("FS") Then : Return "Fire Sprinklers"
            ElseIf sFirstName.Contains("LF") Then : Return "Light Fittings"
            ElseIf sFirstName.Contains("PD") Then : Return "Mechanical - Plumbing"
            ElseIf sFirstName.Contains("SC") Then : Return "Security"
            ElseIf sFirstName.Contains("TF") Then : Return "Telephone, PABX & Comms"
            ElseIf sFirstName.Contains("SKC") Then : Return "Coordination"
            ElseIf sFirstName.Contains("SKE") Then : Return "Electrical"
            ElseIf sFirstName.Contains("SKF") Then : Return "Fire"
            ElseIf sFirstName.Contains("SKH") Then : Return "Hydraulic"
            ElseIf sFirstName.Contains("SKM") Then : Return "Mechanical"
            Else
                ' No rule matched the first entry.
                Return "Multi-Discipline"
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return "None"
        End Try


    End Function

    ''' <summary>
    ''' Splits the include and exclude specs on strSplittor and tests the upper-cased string against
    ''' each piece with Like. Any include match sets True, and any exclude match then sets False, so
    ''' exclusion wins. With ";", "PLAN-01", include "PLAN*;SEC*" and exclude "*-01", the result is
    ''' False. Nothing or empty input gives False, and exceptions are swallowed, returning the value
    ''' reached.
    ''' </summary>
    Public Shared Function DrameVioSupport_TestStringWithSplitAndLike(ByVal strSplittor As String,
                                                                     ByVal strStringToTestAgainst As String,
                                                                     ByVal strWildcardSpecWithSplittorInclude As String,
                                                                     Optional ByVal strWildcardSpecWithSplittorExclude As String = Nothing) As Boolean
        Dim strFullEntityHandleReturn As Boolean = False
        Try
            clsError.intDebugPosition = 1
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strStringToTestAgainst) Then

                clsError.intDebugPosition = 2
                Dim arrayInclude As String() = Split(strWildcardSpecWithSplittorInclude, strSplittor, , CompareMethod.Text)

                clsError.intDebugPosition = 3
                For i As Integer = LBound(arrayInclude) To UBound(arrayInclude)

                    clsError.intDebugPosition = 4
                    ' Like patterns accept "*", "?", "#" and bracket character lists, so each
                    ' split piece is a full pattern, not literal text.
                    If strStringToTestAgainst.ToUpper Like arrayInclude(i).ToUpper Then
                        strFullEntityHandleReturn = True
                    End If
                Next

                clsError.intDebugPosition = 5
                If Not strWildcardSpecWithSplittorExclude Is Nothing Then
                    Dim arrayExclude As String() = Split(strWildcardSpecWithSplittorExclude, strSplittor, , CompareMethod.Text)

                    For i As Integer = LBound(arrayExclude) To UBound(arrayExclude)
                        If strStringToTestAgainst.ToUpper Like arrayExclude(i).ToUpper Then
                            strFullEntityHandleReturn = False
                        End If
                    Next
                    clsError.intDebugPosition = 6
                End If
            End If
            clsError.intDebugPosition = 7

        Catch ex As Exception
        End Try

        Return strFullEntityHandleReturn
    End Function

    ''' <summary>
    ''' Without wildcard flags this is a plain Replace of every match, case-sensitive or not as
    ''' bolMatchCase says. With either flag set, the find and replace texts are split at their first
    ''' "*", and the part before and the part after are each replaced on their own. If neither text
    ''' holds a "*", the expression is returned unchanged.
    ''' </summary>
    Public Shared Function DrameVioSupport_FindAndReplaceWithWcard(ByVal strExpression As String,
                                                                  ByVal strFind As String,
                                                                  ByVal strReplace As String,
                                                                  ByVal bolFindWildcardMatch As Boolean,
                                                                  ByVal bolReplaceWildcardMatch As Boolean,
                                                                  ByVal bolMatchCase As Boolean) As String
        Try

            If bolFindWildcardMatch = False And bolReplaceWildcardMatch = False Then 'Standard Find & Replace string
                If bolMatchCase = True Then
                    strExpression = Replace(strExpression, strFind, strReplace, 1, -1, CompareMethod.Binary)

                Else ' Not Matchcase

                    strExpression = Replace(strExpression, strFind, strReplace, 1, -1, CompareMethod.Text)
                End If

            Else 'Wildcard Find / Replace.  Case Facility ignored in this mode 
                Dim strExpressionLocal As String = strExpression
                ' The "*" is swapped for a marker word, so that FilterText can find the split
                ' point as literal text and Like can test for it.
                Dim strFindPrepped As String = Replace(strFind, "*", "testforwildcard")
                Dim strReplacePrepped As String = Replace(strReplace, "*", "testforwildcard")
                Dim strFindActual As String = Replace(strFind, "*", "")
                Dim strReplaceActual As String = Replace(strReplace, "*", "")

                If strFindPrepped Like "*testforwildcard*" Or strReplacePrepped Like "*testforwildcard*" Then
                    If bolMatchCase = True Then

                        ' The precursor is the text before the first marker and the postcursor is
                        ' the text after it. For find "LEVEL*PLAN", these are "LEVEL" and "PLAN".
                        Dim strFindPrecursor As String = DrameVioSupport_FilterText(strFindPrepped, Nothing, "testforwildcard")
                        Dim strFindPostcursor As String = DrameVioSupport_FilterText(strFindPrepped, "testforwildcard", Nothing)
                        Dim strReplacePrecursor As String = DrameVioSupport_FilterText(strReplacePrepped, Nothing, "testforwildcard")
                        Dim strReplacePostcursor As String = DrameVioSupport_FilterText(strReplacePrepped, "testforwildcard", Nothing)

                        ' FilterText returns Nothing when the marker is missing, for example when
                        ' the replace text has no "*", so these become "".
                        If strFindPrecursor = Nothing Then strFindPrecursor = ""
                        If strFindPostcursor = Nothing Then strFindPostcursor = ""
                        If strReplacePrecursor = Nothing Then strReplacePrecursor = ""
                        If strReplacePostcursor = Nothing Then strReplacePostcursor = ""

                        ' These calls give no compare argument, so they follow the file's Option
                        ' Compare Text setting.
                        strExpression = Replace(strExpression, strFindPrecursor, strReplacePrecursor)
                        strExpression = Replace(strExpression, strFindPostcursor, strReplacePostcursor)

                    Else
                        ' The find text's own "*" acts as a Like wildcard here. So "LEVEL-01-PLAN"
                        ' matches "*LEVEL*PLAN*", and with replace "LVL*DWG" it becomes
                        ' "LVL-01-DWG".
                        If strExpression.ToUpper Like "*" & strFind.ToUpper & "*" Then

                            Dim strFindPrecursor As String = DrameVioSupport_FilterText(strFindPrepped, Nothing, "testforwildcard")
                            Dim strFindPostcursor As String = DrameVioSupport_FilterText(strFindPrepped, "testforwildcard", Nothing)
                            Dim strReplacePrecursor As String = DrameVioSupport_FilterText(strReplacePrepped, Nothing, "testforwildcard")
                            Dim strReplacePostcursor As String = DrameVioSupport_FilterText(strReplacePrepped, "testforwildcard", Nothing)

                            If strFindPrecursor = Nothing Then strFindPrecursor = ""
                            If strFindPostcursor = Nothing Then strFindPostcursor = ""
                            If strReplacePrecursor = Nothing Then strReplacePrecursor = ""
                            If strReplacePostcursor = Nothing Then strReplacePostcursor = ""

                            strExpression = Replace(strExpression, strFindPrecursor, strReplacePrecursor, 1, -1, CompareMethod.Text)
                            strExpression = Replace(strExpression, strFindPostcursor, strReplacePostcursor, 1, -1, CompareMethod.Text)
                        End If
                    End If
                End If
            End If

            ' On an exception, Nothing is returned instead of the expression.
            Return strExpression

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return Nothing
        End Try

    End Function


#End Region

End Class
