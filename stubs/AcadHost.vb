' Stand-in of the AutoCAD host program, not AutoCAD: a console that opens one empty drawing, loads the plug-in DLL
' named on its command line as NETLOAD does, runs the commands whose names it reads from standard input, and
' unloads the plug-in at the end of input.
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime

Public Module AcadHost
    Public Sub Main(args As String())
        Application.DocumentManager.Add("")
        Dim plugin As Assembly = Assembly.LoadFrom(args(0))
        Dim apps As List(Of IExtensionApplication) = NetLoad(plugin)
        Dim name As String = Console.ReadLine()
        Do Until name Is Nothing
            If name.Trim() <> "" Then RunCommand(plugin, name.Trim())
            name = Console.ReadLine()
        Loop
        apps.ForEach(Sub(app) app.Terminate())
        Console.WriteLine()
    End Sub

    ''' <summary>As NETLOAD: creates each IExtensionApplication of the plug-in and calls its Initialize.</summary>
    Public Function NetLoad(plugin As Assembly) As List(Of IExtensionApplication)
        Dim apps As New List(Of IExtensionApplication)
        For Each t As Type In plugin.GetTypes().Where(Function(x) GetType(IExtensionApplication).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
            apps.Add(CType(Activator.CreateInstance(t), IExtensionApplication))
            apps.Last().Initialize()
        Next
        Return apps
    End Function

    ''' <summary>Runs the method whose CommandMethod name matches, ignoring case, as the command in progress.</summary>
    Public Sub RunCommand(plugin As Assembly, name As String)
        Dim command As MethodInfo = plugin.GetTypes().SelectMany(Function(t) t.GetMethods()).FirstOrDefault(
            Function(m) m.GetCustomAttributes(Of CommandMethodAttribute)().Any(Function(a) String.Equals(a.GlobalName, name, StringComparison.OrdinalIgnoreCase)))
        If command Is Nothing Then Console.WriteLine(vbLf & "Unknown command """ & name & """.") : Return
        Dim doc As Document = Application.DocumentManager.MdiActiveDocument
        doc.CommandInProgress = name.ToUpperInvariant()
        Try
            command.Invoke(If(command.IsStatic, Nothing, Activator.CreateInstance(command.DeclaringType)), Nothing)
        Finally
            doc.CommandInProgress = ""
        End Try
    End Sub
End Module
