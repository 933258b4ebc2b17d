Namespace Global.DorleRex.glCommon
    ''' <summary>
    ''' The company's globals, shared by the installer and the plug-ins.
    ''' </summary>
    Partial Public NotInheritable Class glCompany
        ''' <summary>
        ''' The product's root folder.
        ''' </summary>
        Public Shared strPublicProduct_folderRoot As String
        Public Shared datePublic_FunctionStartTime As Date
        ''' <summary>
        ''' The owner of the dialogs the product shows.
        ''' </summary>
        Public Shared hostFormPublic As System.Windows.Forms.IWin32Window
    End Class
End Namespace
