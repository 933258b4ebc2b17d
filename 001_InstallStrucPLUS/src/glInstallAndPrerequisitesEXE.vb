''' <summary>
''' Holds the shared installer settings, chiefly strPublicAddOnPathToOpen, the root from which the
''' support-path code builds its folder list, so
''' DrameVioSupport_InstallAndPrerequisites_SetGlobalsEXE must run before it. That routine sets the
''' company folder root to "\Install\" and takes the running assembly's folder minus its last eight
''' characters (that root's length less one), so a 30-character folder yields 22. The caption is set
''' only when the result is not Nothing, and exceptions go to clsError with position 0.
''' </summary>
Public NotInheritable Class glInstallAndPrerequisitesEXE
	Public Shared strPublicAddOnPathToOpen As String
	
	Public Shared strPublicAddOnCaption As String
	
	'*******************************************
	'* strPublicNewProfileName
	'*******************************************
	Public Shared strPublicNewProfileName As String
	
	'*******************************************
	'* bolPublicBelvaTro_ExpressInstall
	'*******************************************
	Public Shared bolPublicBelvaTro_ExpressInstall As String
	
	Public Shared Sub DrameVioSupport_InstallAndPrerequisites_SetGlobalsEXE()
		Try
			
			Dim strCurrentPath As String
			Dim bolAutoCAD_2010 As Boolean 
			Dim bolAutoCAD_2011 As Boolean
			Dim bolAutoCAD_2012 As Boolean
			glCompany.strPublicProduct_folderRoot = "\Install\"
			strPublicAddOnPathToOpen = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, "Software\CAD International\StrucPLUS", "CurFolder", Nothing)
			bolAutoCAD_2010 = False
			bolAutoCAD_2011 = False
			bolAutoCAD_2012 = True
			strCurrentPath = clsFileAndFolder.DrameVioSupport_GetPath(System.Reflection.Assembly.GetExecutingAssembly().Location)
			strPublicAddOnPathToOpen = Left(strCurrentPath, Len(strCurrentPath) - Len(glCompany.strPublicProduct_folderRoot) + 1)
			If strPublicAddOnPathToOpen = Nothing Then
				Exit Sub
			End If
			strPublicAddOnCaption = "Select Close and install any StrucPLUS Add-ons before configuring StrucPLUS"
		Catch ex as Exception
			clsError.DrameVioSupport_Exception(ex, "", 0)
		End Try
	End Sub
End Class
