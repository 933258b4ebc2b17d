''' <summary>
''' Reports whether a value counts as present: Nothing and DBNull give False, and a String gives
''' True only when non-empty. An Int32 or any other type gives True, so 0 counts as present.
''' Exceptions go to clsError and yield False.
''' </summary>
Public NotInheritable Class clsOperators


    Public Shared Function DrameVioSupport_NotNothingNotEmpty(ByVal objTestObject As Object) As Boolean
        Dim bolReturn As Boolean = False
        Try
            If objTestObject IsNot Nothing Then
                If objTestObject.GetType.Equals(GetType(System.Int32)) Then
                    bolReturn = True
                ElseIf objTestObject.GetType.Equals(GetType(System.DBNull)) Then
                    bolReturn = False
                ElseIf objTestObject.GetType.Equals(GetType(System.String)) Then
                    If CStr(objTestObject) <> "" Then
                        bolReturn = True
                    End If
                Else
                    bolReturn = True
                End If
            End If
        Catch exception As Exception
            clsError.DrameVioSupport_Exception(exception)
        End Try
        Return bolReturn
    End Function
End Class
