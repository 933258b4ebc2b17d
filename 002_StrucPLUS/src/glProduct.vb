' Holds the product's shared install and add-on folder paths, along with fixed name, version and
' caption constants. StrucPLUS_SetGlobals fills the path fields by appending fixed sub-folder
' names to glCompany.strPublicProduct_folderRoot. That root must therefore be set before the call,
' and the path fields hold Nothing until the call is made. The constants are fixed when the code
' is compiled and need no set-up.
Imports System
Imports System.Windows.Forms
Imports Bricscad.ApplicationServices
Imports Bricscad.EditorInput

Public NotInheritable Class glProduct

    ''' <summary>
    ''' Unlike the other path fields, StrucPLUS_SetGlobals does not assign this one.
    ''' </summary>
    Public Shared strPublicStrucPLUS_InstallPath As String
    Public Shared strPublicStrucPLUS_folderInstall As String

    Public Shared strPublicStrucPLUS_pathAddonSP3DSteel As String
    Public Shared strPublicStrucPLUS_pathAddonSP3DArch As String
    Public Shared strPublicStrucPLUS_pathAddonSPArch As String
    Public Shared strPublicStrucPLUS_pathAddonSPBonus As String
    Public Shared strPublicStrucPLUS_pathAddonSPLTFrame As String
    Public Shared strPublicStrucPLUS_pathAddonSPTransFloor As String
    Public Shared strPublicStrucPLUS_pathAddonSPUserBlocks As String
    Public Shared strPublicStrucPLUS_pathAddonSPUserBlocksSlides As String
    Public Shared strPublicStrucPLUS_pathAddonPreCASTPanelDetailer As String

    Public Shared strPublicStrucPLUS_folder_Protect As String

    ' ***************************************
    ' * Constants for Dialog boxes
    Public Const strPublicConstProductName As String = "StrucPLUS"
    Public Const strPublicConstProductMajorVersion As String = "21.1"
    Public Const strPublicConstProductSubVersion As String = ".0"
    ''' <summary>
    ''' Joined when the code is compiled: "21.1" &amp; ".0" gives "21.1.0", and the caption then
    ''' becomes the product name followed by "(tm) 21.1.0".
    ''' </summary>
    Public Const strPublicConstProductVersion As String = strPublicConstProductMajorVersion & strPublicConstProductSubVersion
    Public Const strPublicConstDialogCaption As String = strPublicConstProductName + "(tm) " + strPublicConstProductVersion
    Public Const strPublicConstProductPurchase As String = "http://www.vendor.example/products/brand.php?id=SP"

    ' ***************************************
    ' * Constants for license features
    Public Const bolPublicLicenseStanaloneTrialAvailable As Boolean = True

    ''' <summary>
    ''' Each path is a plain concatenation of the root and a sub-folder that starts with "\". No
    ''' folder is checked or created, and calling this again overwrites every field from the current
    ''' root.
    ''' </summary>
    Public Shared Sub StrucPLUS_SetGlobals()

        glProduct.strPublicStrucPLUS_folderInstall = glCompany.strPublicProduct_folderRoot + "\Install"

        glProduct.strPublicStrucPLUS_pathAddonSP3DSteel = glCompany.strPublicProduct_folderRoot + "\Add-ons\SP3DSteel"
        glProduct.strPublicStrucPLUS_pathAddonSP3DArch = glCompany.strPublicProduct_folderRoot + "\Add-ons\SP3DArch"

        glProduct.strPublicStrucPLUS_pathAddonSPArch = glCompany.strPublicProduct_folderRoot + "\Add-ons\SPArch"
        glProduct.strPublicStrucPLUS_pathAddonSPBonus = glCompany.strPublicProduct_folderRoot + "\Add-ons\SPBonus"
        glProduct.strPublicStrucPLUS_pathAddonSPLTFrame = glCompany.strPublicProduct_folderRoot + "\Add-ons\SPLTFrame"
        glProduct.strPublicStrucPLUS_pathAddonSPTransFloor = glCompany.strPublicProduct_folderRoot + "\Add-ons\SPTransFloor"
        glProduct.strPublicStrucPLUS_pathAddonSPUserBlocks = glCompany.strPublicProduct_folderRoot + "\Add-ons\SPUserBlocks"
        ' The slides folder sits inside the user-blocks add-on folder, so it moves with that
        ' folder if the root changes.
        glProduct.strPublicStrucPLUS_pathAddonSPUserBlocksSlides = glCompany.strPublicProduct_folderRoot + "\Add-ons\SPUserBlocks\Slides"
        glProduct.strPublicStrucPLUS_pathAddonPreCASTPanelDetailer = glCompany.strPublicProduct_folderRoot + "\Add-ons\Pre CAST Panel Detailer"

        ' The protect folder is built from the same root as the add-ons, not from the install
        ' folder.
        glProduct.strPublicStrucPLUS_folder_Protect = glCompany.strPublicProduct_folderRoot + "\_Protect"

    End Sub

End Class
