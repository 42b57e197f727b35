Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Xunit

' The stand-in's application, its console and the plug-in's messages are shared by all tests.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Builds drawings on the stand-in and answers the editor's prompts.</summary>
Friend Module Drawing
    ''' <summary>A new active drawing holding the entities.</summary>
    Function NewDrawing(ParamArray entities As Entity()) As Document
        Dim doc As Document = Application.DocumentManager.Add("")
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = CType(tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            For Each e As Entity In entities
                space.AppendEntity(e)
                tr.AddNewlyCreatedDBObject(e, True)
            Next
            tr.Commit()
        End Using
        Return doc
    End Function

    Function Poly(closed As Boolean, ParamArray xy As Double()) As Polyline
        Dim p As New Polyline With {.Closed = closed}
        For i As Integer = 0 To xy.Length - 1 Step 2
            p.AddVertexAt(i \ 2, New Point2d(xy(i), xy(i + 1)), 0, 0, 0)
        Next
        Return p
    End Function

    ''' <summary>Runs the action with the lines typed on standard input; gives what it printed.</summary>
    Function Typed(input As String, action As Action) As String
        Dim oldOut As TextWriter = Console.Out, out As New StringWriter
        Console.SetIn(New StringReader(input))
        Console.SetOut(out)
        Try
            action()
        Finally
            Console.SetOut(oldOut)
        End Try
        Return out.ToString()
    End Function

    ''' <summary>The drawing's entities that are not erased, each as its type and stretch points, sorted.</summary>
    Function Contents(doc As Document) As String()
        Dim found As New List(Of String)
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = CType(tr.GetObject(doc.Database.CurrentSpaceId, OpenMode.ForRead), BlockTableRecord)
            For Each id As ObjectId In space
                Dim e As Entity = CType(tr.GetObject(id, OpenMode.ForRead), Entity), pts As New Point3dCollection
                e.GetStretchPoints(pts)
                found.Add(e.GetType().Name & String.Concat(pts.Select(Function(p) $" {p.X},{p.Y}")))
            Next
        End Using
        found.Sort(StringComparer.Ordinal)
        Return found.ToArray()
    End Function
End Module
