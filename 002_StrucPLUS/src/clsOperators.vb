''' <summary>
''' Holds a shared check of whether a value has usable data, returning False for Nothing, DBNull, an
''' empty string or an exception, and True otherwise.
''' </summary>
Public NotInheritable Class clsOperators
    '''<summary>Operators to clean up expressions and make reading code better...</summary>
    Public Shared Function DrameVioSupport_NotNothingNotEmpty(ByVal objTestObject As Object) As Boolean 'works...No clearTS...
        DrameVioSupport_NotNothingNotEmpty = False
        Try
            If (objTestObject Is Nothing) = False Then
                ' Any Integer counts as not empty, including zero.
                If objTestObject.GetType.Equals(GetType(Integer)) Then
                    DrameVioSupport_NotNothingNotEmpty = True
                ElseIf objTestObject.GetType.Equals(GetType(DBNull)) Then 'if ado recordset field value is null...
                    DrameVioSupport_NotNothingNotEmpty = False
                ElseIf objTestObject.GetType.Equals(GetType(String)) = True Then
                    ' Only an exactly empty string keeps the False default; whitespace such as " "
                    ' returns True.
                    If CStr(objTestObject) = "" Then Else DrameVioSupport_NotNothingNotEmpty = True
                Else : DrameVioSupport_NotNothingNotEmpty = True
                End If
            End If
        Catch ex As Exception
            ' After the exception is reported, the function returns the False set at the start.
            clsError.DrameVioSupport_Exception(ex, "", 0) : Exit Function
        End Try : End Function
End Class
