Public NotInheritable Class clsArray
    ''' <summary>
    ''' True when strValue is one of the items of strArray.
    ''' </summary>
    Public Shared Function DrameVioSupport_InArray(ByVal strValue As String, ByVal strArray() As String) As Boolean
        Return strArray IsNot Nothing AndAlso Array.IndexOf(strArray, strValue) >= 0
    End Function
End Class
