Imports Autodesk.AutoCAD.ApplicationServices.Document
Imports Autodesk.AutoCAD.EditorInput

''' <summary>
''' Groups the product's fixed identity constants with shared folder paths that code elsewhere in
''' the program reads through the class name, since every member is Shared and no instance state
''' exists.
''' </summary>
NotInheritable Public Class glProduct

    Public Shared strPublicStrucPLUS_InstallPath As String
    ''' <summary>
    ''' Stays Nothing until StrucPLUS_SetGlobals runs, so reading it earlier yields no path.
    ''' </summary>
    Public Shared strPublicStrucPLUS_folderInstall As String
    ''' <summary>
    ''' Add-on paths are the root plus Add-ons plus a folder name, with no trailing separator, so
    ''' callers add a backslash before appending a file name.
    ''' </summary>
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

    Public Const strPublicConstProductName As String = "StrucPLUS"
    ''' <summary>
    ''' Being Const, these strings are compiled into each caller, so code built against an older
    ''' value keeps it until rebuilt.
    ''' </summary>
    Public Const strPublicConstProductMajorVersion As String = "21.1"
    Public Const strPublicConstProductSubVersion As String = ".0"
    ''' <summary>
    ''' Joins major and sub strings directly: "21.1" and ".0" give "21.1.0", so the sub version must
    ''' carry its own leading dot or the parts run together.
    ''' </summary>
    Public Const strPublicConstProductVersion As String = strPublicConstProductMajorVersion & strPublicConstProductSubVersion
    ''' <summary>
    ''' Evaluates to "StrucPLUS(tm) 21.1.0".
    ''' </summary>
    Public Const strPublicConstDialogCaption As String = strPublicConstProductName & "(tm) " & strPublicConstProductVersion
    Public Const strPublicConstProductPurchase As String = "http://www.vendor.example/store/brand.php?id=SP"
    Public Const bolPublicLicenseStanaloneTrialAvailable As Boolean = True

    ''' <summary>
    ''' Derives every folder below from glCompany.strPublicProduct_folderRoot, so that value must be
    ''' set first; calling this again recomputes them all. A root of C:\Product gives
    ''' C:\Product\Install and C:\Product\Add-ons\SPBonus.
    ''' </summary>
    Public Shared Sub StrucPLUS_SetGlobals()
        ' A root ending in a backslash produces a doubled separator, such as C:\Product\\Install.
        strPublicStrucPLUS_folderInstall = glCompany.strPublicProduct_folderRoot & "\Install"
        strPublicStrucPLUS_pathAddonSP3DSteel = glCompany.strPublicProduct_folderRoot & "\Add-ons\SP3DSteel"
        strPublicStrucPLUS_pathAddonSP3DArch = glCompany.strPublicProduct_folderRoot & "\Add-ons\SP3DArch"
        strPublicStrucPLUS_pathAddonSPArch = glCompany.strPublicProduct_folderRoot & "\Add-ons\SPArch"
        strPublicStrucPLUS_pathAddonSPBonus = glCompany.strPublicProduct_folderRoot & "\Add-ons\SPBonus"
        strPublicStrucPLUS_pathAddonSPLTFrame = glCompany.strPublicProduct_folderRoot & "\Add-ons\SPLTFrame"
        strPublicStrucPLUS_pathAddonSPTransFloor = glCompany.strPublicProduct_folderRoot & "\Add-ons\SPTransFloor"
        strPublicStrucPLUS_pathAddonSPUserBlocks = glCompany.strPublicProduct_folderRoot & "\Add-ons\SPUserBlocks"
        ' Slides sits inside the SPUserBlocks folder rather than directly under Add-ons.
        strPublicStrucPLUS_pathAddonSPUserBlocksSlides = glCompany.strPublicProduct_folderRoot & "\Add-ons\SPUserBlocks\Slides"
        ' This folder name contains spaces, so any use in a command line or script needs quoting.
        strPublicStrucPLUS_pathAddonPreCASTPanelDetailer = glCompany.strPublicProduct_folderRoot & "\Add-ons\Pre CAST Panel Detailer"
        ' Protect lies directly under the root, beside Install, not under Add-ons.
        strPublicStrucPLUS_folder_Protect = glCompany.strPublicProduct_folderRoot & "\_Protect"

    End Sub

End Class
