' Finds which programs in the Windows uninstall list satisfy the product's prerequisite list, and
' helps place and configure the StrucPLUS plug-in bundle for AutoCAD. The listing routine refills
' the shared exclusion patterns and reads the installed programs from the registry. It passes each
' program, with the prerequisites held on glProduct, to the test routine, which appends matches to
' the shared compatible list. The test routine relies on the patterns being filled first; called
' alone with an empty pattern list, it excludes nothing. The remaining routines find a registry
' key or profile, rewrite the bundle's package contents file and create the bundle folder,
' reporting failures through clsError with clsError.intDebugPosition showing how far a routine
' got.
Option Strict Off
Option Explicit On
Public NotInheritable Class clsInstallAndPrerequisites
    ''' <summary>
    ''' Wildcard patterns for the VB Like operator; a program whose display name matches any one of
    ''' them is never added to the compatible list.
    ''' </summary>
    Public Shared PublicListOfNotInstalledProgramFilters As New System.Collections.Generic.List(Of String)
    ''' <summary>
    ''' Accumulates across calls because it is never cleared here; only the Contains check in the
    ''' test routine keeps an entry from being added twice.
    ''' </summary>
    Public Shared PublicListOfCompatableProgram As New System.Collections.Generic.List(Of clsWindowsInstalledProgram)

    Public Shared Sub DrameVioSupport_ListInstalledApps_WindowsUninstall()

        Try
            ' Shared progress marker; the value reached when an exception is thrown is handed to
            ' the error handler so the failing step can be located.
            clsError.intDebugPosition = 1

            ' Cleared first so that repeated calls do not stack duplicate patterns.
            PublicListOfNotInstalledProgramFilters.Clear()

            PublicListOfNotInstalledProgramFilters.Add("*LANGUAGE*")
            PublicListOfNotInstalledProgramFilters.Add("*OBJECTARX*")
            PublicListOfNotInstalledProgramFilters.Add("*NVIDIA*")
            PublicListOfNotInstalledProgramFilters.Add("*VBA ENABLER*")
            PublicListOfNotInstalledProgramFilters.Add("*ADD-IN*")
            PublicListOfNotInstalledProgramFilters.Add("*NavisworksTV*")
            PublicListOfNotInstalledProgramFilters.Add("*UR2*")
            PublicListOfNotInstalledProgramFilters.Add("*SKETCHBOOK*")
            ' The leading space matters: "Product SP1 Update" matches, but "ProductSP1" does not.
            PublicListOfNotInstalledProgramFilters.Add("* SP1*")
            PublicListOfNotInstalledProgramFilters.Add("* SP2*")
            PublicListOfNotInstalledProgramFilters.Add("*FUSION*")
            PublicListOfNotInstalledProgramFilters.Add("*WIZARD*")
            clsError.intDebugPosition = 2
            PublicListOfNotInstalledProgramFilters.Add("*A360*")
            PublicListOfNotInstalledProgramFilters.Add("*INTEROPERABILITY*")
            PublicListOfNotInstalledProgramFilters.Add("*CONTENT LIBRARIES*")

            clsError.intDebugPosition = 3
            Dim ListOfInstalledProgram As System.Collections.Generic.List(Of clsWindowsInstalledProgram) = clsRegistry.DrameVioSupport_WindowsUninstallProgramsToListOfInstalledPrograms(True, True)

            clsError.intDebugPosition = 4
            For Each objWindowsInstalledProgram As clsWindowsInstalledProgram In ListOfInstalledProgram
                ' The compatible list is shared, so every program's matches collect in
                ' PublicListOfCompatableProgram.
                Call DrameVioSupport_ListInstalledApps_WindowsUninstall_Test(objWindowsInstalledProgram, glProduct.PublicListOfInstalledProgramPrerequisite, PublicListOfCompatableProgram)
            Next

            clsError.intDebugPosition = 5
        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

    End Sub


    ''' <summary>
    ''' A program qualifies when, for some prerequisite, its publisher and display name each contain
    ''' that prerequisite's values, ignoring case, and its version passes. An empty prerequisite
    ''' publisher or name is contained in any string, so it matches every program.
    ''' </summary>
    Public Shared Sub DrameVioSupport_ListInstalledApps_WindowsUninstall_Test(objWindowsInstalledProgram As clsWindowsInstalledProgram, ListOfInstalledProgramPrerequisite As List(Of clsInstalledProgramPrerequisite), ByRef ListOfCompatableProgram As List(Of clsWindowsInstalledProgram))

        Try
            clsError.intDebugPosition = 1
            For Each objInstalledProgramPrerequisite As clsInstalledProgramPrerequisite In ListOfInstalledProgramPrerequisite
                clsError.intDebugPosition = 2
                ' Both sides of And are evaluated; a Nothing publisher or name on either object
                ' throws, the exception is caught below, and testing of this program ends.
                If objWindowsInstalledProgram.Publisher.ToUpper.Contains(objInstalledProgramPrerequisite.Publisher.ToUpper) And objWindowsInstalledProgram.DisplayName.ToUpper.Contains(objInstalledProgramPrerequisite.DisplayName.ToUpper) Then
                    clsError.intDebugPosition = 3

                    Dim IsCompatableVersion As Boolean = False
                    'Version
                    'Rev seems to be part of version
                    If objInstalledProgramPrerequisite.DisplayVersion.Equals("") Then
                        IsCompatableVersion = True
                    ElseIf objWindowsInstalledProgram.DisplayVersion.ToUpper.Contains(objInstalledProgramPrerequisite.DisplayVersion.ToUpper) Then
                        IsCompatableVersion = True
                    End If
                    clsError.intDebugPosition = 6

                    If IsCompatableVersion = True Then
                        clsError.intDebugPosition = 7
                        ' Both sides are upper-cased before Like, so mixed-case patterns such as
                        ' "*NavisworksTV*" still match regardless of case.
                        For Each strFilter As String In PublicListOfNotInstalledProgramFilters
                            If objWindowsInstalledProgram.DisplayName.ToUpper Like strFilter.ToUpper Then
                                ' Exit Sub rather than Exit For: a filtered program leaves the
                                ' whole routine, so no later prerequisite can add it either.
                                Exit Sub
                            End If
                        Next

                        ' Contains uses the equality of clsWindowsInstalledProgram, so an entry
                        ' already present from an earlier call is not added again.
                        If Not ListOfCompatableProgram.Contains(objWindowsInstalledProgram) Then
                            ListOfCompatableProgram.Add(objWindowsInstalledProgram)
                        End If
                    End If
                    clsError.intDebugPosition = 9
                End If
                clsError.intDebugPosition = 10



            Next ' For Each objInstalledProgramPrerequisite As clsInstalledProgramPrerequisite In ListOfInstalledProgramPrerequisite

        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", clsError.intDebugPosition)
        End Try

    End Sub

    ''' <summary>
    ''' Walks two levels of subkeys below strRegKey in the current-user hive and reads ProductName
    ''' and Location from each second-level key through regKey. strKey receives the path of a key
    ''' whose ProductName appears inside DisplayName, ignoring case, and whose Location is
    ''' non-empty. Later matches overwrite earlier ones, and strKey is left unchanged when nothing
    ''' matches.
    ''' </summary>
    Public Shared Sub DrameVioSupport_GetKey_AutoCAD(ByVal regKey As Microsoft.Win32.RegistryKey, ByVal strRegKey As String, ByRef strKey As String, ByRef DisplayName As String)

        Dim strLocation As String
        Dim i As Integer
        Dim objR As Microsoft.Win32.RegistryKey

        Dim objInstalledUnderKey As Microsoft.Win32.RegistryKey
        Dim z As Integer

        Try

            objR = clsRegistry.DrameVioSupport_regGet_SubKey(Microsoft.Win32.Registry.CurrentUser, strRegKey)
            If Not objR Is Nothing Then
                For i = 0 To objR.SubKeyCount - 1
                    Dim strInstalledUnderKey As String
                    strInstalledUnderKey = objR.GetSubKeyNames(i)
                    objInstalledUnderKey = clsRegistry.DrameVioSupport_regGet_SubKey(Microsoft.Win32.Registry.CurrentUser, strRegKey & "\" & strInstalledUnderKey)

                    For z = 0 To objInstalledUnderKey.SubKeyCount - 1
                        Dim strInstalledUnderKey2 As String
                        strInstalledUnderKey2 = objInstalledUnderKey.GetSubKeyNames(z)
                        ' Example: DisplayName "AutoCAD 2020 - English" matches ProductName
                        ' "AutoCAD 2020", because InStr finds the product name inside the display
                        ' name.
                        Dim strProductName As String = clsRegistry.DrameVioSupport_RegistryGetValue(regKey, strRegKey & "\" & strInstalledUnderKey & "\" & strInstalledUnderKey2, "ProductName", Nothing)
                        If clsOperators.DrameVioSupport_NotNothingNotEmpty(strProductName) Then
                            If InStr(DisplayName.ToUpper, strProductName.ToUpper) > 0 Then
                                strLocation = clsRegistry.DrameVioSupport_RegistryGetValue(regKey, strRegKey & "\" & strInstalledUnderKey & "\" & strInstalledUnderKey2, "Location", Nothing)
                                ' Comparing a String with Nothing treats Nothing as "", so an
                                ' empty Location is rejected as well as a missing one.
                                If strLocation <> Nothing Then
                                    strKey = strRegKey & "\" & strInstalledUnderKey & "\" & strInstalledUnderKey2
                                End If
                            End If

                        End If

                    Next
                    objInstalledUnderKey.Close()
                Next
                objR.Close()
            End If

        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the unnamed default value of strRegKey\Profiles under the current user, falling back
    ''' to "Default" when it is missing or empty. If an exception is thrown, the fallback is
    ''' skipped.
    ''' </summary>
    Public Shared Sub DrameVioSupport_GetCurrentProfile_Bricscad(ByVal strRegKey As String, ByRef strCurrentProfile As String)

        Try
            strCurrentProfile = clsRegistry.DrameVioSupport_RegistryGetValue(Microsoft.Win32.Registry.CurrentUser, strRegKey & "\" & "Profiles", "", Nothing)
            If Not clsOperators.DrameVioSupport_NotNothingNotEmpty(strCurrentProfile) Then
                strCurrentProfile = "Default"
            End If
        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", 0)

        End Try

    End Sub


    Public Shared Sub DrameVioSupport_ConfigurePackageContentsXml_AutoCAD(strLocalInstallPath As String, strPackageContentsXmlFile As String)

        Try

            'we are bundling into a subfolder of the program data folder. The BIM360 SPMs uninstall this same folder Autodesk/ApplicationPlugins.
            'This causes the folder to be removed if the user uninstalls a BIM360 SPM
            'this is why we are bundling into a subfolder StrucPLUS.bundle


            strLocalInstallPath = Replace(strLocalInstallPath, "\", "/")
            ' Example: "C:\ProgramData\X" becomes "C:/ProgramData/X/", so the help entry below
            ' becomes "C:/ProgramData/X/StrucPLUS.chm".
            strLocalInstallPath = strLocalInstallPath & "/"


            Dim lstFindAndReplaceObjects As List(Of clsFindAndReplaceObject) = New List(Of clsFindAndReplaceObject)

            Dim objSupportPath As clsFindAndReplaceObject = New clsFindAndReplaceObject()
            ' The search text includes the space after the attribute, so removing it leaves no
            ' doubled space. The text must otherwise match the file exactly, apart from case.
            objSupportPath.FindString = "SupportPath=""C:\ProgramData\Autodesk\ApplicationPlugins\StrucPLUS.bundle\Contents"" "
            objSupportPath.ReplaceString = ""
            objSupportPath.MatchCase = False
            lstFindAndReplaceObjects.Add(objSupportPath)

            Dim objHelpFile As clsFindAndReplaceObject = New clsFindAndReplaceObject()
            ' The relative help path in the package file is replaced by the absolute path built
            ' above.
            objHelpFile.FindString = "./Contents/StrucPLUS.chm"
            objHelpFile.ReplaceString = strLocalInstallPath & "StrucPLUS.chm"
            objHelpFile.MatchCase = False
            lstFindAndReplaceObjects.Add(objHelpFile)

            clsFileEdit.DrameVioSupport_FileEditFindAndReplace(strPackageContentsXmlFile, lstFindAndReplaceObjects, False, False, True, Nothing)

        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", 0)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the StrucPLUS.bundle folder under the machine-wide Autodesk ApplicationPlugins
    ''' folder and creates that bundle folder. If ApplicationPlugins itself is missing, the user is
    ''' told and Nothing is returned. An exception also returns Nothing, so callers must check for
    ''' Nothing before copying into the folder.
    ''' </summary>
    Public Shared Function DrameVioSupport_GetApplicationPluginsFolder_AutoCAD() As String
        Dim strAppPluginFolder As String
        Dim strAppPluginFolderAutodesk As String
        Dim strAppPluginFolderApplicationPlugins As String
        Try

            strAppPluginFolderAutodesk = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\Autodesk"
            strAppPluginFolderApplicationPlugins = strAppPluginFolderAutodesk & "\ApplicationPlugins"
            If clsFileAndFolder.DrameVioSupport_FolderExists(strAppPluginFolderApplicationPlugins, False, "") = False Then
                clsMessaging.DrameVioSupport_MsgBox("Unable to locate AutoCAD ApplicationPlugins folder '" & strAppPluginFolderApplicationPlugins & "'...")
                'we should alert the user and return blank.
                Return Nothing
            End If
            'it appears that we need to actually create this folder, if it does not exist, before proceeding w/ copy
            'add on .bundle to the end of the name,  to preven the other add ons from being uninstalled if the user uninstalls the other
            'products.

            strAppPluginFolder = strAppPluginFolderApplicationPlugins & "\StrucPLUS.bundle"
            clsFileAndFolder.DrameVioSupport_CreateFolder(strAppPluginFolder)


            DrameVioSupport_GetApplicationPluginsFolder_AutoCAD = strAppPluginFolder

        Catch ex As Exception
            Call clsError.DrameVioSupport_Exception(ex, "", 0)
            DrameVioSupport_GetApplicationPluginsFolder_AutoCAD = Nothing
        End Try

    End Function


End Class
