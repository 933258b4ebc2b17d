' When a document is created, the handler passes it to a loader that prompts with the assembly's
' path and name, defines three Lisp symbols in that document from global company and product
' settings, and then loads SP2000.lsp from the product root folder. Debug positions record how far
' it got, for error reports.
Option Compare Text

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime
Imports System.Reflection

Imports Autodesk.AutoCAD.ApplicationServices.Document
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices

NotInheritable Public Class clsStrucPLUSLoadFromDLL

    Public Shared Sub StrucPLUS_LoadFromDLL(acDoc As Autodesk.AutoCAD.ApplicationServices.Document)
        Try
            Dim thisAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim strPathAssembly As String = thisAssembly.Location
            Dim strFile As String = clsFileAndFolder.DrameVioSupport_GetFile(strPathAssembly)
            ' Strips the file name from the assembly's full name for the prompt text.
            Dim strMsg1 As String = Replace(thisAssembly.FullName, strFile, "")
            clsBelvaTroMessaging.BelvaTro_Prompt(strPathAssembly & ". " & strMsg1 & ". " & "Event DocumentActivated...")

            ' Position 3 marks that the prompt is done and Lisp setup has begun, and it is the
            ' value reported if an exception is caught below.
            clsError.intDebugPosition = 3
            ' The three symbols are sent before SP2000.lsp is loaded, so they are issued ahead of
            ' the load.
            Call clsBelvaTroLisp.BelvaTro_SetLispSymbolViaSendStringToExecute(acDoc, "StrucPLUS_Install_Path", glCompany.strPublicProduct_folderRoot)
            Call clsBelvaTroLisp.BelvaTro_SetLispSymbolViaSendStringToExecute(acDoc, "strPublicStrucPLUS_CurVer", glProduct.strPublicConstProductMajorVersion)
            Call clsBelvaTroLisp.BelvaTro_SetLispSymbolViaSendStringToExecute(acDoc, "strPublicStrucPLUS_ProductVersion", glProduct.strPublicConstProductVersion)
            Call clsBelvaTroLoad.BelvaTroLoadLisp(acDoc, "SP2000.lsp", glCompany.strPublicProduct_folderRoot)

            clsError.intDebugPosition = 4
        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            Call clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try
    End Sub

    Public Shared Sub StrucPLUS_Event_Application_DocumentCreated(senderObj As Object, docColDocActEvtArgs As Autodesk.AutoCAD.ApplicationServices.DocumentCollectionEventArgs)
        Try
            Dim acDoc As Autodesk.AutoCAD.ApplicationServices.Document = docColDocActEvtArgs.Document

            ' A missing document is skipped without a message.
            If Not acDoc Is Nothing Then
                Call StrucPLUS_LoadFromDLL(acDoc)
            End If

        Catch myException As Autodesk.AutoCAD.Runtime.Exception
            ' Reports position 0 rather than the shared debug position.
            Call clsError.DrameVioSupport_Exception(myException, "", 0)
        End Try
    End Sub

End Class
