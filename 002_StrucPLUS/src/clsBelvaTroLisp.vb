Imports System.Windows.Forms
Imports System.Drawing
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput
Imports Teigha.DatabaseServices
Imports Bricscad.Internal
Imports Bricscad.PropertyPalette
Imports Teigha.Runtime

''' <summary>
''' Shared helpers that move values between .NET and LISP symbols through ResultBuffer and the
''' global BricsCAD editor. clsError.intDebugPosition records the last step reached, so the Catch
''' blocks can report where a call failed.
''' </summary>
Public NotInheritable Class clsBelvaTroLisp


    ''' <summary>
    ''' Writes one scalar symbol at once. Only the exact types String, Int32, Double and Boolean are
    ''' recognised; Int16, Single, Long and similar types are reported and leave the symbol as it is.
    ''' </summary>
    Public Shared Sub BelvaTro_SetLispSymbol(ByVal acDoc As Document, ByVal strSymbolName As String, ByVal objValue As Object)

        Try

            Dim boolCreateSymbol As Boolean = True

            'UPGRADE: TFS41293
            clsError.intDebugPosition = 1

            ' If either acDoc or objValue is Nothing, the symbol is left unchanged and nothing is
            ' reported.
            If Not acDoc Is Nothing And Not objValue Is Nothing Then

                'UPGRADE: TFS41293 " Add extra information (parameters)
                clsError.intDebugPosition = 2

                Using rblAutoCAD As New ResultBuffer()


                If objValue.GetType().Equals(GetType(System.String)) = True Then
                    rblAutoCAD.Add(New TypedValue(CInt(LispDataType.Text), objValue))
                ElseIf objValue.GetType().Equals(GetType(System.Int32)) = True Then
                    rblAutoCAD.Add(New TypedValue(CInt(LispDataType.Int32), objValue))
                ElseIf objValue.GetType().Equals(GetType(System.Double)) = True Then
                    rblAutoCAD.Add(New TypedValue(CInt(LispDataType.Double), objValue))
                ElseIf objValue.GetType().Equals(GetType(System.Boolean)) = True Then
                    rblAutoCAD.Add(New TypedValue(CInt(If(CBool(objValue), LispDataType.T_atom, LispDataType.Nil)), objValue))
                Else
                    clsBelvaTroMessaging.BelvaTro_MsgBox_Prompt("Unable to set lisp value '" & strSymbolName & "' '" & objValue.GetType().ToString() & "'...")
                    boolCreateSymbol = False
                    rblAutoCAD.Add(New TypedValue(CInt(LispDataType.None), objValue))
                End If

                'UPGRADE: TFS41293 "Note: If this fails it is because the variables have been 
                'renamed to include version (*VER*) which has now been removed. The BOMS 
                'were updated to remove the *VER* but the file that was being accessed 
                'was not."

                If boolCreateSymbol Then Bricscad.[Global].Editor.SetLispSymbol(strSymbolName, rblAutoCAD)
                End Using

            End If

        Catch exObjectToStringFormatException As System.Exception

            'UPGRADE: TFS41293 "Note: If this fails it is because the variables have been 
            'renamed to include version (*VER*) which has now been removed. The BOMS 
            'were updated to remove the *VER* but the file that was being accessed 
            'was not."
            If objValue IsNot Nothing Then
                ' Reports the message, symbol, value and debug step instead of rethrowing, so
                ' callers never see the exception.
                clsBelvaTroMessaging.BelvaTro_Prompt(exObjectToStringFormatException.Message & vbCr & strSymbolName & "'" & vbCr & "'" & objValue.ToString & vbCr & clsError.intDebugPosition)
            Else
                clsBelvaTroMessaging.BelvaTro_Prompt(exObjectToStringFormatException.Message & vbCr & strSymbolName & vbCr & clsError.intDebugPosition)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sets a PIO setting through sendcommandtodocument. This doesn't seem necessary but we had issues with doing it 
    ''' with 12.0. 13.0 no longer has the issue. We still need this for TFS58161 because of error message.
    ''' </summary>
    ''' <param name="acDoc">The doc.</param>
    ''' <param name="strSymbolName">The symbol name.</param>
    ''' <param name="objValue">The value to set it to.</param>
    ''' <remarks>As of THPlus 13.0 this is no longer needed. Resolved as part of TFS58161.</remarks>
    Public Shared Sub BelvaTro_SetLispSymbolViaSendStringToExecute(ByVal acDoc As Document, ByVal strSymbolName As String, ByVal objValue As Object)

        ' Sets the value by typing a setq command, so the LISP reader parses it.
        ' SendStringToExecute only queues the text to run after the current command ends, so the
        ' symbol is not set yet when this Sub returns.
        Try

            'UPGRADE: TFS41293
            clsError.intDebugPosition = 1

            If Not acDoc Is Nothing And Not objValue Is Nothing Then

                'UPGRADE: TFS41293 " Add extra information (parameters)
                clsError.intDebugPosition = 2

                If objValue.GetType().Equals(GetType(System.String)) = True Then

                    clsError.intDebugPosition = 3

                    'TFS58161, replace \ with \\, getting error message but code is still successful. If the user has
                    'escaped characters then TH will error even though it successfully brings things in. Annoying user.
                    objValue = Replace(objValue, "\", "\\")
                    ' Backslashes are doubled before quotes are escaped. In the other order, the
                    ' backslash added before each quote would itself be doubled. For example,
                    ' C:\a"b becomes C:\\a\"b.
                    objValue = Replace(objValue, """", "\""")

                    ' strSymbolName goes in unchanged and must be a valid LISP symbol. The
                    ' trailing (princ) stops setq's return value from being echoed.
                    Dim strCommand As String = "(setq " & strSymbolName & " """ & objValue & """)(princ)"

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 4

                    ' The flags mean: activate the document, do not wrap up an inactive document,
                    ' and do not echo the command.
                    acDoc.SendStringToExecute(strCommand, True, False, False)

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 5

                ElseIf objValue.GetType().Equals(GetType(System.Boolean)) = True Then

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 6

                    Dim strCommand As String
                    If CBool(objValue) = True Then
                        ' True becomes T and False becomes nil, the LISP truth values.
                        strCommand = "(setq " & strSymbolName & " T)(princ)"
                    Else
                        strCommand = "(setq " & strSymbolName & " nil)(princ)"
                    End If

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 7

                    acDoc.SendStringToExecute(strCommand, True, False, False)

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 8

                Else
                    ' Only strings and Booleans are handled here. Numbers get this prompt and are
                    ' not set.
                    clsBelvaTroMessaging.BelvaTro_Prompt("Unable to set lisp value '" & strSymbolName & "' 'ViaSendStringToExecute'...")
                End If

                'UPGRADE: TFS41293
                clsError.intDebugPosition = 9

            End If

        Catch exObjectToStringFormatException As System.Exception

            'UPGRADE: TFS41293
            If objValue IsNot Nothing Then
                clsError.DrameVioSupport_Exception(exObjectToStringFormatException, strSymbolName & "'" & vbCr & "'" & objValue.ToString, clsError.intDebugPosition)
            Else
                clsError.DrameVioSupport_Exception(exObjectToStringFormatException, strSymbolName, clsError.intDebugPosition)
            End If
        End Try

    End Sub


    ''' <summary>
    ''' Returns a single value only when the symbol holds exactly one item. A Nothing buffer, an
    ''' empty one, or a list of several items is reported with a prompt and gives Nothing, so a
    ''' Nothing result can mean any of these.
    ''' </summary>
    Public Shared Function BelvaTro_GetLispSymbol(ByVal acDoc As Document, ByVal strSymbolName As String) As Object

        'NOTE: This is happens only once when starting the dialog window which is fine.

        Try

            'UPGRADE: TFS41293
            clsError.intDebugPosition = 1

            Using rbAC As ResultBuffer = Bricscad.[Global].Editor.GetLispSymbol(strSymbolName)

            'UPGRADE: TFS41293
            clsError.intDebugPosition = 2

            If Not rbAC Is Nothing Then

                Dim rbeAC As ResultBufferEnumerator = rbAC.GetEnumerator()

                'UPGRADE: TFS41293
                clsError.intDebugPosition = 3

                rbeAC.Reset()

                'UPGRADE: TFS41293
                clsError.intDebugPosition = 4

                'UPGRADE: TFS41293
                clsError.intDebugPosition = 5

                Dim intResultCount As Integer = 0
                Dim objCurrentValue As Object = Nothing

                Do While rbeAC.MoveNext()

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 6

                    intResultCount += 1
                    Dim acTypedValue As TypedValue = rbeAC.Current

                    'UPGRADE: TFS41293
                    clsError.intDebugPosition = 7

                    ' Each pass overwrites the value, which is used only when the loop ran exactly
                    ' once.
                    objCurrentValue = acTypedValue.Value

                Loop

                If intResultCount = 1 Then

                    BelvaTro_GetLispSymbol = objCurrentValue

                Else
                    'UPGRADE: TFS41293
                    'It will end up here if lisp wasn't available via routine
                    'This may be fine if the main autocad needs it but for ths situation i am assuming it is as the variable
                    'should exist before the dialog even starts so it shouldn't be a problem.
                    clsBelvaTroMessaging.BelvaTro_Prompt("Unable to get lisp value '" & strSymbolName & "'...")
                    BelvaTro_GetLispSymbol = Nothing
                End If

            Else
                'UPGRADE: TFS41293
                'It will end up here if lisp wasn't available via routine
                'This may be fine if the main autocad needs it but for ths situation i am assuming it is as the variable
                'should exist before the dialog even starts so it shouldn't be a problem.
                clsBelvaTroMessaging.BelvaTro_Prompt("Unable to get lisp value '" & strSymbolName & "'...")
                BelvaTro_GetLispSymbol = Nothing
            End If
            End Using

        Catch exceptionWhichIsUnsure As System.Exception

            'UPGRADE: TFS41293 " Add extra information (parameters)
            clsBelvaTroMessaging.BelvaTro_Prompt("GetLispSymbol Exception: '" & strSymbolName & "'." & clsError.intDebugPosition.ToString & ".." & exceptionWhichIsUnsure.Message)
            BelvaTro_GetLispSymbol = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Every item's Value is converted to String, so numbers come back as text. An undefined
    ''' symbol, or any exception, is reported and gives Nothing.
    ''' </summary>
    Public Shared Function BelvaTro_GetLispSymbolAsListOfString(ByVal acDoc As Document, ByVal strSymbolName As String) As List(Of String)

        Try

            Dim Answer As New List(Of String)
            Dim rbAC As ResultBuffer = Bricscad.[Global].Editor.GetLispSymbol(strSymbolName)
            Dim rbeAC As ResultBufferEnumerator = rbAC.GetEnumerator()

            rbeAC.Reset()

            Dim objCurrentValue As Object = Nothing
            Dim intResultCount As Integer = 0

            Do While rbeAC.MoveNext()
                intResultCount += 1
                Dim acTypedValue As TypedValue = rbeAC.Current
                Dim strCurrentValue As String = acTypedValue.Value

                Answer.Add(strCurrentValue)
            Loop

            BelvaTro_GetLispSymbolAsListOfString = Answer

        Catch exceptionWhichIsUnsure As System.Exception
            clsBelvaTroMessaging.BelvaTro_Prompt(exceptionWhichIsUnsure.Message & vbCr & strSymbolName)

            BelvaTro_GetLispSymbolAsListOfString = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sets lisp symbol as a selection set.
    ''' </summary>
    ''' <param name="acDoc">The document.</param>
    ''' <param name="strSymbolName">Name of the variable to be set.</param>
    ''' <param name="ids">The object ids to add to the selection set, pass as New ObjectId(-1) {} if none and you will get an empty selection set.</param>
    ''' <remarks></remarks>
    Public Shared Sub BelvaTro_SetLispSymbolAsSelectionSet(ByVal acDoc As Document, ByVal strSymbolName As String, ByVal ids() As ObjectId)

        Try

            ' An empty ids array gives an empty selection set, as the summary notes.
            Dim ss As SelectionSet = SelectionSet.FromObjectIds(ids)
            Dim sslistObjectId As ObjectId() = ss.GetObjectIds()

            Dim rblAutoCAD As New ResultBuffer()
            ' Buffer layout: the selection set first, then for each id its ObjectId followed by
            ' its handle as text. For example, two ids give 1 + 2 × 2 = 5 items.
            rblAutoCAD.Add(New TypedValue(CInt(LispDataType.SelectionSet), ss))


            For Each id As ObjectId In sslistObjectId
                rblAutoCAD.Add(New TypedValue(CInt(LispDataType.ObjectId), id))
                rblAutoCAD.Add(New TypedValue(CInt(LispDataType.Text), id.Handle.ToString))
            Next

            Bricscad.[Global].Editor.SetLispSymbol(strSymbolName, rblAutoCAD)

        Catch exceptionWhichIsUnsure As Teigha.Runtime.Exception
            ' Only Teigha.Runtime.Exception is reported here; other exception types reach the
            ' caller.
            clsError.DrameVioSupport_Exception(exceptionWhichIsUnsure, "", 0)

        End Try

    End Sub

    'Gives problems (doesn't work) with the color format as it seems to want a direct color string or something, maybe there is also a problem with the string length.
    'For all others it works.
    'For colors i need to set each variable. The problem with that is it doesn't refresh the screen immediately. Maybe use delayedupdate? Or start dialog system.

    Public Shared Function BelvaTro_LispObjectToTypedValue(ByVal objValue As Object) As Object

        Try

            ' Returns a TypedValue for Boolean, Int32 and Double, but the plain String itself for
            ' strings, so callers must handle both. A Nothing objValue throws
            ' NullReferenceException, which the Teigha-only Catch does not handle.
            Dim strTypeName As Type = objValue.GetType
            'note this is untested
            Select Case strTypeName
                ' Select Case compares Type objects, so only exact types match.
                Case GetType(System.Boolean)
                    clsBelvaTroMessaging.BelvaTro_Prompt("Boolean Start")
                    If CType(objValue, Boolean) = True Then
                        Return New TypedValue(CInt(LispDataType.T_atom))
                    Else
                        Return New TypedValue(CInt(LispDataType.Nil))
                    End If
                Case GetType(System.String)
                    Return CType(objValue, System.String)

                Case GetType(System.Int32)
                    Return New TypedValue(CInt(LispDataType.Int32), CType(objValue, System.Int32))
                Case GetType(System.Double)
                    Return New TypedValue(CInt(LispDataType.Double), CType(objValue, System.Double))
                Case Else
                    'NOTE: there is currently a color that isn't setting here which needs to be used for color[3] which seems to be a package type?
                    clsBelvaTroMessaging.BelvaTro_Prompt("BelvaTro_LispObjectToTypedValue Unavailable Type '" & objValue.GetType.ToString & "'...")

            End Select


        Catch exceptionWhichIsUnsure As Teigha.Runtime.Exception
            clsBelvaTroMessaging.BelvaTro_Prompt("BelvaTro exeption: " & exceptionWhichIsUnsure.Message)
        End Try

        ' Reached only for unsupported types or a caught Teigha exception, because every matched
        ' Case returns earlier.
        BelvaTro_LispObjectToTypedValue = Nothing

    End Function

End Class
