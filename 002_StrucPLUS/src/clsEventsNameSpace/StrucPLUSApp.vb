' These commands are always loaded with AutoCAD no matter what license is present

Imports Bricscad.ApplicationServices
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports Teigha.Runtime
Imports System.IO.Path
Imports System.Reflection.Assembly
Imports System.Windows.Forms

Namespace clsEventsNameSpace

Public Class StrucPLUSApp
    Implements Teigha.Runtime.IExtensionApplication
    ''' <summary>
    ''' The host calls this when it loads the assembly. It sets the globals first, then prints the
    ''' full assembly name, then attaches the quit handler below.
    ''' </summary>
    Public Sub Initialize() Implements Teigha.Runtime.IExtensionApplication.Initialize

        ' Any exception during start-up goes to the shared error handler instead of reaching the
        ' host. The steps after the one that failed are then skipped.
        Try
            ' Configure the global settings for this application
            Call glCompany.DorleRex_SetGlobals()

            Dim myAsm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Version
            Call clsBelvaTroMessaging.BelvaTro_Prompt("Loading " + myAsm.FullName)

            ' The handler is Shared, so attaching it needs no instance of the command class.
            AddHandler Bricscad.ApplicationServices.Application.BeginQuit, AddressOf StrucPLUSCommands.StrucPLUS_app_BeginQuit_dotNetEvent

            Dim acDoc As Document = Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument

        Catch ex As System.Exception
            clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

    End Sub

    ''' <summary>
    ''' This is left empty, so all exit-time work happens in the BeginQuit handler.
    ''' </summary>
    Public Sub Terminate() Implements Teigha.Runtime.IExtensionApplication.Terminate

    End Sub

End Class

    Public Class StrucPLUSCommands


        ''' <summary>
        ''' LISP can call this with no arguments. It shows the full assembly name and then always
        ''' returns True.
        ''' </summary>
        <Teigha.Runtime.LispFunction("StrucPLUS_dotNetLoaded_dotNet")>
        Public Function StrucPLUS_dotNetLoaded_dotNet() As Boolean

            Dim myAsm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Call clsBelvaTroMessaging.BelvaTro_MsgBox_Prompt(myAsm.FullName + " Loaded...")
            Return True

        End Function

        ''' <summary>
        ''' All quit-time licence handling is passed to the network licence class; sender and e are
        ''' not used.
        ''' </summary>
        Public Shared Sub StrucPLUS_app_BeginQuit_dotNetEvent(ByVal sender As Object, ByVal e As System.EventArgs)

            Call clsLicenseNetwork.DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp()

        End Sub

    End Class
End Namespace
