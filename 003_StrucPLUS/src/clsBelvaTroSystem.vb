' Thin wrappers over the application's system-variable and version APIs that report failures to
' clsError instead of throwing. A read returns Nothing when the variable cannot be fetched, and a
' write returns without signalling failure. The version is returned as a Double built from the
' major and minor numbers.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsSystem


Public Class clsBelvaTroSystem

    REM § Class clsBelvaTroSystem

    ' 
    '§ Retrieve or write system variables
    ' 
    Public Shared Function BelvaTro_GetSystemVariable(strVariableName As String) As Object
        Try
            Return Core.Application.GetSystemVariable(strVariableName)
        Catch ex As System.Exception
            ' A failed read is logged with the variable name as context, unless the name itself is
            ' Nothing, and then falls through to return Nothing.
            If Not IsNothing(strVariableName) Then clsError.DrameVioSupport_Exception(ex, strVariableName, 0)
        End Try
        Return Nothing
    End Function

    Public Shared Sub BelvaTro_SetSystemVariable(strVariableName As String, objValue As Object)
        Try
            Core.Application.SetSystemVariable(strVariableName, objValue)
        Catch ex As System.Exception
            ' The value is turned into text only when both the name and the value pass the
            ' not-empty check, so the log context reads like ORTHOMODE|1.
            If clsOperators.DrameVioSupport_NotNothingNotEmpty(strVariableName) And clsOperators.DrameVioSupport_NotNothingNotEmpty(objValue) Then
                clsError.DrameVioSupport_Exception(ex, strVariableName & "|" & objValue.ToString, 0)
            Else
                clsError.DrameVioSupport_Exception(ex, "", 0)
            End If

        End Try
    End Sub

    Public Shared Function BelvaTro_PlatformVersion() As Double
        Try
            ' Major and minor joined as text then parsed with Val, which reads the dot in any locale,
            ' e.g. 24 and 1 give 24.1. After an exception the function returns 0.
            Dim strPlatformVersion As String = Core.Application.Version.Major.ToString & "." & Core.Application.Version.Minor.ToString
            Return Val(strPlatformVersion)
        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try
    End Function

End Class
