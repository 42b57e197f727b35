' Stand-in of AutoCAD's .NET API (Runtime, ApplicationServices, Windows, EditorInput), not AutoCAD: the console
' host's application, its drawings and an editor that reads the user's picks from standard input. Only the members
' that DalteTra and its tests call.
Imports System.Drawing
Imports System.Globalization
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Autodesk.AutoCAD.Runtime
    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    <Flags>
    Public Enum CommandFlags
        UsePickSet = 2
        Redraw = 4
    End Enum

    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String

        Public Sub New(globalName As String, flags As CommandFlags)
            Me.GlobalName = globalName
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Windows
    ''' <summary>The host's main window: the console host has none, so it stands on the primary screen.</summary>
    Public Class Window
        Public ReadOnly Property Location As Point
            Get
                Return System.Windows.Forms.Screen.PrimaryScreen.Bounds.Location
            End Get
        End Property

        Public ReadOnly Property Size As Size
            Get
                Return System.Windows.Forms.Screen.PrimaryScreen.Bounds.Size
            End Get
        End Property

        ''' <summary>A console has no drawing view to focus.</summary>
        Public Sub Focus()
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices
    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
        Public Shared ReadOnly Property MainWindow As New Autodesk.AutoCAD.Windows.Window

        ''' <summary>Printed: the console host shows alerts without waiting for a click.</summary>
        Public Shared Sub ShowAlertDialog(message As String)
            Console.WriteLine(message)
        End Sub
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document

        ''' <summary>Opens a new empty drawing and makes it the active one.</summary>
        Public Function Add(templateFileName As String) As Document
            MdiActiveDocument = New Document()
            Return MdiActiveDocument
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Database As New Database
        Public ReadOnly Property Editor As EditorInput.Editor
        ''' <summary>The name of the running command, "" while none runs; the host sets it.</summary>
        Public Property CommandInProgress As String = ""

        Public Sub New()
            Editor = New EditorInput.Editor(Me)
        End Sub

        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return Database.TransactionManager
            End Get
        End Property

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock()
        End Function
    End Class

    ''' <summary>One console host edits one drawing at a time: the lock has nothing to keep out.</summary>
    Public Class DocumentLock
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.EditorInput
    Public Enum PromptStatus
        OK
        Cancel
        [Error]
    End Enum

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String = ""
        Public Property SingleOnly As Boolean
    End Class

    Public Class PromptEntityOptions
        Public Property Message As String

        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class SelectionFilter
        Private ReadOnly Values As TypedValue()

        Public Sub New(value As TypedValue())
            Values = value
        End Sub

        ''' <summary>True when the object's DXF name is one of the comma-separated names given for DxfCode.Start.</summary>
        Friend Function Takes(obj As DBObject) As Boolean
            Dim name As String = obj.GetType().Name.ToUpperInvariant()
            Select Case name
                Case "POLYLINE" : name = "LWPOLYLINE"
                Case "POLYLINE2D" : name = "POLYLINE"
                Case "BLOCKREFERENCE" : name = "INSERT"
                Case "DBTEXT" : name = "TEXT"
            End Select
            Return Values.All(Function(v) v.TypeCode <> DxfCode.Start OrElse CStr(v.Value).ToUpperInvariant().Split(","c).Contains(name))
        End Function
    End Class

    Public Class SelectionSet
        Private ReadOnly Ids As ObjectId()

        Friend Sub New(ids As ObjectId())
            Me.Ids = ids
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Ids.Length
            End Get
        End Property

        Public Function GetObjectIds() As ObjectId()
            Return Ids
        End Function
    End Class

    Public Class PromptSelectionResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As SelectionSet

        Friend Sub New(status As PromptStatus, value As SelectionSet)
            Me.Status = status : Me.Value = value
        End Sub
    End Class

    Public Class PromptEntityResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property ObjectId As ObjectId

        Friend Sub New(status As PromptStatus, id As ObjectId)
            Me.Status = status : ObjectId = id
        End Sub
    End Class

    ''' <summary>The command line: prompts go to the console, and the user answers each with a line of handles.</summary>
    Public Class Editor
        Private ReadOnly Doc As ApplicationServices.Document

        Friend Sub New(doc As ApplicationServices.Document)
            Me.Doc = doc
        End Sub

        Public ReadOnly Property IsQuiescent As Boolean
            Get
                Return Doc.CommandInProgress = ""
            End Get
        End Property

        Public Sub WriteMessage(message As String)
            Console.Write(message)
        End Sub

        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            Dim picks As List(Of DBObject) = ReadPicks(options.MessageForAdding)
            If picks Is Nothing Then Return New PromptSelectionResult(PromptStatus.Cancel, Nothing)
            If Not filter Is Nothing Then picks = picks.Where(AddressOf filter.Takes).ToList()
            If options.SingleOnly Then picks = picks.Take(1).ToList()
            If picks.Count = 0 Then Return New PromptSelectionResult(PromptStatus.Error, Nothing)
            Return New PromptSelectionResult(PromptStatus.OK, New SelectionSet(picks.Select(Function(o) o.ObjectId).ToArray()))
        End Function

        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Dim picks As List(Of DBObject) = ReadPicks(options.Message)
            If picks Is Nothing Then Return New PromptEntityResult(PromptStatus.Cancel, Nothing)
            If picks.Count = 0 Then Return New PromptEntityResult(PromptStatus.Error, Nothing)
            Return New PromptEntityResult(PromptStatus.OK, picks(0).ObjectId)
        End Function

        ''' <summary>
        ''' Prints the prompt and reads the picked entities' handles (hexadecimal, as Handle.ToString gives them) from
        ''' standard input; Nothing for an empty line or the end of input, which cancel.
        ''' </summary>
        Private Function ReadPicks(prompt As String) As List(Of DBObject)
            Console.Write(prompt)
            Dim line As String = Console.ReadLine()
            If String.IsNullOrWhiteSpace(line) Then Return Nothing
            Dim picks As New List(Of DBObject)
            For Each word As String In line.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim value As Long, obj As DBObject = Nothing
                If Long.TryParse(word, NumberStyles.HexNumber, CultureInfo.InvariantCulture, value) AndAlso Doc.Database.Objects.TryGetValue(value, obj) _
                   AndAlso TypeOf obj Is Entity AndAlso Not obj.IsErased Then picks.Add(obj)
            Next
            Return picks
        End Function
    End Class
End Namespace
