' A plain stand-in for AutoCAD, a CAD system that is not rebuilt here: its .NET API with only the
' members the plug-in calls, and the host program (acad.exe, see ../Hosts/LispHost.vb). The input
' NEW opens a new drawing and raises DocumentCreated. TRUSTEDPATHS starts empty; every system
' variable that is set is printed.
Namespace ApplicationServices.Core
    Public NotInheritable Class Application
        Private Shared ReadOnly dicVariables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"TRUSTEDPATHS", ""}}
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
        ''' <summary>
        ''' Fixed at 24.0 in this stub; in AutoCAD it is the running release's version.
        ''' </summary>
        Public Shared ReadOnly Property Version As New Version(24, 0)
        Public Shared Event BeginQuit As EventHandler

        Public Shared Function GetSystemVariable(ByVal name As String) As Object
            If Not dicVariables.ContainsKey(name) Then
                Throw New Runtime.Exception("eInvalidInput: " & name)
            End If
            Return dicVariables(name)
        End Function

        ''' <summary>
        ''' Any name is stored and printed here, known or not; AutoCAD throws for a system variable
        ''' it does not have.
        ''' </summary>
        Public Shared Sub SetSystemVariable(ByVal name As String, ByVal value As Object)
            dicVariables(name) = value
            Console.Write(vbLf & "[system variable] " & name.ToUpper() & " = " & LispHost.ToLisp(value))
        End Sub

        Friend Shared Sub Quit()
            RaiseEvent BeginQuit(Nothing, EventArgs.Empty)
        End Sub
    End Class
End Namespace

Namespace ApplicationServices
    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document
        Public Event DocumentCreated As DocumentCollectionEventHandler

        ''' <summary>Opens a new drawing, makes it the active one and raises DocumentCreated.</summary>
        Public Function Add(ByVal name As String) As Document
            ' Here the argument becomes the drawing's name; in AutoCAD it names the template the
            ' new drawing starts from.
            MdiActiveDocument = New Document(name)
            RaiseEvent DocumentCreated(Me, New DocumentCollectionEventArgs(MdiActiveDocument))
            Return MdiActiveDocument
        End Function
    End Class

    Public Delegate Sub DocumentCollectionEventHandler(ByVal sender As Object, ByVal e As DocumentCollectionEventArgs)

    Public Class DocumentCollectionEventArgs
        Inherits EventArgs
        Public ReadOnly Property Document As Document
        Public Sub New(ByVal document As Document)
            Me.Document = document
        End Sub
    End Class

    Public Class Document
        Public ReadOnly Property Name As String
        Public ReadOnly Property Editor As New EditorInput.Editor
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
        ''' <summary>
        ''' This stub only prints the string and ignores the flags; AutoCAD queues it to run on the
        ''' command line.
        ''' </summary>
        Public Sub SendStringToExecute(ByVal command As String, ByVal activate As Boolean, ByVal wrapUpInactiveDoc As Boolean, ByVal echoCommand As Boolean)
            Console.Write(vbLf & "[execute in " & Name & "] " & command.TrimEnd(ChrW(13), ChrW(10)))
        End Sub

        ''' <summary>The drawing's LISP symbols: set ones are printed.</summary>
        Private ReadOnly dicSymbols As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Sub SetLispSymbol(ByVal name As String, ByVal value As Object)
            dicSymbols(name) = value
            Console.Write(vbLf & "[lisp symbol in " & Me.Name & "] " & name & " = " & LispHost.ToLisp(value))
        End Sub
        Public Function GetLispSymbol(ByVal name As String) As Object
            Dim objValue As Object = Nothing
            dicSymbols.TryGetValue(name, objValue)
            Return objValue
        End Function
    End Class
End Namespace

Namespace EditorInput
    Public Class Editor
        Public Sub WriteMessage(ByVal message As String)
            Console.Write(message.Replace(vbCrLf, vbLf))
        End Sub
    End Class

    Public Class SelectionSet
        Private ReadOnly ids As DatabaseServices.ObjectId()
        Private Sub New(ByVal ids As DatabaseServices.ObjectId())
            Me.ids = ids
        End Sub
        Public Shared Function FromObjectIds(ByVal ids As DatabaseServices.ObjectId()) As SelectionSet
            Return New SelectionSet(ids)
        End Function
        Public Function GetObjectIds() As DatabaseServices.ObjectId()
            Return ids
        End Function
    End Class
End Namespace

Partial Friend NotInheritable Class LispHost
    Private Const HostName As String = "AutoCAD"

    Private Shared Sub OpenDrawing()
        ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument = New ApplicationServices.Document("Drawing1.dwg")
    End Sub

    Private Shared Function HostInput(ByVal strInput As String) As Boolean
        If Not strInput.Equals("NEW", StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If
        Dim objDocument As ApplicationServices.Document = ApplicationServices.Core.Application.DocumentManager.Add("Drawing2.dwg")
        Console.WriteLine(vbLf & "Opened " & objDocument.Name)
        Return True
    End Function

    Private Shared Sub Quit()
        ApplicationServices.Core.Application.Quit()
    End Sub

    Private Shared Function Register(ByVal strArgument As String) As Boolean
        Return False
    End Function
End Class
