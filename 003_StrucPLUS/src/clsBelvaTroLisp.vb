' Moves values between .NET code and the AutoLISP variables of an AutoCAD document.
' BelvaTro_SetLispSymbol probes with a throwaway symbol, then converts the value through
' BelvaTro_LispObjectToTypedValue and assigns it directly.
' BelvaTro_SetLispSymbolViaSendStringToExecute instead queues a setq expression on the command
' line, for strings and booleans only. Reading returns the raw symbol value, and
' BelvaTro_GetLispSymbolAsListOfString flattens a returned TypedValue array into plain text.
' Several methods write progress markers into the shared clsError.intDebugPosition so that error
' prompts show how far execution got.
Option Compare Text
Imports Autodesk.AutoCAD.DatabaseServices
Public NotInheritable Class clsBelvaTroLisp

#Region "Methods"
    'set a lisp variable in the autocad document
    Public Shared Sub BelvaTro_SetLispSymbol(ByVal acDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal strSymbolName As String, ByVal objValue As Object)
        'set a variable with an assignment of a value
        Try
            ' Stays True unless the probe below throws an AutoCAD runtime exception, in which case
            ' the real assignment is skipped.
            Dim booTestIfLispExtensionsLoaded As Boolean = True
            clsError.intDebugPosition = 1

            ' And evaluates both sides without short-circuit; a null document or a null value
            ' makes the call do nothing and report nothing.
            If Not acDoc Is Nothing And Not objValue Is Nothing Then

                clsError.intDebugPosition = 2
                ' The probe overwrites a LISP symbol named TestLisp in the document on every call,
                ' so that symbol always ends up holding "Test String".
                Try
                    'test to see if lisp extensions are loaded by calling the set lisp symbol method
                    acDoc.SetLispSymbol("TestLisp", "Test String")

                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    ' A probe failure is only shown to the user and not rethrown, so the caller
                    ' cannot tell the value was not set.
                    clsBelvaTroMessaging.BelvaTro_Prompt(ex.Message())
                    booTestIfLispExtensionsLoaded = False
                End Try

                ' BelvaTro_LispObjectToTypedValue converts only Boolean, String, Int32 and Double.
                If booTestIfLispExtensionsLoaded = True Then acDoc.SetLispSymbol(strSymbolName, clsBelvaTroLisp.BelvaTro_LispObjectToTypedValue(objValue))

            End If
        Catch ex As Exception
            ' The prompt shows the symbol name and the value on separate lines, framed by quote
            ' marks, followed by the last debug position reached.
            If Not IsNothing(objValue) Then
                clsBelvaTroMessaging.BelvaTro_Prompt(ex.Message & vbCr & strSymbolName & "'" & vbCr & "'" & _
                                objValue.ToString & vbCr & clsError.intDebugPosition)
            Else
                clsBelvaTroMessaging.BelvaTro_Prompt(ex.Message & vbCr & strSymbolName & vbCr & clsError.intDebugPosition)
            End If

        End Try
    End Sub

    'set a lisp variable in the autocad document
    Public Shared Sub BelvaTro_SetLispSymbolViaSendStringToExecute(ByVal acDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal strSymbolName As String, ByVal objValue As Object)
        'set a variable with an assignment of a value
        Try
            clsError.intDebugPosition = 1
            ' Only String and Boolean values are handled; Int32, Double and any other type fall
            ' through to the prompt below without setting anything.
            If Not acDoc Is Nothing And Not objValue Is Nothing Then
                clsError.intDebugPosition = 2

                If objValue.GetType.Equals(GetType(String)) Then
                    clsError.intDebugPosition = 3
                    'change all backslashes into double backslashes...
                    objValue = Replace(objValue, "\", "\\")
                    '...and escape the double quotes
                    objValue = Replace(objValue, """", "\""")

                    ' Example: symbol MYVAR with value C:\a"b becomes (setq MYVAR
                    ' "C:\\a\"b")(princ), and the trailing (princ) keeps the command line from
                    ' echoing the result.
                    Dim strExecute As String = "(setq " & strSymbolName & " " & """" & objValue & """" & ")(princ)"
                    clsError.intDebugPosition = 4
                    ' The expression is queued for AutoCAD's command line, so the variable is set
                    ' when AutoCAD processes that input, not by the time this call returns; it
                    ' activates the document and does not echo the command.
                    acDoc.SendStringToExecute(strExecute, True, False, False)
                    clsError.intDebugPosition = 5
                Else
                    If objValue.GetType.Equals(GetType(Boolean)) Then
                        clsError.intDebugPosition = 6
                        Dim strExecute As String

                        ' LISP has no boolean type, so True is written as the atom T and False as
                        ' nil, which also leaves the symbol unbound.
                        If CBool(objValue) = True Then
                            strExecute = "(setq " & strSymbolName & " T)(princ)"
                        Else
                            strExecute = "(setq " & strSymbolName & " nil)(princ)"
                        End If
                        clsError.intDebugPosition = 7
                        acDoc.SendStringToExecute(strExecute, True, False, False)
                        clsError.intDebugPosition = 8
                    Else
                        ' This branch is reached for every type other than String and Boolean.
                        clsBelvaTroMessaging.BelvaTro_Prompt("Unable to set lisp value '" & strSymbolName & "' 'ViaSendStringToExecute'...")
                    End If
                End If

                clsError.intDebugPosition = 9
            End If
        Catch ex As Exception
            If Not IsNothing(objValue) Then
                ' Errors here are routed to clsError.DrameVioSupport_Exception together with the
                ' last debug position, rather than only prompted as in BelvaTro_SetLispSymbol.
                clsError.DrameVioSupport_Exception(ex, strSymbolName & "'" & vbCr & "'" & _
                         objValue.ToString, clsError.intDebugPosition)
            Else
                clsError.DrameVioSupport_Exception(ex, strSymbolName, clsError.intDebugPosition)
            End If
        End Try
    End Sub

    'get a lisp variable from the autocad document
    Public Shared Function BelvaTro_GetLispSymbol(ByVal acDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal strSymbolName As String) As Object
        Try

            clsError.intDebugPosition = 1
            If Not acDoc Is Nothing Then

                ' The value is returned exactly as AutoCAD provides it, with no conversion; lists
                ' come back as arrays of TypedValue.
                Return acDoc.GetLispSymbol(strSymbolName)

            End If

        Catch ex As Exception
            clsBelvaTroMessaging.BelvaTro_Prompt("GetLispSymbol Exception: '" & strSymbolName & "'." & clsError.intDebugPosition.ToString & ".." & ex.Message)
        End Try
        ' Nothing is returned both for a null document and after an exception, so callers cannot
        ' tell an unset symbol from a failure.
        Return Nothing
    End Function

    'get a lisp variable from the autocad document
    Public Shared Function BelvaTro_GetLispSymbolAsListOfString(ByVal acDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal strSymbolName As String) As System.Collections.Generic.List(Of String)
        Try
            Dim objLispSymbol As Object
            Dim aryTypedVal() As TypedValue
            Dim lstReturn As New System.Collections.Generic.List(Of String)
            Dim strValue As String

            objLispSymbol = BelvaTro_GetLispSymbol(acDoc, strSymbolName)

            ' A symbol holding Nothing gives a Nothing array and therefore an empty list; any
            ' other non-array value raises a cast exception that the AutoCAD-only catch below does
            ' not handle.
            aryTypedVal = CType(objLispSymbol, TypedValue())

            If Not aryTypedVal Is Nothing Then
                For intCounter As Integer = LBound(aryTypedVal) To UBound(aryTypedVal)
                    ' Entries whose text form contains (5016,-1) or (5017,-1) are skipped; every
                    ' other entry is assumed to carry a "5005," prefix in its text form.
                    If Not aryTypedVal(intCounter).ToString.Contains("(5016,-1)") And Not aryTypedVal(intCounter).ToString.Contains("(5017,-1)") Then
                        ' Example: an entry printing as (5005,Beam) splits into "(" and "Beam)",
                        ' and dropping the last character yields "Beam".
                        strValue = Split(aryTypedVal(intCounter).ToString, "5005,")(1)
                        strValue = Left(strValue, Len(strValue) - 1)
                        lstReturn.Add(strValue)
                    End If
                Next
            End If
            Return lstReturn
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            clsBelvaTroMessaging.BelvaTro_Prompt(ex.Message & vbCr & strSymbolName)
            Return Nothing
        End Try
    End Function


    'set a lisp variable in the autocad document
    Public Shared Sub BelvaTro_SetLispSymbolAsSelectionSet(ByVal acDoc As Autodesk.AutoCAD.ApplicationServices.Document, ByVal strSymbolName As String, ByVal ids As ObjectId())
        'set a variable with an assignment of a value
        Try
            Dim mySs As Autodesk.AutoCAD.EditorInput.SelectionSet = Autodesk.AutoCAD.EditorInput.SelectionSet.FromObjectIds(ids)
            Dim myResult As ObjectId() = mySs.GetObjectIds
            Dim myList As New ResultBuffer()
            ' The buffer starts with the selection set itself, so the LISP value's first element
            ' is the set.
            myList.Add(New TypedValue(LispDataType.SelectionSet, mySs))

            Dim id As ObjectId
            ' Each id then adds an ObjectId entry and its handle as text, so two ids give a buffer
            ' of five entries.
            For Each id In myResult

                myList.Add(New TypedValue(LispDataType.ObjectId, id))
                myList.Add(New TypedValue(LispDataType.Text, id.Handle.ToString()))

            Next id

            ' The whole buffer is assigned as a single LISP list to the named symbol.
            acDoc.SetLispSymbol(strSymbolName, myList)
            Return
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
            Return
        End Try

    End Sub

    'this funciton will convert a DrameVio supported vaiable type and return it as a lisp suitable object
    Public Shared Function BelvaTro_LispObjectToTypedValue(ByVal objValue As Object) As Object
        Try
            Dim objReturn As Object

            ' A null value raises an exception here that is not an AutoCAD runtime exception, so
            ' it propagates to the caller.
            Dim ctyValue As System.Type = objValue.GetType
            Dim booReturn As Boolean

            booReturn = ctyValue Is GetType(Boolean)
            If booReturn = True Then
                ' This prompt appears on every boolean conversion.
                clsBelvaTroMessaging.BelvaTro_Prompt("Boolean Start")
                If CBool(objValue) Then
                    objReturn = New TypedValue(LispDataType.T_atom)
                Else
                    objReturn = New TypedValue(LispDataType.Nil)
                End If

                Return objReturn
            End If

            booReturn = ctyValue Is GetType(String)
            If booReturn = True Then
                ' Strings are returned as plain String objects, not wrapped in a TypedValue like
                ' the other supported types.
                objReturn = CStr(objValue)

                Return objReturn
            End If

            booReturn = ctyValue Is GetType(Int32)
            If booReturn = True Then
                objReturn = New TypedValue(LispDataType.Int32, CInt(objValue))

                Return objReturn
            End If

            booReturn = ctyValue Is GetType(Double)
            If booReturn = True Then
                objReturn = New TypedValue(LispDataType.Double, CDbl(objValue))

                Return objReturn
            End If

            ' Unsupported types are reported and then fall through to return Nothing.
            clsBelvaTroMessaging.BelvaTro_Prompt("BelvaTro_LispObjectToTypedValue Unavailable Type '" & objValue.GetType.ToString & "'...")

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            clsBelvaTroMessaging.BelvaTro_Prompt("BelvaTro exeption: " & ex.Message)
        End Try
        Return Nothing

    End Function
#End Region
End Class ' clsBelvaTroLisp
