''' <summary>
''' Tests the installer in a throwaway environment. The constructor builds product folders beside
''' the test binaries and a fake Bricscad.exe shell script in the temp folder, and SetProfile writes
''' a BricsCAD profile under the current user's registry. Each test calls the installer's entry
''' points inside a FormDriver, so that its message boxes are read and closed. It then checks the
''' messages, the profile's SRCHPATH value, and whether the fake program ran. The tests write real
''' registry keys, and the Main test deletes its uninstall entry in a Finally block.
''' </summary>
Public Class InstallerTests
    ''' <summary>
    ''' Machine-wide uninstall entry that makes the installer find a BricsCAD install.
    ''' </summary>
    Private Const strUninstallKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{StrucPLUS installer test}"
    ''' <summary>
    ''' Profile root in which SetProfile selects the current profile through CurProfile.
    ''' </summary>
    Private Const strProfilesKey As String = "SOFTWARE\Bricsys\BricsCAD\V21x64\en_US\Profiles"
    ' The product root: the folder above the installer's Install folder.
    Private ReadOnly strRoot As String = Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
    ''' <summary>
    ''' Stands in as the install location; the uninstall entry's InstallLocation points here.
    ''' </summary>
    Private ReadOnly strProgramFolder As String = Path.Combine(Path.GetTempPath(), "StrucPLUS-installer-test")

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(strRoot, "Windows"))
        Directory.CreateDirectory(Path.Combine(strRoot, "Add-ons", "SPArch"))
        ' Removed so that the tests can check that an absent add-on folder is never listed.
        If Directory.Exists(Path.Combine(strRoot, "Add-ons", "SPBonus")) Then Directory.Delete(Path.Combine(strRoot, "Add-ons", "SPBonus"))
        ' The installed program: a script under the name the installer starts.
        Directory.CreateDirectory(strProgramFolder)
        ' File.Delete ignores a missing file, so this only clears a marker from an earlier run
        ' that would pass the start check falsely.
        File.Delete(Path.Combine(strProgramFolder, "started.txt"))
        ' When run, the script creates started.txt, which is the test's only sign that the
        ' installer launched the program.
        File.WriteAllText(Path.Combine(strProgramFolder, "Bricscad.exe"), "#!/bin/sh" & vbLf & "touch """ & strProgramFolder & "/started.txt""" & vbLf)
        ' Waits for chmod, so the script is executable before any test starts it.
        Process.Start("chmod", "+x """ & Path.Combine(strProgramFolder, "Bricscad.exe") & """").WaitForExit()
    End Sub

    ''' <summary>
    ''' Wipes the profile's subtree so that no value from an earlier run survives. With Nothing, no
    ''' Config key is created, and the returned key path then stays absent.
    ''' </summary>
    Private Function SetProfile(ByVal strProfile As String, ByVal strSearchPath As String) As String
        Registry.CurrentUser.CreateSubKey(strProfilesKey).SetValue("CurProfile", strProfile)
        Registry.CurrentUser.DeleteSubKeyTree(strProfilesKey & "\" & strProfile, False)
        If strSearchPath IsNot Nothing Then Registry.CurrentUser.CreateSubKey(strProfilesKey & "\" & strProfile & "\Config").SetValue("SRCHPATH", strSearchPath)
        Return strProfilesKey & "\" & strProfile & "\Config"
    End Function

    <Fact>
    Public Sub Main_PrependsEachExistingProductFolderOnceAndStartsBricscad()
        Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(strUninstallKey)
            objKey.SetValue("Publisher", "Bricsys")
            objKey.SetValue("DisplayName", "BricsCAD V21 (x64) installer test")
            objKey.SetValue("DisplayVersion", "21.2.07")
            objKey.SetValue("InstallLocation", strProgramFolder & "/")
            objKey.SetValue("UninstallString", "none")
        End Using
        ' The Windows folder is listed already, in other case.
        Dim strConfigKey As String = SetProfile("InstallerTest", "A;" & (strRoot & "\Windows").ToLower() & ";B")
        Try
            Using objDriver As New FormDriver()
                InstallCADApp.Main()
                Assert.Contains(objDriver.Messages, Function(m) m.StartsWith("Configuring Bricscad Version: 21.2.07" & vbCr & "Profile: InstallerTest"))
                Assert.Contains(objDriver.Messages, Function(m) m.StartsWith("Setting registry value: "))
            End Using
            ' The expected value is "<root>\Add-ons\SPArch;<root>;A;<root>\windows;B". The new
            ' folders are placed in front, and Windows is not added twice.
            Assert.Equal(strRoot & "\Add-ons\SPArch;" & strRoot & ";A;" & (strRoot & "\Windows").ToLower() & ";B", Registry.CurrentUser.OpenSubKey(strConfigKey).GetValue("SRCHPATH"))
            ' The program is started without being waited for, so the test polls every 100 ms for
            ' up to ten seconds.
            Dim datWait As Date = Now.AddSeconds(10)
            While Not File.Exists(Path.Combine(strProgramFolder, "started.txt")) AndAlso Now < datWait
                Threading.Thread.Sleep(100)
            End While
            Assert.True(File.Exists(Path.Combine(strProgramFolder, "started.txt")), "Bricscad.exe was not started")
        Finally
            Registry.LocalMachine.DeleteSubKeyTree(strUninstallKey, False)
        End Try
    End Sub

    <Fact>
    Public Sub AddSupportPaths_WithoutSearchPath_ListsExistingFoldersAndLeavesRegistry()
        Dim strConfigKey As String = SetProfile("InstallerTestEmpty", Nothing)
        glInstallAndPrerequisitesEXE.DrameVioSupport_InstallAndPrerequisites_SetGlobalsEXE()
        ' /bin/true makes any start of the program harmless.
        Dim objProgram As New clsWindowsInstalledProgram With {.DisplayName = "BricsCAD V21 (x64)", .DisplayVersion = "21.2.07", .exeFile = "/bin/true"}
        Using objDriver As New FormDriver()
            InstallCADApp.DrameVioSupport_AddSupportPaths_Bricscad(objProgram)
            ' Single fails unless exactly one such message was shown.
            Dim strMessage As String = objDriver.Messages.Single(Function(m) m.StartsWith("Unable to locate registry value"))
            Assert.Contains(vbCr & strRoot & "\Windows", strMessage)
            Assert.Contains(vbCr & strRoot & "\Add-ons\SPArch", strMessage)
            Assert.DoesNotContain("SPBonus", strMessage)
        End Using
        ' The Config key still does not exist, so nothing was written.
        Assert.Null(Registry.CurrentUser.OpenSubKey(strConfigKey))
    End Sub

    <Fact>
    Public Sub Prerequisites_MatchPublisherNameAndVersionAndFilterServicePacks()
        clsInstallAndPrerequisites.DrameVioSupport_ListInstalledApps_WindowsUninstall()
        glProduct.SetGlobals_StrucPLUS()
        ' Builds a program entry and reports whether the prerequisite filter kept it.
        Dim Check = Function(strPublisher As String, strName As String, strVersion As String) As Boolean
                        Dim lstCompatible As New List(Of clsWindowsInstalledProgram)
                        Dim objProgram As New clsWindowsInstalledProgram With {.Publisher = strPublisher, .DisplayName = strName, .DisplayVersion = strVersion}
                        clsInstallAndPrerequisites.DrameVioSupport_ListInstalledApps_WindowsUninstall_Test(objProgram, glProduct.PublicListOfInstalledProgramPrerequisite, lstCompatible)
                        Return lstCompatible.Contains(objProgram)
                    End Function
        ' The publisher and name match ignores case, and the publisher may carry extra words.
        Assert.True(Check("BRICSYS NV", "bricscad V21 (x64)", "21.2.07"))
        Assert.False(Check("Bricsys", "BricsCAD V20 (x64)", "20.2.10"))
        Assert.False(Check("Other", "BricsCAD V21 (x64)", "21.2.07"))
        Assert.False(Check("Bricsys", "Communicator", "21.2.07"))
        ' The service-pack filter drops the spaced "SP1 Update" name but keeps "V21XSP1".
        Assert.False(Check("Bricsys", "BricsCAD V21 SP1 Update", "21.2.07"))
        Assert.True(Check("Bricsys", "BricsCAD V21XSP1", "21.2.07"))
    End Sub
End Class
