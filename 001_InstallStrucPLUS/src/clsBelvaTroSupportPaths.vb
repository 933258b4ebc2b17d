''' <summary>
''' Adds the product's folders to a semicolon-separated search-path value at the current user's
''' registry key keyp\kyp2, value keyn. The candidates are the add-on root, then its Windows
''' subfolder only when DisplayName contains BRICSCAD in any case, then nine Add-ons subfolders. If
''' the value is empty or absent, nothing is written, and a message lists the existing candidates to
''' add by hand. Otherwise each existing candidate that InArray does not find among the upper-cased
''' entries is prepended, so later candidates land first: with C:\A and existing folders X then Y,
''' the result is Y;X;C:\A. Doubled semicolons are collapsed, and the value is shown, then written.
''' </summary>
Public NotInheritable Class clsBelvaTroSupportPaths
	Public Shared Sub DrameVioSupport_addSupportPaths(addSupportPaths_keyp As String, addSupportPaths_kyp2 As String, addSupportPaths_keyn As String, SelectedInstallApp As clsWindowsInstalledProgram)
		Try
			Dim lstPaths As List(Of String)
			Dim lstPathsEnd As List(Of String)
			Dim strCurrentPath As String
			Dim strNewPath As String
			Dim strMsg As String
			Dim bolAutoCAD_2000_To_2010 As Boolean 
			Dim bolAutoCAD_2011 As Boolean
			Dim bolAutoCAD_2012 As Boolean
			Dim bolAutoCAD_2016 As Boolean
			Dim bolAutoCAD_2017 As Boolean
			Dim bolBricscad As Boolean
			clsError.intDebugPosition = 1
			lstPaths = New List(Of String)
			lstPathsEnd = New List(Of String)
			clsError.intDebugPosition = 2
			
			Dim bolPathAdded As Boolean
			bolPathAdded = False
			
			clsError.intDebugPosition = 4
			
			Dim bolAdded As Boolean
			bolAdded = True
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen)
			If SelectedInstallApp.DisplayName.ToUpper.Contains("BRICSCAD".ToUpper) Then
				lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Windows")
			End If
			clsError.intDebugPosition = 5
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SP3DSteel")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SP3DArch")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SPBonus")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SPLTFrame")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\Pre CAST Panel Detailer")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SPArch")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SPTransFloor")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SPUserBlocks")
			lstPaths.Add(glInstallAndPrerequisitesEXE.strPublicAddOnPathToOpen & "\Add-ons\SPUserBlocks\Slides")
			clsError.intDebugPosition = 6
			strCurrentPath = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, addSupportPaths_keyp & "\" & addSupportPaths_kyp2, addSupportPaths_keyn, Nothing)
			If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strCurrentPath) Then
				'Not all versions of windows set this default value, allow the user to set it manually if needed.
				strMsg = "Unable to locate registry value to add support paths. Please manually add the following folders to the support path list:" & Microsoft.VisualBasic.vbCr
				Dim lstPath2 As New List(Of String)
				lstPath2.AddRange(lstPathsEnd)
				lstPath2.AddRange(lstPaths)
				For Each strPath As String In lstPath2
					If clsFileAndFolder.DrameVioSupport_FolderExists(strPath, False, "") Then
						strMsg = strMsg & Microsoft.VisualBasic.vbCr & strPath
					End If
				Next
				clsMessaging.DrameVioSupport_MsgBox(strMsg)
			Else
				clsError.intDebugPosition = 7
				strNewPath = strCurrentPath
				Dim strSplit() As String = Nothing
				strSplit = Strings.Split(strCurrentPath.ToUpper, ";")
				clsError.intDebugPosition = 8
				For Each strPath As String In lstPaths
					If clsFileAndFolder.DrameVioSupport_FolderExists(strPath, False, "") Then
						If (Not clsArray.DrameVioSupport_InArray(strPath.ToUpper, strSplit)) Then
							strNewPath = strPath & ";" & strNewPath
						End If
					Else
					End If
					
				Next
				clsError.intDebugPosition = 9
				For Each strPath As String In lstPathsEnd
					
					If clsFileAndFolder.DrameVioSupport_FolderExists(strPath, False, "") Then
						If (Not clsArray.DrameVioSupport_InArray(strPath.ToUpper, strSplit)) Then
							strNewPath = strNewPath & ";" & strPath
						End If
					Else
						
					End If
				Next
				clsError.intDebugPosition = 10
				strNewPath = Replace(strNewPath, ";;", ";")
				
				clsMessaging.DrameVioSupport_MsgBox("Setting registry value: " & Microsoft.VisualBasic.vbCr & addSupportPaths_keyp & "\" & addSupportPaths_kyp2 & "\" & addSupportPaths_keyn & vbCr & vbCr & " to:" & vbCrLf & vbCrLf & strNewPath)

				clsRegistry.DrameVioSupport_RegistrySetStringValue(Microsoft.Win32.Registry.CurrentUser, addSupportPaths_keyp & "\" & addSupportPaths_kyp2, addSupportPaths_keyn, strNewPath)
			End if
			
		Catch ex as Exception
			clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
		End Try
	End Sub
End Class
