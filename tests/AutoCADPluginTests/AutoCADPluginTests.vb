''' <summary>What the AutoCAD plug-in does beyond the BricsCAD one, as the AutoCAD stand-in runs it.</summary>
Public Class AutoCADPluginTests
    Implements IDisposable

    ''' <summary>
    ''' Every command-line echo and "[execute in ...]" line that the plug-in prints collects here
    ''' once the constructor redirects Console.Out, so the asserts can search it.
    ''' </summary>
    Private ReadOnly objCommandLine As New StringWriter
    ''' <summary>
    ''' Console.Out as it stood before the redirect, kept so Dispose can restore it for later tests
    ''' and the runner.
    ''' </summary>
    Private ReadOnly objConsole As TextWriter = Console.Out
    ''' <summary>
    ''' A fresh GUID in "N" form (32 hex digits, no dashes) gives every test instance its own
    ''' folder, so no files are shared between runs.
    ''' </summary>
    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "StrucPLUS-acad-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Builds the product tree the plug-in searches for and clears stored trial and licence state,
    ''' so each test starts as a first use with one open drawing.
    ''' </summary>
    Public Sub New()
        For Each strFolder As String In {"Install", "Add-ons/SPBonus"}
            Directory.CreateDirectory(Path.Combine(strRoot, strFolder))
        Next
        ' Both SP2000.lsp and SP2000.fas exist, so the loader must choose between them; the
        ' LoadLisp test then deletes them one at a time.
        File.WriteAllText(Path.Combine(strRoot, "SP2000.lsp"), "")
        File.WriteAllText(Path.Combine(strRoot, "SP2000.fas"), "")
        ' The plug-in reads CurFolder as the product root.
        Registry.CurrentUser.CreateSubKey("Software\DorleRex\StrucPLUS").SetValue("CurFolder", strRoot)
        For Each strKey As String In {"Software\Microsoft\Notepad\CI2021", "Software\CAD International"}
            ' Passing False means a missing key does not throw, so a clean machine works too.
            Registry.CurrentUser.DeleteSubKeyTree(strKey, False)
        Next
        ' The licence file lives in the temp root, so reads and writes stay inside this test.
        glCommonLicense.strPublicLicenseFile = Path.Combine(strRoot, "License.txt")
        Core.Application.DocumentManager.MdiActiveDocument = New Document("Drawing1.dwg")
        ' TRUSTEDPATHS starts empty, so each test sees only what it sets or what the plug-in adds.
        Core.Application.SetSystemVariable("TRUSTEDPATHS", "")
        Console.SetOut(objCommandLine)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Console.SetOut(objConsole)
    End Sub

    <Fact>
    Public Sub Initialize_TrustsProductFoldersAndLoadsSP2000IntoEachNewDrawing()
        ' The seeded value lists an unrelated folder and Install in upper case with a trailing
        ' backslash, so the assert shows that existing text and order are kept, Install is not
        ' added again, and the root and SPBonus are appended in that order.
        Core.Application.SetSystemVariable("TRUSTEDPATHS", "C:\Other;" & (strRoot & "\INSTALL\").ToUpper())
        Call New clsEventsNameSpace.StrucPLUSApp().Initialize()
        Assert.Equal("C:\Other;" & (strRoot & "\INSTALL\").ToUpper() & ";" & strRoot & ";" & strRoot & "\Add-ons\SPBonus", Core.Application.GetSystemVariable("TRUSTEDPATHS"))
        ' {0} is the drawing name. The first line carries no execute prefix. The backslash before
        ' SP2000.fas is doubled because a LISP string escapes it.
        Dim strLoad As String = "(setq StrucPLUS_Install_Path """ & strRoot & """)(princ)" & vbLf &
                                "[execute in {0}] (setq strPublicStrucPLUS_CurVer ""21.1"")(princ)" & vbLf &
                                "[execute in {0}] (setq strPublicStrucPLUS_ProductVersion ""21.1.0"")(princ)" & vbLf &
                                "[execute in {0}] (load """ & strRoot & "\\SP2000.fas"")"
        Assert.Contains(vbLf & "Loading StrucPLUS, Version=", objCommandLine.ToString())
        Assert.Contains(String.Format(strLoad, "Drawing1.dwg"), objCommandLine.ToString())

        ' The load text must appear again for Drawing2, so Initialize has to reach drawings
        ' created after it ran.
        Core.Application.DocumentManager.Add("Drawing2.dwg")
        Assert.Contains(String.Format(strLoad, "Drawing2.dwg"), objCommandLine.ToString())
    End Sub

    <Fact>
    Public Sub LoadLisp_TakesFasBeforeLspAndPromptsWhenNeitherIsThere()
        Dim objDocument As New Document("Drawing3.dwg")
        ' With both files present the .fas is loaded, even though the .lsp was named.
        clsBelvaTroLoad.BelvaTroLoadLisp(objDocument, "SP2000.lsp", strRoot)
        File.Delete(Path.Combine(strRoot, "SP2000.fas"))
        clsBelvaTroLoad.BelvaTroLoadLisp(objDocument, "SP2000.lsp", strRoot)
        File.Delete(Path.Combine(strRoot, "SP2000.lsp"))
        ' With neither file present, nothing is loaded and a message names the file and the
        ' folder.
        clsBelvaTroLoad.BelvaTroLoadLisp(objDocument, "SP2000.lsp", strRoot)
        ' Splitting on line feeds and dropping empty entries turns the three outputs into exactly
        ' three comparable lines.
        Dim strLines As String() = objCommandLine.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({"[execute in Drawing3.dwg] (load """ & strRoot & "\\SP2000.fas"")",
                      "[execute in Drawing3.dwg] (load """ & strRoot & "\\SP2000.lsp"")",
                      "..Cannot load lisp file from dll 'SP2000.lsp' Module may be missing...Folder '" & strRoot & "'..."}, strLines)
    End Sub

    <Fact>
    Public Sub TrustedPaths_AddsExistingFoldersOnceIgnoringCaseAndTrailingSeparator()
        Core.Application.SetSystemVariable("TRUSTEDPATHS", strRoot.ToUpper() & "\")
        ' Of four candidates, the root is already present apart from case and separator, Missing
        ' does not exist, and "install" repeats "Install\" apart from case, so only "\Install" is
        ' appended, with its trailing separator dropped.
        clsBelvaTroTrustedPaths.BelvaTro_AddPathToTrustedPaths(New List(Of String) From {strRoot, strRoot & "\Install\", strRoot & "\Missing", strRoot & "\install"})
        Assert.Equal(strRoot.ToUpper() & "\;" & strRoot & "\Install", Core.Application.GetSystemVariable("TRUSTEDPATHS"))
    End Sub

    <Fact>
    Public Sub LispEntryPoints_CheckTheLicenceOpenTheManagerAndUserDetails()
        Dim lstOpened As New List(Of String)
        ' Each modal form is answered by type: user details are filled in and confirmed, and any
        ' other form leaves through trial mode. The names are recorded in order.
        Using New FormDriver(Sub(f)
                                 lstOpened.Add(f.GetType().Name)
                                 If f.GetType().Name = "UserLicenseDetails" Then
                                     FormDriver.Control(Of TextBox)(f, "uxUserName").Text = "Ann Smith"
                                     FormDriver.Click(f, "uxOK")
                                 Else
                                     FormDriver.Click(f, "uxTrialMode")
                                 End If
                             End Sub)
            Dim objArgs As New ResultBuffer()
            objArgs.Add(New TypedValue(CInt(LispDataType.Text), "SPBEAM"))
            Assert.True(New clsStrucPLUSLicense().DorleRex_dotNet(objArgs))
            ' With no argument, the call returns False without opening any form, as the
            ' three-entry list below confirms.
            Assert.False(New clsStrucPLUSLicense().DorleRex_dotNet(New ResultBuffer()))
            Assert.True(New clsStrucPLUSLicense().AccessCode_dotNet(New ResultBuffer()))
            Assert.True(New clsStrucPLUSLicense().UserLicenseDetails_dotNet(New ResultBuffer()))
        End Using
        Assert.Equal({"LicenseManager", "LicenseManager", "UserLicenseDetails"}, lstOpened)
        Assert.Contains(vbLf & "Incorrect number of arguments...", objCommandLine.ToString())
        ' After OK, the typed user name is found under the licence key in HKEY_CURRENT_USER.
        Assert.Equal("Ann Smith", Registry.GetValue("HKEY_CURRENT_USER\Software\CAD International\Common\License", "UserName", Nothing))
    End Sub
End Class
