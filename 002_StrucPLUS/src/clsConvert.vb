Public NotInheritable Class clsConvert
    ''' <summary>
    ''' Today's date in the tokens given, such as "DD.MM.YYYY", "YYYY-MM-DD", "DD", "MM" or "MMM".
    ''' </summary>
    Public Shared Function DrameVioSupport_current_date(ByVal strFormat As String) As String
        Return Format(Today, strFormat.Replace("Y", "y").Replace("D", "d"))
    End Function

    Public Shared Function DrameVioSupport_current_time() As String
        Return Format(Now, "HH:mm:ss")
    End Function

    ''' <summary>
    ''' The time now with no characters a file name cannot hold.
    ''' </summary>
    Public Shared Function DrameVioSupport_CurrentTimeFileFormat() As String
        Return Format(Now, "HH.mm.ss")
    End Function
End Class
