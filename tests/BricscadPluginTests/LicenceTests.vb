''' <summary>The licence jobs through the plug-in's LISP entry points, each from a new trial state.</summary>
Public Class LicenceTests
    Inherits PluginHost

    Private Const strLicenseKey As String = "Software\CAD International\Common\License"
    ''' <summary>
    ''' The path reaches the process through XDG_OPEN_LOG, and OpenerLog reads the opened targets
    ''' back from it, one per line.
    ''' </summary>
    Private ReadOnly strOpenerLog As String = Path.Combine(strRoot, "xdg-open.log")
    ''' <summary>
    ''' Holds the type names of all forms shown, in order, across every Drive call of one test, so a
    ''' test can count how many times the manager opened.
    ''' </summary>
    Private ReadOnly lstOpened As New List(Of String)

    Public Sub New()
        ' Clearing these keys removes the trial start, the stored user details and the RunOnce
        ' record that limits the manager to once a day.
        For Each strKey As String In {"Software\Microsoft\Notepad\CI2021", "Software\CAD International", "Software\DorleRex\StrucPLUS\RunOnce"}
            Registry.CurrentUser.DeleteSubKeyTree(strKey, False)
        Next
        glCommonLicense.strPublicLicenseFile = Path.Combine(strRoot, "License.txt")
        ' With no network folder, each test starts from the standalone or trial path unless it
        ' sets one itself.
        glCommonLicense.strPublicNetworkLicenseFolder = Nothing
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", strOpenerLog)
    End Sub

    ''' <summary>
    ''' Wraps each string as a LISP text value; Args() gives the empty list that the entry points
    ''' treat as "no arguments".
    ''' </summary>
    Private Shared Function Args(ParamArray strValues As String()) As ResultBuffer
        Dim objArgs As New ResultBuffer()
        For Each strValue As String In strValues
            objArgs.Add(New TypedValue(CInt(LispDataType.Text), strValue))
        Next
        Return objArgs
    End Function

    ''' <summary>Runs the action with the opened forms handed to the handler by their type's name.</summary>
    Private Function Drive(Of T)(ByVal objAction As Func(Of T), ByVal objHandler As Action(Of Form)) As Tuple(Of T, List(Of String))
        ' Records each form's name before the test's handler sees it, so lstOpened also counts
        ' forms the handler simply closes.
        Using objDriver As New FormDriver(Sub(f)
                                              lstOpened.Add(f.GetType().Name)
                                              objHandler(f)
                                          End Sub)
            ' The action runs inside the Using, so the driver is still answering forms and
            ' collecting messages while it runs.
            Return Tuple.Create(objAction(), objDriver.Messages)
        End Using
    End Function

    ''' <summary>
    ''' Polls every 100 ms for up to ten seconds until the log exists with at least intLines lines,
    ''' since it can be written after the click returns. On timeout it returns whatever is there, or
    ''' an empty array, so the caller's assert reports the contents.
    ''' </summary>
    Private Function OpenerLog(ByVal intLines As Integer) As String()
        Dim datWait As Date = Now.AddSeconds(10)
        While (Not File.Exists(strOpenerLog) OrElse File.ReadAllLines(strOpenerLog).Length < intLines) AndAlso Now < datWait
            Threading.Thread.Sleep(100)
        End While
        Return If(File.Exists(strOpenerLog), File.ReadAllLines(strOpenerLog), New String() {})
    End Function

    ''' <summary>
    ''' Records a first install, then overwrites the stored start with the Julian date intDays ago.
    ''' For example, AgeTrial(10) leaves 20 of 30 days, and AgeTrial(-1) puts the start tomorrow.
    ''' </summary>
    Private Shared Sub AgeTrial(ByVal intDays As Integer)
        clsLicense.DrameVioSupport_License_FirstInstalled()
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Notepad\CI2021").SetValue(glCommonLicense.strPublicProductNameEncript, CStr(clsSystemInfo.DrameVioSupport_Date2Julian(Today.AddDays(-intDays))))
    End Sub

    <Fact>
    Public Sub DorleRex_FirstUseStartsTrialAndOpensManagerOnceADay()
        Dim strStatus As String = Nothing
        ' On a clean state the manager opens. The handler reads its status line before choosing
        ' trial mode, and the call returns True.
        Dim objRun = Drive(Function() New clsStrucPLUSLicense().DorleRex_dotNet(Args("SPBEAM")),
                           Sub(f)
                               strStatus = FormDriver.Control(Of Label)(f, "uxErrorLabel").Text
                               FormDriver.Click(f, "uxTrialMode")
                           End Sub)
        Assert.True(objRun.Item1)
        Assert.Equal("Trial mode. You have 30 days remaining.", strStatus)
        Assert.Contains(objRun.Item2, Function(m) m.Contains("TRIAL will expire in 30 days"))
        ' The second call on the same day opens no form, which the single-entry lstOpened shows,
        ' and it still returns True while the trial runs.
        Assert.True(Drive(Function() New clsStrucPLUSLicense().DorleRex_dotNet(Args("SPBEAM")), Sub(f) f.Close()).Item1)
        Assert.Equal({"LicenseManager"}, lstOpened)
        Assert.Contains("'SPBEAM'. Standalone Trial License Active.", CommandLine)

        ' Zero or two arguments both return False without showing a form.
        Assert.False(New clsStrucPLUSLicense().DorleRex_dotNet(Args()))
        Assert.False(New clsStrucPLUSLicense().DorleRex_dotNet(Args("SPBEAM", "SPCOL")))
        Assert.Contains(vbLf & "Incorrect number of arguments...", CommandLine)
    End Sub

    <Fact>
    Public Sub DorleRex_ExpiredTrialAndGraceReturnsNil()
        ' At 40 days, the trial is past its 30 days, and no successful check has been recorded to
        ' grant grace.
        AgeTrial(40)
        Dim objRun = Drive(Function() New clsStrucPLUSLicense().DorleRex_dotNet(Args("SPBEAM")), Sub(f) f.Close())
        Assert.False(objRun.Item1)
        Assert.Contains(objRun.Item2, Function(m) m.Contains("'SPBEAM'. Standalone Trial License Expired."))
    End Sub

    <Fact>
    Public Sub TrialDays_CountDownThenGraceThenExpire()
        ' Set directly because this test calls the day counter without going through an entry
        ' point.
        glCommonLicense.strPublicLicenseType = "Standalone"
        Dim intDays As Integer
        ' Created without Using so that its messages can still be read after the clock check; it
        ' is disposed at the end.
        Dim objDriver As New FormDriver()
        AgeTrial(10)
        Assert.True(clsLicense.DrameVioSupport_License_NumberOfDays("T", False, intDays, Nothing))
        ' 10 days in, so 30 - 10 = 20 days remain.
        Assert.Equal(20, intDays)
        AgeTrial(31)
        ' At 31 days the trial has run out, and with no recorded successful check the call returns
        ' False.
        Assert.False(clsLicense.DrameVioSupport_License_NumberOfDays("T", False, intDays, Nothing))
        ' Recording a successful check now makes the same 31-day-old trial pass again, which is
        ' the grace period.
        clsLicense.DrameVioSupport_License_LastSuccsessfulLicenseCheck(True)
        Assert.True(clsLicense.DrameVioSupport_License_NumberOfDays("T", False, intDays, Nothing))
        AgeTrial(-1)
        ' A start date in the future returns False and shows a single message asking the user to
        ' check the system clock.
        Assert.False(clsLicense.DrameVioSupport_License_NumberOfDays("T", False, intDays, Nothing))
        Assert.Contains("Please check that your system clock is correct.", objDriver.Messages.Single())
        objDriver.Dispose()
    End Sub

    <Fact>
    Public Sub AccessCode_AuthoriseRejectsCodeNinePressesThenClosesWithCancel()
        ' A count left from an earlier opening is reset when the manager opens.
        Registry.CurrentUser.CreateSubKey(strLicenseKey).SetValue("AuthoriseCommandButton_Count", 9)
        Dim lstResults As New List(Of DialogResult)
        Dim objRun = Drive(Function() New clsStrucPLUSLicense().AccessCode_dotNet(Args()),
                           Sub(f)
                               ' Any form that opens after the manager is closed at once; only the
                               ' manager gets the ten presses.
                               If lstOpened.Count > 1 Then f.Close() : Return
                               FormDriver.Control(Of TextBox)(f, "uxStandAloneAccessCode").Text = "not-a-code"
                               ' Presses 1 to 9 each reject the code with a message, and the form
                               ' stays open, giving None at i = 9. The tenth press closes it with
                               ' Cancel and adds no tenth message. The stored count of 9 therefore
                               ' had to be reset on opening.
                               For i As Integer = 1 To 10
                                   FormDriver.Click(f, "uxStandaloneLicenseAuthorise")
                                   If i = 9 Then lstResults.Add(If(f.Visible, DialogResult.None, f.DialogResult))
                               Next
                               lstResults.Add(f.DialogResult)
                           End Sub)
        Assert.Equal(New DialogResult() {DialogResult.None, DialogResult.Cancel}, lstResults.ToArray())
        Assert.Equal(9, objRun.Item2.Where(Function(m) m.StartsWith("Invalid standalone access code...")).Count())
        ' The rejected code is still written to the licence file.
        Assert.Equal("not-a-code", clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "StandaloneAccessCode"))
    End Sub

    <Fact>
    Public Sub AccessCode_TrialClosesWithIgnoreAndFollowsTheTrial()
        Dim objRun = Drive(Function() New clsStrucPLUSLicense().AccessCode_dotNet(Args()), Sub(f) FormDriver.Click(f, "uxTrialMode"))
        Assert.True(objRun.Item1)
        ' After trial mode is chosen the call returns True. Aging the trial to 40 days then
        ' disables the trial button, and closing the manager returns False.
        AgeTrial(40)
        Dim bolTrialEnabled As Boolean = True
        objRun = Drive(Function() New clsStrucPLUSLicense().AccessCode_dotNet(Args()),
                       Sub(f)
                           bolTrialEnabled = FormDriver.Control(Of Button)(f, "uxTrialMode").Enabled
                           f.Close()
                       End Sub)
        Assert.False(objRun.Item1)
        Assert.False(bolTrialEnabled)
    End Sub

    <Fact>
    Public Sub AccessCode_NetworkFolderMustBeAnExistingUncPath()
        Dim lstStates As New List(Of String)
        ' MONO_IOMAP maps this UNC form back to the test's root.
        Dim strUncRoot As String = "\\" & strRoot.TrimStart("/"c).Replace("/", "\")
        Drive(Function() New clsStrucPLUSLicense().AccessCode_dotNet(Args()),
              Sub(f)
                  FormDriver.Control(Of TabControl)(f, "uxLicenseTypeTabControl").SelectedTab = FormDriver.Control(Of TabPage)(f, "uxNetworkTabPage")
                  FormDriver.Control(Of TextBox)(f, "uxNetworkAccessCode").Text = "code"
                  ' A local path cannot be made into a UNC path, a UNC server that does not exist
                  ' fails the existence check, and the UNC form of the root passes. Only that last
                  ' one enables both buttons.
                  For Each strFolder As String In {strRoot, "\\server\missing", strUncRoot}
                      FormDriver.Control(Of TextBox)(f, "uxNetworkLicenseFolder").Text = strFolder
                      ' Each state is recorded as "Authorise-enabled Explore-enabled label-text".
                      lstStates.Add(FormDriver.Control(Of Button)(f, "uxNetworkLicenseAuthorise").Enabled & " " & FormDriver.Control(Of Button)(f, "uxNetworkLicenseFolderExplore").Enabled & " " & FormDriver.Control(Of Label)(f, "uxErrorLabel").Text)
                  Next
                  ' Explore opens the folder as UNC text through the opener; the test waits for
                  ' that line before closing the manager.
                  FormDriver.Click(f, "uxNetworkLicenseFolderExplore")
                  OpenerLog(1)
                  FormDriver.Click(f, "uxCancelClose")
              End Sub)
        Assert.StartsWith("False False The network license folder is unable to be converted to a fully qualified unc path", lstStates(0))
        Assert.StartsWith("False False The network license folder does not exist.", lstStates(1))
        Assert.StartsWith("True True ", lstStates(2))
        Assert.Equal({strUncRoot}, OpenerLog(1))
    End Sub

    <Fact>
    Public Sub AccessCode_LinksOpenRequestAndRemovalMails()
        ' An access code stored earlier, which the links must clear from the file.
        File.WriteAllText(glCommonLicense.strPublicLicenseFile, "[License Information]" & vbCrLf & "StandaloneAccessCode=old-code" & vbCrLf)
        ' The manager has been shown today already.
        clsSetting.DrameVioSupport_RunOnce(Nothing, "LicenseManager", clsSystemInfo.DrameVioSupport_Date2Julian(Today))
        Drive(Function() New clsStrucPLUSLicense().AccessCode_dotNet(Args()),
              Sub(f)
                  If f.GetType().Name = "UserLicenseDetails" Then
                      FormDriver.Control(Of TextBox)(f, "uxUserName").Text = "Ann Smith"
                      FormDriver.Control(Of TextBox)(f, "uxCompanyName").Text = "Acme"
                      FormDriver.Click(f, "uxOK")
                  ElseIf f.GetType().Name = "InputBoxInteger" Then
                      FormDriver.Control(Of NumericUpDown)(f, "uxInteger").Value = 5
                      FormDriver.Click(f, "uxOK")
                  Else
                      ' Links 2 and 3 are clicked by calling their handlers through reflection
                      ' with a null sender and null arguments. After each click the test waits
                      ' until the log holds that many lines.
                      For intLink As Integer = 2 To 3
                          f.GetType().GetMethod("ux" & intLink & "Link" & intLink & "_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, Nothing})
                          OpenerLog(intLink - 1)
                      Next
                      ' A network request asks the number of licences first.
                      FormDriver.Control(Of TabControl)(f, "uxLicenseTypeTabControl").SelectedTab = FormDriver.Control(Of TabPage)(f, "uxNetworkTabPage")
                      FormDriver.Control(Of TextBox)(f, "uxNetworkLicenseFolder").Text = strRoot
                      ' The network request first asks for a licence count through
                      ' InputBoxInteger, and 5 is entered.
                      f.GetType().GetMethod("ux2Link2_LinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Nothing, Nothing})
                      FormDriver.Click(f, "uxCancelClose")
                  End If
              End Sub)
        Dim strLog As String() = OpenerLog(3)
        Assert.Equal(3, strLog.Length)
        ' The subject is built from the user name and company name typed into the details form,
        ' percent-encoded as Uri.EscapeDataString does it.
        Assert.StartsWith("mailto:info@vendor.example?subject=" & Uri.EscapeDataString("StrucPLUS Standalone Access Code Request - Ann Smith - Acme"), strLog(0))
        ' The body carries the computer name and the serial that clsSystemInfo returns for "C:".
        Assert.Contains(Uri.EscapeDataString("Computer Name: " & clsSystemInfo.DrameVioSupport_NameOfComputer() & ", Drive Serial: " & clsSystemInfo.DrameVioSupport_GetHardDriveSerialNumber("C:")), strLog(0))
        ' Body lines are separated by CRLF, which appears encoded in the link.
        Assert.Contains(Uri.EscapeDataString(vbCrLf), strLog(0))
        Assert.StartsWith("mailto:info@vendor.example?subject=", strLog(1))
        Assert.Contains(Uri.EscapeDataString("Requested Licenses: 5"), strLog(2))
        ' The user details form opened once: once the details are stored, the network request
        ' reuses them without asking again.
        Assert.Equal({"LicenseManager", "UserLicenseDetails", "InputBoxInteger"}, lstOpened)
        ' After the links have run, the old standalone code is gone from the licence file.
        Assert.Null(clsSetting.DrameVioSupport_GetFromTXT(glCommonLicense.strPublicLicenseFile, "License Information", "StandaloneAccessCode"))
    End Sub

    <Fact>
    Public Sub UserLicenseDetails_OkStoresTheFieldsCancelStoresNothing()
        Dim objRun = Drive(Function() New clsStrucPLUSLicense().UserLicenseDetails_dotNet(Args()),
                           Sub(f)
                               FormDriver.Control(Of TextBox)(f, "uxUserName").Text = "Typed"
                               ' Cancel returns False and leaves the typed name unstored.
                               FormDriver.Click(f, "uxCancel")
                           End Sub)
        Assert.False(objRun.Item1)
        Assert.NotEqual("Typed", Registry.GetValue("HKEY_CURRENT_USER\" & strLicenseKey, "UserName", Nothing))
        objRun = Drive(Function() New clsStrucPLUSLicense().UserLicenseDetails_dotNet(Args()),
                       Sub(f)
                           ' Each field's text box is named "ux" plus the field name and gets the
                           ' text "<field> value".
                           For Each strField As String In {"UserName", "UserEmail", "CompanyName", "AddressLine1", "AddressLine2", "City", "State", "PostCode", "Phone", "Mobile"}
                               FormDriver.Control(Of TextBox)(f, "ux" & strField).Text = strField & " value"
                           Next
                           FormDriver.Click(f, "uxOK")
                       End Sub)
        Assert.True(objRun.Item1)
        Dim objKey As RegistryKey = Registry.CurrentUser.OpenSubKey(strLicenseKey)
        ' All ten values are stored under the licence key, each under its field's own name.
        Assert.Equal(10, objKey.GetValueNames().Count(Function(n) objKey.GetValue(n).ToString() = n & " value"))
    End Sub

    <Fact>
    Public Sub Quit_ReleasesTheNetworkLicenceUnlessAnotherProcessHoldsIt()
        ' With a network folder set, the quit handler works on a per-host file in it.
        glCommonLicense.strPublicNetworkLicenseFolder = strRoot
        Dim strHost As String = clsSystemInfo.DrameVioSupport_GetWindowsComputerName()
        Dim strFile As String = Path.Combine(strRoot, strHost & "-license.txt")
        ' This process's entry, in the same "|StrucPLUS:<pid>|" form the file lists.
        Dim strThis As String = "|StrucPLUS:" & Process.GetCurrentProcess().Id & "|"
        ' Initialize is what attaches the quit handler that is then fetched by reflection.
        Call New clsEventsNameSpace.StrucPLUSApp().Initialize()
        Dim objQuit As [Delegate] = CType(GetType(Bricscad.ApplicationServices.Application).GetField("BeginQuitEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), [Delegate])
        ' In the first round another process's entry remains, so only this process's entry is
        ' removed. In the second round this process is the only holder, so the whole file is
        ' deleted.
        For Each strOther As String In {"|StrucPLUS:1|", ""}
            File.WriteAllText(strFile, "[" & strHost & "]" & vbCrLf & "NetworkLicenseProcessId=" & strThis & strOther & vbCrLf)
            ' Raised by invoking the private delegate with a null sender.
            objQuit.DynamicInvoke(Nothing, EventArgs.Empty)
            If strOther <> "" Then
                Assert.Equal(strOther, clsSetting.DrameVioSupport_GetFromTXT(strFile, strHost, "NetworkLicenseProcessId"))
            Else
                Assert.False(File.Exists(strFile))
            End If
        Next
    End Sub

    <Fact>
    Public Sub StandaloneCode_EmptyUndecryptableOrShortIsRejected()
        Using objDriver As New FormDriver()
            ' An empty code fails with the "empty" message.
            Assert.False(clsLicenseStandalone.DrameVioSupport_License_StandaloneCheckLicenseKey("", True))
            ' A code that cannot be decrypted fails with the plain "Invalid standalone access
            ' code..." message followed by a carriage return.
            Assert.False(clsLicenseStandalone.DrameVioSupport_License_StandaloneCheckLicenseKey("bm19XKOcX33wAX==", True))
            ' Encrypted with the product's own parameters, this code decrypts but holds only two
            ' "|"-separated fields, so the message reports a length of 2.
            Dim strShort As String = clsEncript.DrameVioSupport_Encrypt("StrucPLUS|2021", glCommonLicense.passPhraseVisible, glCommonLicense.saltValue, glCommonLicense.hashAlgorithm, glCommonLicense.passwordIterations, glCommonLicense.initVector, glCommonLicense.keySize)
            Assert.False(clsLicenseStandalone.DrameVioSupport_License_StandaloneCheckLicenseKey(strShort, True))
            Assert.StartsWith("Invalid standalone access code. Standalone access code empty...", objDriver.Messages(0))
            Assert.StartsWith("Invalid standalone access code..." & vbCr, objDriver.Messages(1))
            Assert.StartsWith("Invalid standalone access code. Length...2", objDriver.Messages(2))
        End Using
    End Sub

    <Fact>
    Public Sub LicenceFile_IniValuesRoundTripAndMissingValuesTakeTheDefault()
        Dim strFile As String = glCommonLicense.strPublicLicenseFile
        ' Writing the first value returns True and creates the file and section.
        Assert.True(clsSetting.DrameVioSupport_AddToTXT(strFile, "License Information", "LicenseType", "Network"))
        ' The same key in another section is kept separately.
        clsSetting.DrameVioSupport_AddToTXT(strFile, "Other", "LicenseType", "Standalone")
        ' Writing a key that already exists replaces its value.
        clsSetting.DrameVioSupport_AddToTXT(strFile, "License Information", "LicenseType", "Online")
        Assert.Equal("Online", clsSetting.DrameVioSupport_GetFromTXT(strFile, "License Information", "LicenseType"))
        Assert.Equal("Standalone", clsSetting.DrameVioSupport_GetFromTXT(strFile, "Other", "LicenseType"))
        ' A missing value returns the given default.
        Assert.Equal("Folder", clsSetting.DrameVioSupport_GetFromTXT(strFile, "License Information", "NetworkLicenseFolder", "Folder"))
        ' Without a default, "Folder" still comes back, so the earlier read with a default stored
        ' it in the file.
        Assert.Equal("Folder", clsSetting.DrameVioSupport_GetFromTXT(strFile, "License Information", "NetworkLicenseFolder"))
        ' A key that was never written and has no default returns Nothing.
        Assert.Null(clsSetting.DrameVioSupport_GetFromTXT(strFile, "License Information", "Missing"))
    End Sub
End Class
