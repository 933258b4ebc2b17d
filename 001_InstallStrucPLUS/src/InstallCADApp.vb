''' <summary>
''' Configures BricsCAD version 21 for the add-ons. Main first fills the shared globals, including
''' the add-on root that the support-path step later reads, then collects programs from the Windows
''' uninstall list and passes each entry of PublicListOfCompatableProgram to
''' DrameVioSupport_AddSupportPaths_Bricscad. That routine skips entries whose DisplayVersion lacks
''' "21." and picks the V21x64 or V21 Profiles key by whether DisplayName contains "X64" in any
''' case. It then reads CurProfile, falling back to "Default" when empty, updates that profile's
''' Config\SRCHPATH value, and launches exeFile.
''' </summary>
Public NotInheritable Class InstallCADApp
	<STAThread>
	Public Shared Sub Main()
		glInstallAndPrerequisitesEXE.DrameVioSupport_InstallAndPrerequisites_SetGlobalsEXE()
		glProduct.SetGlobals_StrucPLUS()
		
		clsInstallAndPrerequisites.DrameVioSupport_ListInstalledApps_WindowsUninstall()
		For Each objWindowsInstalledProgram As clsWindowsInstalledProgram In clsInstallAndPrerequisites.PublicListOfCompatableProgram
			DrameVioSupport_AddSupportPaths_Bricscad(objWindowsInstalledProgram)
		Next objWindowsInstalledProgram
	End Sub
	
	Public Shared Sub DrameVioSupport_AddSupportPaths_Bricscad(objWindowsInstalledProgram As clsWindowsInstalledProgram)
		Try
			If objWindowsInstalledProgram.DisplayVersion.Contains("21.") = False Then
				Exit Sub
			End If
			Dim strRegistryKey As String = ""
			If objWindowsInstalledProgram.DisplayName.ToUpper.Contains("x64".ToUpper) Then
				strRegistryKey = "SOFTWARE\Bricsys\BricsCAD\V21x64\en_US\Profiles"
			Else
				strRegistryKey = "SOFTWARE\Bricsys\BricsCAD\V21\en_US\Profiles"
			End If
			Dim strProfile As String = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, strRegistryKey, "CurProfile", Nothing)
			If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strProfile) Then
				strProfile = "Default"
			End If

			clsMessaging.DrameVioSupport_MsgBox("Configuring Bricscad Version: " & objWindowsInstalledProgram.DisplayVersion & vbCr & "Profile: " & strProfile)
			clsBelvaTroSupportPaths.DrameVioSupport_addSupportPaths(strRegistryKey & "\" & strProfile, "Config", "SRCHPATH", objWindowsInstalledProgram)
			
			Shell(objWindowsInstalledProgram.exeFile, AppWinStyle.NormalFocus)

		Catch ex as Exception
			clsError.DrameVioSupport_Exception(ex, "", 0)
		End Try
	End Sub
	
End Class
