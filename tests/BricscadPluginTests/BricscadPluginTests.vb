''' <summary>The plug-in as the BricsCAD stand-in runs it: one open drawing, the command line captured.</summary>
Public MustInherit Class PluginHost
    Implements IDisposable

    ''' <summary>
    ''' The constructor redirects the console here, so subclasses can read everything printed
    ''' through CommandLine.
    ''' </summary>
    Private ReadOnly objCommandLine As New StringWriter
    Private ReadOnly objConsole As TextWriter = Console.Out
    ''' <summary>
    ''' Protected so that subclasses can build further paths, such as the licence file and the
    ''' opener log, inside the same GUID-named folder.
    ''' </summary>
    Protected ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "StrucPLUS-root-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(strRoot)
        File.WriteAllText(Path.Combine(strRoot, "SP2000.lsp"), "")
        ' Initialize takes CurFolder as the product root; one test removes it to reach the
        ' fallback.
        Registry.CurrentUser.CreateSubKey("Software\DorleRex\StrucPLUS").SetValue("CurFolder", strRoot)
        ' One active drawing, so commands have a document to run in.
        Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument = New Document("Drawing1.dwg")
        Console.SetOut(objCommandLine)
    End Sub

    Protected ReadOnly Property CommandLine As String
        Get
            Return objCommandLine.ToString()
        End Get
    End Property

    ''' <summary>
    ''' An unset symbol returns Nothing; otherwise the first value in the buffer is returned. This
    ''' lets tests tell "not set" apart from a number.
    ''' </summary>
    Protected Shared Function LispSymbol(ByVal strName As String) As Object
        Dim objValue As ResultBuffer = Bricscad.Global.Editor.GetLispSymbol(strName)
        Return If(objValue Is Nothing, Nothing, objValue.AsArray()(0).Value)
    End Function

    ''' <summary>
    ''' Only the console needs restoring; the temp folder and registry values stay behind.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Console.SetOut(objConsole)
    End Sub
End Class

Public Class BricscadPluginTests
    Inherits PluginHost

    <Fact>
    Public Sub Initialize_SetsRootFromCurFolderOrPluginFolderAndAttachesQuitHandler()
        Using New FormDriver()
            Call New clsEventsNameSpace.StrucPLUSApp().Initialize()
            Assert.Contains(vbLf & "Loading StrucPLUS, Version=", CommandLine)
            ' The root comes from CurFolder, and the SPBonus path is built beneath it with Windows
            ' separators.
            Assert.Equal(strRoot, glCompany.strPublicProduct_folderRoot)
            Assert.Equal(strRoot & "\Add-ons\SPBonus", glProduct.strPublicStrucPLUS_pathAddonSPBonus)
            ' BeginQuitEvent is a private shared field holding the event delegate, so reading it
            ' through reflection shows which handlers Initialize attached.
            Dim objQuit As [Delegate] = CType(GetType(Bricscad.ApplicationServices.Application).GetField("BeginQuitEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), [Delegate])
            Assert.Contains(objQuit.GetInvocationList(), Function(d) d.Method.Name = "StrucPLUS_app_BeginQuit_dotNetEvent")

            ' No CurFolder: the folder of the plug-in holding SP2000.lsp, stored for the next time.
            Dim strPluginFolder As String = Path.GetDirectoryName(GetType(glProduct).Assembly.Location)
            ' Removing CurFolder forces the fallback to the plug-in assembly's own folder.
            Registry.CurrentUser.OpenSubKey("Software\DorleRex\StrucPLUS", True).DeleteValue("CurFolder")
            ' The fallback needs SP2000.lsp beside the assembly, and Finally removes it so other
            ' tests never find it there.
            File.WriteAllText(Path.Combine(strPluginFolder, "SP2000.lsp"), "")
            Try
                Call New clsEventsNameSpace.StrucPLUSApp().Initialize()
                Assert.Equal(strPluginFolder, glCompany.strPublicProduct_folderRoot)
                Assert.Equal(strPluginFolder, Registry.CurrentUser.OpenSubKey("Software\DorleRex\StrucPLUS").GetValue("CurFolder"))
            Finally
                File.Delete(Path.Combine(strPluginFolder, "SP2000.lsp"))
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DotNetLoaded_SaysLoadedAndReturnsT()
        Using objDriver As New FormDriver()
            Assert.True(New clsEventsNameSpace.StrucPLUSCommands().StrucPLUS_dotNetLoaded_dotNet())
            ' Single fails unless exactly one message box was shown, so the banner is both the
            ' only message and a "Loaded..." one.
            Assert.StartsWith("StrucPLUS, Version=", objDriver.Messages.Single())
            Assert.Contains("Loaded...", objDriver.Messages.Single())
            Assert.Contains(" Loaded...", CommandLine)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the mass-properties reader against a report in this test's folder. Passing Nothing
    ''' leaves the file absent. The four result symbols are cleared first, so the asserts see only
    ''' this call's values.
    ''' </summary>
    Private Function ReadMassProp(ByVal strFileText As String) As Object
        Dim strTemp As String = Path.Combine(strRoot, "temp")
        Directory.CreateDirectory(strTemp)
        ' This variable is process-wide, so it is set again on each call before reading.
        Environment.SetEnvironmentVariable("temp", strTemp)
        If strFileText IsNot Nothing Then File.WriteAllText(Path.Combine(strTemp, "SPmassprop.mpr"), strFileText)
        For Each strName As String In {"dblMPRArea", "dblMPRPerimeter", "dblMPRBoundingBoxX", "dblMPRBoundingBoxY"}
            Bricscad.Global.Editor.SetLispSymbol(strName, Nothing)
        Next
        Return New clsStrucPLUSmassProp().StrucPLUS_ReadMassProp_dotNet(New ResultBuffer())
    End Function

    <Fact>
    Public Sub ReadMassProp_SetsAreaPerimeterAndBoundingBox()
        Using New FormDriver()
            ' Each bounding-box axis is given as min -- max, and the asserts show that only the
            ' first number is kept: -10.5 for X, and 20.25 for Y from the indented continuation
            ' line.
            ReadMassProp("Area: 1250.7500" & vbCrLf & "Perimeter: 150.0000" & vbCrLf & "Bounding box: X: -10.5000 -- 60.0000" & vbCrLf & "              Y: 20.2500 -- 45.0000" & vbCrLf)
        End Using
        Assert.Equal(1250.75, LispSymbol("dblMPRArea"))
        Assert.Equal(150.0, LispSymbol("dblMPRPerimeter"))
        Assert.Equal(-10.5, LispSymbol("dblMPRBoundingBoxX"))
        Assert.Equal(20.25, LispSymbol("dblMPRBoundingBoxY"))
    End Sub

    <Fact>
    Public Sub ReadMassProp_MissingFileOrLabelSetsNothingForIt()
        Using objDriver As New FormDriver()
            ReadMassProp(Nothing)
            ' The command line names the missing report file, and every symbol stays Nothing.
            Assert.Contains("SPmassprop.mpr", CommandLine)
            Assert.Null(LispSymbol("dblMPRArea"))
            Assert.Null(LispSymbol("dblMPRBoundingBoxX"))

            ' A label without a number sets nothing either.
            ReadMassProp("MASSPROP" & vbCrLf & "Area: 7.5" & vbCrLf & "Perimeter: none" & vbCrLf & "Bounding box: X: 3.0000 -- 6.0000" & vbCrLf)
            ' The leading "MASSPROP" line does not stop labelled lines from being found. A missing
            ' "Y:" line leaves Y unset, just as a non-number does.
            Assert.Equal(7.5, LispSymbol("dblMPRArea"))
            Assert.Null(LispSymbol("dblMPRPerimeter"))
            Assert.Equal(3.0, LispSymbol("dblMPRBoundingBoxX"))
            Assert.Null(LispSymbol("dblMPRBoundingBoxY"))
        End Using
    End Sub
End Class
