Option Explicit On
Option Strict On
Option Infer Off
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Security
Imports DorleRex.glCommon

Namespace clsEventsNameSpace
    ''' <summary>
    ''' AutoCAD loads this class as the extension application, calls Initialize once when the
    ''' assembly loads, and calls Terminate on unload, which does nothing here.
    ''' </summary>
    Public Class StrucPLUSApp
        Implements IExtensionApplication
        Public Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize
            ' Any exception during setup goes to clsError instead of escaping into AutoCAD, and
            ' every step after the failing one is skipped.
            Try
                ' Runs first because the folder and path values listed below are read from
                ' glCompany and glProduct.
                glCompany.DorleRex_SetGlobals()

                Dim strFullName As String = System.Reflection.Assembly.GetExecutingAssembly().FullName
                clsBelvaTroMessaging.BelvaTro_Prompt("Loading " & strFullName)

                'Add eventHandler for QuitEvent
                AddHandler Application.BeginQuit, AddressOf StrucPLUS.clsEventsNameSpace.StrucPLUSCommands.StrucPLUS_app_BeginQuit_dotNetEvent

                ' Taken before the DocumentCreated handler is added, and it is Nothing when no
                ' drawing is open at load time.
                Dim myDocument As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument

                Dim listStr As New List(Of String) From {glCompany.strPublicProduct_folderRoot,
                    glProduct.strPublicStrucPLUS_folderInstall, glProduct.strPublicStrucPLUS_pathAddonSP3DSteel, glProduct.strPublicStrucPLUS_pathAddonSP3DArch,
                    glProduct.strPublicStrucPLUS_pathAddonSPArch, glProduct.strPublicStrucPLUS_pathAddonSPBonus, glProduct.strPublicStrucPLUS_pathAddonSPLTFrame,
                    glProduct.strPublicStrucPLUS_pathAddonSPTransFloor, glProduct.strPublicStrucPLUS_pathAddonSPUserBlocks, glProduct.strPublicStrucPLUS_pathAddonPreCASTPanelDetailer}
                ' Adds the product root, install folder and each add-on path in one call, so a new
                ' add-on folder has to be added to this list.
                clsBelvaTroTrustedPaths.BelvaTro_AddPathToTrustedPaths(listStr)

                'Add DocumentCreated Custom Events
                AddHandler Application.DocumentManager.DocumentCreated, AddressOf clsStrucPLUSLoadFromDLL.StrucPLUS_Event_Application_DocumentCreated
                ' DocumentCreated only fires for drawings opened later, so the drawing already
                ' active at load gets the same loading directly.
                If myDocument IsNot Nothing Then clsStrucPLUSLoadFromDLL.StrucPLUS_LoadFromDLL(myDocument)
            Catch ex As System.Exception
                clsError.DrameVioSupport_Exception(ex, "", 0)
            End Try
        End Sub

        Public Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate
        End Sub

    End Class

    ''' <summary>
    ''' Holds the LISP entry point and the quit handler that Initialize wires up.
    ''' </summary>
    Public Class StrucPLUSCommands

        ''' <summary>
        ''' Lets LISP code check that this assembly is loaded: it shows the assembly's full name and
        ''' always returns True.
        ''' </summary>
        <LispFunction("StrucPLUS_dotNetLoaded_dotNet")>
        Public Function StrucPLUS_dotNetLoaded_dotNet() As Boolean
            Dim strFullName As String = System.Reflection.Assembly.GetExecutingAssembly().FullName()
            clsBelvaTroMessaging.BelvaTro_MsgBox_Prompt(strFullName & " Loaded...")
            Return True
        End Function

        ''' <summary>
        ''' Shared so Initialize can attach it with AddressOf without an instance, and it runs when
        ''' AutoCAD begins quitting.
        ''' </summary>
        Public Shared Sub StrucPLUS_app_BeginQuit_dotNetEvent(sender As Object, e As EventArgs)
            'Remove Network License File
            clsLicenseNetwork.DrameVioSupport_License_NetworkRemoveLicenseFileIfLastApp()
        End Sub

    End Class
End Namespace
