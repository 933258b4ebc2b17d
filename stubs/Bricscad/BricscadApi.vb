' A plain stand-in for BricsCAD, a CAD system that is not rebuilt here: its .NET API with only the
' members the plug-in calls, and the host program (Bricscad.exe, see ../Hosts/LispHost.vb).
' "Bricscad.exe register" records it as an installed BricsCAD V21 (uninstall entry and profile keys)
' for the installer to find.

Namespace Global.Bricscad.ApplicationServices
    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
        Public Shared ReadOnly Property AcadApplication As Object = New BricscadApp.AcadApplication
        Public Shared Event BeginQuit As EventHandler

        Friend Shared Sub Quit()
            RaiseEvent BeginQuit(Nothing, EventArgs.Empty)
        End Sub
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document
    End Class

    Public Class Document
        Public ReadOnly Property Name As String
        Public ReadOnly Property Editor As New EditorInput.Editor
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        ''' <summary>
        ''' Only prints here and ignores the flags; BricsCAD queues the string to run as command
        ''' input.
        ''' </summary>
        Public Sub SendStringToExecute(ByVal command As String, ByVal activate As Boolean, ByVal wrapUpInactiveDoc As Boolean, ByVal echoCommand As Boolean)
            Console.Write(vbLf & "[execute] " & command.TrimEnd(ChrW(13), ChrW(10)))
        End Sub
    End Class
End Namespace

Namespace Global.Bricscad.EditorInput
    Public Class Editor
        Public Sub WriteMessage(ByVal message As String)
            Console.Write(message.Replace(vbCrLf, vbLf))
        End Sub
    End Class

    Public Class SelectionSet
        Private ReadOnly ids As Teigha.DatabaseServices.ObjectId()
        Private Sub New(ByVal ids As Teigha.DatabaseServices.ObjectId())
            Me.ids = ids
        End Sub
        Public Shared Function FromObjectIds(ByVal ids As Teigha.DatabaseServices.ObjectId()) As SelectionSet
            Return New SelectionSet(ids)
        End Function
        Public Function GetObjectIds() As Teigha.DatabaseServices.ObjectId()
            Return ids
        End Function
    End Class
End Namespace

Namespace Global.Bricscad.[Global]
    ''' <summary>The LISP symbols of the drawing: set ones are printed.</summary>
    Public NotInheritable Class Editor
        Private Shared ReadOnly dicSymbols As New Dictionary(Of String, Teigha.DatabaseServices.ResultBuffer)(StringComparer.OrdinalIgnoreCase)
        Public Shared Sub SetLispSymbol(ByVal name As String, ByVal value As Teigha.DatabaseServices.ResultBuffer)
            dicSymbols(name) = value
            Console.Write(vbLf & "[lisp symbol] " & name & " = " & Teigha.LispHost.ToLisp(value))
        End Sub
        Public Shared Function GetLispSymbol(ByVal name As String) As Teigha.DatabaseServices.ResultBuffer
            Dim objValue As Teigha.DatabaseServices.ResultBuffer = Nothing
            dicSymbols.TryGetValue(name, objValue)
            Return objValue
        End Function
    End Class
End Namespace

Namespace Global.BricscadApp
    Public Class AcadApplication
        Public ReadOnly Property ActiveDocument As New AcadDocument
    End Class

    Public Class AcadDocument
        ''' <summary>
        ''' Only prints here; in BricsCAD's COM interface SendCommand runs the command in the
        ''' document.
        ''' </summary>
        Public Sub SendCommand(ByVal command As String)
            Console.Write(vbLf & "[command] " & command.TrimEnd(ChrW(13), ChrW(10)))
        End Sub
    End Class
End Namespace

Partial Friend NotInheritable Class LispHost
    Private Const HostName As String = "Bricscad"

    Private Shared Sub OpenDrawing()
        Global.Bricscad.ApplicationServices.Application.DocumentManager.MdiActiveDocument = New Global.Bricscad.ApplicationServices.Document("Drawing1.dwg")
    End Sub

    Private Shared Function HostInput(ByVal strInput As String) As Boolean
        Return False
    End Function

    Private Shared Sub Quit()
        Global.Bricscad.ApplicationServices.Application.Quit()
    End Sub

    ''' <summary>With the argument register: records this program as an installed BricsCAD V21, as BricsCAD's installer does.</summary>
    Private Shared Function Register(ByVal strArgument As String) As Boolean
        If Not strArgument.Equals("register", StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If
        Dim strFolder As String = AppDomain.CurrentDomain.BaseDirectory
        ' Only these registry entries are written, with fixed names and version; no program files
        ' are installed, as the real installer would do.
        Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{BricsCAD V21 stand-in}")
            objKey.SetValue("Publisher", "Bricsys")
            objKey.SetValue("DisplayName", "BricsCAD V21 (x64) en_US")
            objKey.SetValue("DisplayVersion", "21.2.07")
            objKey.SetValue("InstallLocation", strFolder)
            objKey.SetValue("UninstallString", strFolder & "Bricscad.exe /uninstall")
        End Using
        Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Bricsys\BricsCAD\V21x64\en_US\Profiles")
            objKey.SetValue("CurProfile", "Default")
        End Using
        Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\Bricsys\BricsCAD\V21x64\en_US\Profiles\Default\Config")
            If objKey.GetValue("SRCHPATH") Is Nothing Then
                objKey.SetValue("SRCHPATH", strFolder & "Support")
            End If
        End Using
        Console.WriteLine("Registered as BricsCAD V21 (x64) in " & strFolder)
        Return True
    End Function
End Class
