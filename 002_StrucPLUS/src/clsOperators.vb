Public NotInheritable Class clsOperators
    '''<summary>Operators to clean up expressions and make reading code better...</summary>
    Public Shared Function RockCADSupport_NotNothingNotEmpty(ByVal objTestObject As Object) As Boolean 'works...No clearTS...
        RockCADSupport_NotNothingNotEmpty = False
        Try
            If (objTestObject Is Nothing) = False Then
                If objTestObject.GetType.Equals(GetType(Integer)) Then
                    RockCADSupport_NotNothingNotEmpty = True
                ElseIf objTestObject.GetType.Equals(GetType(DBNull)) Then 'if ado recordset field value is null...
                    RockCADSupport_NotNothingNotEmpty = False
                ElseIf objTestObject.GetType.Equals(GetType(String)) = True Then
                    If CStr(objTestObject) = "" Then Else RockCADSupport_NotNothingNotEmpty = True
                Else : RockCADSupport_NotNothingNotEmpty = True
                End If
            End If
        Catch ex As Exception
            clsError.RockCADSupport_Exception(ex, "", 0) : Exit Function
        End Try : End Function
End Class
