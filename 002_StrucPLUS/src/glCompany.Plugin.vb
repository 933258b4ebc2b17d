Namespace Global.DorleRex.glCommon
    ''' <summary>
    ''' The plug-ins' part of glCompany; the installer does not compile it.
    ''' </summary>
    Partial Public NotInheritable Class glCompany
        ''' <summary>
        ''' Finds the product root once (the folder that holds SP2000.lsp) and sets the product's
        ''' globals from it.
        ''' </summary>
        Public Shared Sub DorleRex_SetGlobals()
            Global.StrucPLUS.clsProcess.DrameVioSupport_SetProductFolderRootFromExecutingAssembly("SP2000.lsp")
            Global.StrucPLUS.glProduct.StrucPLUS_SetGlobals()
        End Sub
    End Class
End Namespace
