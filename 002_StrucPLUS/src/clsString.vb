' Shared string helpers for cutting text at a null character or a maximum length, zero padding,
' bumping the first number in a name, stripping or swapping characters so text suits file names or
' SQL literals, expanding !-prefixed tokens in path templates, picking a discipline label from
' sheet references, and wildcard matching and find-and-replace. Several helpers are chained:
' RemoveSpecialCharacters calls RemoveIllegalFileCharacters, which calls
' RemoveTabAndBreakCharacters; TrimNull uses tLeft; and FindAndReplaceWithWcard splits its
' patterns with FilterText. Methods that track progress set the shared clsError.intDebugPosition
' before risky steps, so their Catch can report how far they got. Every Try block except the
' Like-based tester passes the error to clsError.DrameVioSupport_Exception. Each of them returns a
' fallback (Nothing, the input, the partly edited text or a label) instead of rethrowing.
#Region "Imports"
#End Region

#Region "Namespace"
#End Region

#Region "clsString"
''' <summary>
''' Every member here is Shared except DrameVioSupport_RemoveNameBrackets, which can only be called
''' through an instance.
''' </summary>
Public NotInheritable Class clsString
#End Region

#Region "Declarations"
    Private Declare Function lstrlen Lib "kernel32" Alias "lstrlenW" (ByVal lpString As Long) As Long
#End Region

#Region "Methods - Separator Character"
    ''' <summary>
    ''' Keeps everything before the first Chr(0), so "abc" &amp; Chr(0) &amp; "def" gives "abc";
    ''' text with no null character comes back unchanged.
    ''' </summary>
    Public Shared Function DrameVioSupport_StripNulls(ByVal strString As String) As String

        If InStr(strString, Chr(0)) > 0 Then _
            strString = Left$(strString, InStr(strString, Chr(0)) - 1)
        DrameVioSupport_StripNulls = strString

    End Function
    ''' <summary>
    ''' Makes the same cut as DrameVioSupport_StripNulls, done through DrameVioSupport_tLeft.
    ''' </summary>
    Public Shared Function DrameVioSupport_TrimNull(sFileName As String) As String

        Dim pos As Long
        ' InStr is 1-based and returns 0 when there is no null, so pos - 1 is exactly the number
        ' of characters before the null.
        pos = InStr(1, sFileName, Chr(0))
        If pos = 0 Then
            DrameVioSupport_TrimNull = sFileName
            Exit Function
        End If
        ' pos - 1 never exceeds the length, so the clamp inside tLeft never triggers here; the
        ' result matches StripNulls.
        DrameVioSupport_TrimNull = DrameVioSupport_tLeft(sFileName, pos - 1)

    End Function
    ''' <summary>
    ''' Caps the text at lngMaxChars characters, so ("ABCDEF", 3) gives "ABC"; shorter, empty or
    ''' Nothing input is returned as is.
    ''' </summary>
    Public Shared Function DrameVioSupport_TrimString(ByVal strOriginalString As String, ByVal lngMaxChars As Long) As String
        Try

            If String.IsNullOrEmpty(strOriginalString) Then _
                Return strOriginalString

            ' A negative limit makes Substring throw; the Catch logs it and hands back the
            ' original string.
            Return If(strOriginalString.Length <= lngMaxChars,
            strOriginalString, strOriginalString.Substring(0, lngMaxChars))
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            Return strOriginalString
        End Try
    End Function
    ''' <summary>
    ''' Prepends CStr(strFill) until the text is at least intLength long, so (0, 7, 3) gives "007".
    ''' A longer number is never cut, and a fill of two or more digits can overshoot: (10, 7, 4)
    ''' gives "10107".
    ''' </summary>
    Public Shared Function DrameVioSupport_MakeNumberStringLength(ByVal strFill As Integer, ByVal intCounter As Integer, ByVal intLength As Integer) As String

        Dim strResult As String

        strResult = CStr(intCounter)
        Do Until Len(strResult) >= intLength
            strResult = CStr(strFill) & strResult
        Loop

        DrameVioSupport_MakeNumberStringLength = strResult

    End Function
    ''' <summary>
    ''' Adds intIncrementBy to the first run of digits found after the first intPosition characters,
    ''' keeping zero padding to intNumberLength. Example: ("DWG-005", 4, 3, 1) keeps "DWG-", finds
    ''' "005", parses 5, adds 1 to get 6, pads it to "006" and returns "DWG-006".
    ''' </summary>
    Public Shared Function DrameVioSupport_IncrementString(ByVal strString As String, ByVal intPosition As Integer, ByVal intNumberLength As Integer, ByVal intIncrementBy As Integer) As String
        '==============================================================
        'added procedure for openDWG to increase the page the number by x
        '==============================================================
        Try
            clsError.intDebugPosition = 1
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strString) Then
                ' A position at or beyond the length leaves nothing to search, so the input is
                ' returned unchanged at the end.
                If intPosition < strString.Length Then
                    Dim strValueToCheck As String
                    Dim strRemainder As String
                    If intPosition > 0 Then
                        ' The first intPosition characters are held back in strRemainder so digits
                        ' inside a prefix are never touched; zero or a negative position searches
                        ' the whole string.
                        strValueToCheck = Right(strString, strString.Length - intPosition)
                        strRemainder = Left(strString, intPosition)
                    Else
                        strValueToCheck = strString
                        strRemainder = ""
                    End If

                    'Finally "find" the number you have been searching for.

                    clsError.intDebugPosition = 2
                    ' Only the first run of digits counts, and the Replace below swaps only that
                    ' first copy of the digit text. With length 1, "1-1" becomes "2-1".
                    Dim strFoundNumber = System.Text.RegularExpressions.Regex.Match(strValueToCheck, "\d+").Value
                    ' With no digits after the prefix, there is nothing to change.
                    If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strFoundNumber) Then Return strString

                    clsError.intDebugPosition = 3
                    ' A digit run too long for an Integer throws here; the Catch logs it with
                    ' position 3 and the input is returned.
                    Dim intFoundNumber = Integer.Parse(strFoundNumber)

                    clsError.intDebugPosition = 4
                    'only increment the number if number is not zero.
                    If intFoundNumber > 0 Then
                        clsError.intDebugPosition = 5
                        Dim intIncrementedNumber As Integer = intFoundNumber + intIncrementBy
                        Dim intIncrementedLength As Integer = intIncrementedNumber.ToString.Length
                        Dim strOriginalFoundNumber As String = intFoundNumber.ToString
                        clsError.intDebugPosition = 6

                        Dim strIncrementedStringNumber As String
                        ' Pads only when the new number is shorter than intNumberLength: 9 + 1
                        ' with length 3 gives "010", while 99 + 1 with length 2 gives "100".
                        If intIncrementedLength < intNumberLength Then
                            strIncrementedStringNumber = String.Format("{0:D" & intNumberLength & "}", intIncrementedNumber)
                        Else
                            strIncrementedStringNumber = intIncrementedNumber.ToString
                        End If

                        clsError.intDebugPosition = 7
                        ' Start 1 and count 1 make Replace return the whole searched part with
                        ' only the first copy of the digits changed; the held-back prefix is then
                        ' put back in front.
                        strValueToCheck = Replace(strValueToCheck, strFoundNumber, strIncrementedStringNumber, 1, 1)
                        Return strRemainder & strValueToCheck
                    End If
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, , clsError.intDebugPosition)
        End Try
        ' Reached on every path that did not increment, and after a caught error.
        Return strString
    End Function
    ''' <summary>
    ''' Splits strTextAsList on strSeparatorText and hands the pieces back through the ByRef array,
    ''' replacing whatever the caller's variable held.
    ''' </summary>
    Public Shared Sub DrameVioSupport_SeparatorList(ByVal strTextAsList As String, ByVal strSeparatorText As String, ByRef strSplitText As String())

        'inputs
        'strTextAsList the text to search and filter out the text within
        'strSeparatorText the text either side is the the text required
        'outputs
        'strSplitText array of strings with text as required

        Dim strSplitInternal() As String

        ' Per Microsoft.VisualBasic.Split, an empty input yields a one-element array holding an
        ' empty string, and an empty separator yields the whole text as one element.
        strSplitInternal = Split(strTextAsList, strSeparatorText)
        strSplitText = strSplitInternal

    End Sub
    ''' <summary>
    ''' Takes the first character of each space-separated word, so "John Ronald Smith" gives "JRS";
    ''' an empty name gives "".
    ''' </summary>
    Public Shared Function DrameVioSupport_SetInitialsFromFullName(ByVal strFullName As String) As String

        Dim iSpaceIndex As Integer
        Dim strInitials As String = ""

        ' Each pass keeps the current first character, then drops everything up to and including
        ' the first space. Because of that, a double space adds a space to the result: "A  B"
        ' gives "A B".
        While (InStr(strFullName, " ") > 0)
            iSpaceIndex = InStr(strFullName, " ")
            strInitials = strInitials & Left(strFullName, 1)
            strFullName = Right(strFullName, Len(strFullName) - iSpaceIndex)
        End While

        strInitials = strInitials & Left(strFullName, 1)
        DrameVioSupport_SetInitialsFromFullName = strInitials

    End Function
    ''' <summary>
    ''' Cuts the text at the first " (" and keeps the space before it, so "Jane Doe (Admin)" gives
    ''' "Jane Doe " with a trailing space; text without " (" is unchanged.
    ''' </summary>
    Public Function DrameVioSupport_RemoveNameBrackets(ByVal strNameWithBrackets As String) As String

        Dim lngIndex As Integer

        lngIndex = InStr(strNameWithBrackets, " (")
        If lngIndex > 0 Then
            DrameVioSupport_RemoveNameBrackets = Left(strNameWithBrackets, lngIndex)
        Else
            DrameVioSupport_RemoveNameBrackets = strNameWithBrackets
        End If

    End Function
    ''' <summary>
    ''' True when an "@" and a "." both appear anywhere, in any order, so "a.b@c" passes; Nothing or
    ''' empty text gives False.
    ''' </summary>
    Public Shared Function DrameVioSupport_CheckValidEmailAddress(ByVal address_addr As String) As Boolean
        If InStr(address_addr, "@") > 0 And InStr(address_addr, ".") > 0 Then
            Return True
        End If
        Return False
    End Function

#End Region

#Region " Replace Character"
    ''' <summary>
    ''' Strips punctuation and symbols one Replace at a time, turns "&amp;" into "and" and "/" into
    ''' "-", then removes file-name-illegal and line-break characters. Example: "R&amp;D (v2)/A"
    ''' becomes "RandD v2-A".
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveSpecialCharacters(ByVal strStringToCorrect As String) As String

        'inputs
        'strStringToCorrect string to check for special characters
        'outputs
        'strStringToCorrect returns string corrected

        Try
            strStringToCorrect = Replace(strStringToCorrect, ChrW(172), "")    '¬
            strStringToCorrect = Replace(strStringToCorrect, Chr(96), "")    '`
            strStringToCorrect = Replace(strStringToCorrect, Chr(33), "") '!
            strStringToCorrect = Replace(strStringToCorrect, ChrW(163), "")   '£
            strStringToCorrect = Replace(strStringToCorrect, Chr(36), "") '$
            strStringToCorrect = Replace(strStringToCorrect, Chr(37), "") '%
            strStringToCorrect = Replace(strStringToCorrect, Chr(94), "") '^
            ' "&" becomes the word, not a blank, so "R&D" reads "RandD" rather than "RD".
            strStringToCorrect = Replace(strStringToCorrect, Chr(38), "and")  '&
            strStringToCorrect = Replace(strStringToCorrect, Chr(43), "") '+
            strStringToCorrect = Replace(strStringToCorrect, Chr(61), "") '=
            strStringToCorrect = Replace(strStringToCorrect, Chr(123), "")   '{
            strStringToCorrect = Replace(strStringToCorrect, Chr(91), "") '[
            strStringToCorrect = Replace(strStringToCorrect, Chr(125), "")   '}
            strStringToCorrect = Replace(strStringToCorrect, Chr(93), "") ']
            strStringToCorrect = Replace(strStringToCorrect, Chr(40), "") '(
            strStringToCorrect = Replace(strStringToCorrect, Chr(41), "") ')
            strStringToCorrect = Replace(strStringToCorrect, Chr(58), "") ':
            strStringToCorrect = Replace(strStringToCorrect, Chr(39), "") ''
            strStringToCorrect = Replace(strStringToCorrect, Chr(64), "") '@
            strStringToCorrect = Replace(strStringToCorrect, Chr(39), "") ''
            strStringToCorrect = Replace(strStringToCorrect, Chr(126), "")   '~
            strStringToCorrect = Replace(strStringToCorrect, Chr(35), "") '#
            strStringToCorrect = Replace(strStringToCorrect, Chr(124), "")   '|
            strStringToCorrect = Replace(strStringToCorrect, Chr(92), "") '\
            ' This has to run before the call below, which deletes "/" outright; done here, "A/B"
            ' keeps a separator as "A-B".
            strStringToCorrect = Replace(strStringToCorrect, Chr(47), "-")    '/  'previously removed but need for serial numbers and may reslace with "-"
            strStringToCorrect = Replace(strStringToCorrect, Chr(44), "") ','
            ' Dots are removed too, so any extension in the text is merged into the name:
            ' "file.txt" becomes "filetxt".
            strStringToCorrect = Replace(strStringToCorrect, Chr(46), "") '.

            ' Removes "*", "?", "<", ">" and the tab and break characters that the list above does
            ' not cover.
            strStringToCorrect = DrameVioSupport_RemoveIllegalFileCharacters(strStringToCorrect)

            DrameVioSupport_RemoveSpecialCharacters = strStringToCorrect

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            ' On error the caller gets Nothing, not the partly cleaned text.
            DrameVioSupport_RemoveSpecialCharacters = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Doubles each single quote, so "O'Neil" becomes "O''Neil"; on error it returns Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_SQL_string(ByVal strStringToCorrect As String) As String

        Try
            'With SQL, there is only one illegal character - the single speech mark ' 
            'so we will just double it up to avoid any issues when saving to the database.
            strStringToCorrect = Replace(strStringToCorrect, "'", "''")
            DrameVioSupport_SQL_string = strStringToCorrect
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            DrameVioSupport_SQL_string = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Removes "ux" and then "Cmd" wherever they occur, case-sensitive, so "uxCmdSave" gives "Save"
    ''' and "Linux" loses its "ux" as well.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveFormCharacters(ByVal strStringToCorrect As String) As String

        Dim strCorrectedString As String

        strCorrectedString = Replace(strStringToCorrect, "ux", "")
        strCorrectedString = Replace(strCorrectedString, "Cmd", "")
        DrameVioSupport_RemoveFormCharacters = strCorrectedString

    End Function
    ''' <summary>
    ''' Removes *, ?, \, &lt;, &gt;, / and : and then passes the result through
    ''' RemoveTabAndBreakCharacters.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveIllegalFileCharacters(ByVal strStringToCorrect As String) As String

        'used for removing illegal characters in folder and file names
        Try
            strStringToCorrect = Replace(strStringToCorrect, Chr(42), "")        '*       
            strStringToCorrect = Replace(strStringToCorrect, Chr(63), "")        '?
            strStringToCorrect = Replace(strStringToCorrect, Chr(92), "")        '\
            strStringToCorrect = Replace(strStringToCorrect, Chr(60), "")        '<
            strStringToCorrect = Replace(strStringToCorrect, Chr(62), "")        '>
            strStringToCorrect = Replace(strStringToCorrect, Chr(47), "")        '/
            strStringToCorrect = Replace(strStringToCorrect, Chr(58), "")        ':

            strStringToCorrect = DrameVioSupport_RemoveTabAndBreakCharacters(strStringToCorrect)

        Catch ex As Exception
            ' Nothing is reassigned here, so after a failure the text edited up to that point is
            ' still returned below.
            clsError.DrameVioSupport_Exception(ex)
        End Try

        Return strStringToCorrect

    End Function
    ''' <summary>
    ''' Collapses doubled separators with fixed Replace calls in a set order; on error it returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveDuplicateSpecialCharacters(ByVal strStringToCorrect As String) As String

        'Is used to remove duplicate characters caused by my code blindly removing characters to make it "legal". 
        Try
            ' Replace does one pass without rescanning its own output, so the two passes turn
            ' "----" into "--" and then "-". A run of five, "-----", only shrinks to "---" and
            ' then "--".
            strStringToCorrect = Replace(strStringToCorrect, "--", "-")   'hyphen, hyphen
            strStringToCorrect = Replace(strStringToCorrect, "--", "-")   'hyphen, hyphen
            strStringToCorrect = Replace(strStringToCorrect, ",-", ",")   'comma, hyphen
            strStringToCorrect = Replace(strStringToCorrect, "__", "_")   'underscore, underscore
            strStringToCorrect = Replace(strStringToCorrect, "__", "_")   'underscore, underscore
            strStringToCorrect = Replace(strStringToCorrect, "_-", "-")   'underscore, hyphen
            ' This runs after the hyphen passes, so "-&-" survives until here and becomes "&".
            strStringToCorrect = Replace(strStringToCorrect, "-&-", "&")   'hyphen, ampersand, hyphen
            DrameVioSupport_RemoveDuplicateSpecialCharacters = strStringToCorrect
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            DrameVioSupport_RemoveDuplicateSpecialCharacters = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Tabs, vertical tabs, form feeds and Chr(14) are deleted, while line feeds and carriage
    ''' returns become spaces. A CRLF therefore turns into two spaces: "a" &amp; vbCrLf &amp; "b"
    ''' gives "a  b".
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveTabAndBreakCharacters(ByVal strStringToCorrect As String) As String

        'found some characters and have been left to work out what they are and ascii code
        Try
            strStringToCorrect = Replace(strStringToCorrect, vbTab, "")
            strStringToCorrect = Replace(strStringToCorrect, Chr(10), " ")
            strStringToCorrect = Replace(strStringToCorrect, Chr(11), "")
            strStringToCorrect = Replace(strStringToCorrect, Chr(12), "")
            strStringToCorrect = Replace(strStringToCorrect, Chr(13), " ")
            strStringToCorrect = Replace(strStringToCorrect, Chr(14), "")
            strStringToCorrect = Replace(strStringToCorrect, vbCr, " ")
            strStringToCorrect = Replace(strStringToCorrect, vbCrLf, " ")
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
        End Try
        ' The return sits outside the Try, so after an error the partly processed text is
        ' returned.
        DrameVioSupport_RemoveTabAndBreakCharacters = strStringToCorrect
    End Function

    ''' <summary>
    ''' Repeatedly strips strStringToRemoveFromStartAndEnd from both ends, so ("--a--", "-") gives
    ''' "a" and ("xxx", "xx") gives "x".
    ''' </summary>
    Public Shared Function DrameVioSupport_RemoveFromStartAndEnd(strStringToCorrect As String, ByVal strStringToRemoveFromStartAndEnd As String) As String

        Try

            While strStringToCorrect.StartsWith(strStringToRemoveFromStartAndEnd)
                strStringToCorrect = strStringToCorrect.Substring(strStringToRemoveFromStartAndEnd.Length)
            End While

            While strStringToCorrect.EndsWith(strStringToRemoveFromStartAndEnd)
                strStringToCorrect = strStringToCorrect.Substring(0, strStringToCorrect.Length - strStringToRemoveFromStartAndEnd.Length)
            End While

        Catch ex As Exception
            ' A Nothing input throws on StartsWith; it is logged here and Nothing is returned
            ' below.
            clsError.DrameVioSupport_Exception(ex)
        End Try
        Return strStringToCorrect

    End Function
    ''' <summary>
    ''' Case-sensitive substring replacements, so "HIGHWAYS" becomes "HWYS", "MAINSTREET" becomes
    ''' "MAINST" and lowercase text is untouched; on error it returns Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_Abbreviations(ByVal strStringToCorrect As String) As String


        Try
            strStringToCorrect = Replace(strStringToCorrect, "HIGHWAY", "HWY")
            strStringToCorrect = Replace(strStringToCorrect, "STREET", "ST")
            strStringToCorrect = Replace(strStringToCorrect, "SAMPLE CITY COLLEGE", "SCC")

            DrameVioSupport_Abbreviations = strStringToCorrect
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            DrameVioSupport_Abbreviations = Nothing
        End Try

    End Function
#End Region

#Region "Methods - Clean String"
    ''' <summary>
    ''' Pads with leading zeros, so (3, 7) gives "007"; a longer number keeps its last digits, so
    ''' (3, 12345) gives "345".
    ''' </summary>
    Public Shared Function DrameVioSupport_number_length(ByVal length_leng As Integer, ByVal length_num1 As Long) As String

        '=====================================================================================================================
        'checks/ or creates, length of number for numbering legends etc. (by adding LEADING ZEROES)
        '=====================================================================================================================
        Dim length_num2 As String
        Dim length_length1 As Integer

        ' The Long is converted to its decimal text, so 7 becomes "7" before any padding.
        length_num2 = length_num1
        length_length1 = Len(length_num2)

        If length_length1 < length_leng Then
            Do Until length_length1 = length_leng
                length_num2 = "0" + length_num2
                length_length1 = Len(length_num2)
            Loop
        End If
        ' A target length of 0 cuts any number down to "".
        If length_length1 > length_leng Then
            length_num2 = Right(length_num2, length_leng)
        End If

        DrameVioSupport_number_length = length_num2

    End Function

    ''' <summary>
    ''' Works like Mid with a 1-based start, so ("ABCDEFG", 3, 2) gives "CD"; an intLength of 0
    ''' means up to the end.
    ''' </summary>
    Public Shared Function DrameVioSupport_substr(ByVal strString As String, ByVal intStart As Integer, Optional ByVal intLength As Integer = 0) As String

        Try
            ' this is a VBA function replaced to manipulate strings. 
            ' Start from the first character.  
            ' if intstart=5 then it starts the 5th character in the string
            If intStart < 1 Then MsgBox("Error...")
            ' With a start of 0 the message box still shows, but Right then asks for Len + 1
            ' characters and returns the whole string.
            DrameVioSupport_substr = Microsoft.VisualBasic.Right(strString,
                                    Microsoft.VisualBasic.Len(strString) - intStart + 1)
            ' Build string to required length 
            ' if intLength=10 then only want 10 digits
            If intLength > 0 Then
                DrameVioSupport_substr = Microsoft.VisualBasic.Left(DrameVioSupport_substr, intLength)
            End If

            ' 3. Return these characters as a function 
            DrameVioSupport_substr = DrameVioSupport_substr

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            ' A start more than one past the end gives Right a negative length, which throws, so
            ' ("ABC", 5) returns Nothing.
            DrameVioSupport_substr = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns the text between a start marker and an end marker, matched case-insensitively in the
    ''' current culture with both markers excluded. Example: ("Sheet [A1] rev", "[", "]") finds "["
    ''' at index 6, keeps "A1] rev", finds "]" at 2 and returns "A1".
    ''' </summary>
    Public Shared Function DrameVioSupport_FilterText(ByVal InputText As String, ByVal objStartText As Object, ByVal objEndText As Object) As String

        Try
            ' Nothing or empty input is returned as is, unlike the not-found cases below, which
            ' return Nothing.
            If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(InputText) Then Return InputText

            'wspnet book page 546 string functions
            Dim intPosOfEndText As Integer
            Dim intPosOfStartText As Integer
            Dim intLengthOfStart As Integer
            Dim intPosAfterStartText As Integer

            clsError.intDebugPosition = 1
            ' Without a start marker, the search begins at the first character.
            If objStartText Is Nothing Then
                intPosOfStartText = 0
                intLengthOfStart = 0
            Else
                intPosOfStartText = InputText.IndexOf(objStartText, StringComparison.CurrentCultureIgnoreCase)
                intLengthOfStart = objStartText.Length
            End If

            clsError.intDebugPosition = 2
            ' IndexOf gives -1 when the start marker is missing; that skips straight to Return
            ' Nothing.
            If intPosOfStartText >= 0 Then   'if smaller||=-1 starter value not found
                intPosAfterStartText = intPosOfStartText + intLengthOfStart
                ' Without an end marker, everything after the start marker is returned.
                If objEndText Is Nothing Then  'take everything right of starttext 
                    Return Microsoft.VisualBasic.Right(InputText, Microsoft.VisualBasic.Len(InputText) - intPosAfterStartText)
                Else
                    Dim strSubText As String
                    strSubText = Microsoft.VisualBasic.Right(InputText, Microsoft.VisualBasic.Len(InputText) - intPosAfterStartText)

                    clsError.intDebugPosition = 3
                    ' An Integer end is a character count rather than a marker, so ("ABCDEF", "B",
                    ' 2) keeps "CDEF" and returns "CD".
                    If TypeOf (objEndText) Is Integer Then
                        Return Microsoft.VisualBasic.Left(strSubText, objEndText)
                    Else
                        clsError.intDebugPosition = 6
                        intPosOfEndText = strSubText.IndexOf(CStr(objEndText), StringComparison.CurrentCultureIgnoreCase)
                        ' If the end marker is not found, control falls through to Nothing.
                        If intPosOfEndText >= 0 Then
                            Return Microsoft.VisualBasic.Left(strSubText, intPosOfEndText)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, "InputText:" & InputText & vbCr & "starttext:" & objStartText & vbCr & "endtext:" & objEndText, clsError.intDebugPosition)
        End Try

        Return Nothing

    End Function
    ''' <summary>
    ''' Left-part extraction that clamps nLen to the length, so ("AB", 5) gives "AB". There is no
    ''' Try, so a negative nLen or Nothing text throws to the caller.
    ''' </summary>
    Public Shared Function DrameVioSupport_tLeft(ByVal sText As String, ByVal nLen As Integer) As String
        '======================================================
        ' Cannot fetch more characters or default VB tLeft function
        ' than the string has, so use this function
        '======================================================

        If nLen > sText.Length Then nLen = sText.Length
        Return sText.Substring(0, nLen)

    End Function
#End Region

#Region "Standard Replacements"
    ''' <summary>
    ''' Expands !-prefixed tokens (document folder and base name, date parts, time, login name,
    ''' bracket names, file extension, install folder and a unique-file counter) in the given text.
    ''' Nothing or empty input is returned untouched; after an error, the text as replaced so far is
    ''' returned.
    ''' </summary>
    Public Shared Function DrameVioSupport_StandardReplacements(ByVal strReplaceString As String, Optional ByVal strCurrentFullFileName As String = "") As String

        Try
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strReplaceString) Then
                clsError.intDebugPosition = 1
                Dim strCurrentDocumentFolder As String = ""
                Dim strCurrentDocumentFileNameBaseOnly As String = ""
                ' Without a current file name, the two document tokens are replaced with empty
                ' text rather than left in place.
                If clsOperators.DrameVioSupport_NotNothingNotEmpty(strCurrentFullFileName) Then
                    strCurrentDocumentFolder = clsFileAndFolder.DrameVioSupport_TrailingSlashNo(clsFileAndFolder.DrameVioSupport_GetPath(strCurrentFullFileName))
                    strCurrentDocumentFileNameBaseOnly = clsFileAndFolder.DrameVioSupport_FileNameBaseOnly(strCurrentFullFileName)
                End If

                clsError.intDebugPosition = 2
                ' These Replace calls are case-sensitive, and their order matters wherever one
                ' token is a prefix of another.
                strReplaceString = Replace(strReplaceString, "!CurrentDocumentFolder", strCurrentDocumentFolder)
                strReplaceString = Replace(strReplaceString, "!CurrentDocumentFileNameBaseOnly", strCurrentDocumentFileNameBaseOnly)
                ' The date text goes through RemoveIllegalFileCharacters, so any slash or colon in
                ' it is dropped.
                strReplaceString = Replace(strReplaceString, "!DateFileFormat", DrameVioSupport_RemoveIllegalFileCharacters(clsConvert.DrameVioSupport_current_date("DD.MM.YYYY")))
                strReplaceString = Replace(strReplaceString, "!DateFolderFormat", clsConvert.DrameVioSupport_current_date("YYYY-MM-DD"))
                strReplaceString = Replace(strReplaceString, "!DD", clsConvert.DrameVioSupport_current_date("DD"))
                strReplaceString = Replace(strReplaceString, "!MMM", clsConvert.DrameVioSupport_current_date("MMM"))
                ' "!MMM" must be replaced before "!MM", or "!MMM" would become the two-digit month
                ' followed by a stray "M"; "!YYYY" precedes "!YY" for the same reason.
                strReplaceString = Replace(strReplaceString, "!MM", clsConvert.DrameVioSupport_current_date("MM"))
                strReplaceString = Replace(strReplaceString, "!YYYY", CStr(Year(Today)))
                strReplaceString = Replace(strReplaceString, "!YY", Right(CStr(Year(Today)), 2))
                strReplaceString = Replace(strReplaceString, "!LeftSquareBracket", "[")
                strReplaceString = Replace(strReplaceString, "!RightSquareBracket", "]")

                ' The extension is read from the text being built, uppercased and stripped of its
                ' dot, so "Report_!FileExtension.pdf" becomes "Report_PDF.pdf". With no extension
                ' the token is left as is.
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

                clsError.intDebugPosition = 3
                ' Rebuilds the path from the folder and file pieces returned by the
                ' clsFileAndFolder helpers. The token is tried first as empty, then as "(1)",
                ' "(2)" and so on, matched case-insensitively, until no such file exists.
                If strReplaceString.IndexOf("!UniqueFileName", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    clsError.intDebugPosition = 4
                    Dim strFolder As String = clsFileAndFolder.DrameVioSupport_FolderLongPath(clsFileAndFolder.DrameVioSupport_GetPath(strReplaceString))
                    strFolder = clsFileAndFolder.DrameVioSupport_TrailingSlash(strFolder)
                    Dim strFile As String = clsFileAndFolder.DrameVioSupport_GetFile(strReplaceString)

                    clsError.intDebugPosition = 5
                    Dim intCounter As Integer = 0
                    Dim strUniqueText As String = ""

                    clsError.intDebugPosition = 6
                    Dim strUniqueFullFileName As String = Replace(strFolder & strFile, "!UniqueFileName", strUniqueText, 1, -1, CompareMethod.Text)
                    ' Example: with Plan.dwg present and Plan(1).dwg absent,
                    ' "C:\Out\Plan!UniqueFileName.dwg" ends as the folder plus "Plan(1).dwg".
                    Do While clsFileAndFolder.DrameVioSupport_FileExists(strUniqueFullFileName, False)
                        intCounter += 1
                        strUniqueText = "(" & intCounter.ToString & ")"
                        strUniqueFullFileName = Replace(strFolder & strFile, "!UniqueFileName", strUniqueText, 1, -1, CompareMethod.Text)
                    Loop

                    clsError.intDebugPosition = 7
                    strReplaceString = strUniqueFullFileName
                End If

                clsError.intDebugPosition = 10
            End If
        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex, , clsError.intDebugPosition)
        End Try

        Return strReplaceString

    End Function
    ''' <summary>
    ''' Picks a discipline label from the first sheet reference, after first checking that every
    ''' entry starts with the same letter. An empty list throws on index 0, which is caught and
    ''' gives "None".
    ''' </summary>
    Public Shared Function DrameVioSupport_GetDiscipline(ByVal strStringList As List(Of String)) As String

        'added to get the discipline

        Try

            'check to see if we have more than one disciple..
            Dim mlTest As Boolean = True
            Dim mlCounter As Integer = 0
            Dim strDisciplinesFirstChar As String
            Dim strDisciplinesFirstTwoChars As String
            ' Only the first entry, uppercased, decides the label; the rest only take part in the
            ' first-letter check.
            Dim mlStrSheetRefs = strStringList(0).ToUpper
            Dim mlFirstChar As String = Microsoft.VisualBasic.Strings.Left(mlStrSheetRefs, 1).ToUpper
            Dim mlFirstTwo As String = Microsoft.VisualBasic.Strings.Left(mlStrSheetRefs, 2).ToUpper

            'check for mutiple disciplines 
            For Each strDisciplinesFirstChar In strStringList
                strDisciplinesFirstChar = Microsoft.VisualBasic.Strings.Left(strDisciplinesFirstChar, 1).ToUpper
                If Not strDisciplinesFirstChar.Equals(mlFirstChar) Then
                    Return "Multi-Discipline"
                End If
            Next

            'Transmittals
            If mlStrSheetRefs.Contains("TRANSMITTAL") Then
                ' The tests run top to bottom and the first match wins, so longer or specific text
                ' comes before single letters. "M-101-ELEC" gives "Electrical" from "ELEC" before
                ' the first-letter "M" test, and "MECH-ELEC" has to come before "MECH" and "ELEC".
                Return "Transmittal"
                'end of transmittals

                'we need to filter out specific known text before filtering out a remaining single letter

            ElseIf mlStrSheetRefs.Contains("-LD-") Then
                Return "Lighting"
            ElseIf mlFirstTwo.Equals("FS") Then
                Return "Fire"
            ElseIf mlStrSheetRefs.Contains("MG-") Then
                Return "Medical Gases"
            ElseIf mlStrSheetRefs.Contains("COORD") Then
                Return "Coordination"
            ElseIf mlStrSheetRefs.Contains("AUDIO") Then
                Return "Audio Visual"
            ElseIf mlStrSheetRefs.Contains("-LG-") Then
                Return "Specialist Lighting"
            ElseIf mlStrSheetRefs.Contains("LIGHTING") Then
                Return "Lighting"
            ElseIf mlStrSheetRefs.Contains("MECH-ELEC") Then
                Return "Mechanical & Electrical"
            ElseIf mlStrSheetRefs.Contains("MECH") Then
                Return "Mechanical"
            ElseIf mlStrSheetRefs.Contains("NBN") Then
                Return "National Broadband Network"
            ElseIf mlStrSheetRefs.Contains("ELEC") Then
                Return "Electrical"
            ElseIf mlStrSheetRefs.Contains("ASP3") Then
                Return "Electrical ASP3"
            ElseIf mlStrSheetRefs.Contains("COM") Then
                Return "Communications"
            ElseIf mlStrSheetRefs.Contains("SEC") Then
                Return "Security"

            ElseIf mlStrSheetRefs.Contains("-C") Then
                Return "Coordination"
            ElseIf mlStrSheetRefs.Contains("-E") Then
                Return "Electrical"
            ElseIf mlStrSheetRefs.Contains("SKES") Then
                Return "Electrical"
            ElseIf mlStrSheetRefs.Contains("SKMS") Then
                Return "Mechanical"
            ElseIf mlStrSheetRefs.Contains("SKFS") Then
                Return "Fire"
            ElseIf mlStrSheetRefs.Contains("SKHS") Then
                Return "Hydraulic"
            ElseIf mlStrSheetRefs.Contains("-F") Then
                Return "Fire"
            ElseIf mlStrSheetRefs.Contains("-H") Then
                Return "Hydraulic"
            ElseIf mlStrSheetRefs.Contains("-M") Then
                Return "Mechanical"
            ElseIf mlFirstTwo.Equals("SE") Then
                Return "Security"
            ElseIf mlFirstTwo.Equals("LG") Then
                Return "Lighting"
            ElseIf mlFirstChar.Equals("C") Then
                Return "Coordination"

            ElseIf mlFirstChar.Equals("M") Then
                Return "Mechanical"
            ElseIf mlFirstChar.Equals("E") Then
                ' Example: "E-101" matches none of the substring tests above and lands here as
                ' "Electrical".
                Return "Electrical"
            ElseIf mlFirstChar.Equals("F") Then
                Return "Fire"
            ElseIf mlFirstChar.Equals("H") Then
                Return "Hydraulic"
            ElseIf mlFirstChar.Equals("V") Then
                Return "Vertical Transportation"

            ElseIf mlStrSheetRefs.Contains("M0") Then
                ' The tests from here down are reached only when the first letter is none of C, M,
                ' E, F, H or V.
                Return "Mechanical"

            ElseIf mlStrSheetRefs.Contains("AV") And Not mlStrSheetRefs.Contains("AVE") Then
                Return "Audio Visual"

            ElseIf mlStrSheetRefs.Contains("AC") Then
                Return "Mechanical - HVAC"
            ElseIf mlStrSheetRefs.Contains("EL") Then
                Return "Electrical"
            ElseIf mlStrSheetRefs.Contains("FA") Then
                Return "Fire Alarm"
            ElseIf mlStrSheetRefs.Contains("FS") Then
                Return "Fire Sprinklers"
            ElseIf mlStrSheetRefs.Contains("LF") Then
                Return "Light Fittings"
            ElseIf mlStrSheetRefs.Contains("PD") Then
                Return "Mechanical - Plumbing"
            ElseIf mlStrSheetRefs.Contains("SC") Then
                Return "Security"
            ElseIf mlStrSheetRefs.Contains("TF") Then
                Return "Telephone, PABX & Comms"
            ElseIf mlStrSheetRefs.Contains("SKC") Then
                Return "Coordination"
            ElseIf mlStrSheetRefs.Contains("SKE") Then
                Return "Electrical"
            ElseIf mlStrSheetRefs.Contains("SKF") Then
                Return "Fire"
            ElseIf mlStrSheetRefs.Contains("SKH") Then
                Return "Hydraulic"
            ElseIf mlStrSheetRefs.Contains("SKM") Then
                Return "Mechanical"
            Else
                ' A reference that matches nothing is labelled "Multi-Discipline", the same label
                ' as mixed first letters.
                Return "Multi-Discipline"
            End If

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            Return "None"
        End Try

    End Function
    ''' <summary>
    ''' Splits the include and exclude specs on strSplittor and tests each piece with Like on
    ''' uppercased text. Any include match sets True, and any exclude match then forces False.
    ''' Example with ";": "PLAN.DWG" against include "*.dwg;*.dxf" and exclude "TEMP*" is True,
    ''' while "TEMP1.DWG" is False.
    ''' </summary>
    Public Shared Function DrameVioSupport_TestStringWithSplitAndLike(
    ByVal strSplittor As String,
    ByVal strStringToTestAgainst As String,
    ByVal strWildcardSpecWithSplittorInclude As String,
    Optional ByVal strWildcardSpecWithSplittorExclude As String = Nothing) As Boolean

        Dim bolResult As Boolean = False

        Try
            clsError.intDebugPosition = 1
            ' Nothing or empty text to test leaves the result False.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strStringToTestAgainst) Then

                clsError.intDebugPosition = 2
                Dim strSplitFilter() As String = Split(strWildcardSpecWithSplittorInclude, strSplittor)

                clsError.intDebugPosition = 3
                For i As Integer = LBound(strSplitFilter) To UBound(strSplitFilter)
                    clsError.intDebugPosition = 4
                    ' Both sides are uppercased, so the match ignores case whatever Option Compare
                    ' is in force; the pieces use Like syntax (*, ?, #, [ ]).
                    If strStringToTestAgainst.ToUpper Like strSplitFilter(i).ToUpper Then
                        bolResult = True
                    End If
                Next

                clsError.intDebugPosition = 5
                If strWildcardSpecWithSplittorExclude Is Nothing = False Then
                    Dim strSplitExclude() As String = Split(strWildcardSpecWithSplittorExclude, strSplittor)
                    For i As Integer = LBound(strSplitExclude) To UBound(strSplitExclude)
                        If strStringToTestAgainst.ToUpper Like strSplitExclude(i).ToUpper Then
                            bolResult = False
                        End If
                    Next
                    clsError.intDebugPosition = 6
                End If

            End If

            clsError.intDebugPosition = 7
        Catch ex As Exception

        End Try

        ' Errors are swallowed without logging, and whatever result had been reached is returned.
        Return bolResult

    End Function
#End Region

#Region "Find and replace"
    ''' <summary>
    ''' With both wildcard flags off, this does an ordinary replace of every match, case-sensitive
    ''' or not per bolMatchCase. Otherwise a "*" in the find or replace text splits each pattern
    ''' into a part before and a part after it, and each find part is replaced by the matching
    ''' replace part. On error it returns Nothing.
    ''' </summary>
    Public Shared Function DrameVioSupport_FindAndReplaceWithWcard(
    ByVal strExpression As String,
    ByVal strFind As String,
    ByVal strReplace As String,
    ByVal bolFindWildcardMatch As Boolean,
    ByVal bolReplaceWildcardMatch As Boolean,
    ByVal bolMatchCase As Boolean) As String


        Try

            If (bolFindWildcardMatch = False) And (bolReplaceWildcardMatch = False) Then

                If bolMatchCase = True Then
                    strExpression = Replace(strExpression, strFind, strReplace)
                Else
                    ' CompareMethod.Text makes the match ignore case, and start 1 with count -1
                    ' replaces every occurrence.
                    strExpression = Microsoft.VisualBasic.Replace(strExpression, strFind, strReplace, 1, -1, CompareMethod.Text)
                End If

            Else

                Dim strSourceOrig As String = strExpression

                ' The "*" is swapped for a marker word so FilterText can cut each pattern at that
                ' point.
                Dim strFindName As String = Replace(strFind, "*", "testforwildcard")
                Dim strReplaceName As String = Replace(strReplace, "*", "testforwildcard")

                Dim strFindNoWildcard As String = Replace(strFind, "*", "")
                Dim strReplaceNoWildcard As String = Replace(strReplace, "*", "")

                ' If neither pattern contains "*", no branch runs and the expression comes back
                ' unchanged even though a wildcard flag was set.
                If (strFindName Like "*testforwildcard*") Or (strReplaceName Like "*testforwildcard*") Then

                    If bolMatchCase = True Then

                        ' FilterText returns Nothing when the marker is missing, which the lines
                        ' below turn into "", so a pattern without "*" yields an empty after part.
                        Dim strFindBeforeWildcard = DrameVioSupport_FilterText(strFindName, Nothing, "testforwildcard")
                        Dim strFindAfterWildCard = DrameVioSupport_FilterText(strFindName, "testforwildcard", Nothing)
                        Dim strReplaceBeforeWildcard = DrameVioSupport_FilterText(strReplaceName, Nothing, "testforwildcard")
                        Dim strReplaceAfterWildCard = DrameVioSupport_FilterText(strReplaceName, "testforwildcard", Nothing)

                        If strFindBeforeWildcard = Nothing Then strFindBeforeWildcard = ""
                        If strFindAfterWildCard = Nothing Then strFindAfterWildCard = ""
                        If strReplaceBeforeWildcard = Nothing Then strReplaceBeforeWildcard = ""
                        If strReplaceAfterWildCard = Nothing Then strReplaceAfterWildCard = ""

                        ' Example: find "DWG-*" and replace "PLN-*" give before parts "DWG-" and
                        ' "PLN-", so "DWG-001 DWG-002" becomes "PLN-001 PLN-002".
                        strExpression = Microsoft.VisualBasic.Replace(strExpression, strFindBeforeWildcard, strReplaceBeforeWildcard)
                        ' When both after parts are empty, Replace with an empty find returns the
                        ' text as is, so this second pass changes nothing.
                        strExpression = Microsoft.VisualBasic.Replace(strExpression, strFindAfterWildCard, strReplaceAfterWildCard)

                    Else

                        ' The whole find pattern, with its "*" acting as a Like wildcard, must
                        ' match somewhere in the uppercased text; otherwise the expression is left
                        ' unchanged.
                        If strExpression.ToUpper Like "*" & strFind.ToUpper & "*" Then

                            Dim strFindBeforeWildcard As String
                            Dim strFindAfterWildCard As String
                            Dim strReplaceBeforeWildcard As String
                            Dim strReplaceAfterWildCard As String

                            strFindBeforeWildcard = DrameVioSupport_FilterText(strFindName, Nothing, "testforwildcard")
                            strFindAfterWildCard = DrameVioSupport_FilterText(strFindName, "testforwildcard", Nothing)
                            strReplaceBeforeWildcard = DrameVioSupport_FilterText(strReplaceName, Nothing, "testforwildcard")
                            strReplaceAfterWildCard = DrameVioSupport_FilterText(strReplaceName, "testforwildcard", Nothing)

                            If strFindBeforeWildcard = Nothing Then strFindBeforeWildcard = ""
                            If strFindAfterWildCard = Nothing Then strFindAfterWildCard = ""
                            If strReplaceBeforeWildcard = Nothing Then strReplaceBeforeWildcard = ""
                            If strReplaceAfterWildCard = Nothing Then strReplaceAfterWildCard = ""

                            ' Same two passes as the case-sensitive branch, but with
                            ' CompareMethod.Text, so "dwg-001" also becomes "PLN-001".
                            strExpression = Microsoft.VisualBasic.Replace(strExpression, strFindBeforeWildcard, strReplaceBeforeWildcard, 1, -1, CompareMethod.Text)
                            strExpression = Microsoft.VisualBasic.Replace(strExpression, strFindAfterWildCard, strReplaceAfterWildCard, 1, -1, CompareMethod.Text)

                        End If
                    End If

                End If


            End If

            DrameVioSupport_FindAndReplaceWithWcard = strExpression

        Catch ex As Exception
            clsError.DrameVioSupport_Exception(ex)
            DrameVioSupport_FindAndReplaceWithWcard = Nothing
        End Try

    End Function
#End Region

End Class
