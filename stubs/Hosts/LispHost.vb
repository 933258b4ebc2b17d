' Part of the plain stand-ins for the CAD hosts (BricsCAD, AutoCAD): not those programs. This file is
' compiled into both stand-ins; each project's root namespace (Teigha, Autodesk.AutoCAD) places its
' Runtime and DatabaseServices types.
' It does the host's part for the plug-in and no more: opens a drawing, loads the plug-in, calls
' Initialize, evaluates LISP inputs such as (DorleRex_dotNet "SPBEAM") by calling the matching
' LispFunction, prints the results as LISP would, and at the end raises BeginQuit and calls Terminate.

Namespace Runtime
    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class LispFunctionAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public Sub New(ByVal globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    Public Class Exception
        Inherits System.Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public NotInheritable Class SystemObjects
        Public Shared ReadOnly Property DynamicLinker As New DynamicLinker
    End Class

    Public NotInheritable Class DynamicLinker
        ''' <summary>The stand-in loads no native module: it says so on the command line.</summary>
        Public Function LoadModule(ByVal fileName As String, ByVal printErrors As Boolean, ByVal workingFolder As Boolean) As Boolean
            Console.WriteLine("[module not loaded by the stand-in] " & fileName)
            Return False
        End Function
    End Class
End Namespace

Namespace DatabaseServices
    ''' <summary>
    ''' Only Text, ObjectId and SelectionSet carry AutoCAD's numbers (5005 to 5007); None, Double,
    ''' Int16, Int32, Nil and T_atom have other values, and members such as ListBegin are absent, so
    ''' these codes agree only within the stub.
    ''' </summary>
    Public Enum LispDataType
        None
        [Double]
        Int16
        Int32
        Text = 5005
        ObjectId
        SelectionSet
        Nil
        T_atom
    End Enum

    ''' <summary>
    ''' Handle is a Long here; in the libraries it is a Handle structure.
    ''' </summary>
    Public Structure ObjectId
        Public ReadOnly Property Handle As Long
    End Structure

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Integer
        Public ReadOnly Property Value As Object
        Public Sub New(ByVal typeCode As Integer, Optional ByVal value As Object = Nothing)
            Me.TypeCode = typeCode
            Me.Value = value
        End Sub
    End Structure

    Public Class ResultBuffer
        Implements IEnumerable, IDisposable
        Private ReadOnly lstValues As New List(Of TypedValue)
        Public Sub Add(ByVal value As TypedValue)
            lstValues.Add(value)
        End Sub
        Public Function AsArray() As TypedValue()
            Return lstValues.ToArray()
        End Function
        Public Function GetEnumerator() As ResultBufferEnumerator
            Return New ResultBufferEnumerator(lstValues)
        End Function
        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
        ''' <summary>The stand-in's values are managed: nothing to free.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ResultBufferEnumerator
        Implements IEnumerator
        Private ReadOnly lstValues As List(Of TypedValue)
        Private intIndex As Integer = -1
        Friend Sub New(ByVal values As List(Of TypedValue))
            lstValues = values
        End Sub
        Public ReadOnly Property Current As TypedValue
            Get
                Return lstValues(intIndex)
            End Get
        End Property
        Private ReadOnly Property CurrentUntyped As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            intIndex += 1
            Return intIndex < lstValues.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            intIndex = -1
        End Sub
    End Class
End Namespace

''' <summary>The host program: see the top of this file.</summary>
Partial Friend NotInheritable Class LispHost
    Private Shared objTypes As Type()

    Public Shared Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.WriteLine(HostName & " stand-in started.")
            Return 0
        End If
        If Register(args(0)) Then
            Return 0
        End If
        OpenDrawing()
        Dim objAssembly As Assembly = Assembly.LoadFrom(args(0))
        objTypes = objAssembly.GetTypes()
        Dim lstApps As New List(Of Runtime.IExtensionApplication)
        For Each objType As Type In objTypes
            If GetType(Runtime.IExtensionApplication).IsAssignableFrom(objType) AndAlso objType.IsClass Then
                lstApps.Add(CType(Activator.CreateInstance(objType), Runtime.IExtensionApplication))
            End If
        Next
        For Each objApp As Runtime.IExtensionApplication In lstApps
            objApp.Initialize()
        Next
        Console.WriteLine()
        For Each strInput As String In args.Skip(1)
            Console.WriteLine("Command: " & strInput)
            If Not HostInput(strInput) Then
                Dim strResult As String = Evaluate(strInput)
                Console.WriteLine()
                Console.WriteLine(strResult)
            End If
        Next
        Quit()
        For Each objApp As Runtime.IExtensionApplication In lstApps
            objApp.Terminate()
        Next
        Return 0
    End Function

    ''' <summary>Calls the LispFunction that the input names, as the CAD program's LISP would.</summary>
    Friend Shared Function Evaluate(ByVal strInput As String) As String
        Dim lstTokens As List(Of Object) = Parse(strInput)
        If lstTokens.Count = 0 Then
            Return "; error: bad input: " & strInput
        End If
        Dim strName As String = CStr(lstTokens(0))
        For Each objType As Type In objTypes
            For Each objMethod As MethodInfo In objType.GetMethods()
                Dim objAttribute As Runtime.LispFunctionAttribute = objMethod.GetCustomAttribute(Of Runtime.LispFunctionAttribute)()
                If objAttribute IsNot Nothing AndAlso objAttribute.GlobalName.Equals(strName, StringComparison.OrdinalIgnoreCase) Then
                    Dim objArguments As New DatabaseServices.ResultBuffer
                    For Each objToken As Object In lstTokens.Skip(1)
                        objArguments.Add(ToTypedValue(objToken))
                    Next
                    ' This stub makes a fresh object of the class for every call, where AutoCAD
                    ' keeps one per drawing, so an instance field does not carry over from one
                    ' call to the next.
                    Dim objTarget As Object = If(objMethod.IsStatic, Nothing, Activator.CreateInstance(objType))
                    Dim objParameters As Object() = If(objMethod.GetParameters().Length = 0, Nothing, New Object() {objArguments})
                    Try
                        Return ToLisp(objMethod.Invoke(objTarget, objParameters))
                    Catch ex As TargetInvocationException
                        Return "; error: " & ex.InnerException.Message
                    End Try
                End If
            Next
        Next
        Return "; error: no function definition: " & strName.ToUpper()
    End Function

    ''' <summary>Reads "(NAME arg ...)": strings in quotes, numbers, T and nil.</summary>
    Private Shared Function Parse(ByVal strInput As String) As List(Of Object)
        Dim lstTokens As New List(Of Object)
        ' Every leading "(" and trailing ")" is stripped and nesting is not read, so "(foo (bar))"
        ' gives the tokens "foo" and "(bar", unlike LISP, which reads an inner list.
        Dim strText As String = strInput.Trim().TrimStart("("c).TrimEnd(")"c)
        Dim i As Integer = 0
        While i < strText.Length
            If Char.IsWhiteSpace(strText(i)) Then
                i += 1
            ElseIf strText(i) = """"c Then
                Dim objString As New Text.StringBuilder
                i += 1
                While i < strText.Length AndAlso strText(i) <> """"c
                    If strText(i) = "\"c AndAlso i + 1 < strText.Length Then i += 1
                    objString.Append(strText(i))
                    i += 1
                End While
                lstTokens.Add(New LispString(objString.ToString()))
                i += 1
            Else
                Dim intStart As Integer = i
                While i < strText.Length AndAlso Not Char.IsWhiteSpace(strText(i))
                    i += 1
                End While
                lstTokens.Add(strText.Substring(intStart, i - intStart))
            End If
        End While
        Return lstTokens
    End Function

    Private Class LispString
        Public ReadOnly Text As String
        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Private Shared Function ToTypedValue(ByVal objToken As Object) As DatabaseServices.TypedValue
        If TypeOf objToken Is LispString Then
            Return New DatabaseServices.TypedValue(CInt(LispDataType.Text), CType(objToken, LispString).Text)
        End If
        Dim strAtom As String = CStr(objToken)
        Dim intValue As Integer
        Dim dblValue As Double
        If Integer.TryParse(strAtom, NumberStyles.Integer, CultureInfo.InvariantCulture, intValue) Then
            Return New DatabaseServices.TypedValue(CInt(LispDataType.Int32), intValue)
        ElseIf Double.TryParse(strAtom, NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then
            Return New DatabaseServices.TypedValue(CInt(LispDataType.Double), dblValue)
        ElseIf strAtom.Equals("nil", StringComparison.OrdinalIgnoreCase) Then
            Return New DatabaseServices.TypedValue(CInt(LispDataType.Nil))
        End If
        ' Any other atom, a symbol name included, is passed as T; LISP would pass the symbol's
        ' value, nil when it is unset.
        Return New DatabaseServices.TypedValue(CInt(LispDataType.T_atom))
    End Function

    ''' <summary>A value as LISP prints it: T, nil, "text", numbers and lists.</summary>
    Friend Shared Function ToLisp(ByVal objValue As Object) As String
        If objValue Is Nothing Then Return "nil"
        If TypeOf objValue Is Boolean Then Return If(CBool(objValue), "T", "nil")
        If TypeOf objValue Is String Then Return """" & CStr(objValue).Replace("\", "\\").Replace("""", "\""") & """"
        If TypeOf objValue Is DatabaseServices.TypedValue Then
            Dim objTypedValue As DatabaseServices.TypedValue = CType(objValue, DatabaseServices.TypedValue)
            If objTypedValue.TypeCode = CInt(LispDataType.T_atom) Then Return "T"
            If objTypedValue.TypeCode = CInt(LispDataType.Nil) Then Return "nil"
            Return ToLisp(objTypedValue.Value)
        End If
        If TypeOf objValue Is DatabaseServices.ResultBuffer Then
            Dim lstItems As New List(Of String)
            For Each objItem As DatabaseServices.TypedValue In CType(objValue, DatabaseServices.ResultBuffer).AsArray()
                lstItems.Add(ToLisp(objItem))
            Next
            Return If(lstItems.Count = 1, lstItems(0), "(" & String.Join(" ", lstItems) & ")")
        End If
        If TypeOf objValue Is IFormattable Then Return CType(objValue, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return objValue.ToString()
    End Function
End Class
