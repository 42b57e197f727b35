' Stand-in of AutoCAD's .NET API (Autodesk.AutoCAD.DatabaseServices), not AutoCAD: an in-memory drawing with
' transactions, and the entities that DalteTra trims with their geometry computed in plan (X, Y) from their own
' coordinates. Polylines have straight segments only, and circles are not split. Only the members that DalteTra and
' its tests call.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices
    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    Public Enum Intersect
        OnBothOperands
    End Enum

    Public Enum DxfCode
        Start = 0
    End Enum

    Public Enum Poly2dType
        SimplePoly
    End Enum

    Public Enum HatchLoopTypes
        [Default]
    End Enum

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object

        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode) : Me.Value = value
        End Sub
    End Structure

    Public Structure Handle
        Public ReadOnly Property Value As Long

        Public Sub New(value As Long)
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return Value.ToString("X")
        End Function
    End Structure

    Public Structure ObjectId
        Friend ReadOnly Target As DBObject

        Friend Sub New(target As DBObject)
            Me.Target = target
        End Sub
    End Structure

    Public Structure Extents3d
        Public ReadOnly Property MinPoint As Point3d
        Public ReadOnly Property MaxPoint As Point3d

        Public Sub New(min As Point3d, max As Point3d)
            MinPoint = min : MaxPoint = max
        End Sub

        Friend Shared Function Around(points As IEnumerable(Of Point3d)) As Extents3d
            Return New Extents3d(New Point3d(points.Min(Function(p) p.X), points.Min(Function(p) p.Y), points.Min(Function(p) p.Z)),
                                 New Point3d(points.Max(Function(p) p.X), points.Max(Function(p) p.Y), points.Max(Function(p) p.Z)))
        End Function
    End Structure

    Public Class DBObjectCollection
        Inherits List(Of DBObject)
    End Class

    ''' <summary>The drawing: every object added gets the next handle; model space is the current space.</summary>
    Public Class Database
        Public ReadOnly Property TransactionManager As New TransactionManager
        Friend ReadOnly Objects As New Dictionary(Of Long, DBObject)
        Private ReadOnly ModelSpace As New BlockTableRecord

        Public Sub New()
            Add(ModelSpace)
        End Sub

        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                Return ModelSpace.ObjectId
            End Get
        End Property

        Friend Sub Add(obj As DBObject)
            obj.Db = Me
            obj.pHandle = New Handle(Objects.Count + 1)
            Objects.Add(obj.pHandle.Value, obj)
        End Sub
    End Class

    Public Class TransactionManager
        Friend Top As Transaction

        Public Function StartTransaction() As Transaction
            Top = New Transaction(Me, Top)
            Return Top
        End Function
    End Class

    ''' <summary>Disposed without Commit, it takes back its erasures and erases what it added.</summary>
    Public Class Transaction
        Implements IDisposable
        Private ReadOnly Manager As TransactionManager, Outer As Transaction
        Friend ReadOnly Erased As New List(Of DBObject), Added As New List(Of DBObject)
        Private Ended As Boolean

        Friend Sub New(manager As TransactionManager, outer As Transaction)
            Me.Manager = manager : Me.Outer = outer
        End Sub

        ''' <summary>
        ''' Returns the object whatever the mode, unlike AutoCAD, which opens it read-only for
        ''' OpenMode.ForRead and then refuses changes such as Erase, so code that erases an object
        ''' it opened for read passes here but fails in AutoCAD.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Return id.Target
        End Function

        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            If add Then Added.Add(obj)
        End Sub

        Public Sub Commit()
            Ended = True
        End Sub

        ''' <summary>
        ''' Undoes only the erasures and additions this transaction recorded. AutoCAD aborts every
        ''' change made in the transaction, including changed properties of objects already in the
        ''' drawing.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If Not Ended Then
                Erased.ForEach(Sub(o) o.pErased = False)
                Added.ForEach(Sub(o) o.pErased = True)
            End If
            Ended = True
            Manager.Top = Outer
        End Sub
    End Class

    Public MustInherit Class DBObject
        Implements IDisposable
        Friend Db As Database, pHandle As Handle, pErased As Boolean, pOwner As ObjectId

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return New ObjectId(Me)
            End Get
        End Property

        Public ReadOnly Property Handle As Handle
            Get
                Return pHandle
            End Get
        End Property

        Public ReadOnly Property OwnerId As ObjectId
            Get
                Return pOwner
            End Get
        End Property

        Public ReadOnly Property IsErased As Boolean
            Get
                Return pErased
            End Get
        End Property

        ''' <summary>
        ''' Erases without checking that the object was opened for write, unlike AutoCAD, which
        ''' throws for an object not open for write.
        ''' </summary>
        Public Sub [Erase]()
            pErased = True
            If Not Db Is Nothing AndAlso Not Db.TransactionManager.Top Is Nothing Then Db.TransactionManager.Top.Erased.Add(Me)
        End Sub

        ''' <summary>An object of the stand-in holds no native memory.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class BlockTableRecord
        Inherits DBObject
        Friend ReadOnly Entities As New List(Of Entity)

        Public Function AppendEntity(entity As Entity) As ObjectId
            entity.pOwner = ObjectId
            Entities.Add(entity)
            If Not Db Is Nothing Then Db.Add(entity)
            Return entity.ObjectId
        End Function

        ''' <summary>The ids of the entities that are not erased.</summary>
        Public Function GetEnumerator() As IEnumerator(Of ObjectId)
            Return Entities.Where(Function(e) Not e.IsErased).Select(Function(e) e.ObjectId).GetEnumerator()
        End Function
    End Class

    ''' <summary>A straight segment from A to B, or, where R > 0, the circle of radius R round A.</summary>
    Friend Class Edge
        Friend A, B As Point3d, R As Double
        Friend Const Eps As Double = 0.000000001

        Friend Shared Function Chain(points As IList(Of Point3d), closed As Boolean) As List(Of Edge)
            Dim edges As New List(Of Edge)
            For i As Integer = 0 To points.Count - If(closed, 1, 2)
                edges.Add(New Edge With {.A = points(i), .B = points((i + 1) Mod points.Count)})
            Next
            Return edges
        End Function

        ''' <summary>Adds each point where an edge of one list meets an edge of the other, each point once.</summary>
        Friend Shared Sub Meet(edges1 As List(Of Edge), edges2 As List(Of Edge), found As Point3dCollection)
            For Each e1 As Edge In edges1
                For Each e2 As Edge In edges2
                    For Each p As Point3d In Cross(e1, e2)
                        If Not found.Exists(Function(q) Math.Abs(q.X - p.X) < 0.000001 AndAlso Math.Abs(q.Y - p.Y) < 0.000001) Then found.Add(p)
                    Next
                Next
            Next
        End Sub

        Friend Shared Function Cross(e1 As Edge, e2 As Edge) As List(Of Point3d)
            Dim found As New List(Of Point3d)
            If e1.R > 0 AndAlso e2.R > 0 Then
                Dim dx As Double = e2.A.X - e1.A.X, dy As Double = e2.A.Y - e1.A.Y, d As Double = Math.Sqrt(dx * dx + dy * dy)
                If d < Eps OrElse d > e1.R + e2.R + Eps OrElse d < Math.Abs(e1.R - e2.R) - Eps Then Return found
                Dim a As Double = (d * d + e1.R * e1.R - e2.R * e2.R) / (2 * d), h As Double = Math.Sqrt(Math.Max(0, e1.R * e1.R - a * a))
                For Each s As Integer In If(h < Eps, {1}, {1, -1})
                    found.Add(New Point3d(e1.A.X + (a * dx - s * h * dy) / d, e1.A.Y + (a * dy + s * h * dx) / d, 0))
                Next
            ElseIf e1.R > 0 OrElse e2.R > 0 Then
                Dim c As Edge = If(e1.R > 0, e1, e2), s As Edge = If(e1.R > 0, e2, e1)
                Dim dx As Double = s.B.X - s.A.X, dy As Double = s.B.Y - s.A.Y, fx As Double = s.A.X - c.A.X, fy As Double = s.A.Y - c.A.Y
                Dim qa As Double = dx * dx + dy * dy, qb As Double = 2 * (fx * dx + fy * dy), qc As Double = fx * fx + fy * fy - c.R * c.R
                Dim disc As Double = qb * qb - 4 * qa * qc
                If qa < Eps OrElse disc < 0 Then Return found
                For Each t As Double In {(-qb - Math.Sqrt(disc)) / (2 * qa), (-qb + Math.Sqrt(disc)) / (2 * qa)}
                    If t >= -Eps AndAlso t <= 1 + Eps Then found.Add(New Point3d(s.A.X + t * dx, s.A.Y + t * dy, 0))
                Next
            Else
                Dim rx As Double = e1.B.X - e1.A.X, ry As Double = e1.B.Y - e1.A.Y, sx As Double = e2.B.X - e2.A.X, sy As Double = e2.B.Y - e2.A.Y
                Dim den As Double = rx * sy - ry * sx, qx As Double = e2.A.X - e1.A.X, qy As Double = e2.A.Y - e1.A.Y
                If Math.Abs(den) < Eps Then Return found
                Dim t As Double = (qx * sy - qy * sx) / den, u As Double = (qx * ry - qy * rx) / den
                If t >= -Eps AndAlso t <= 1 + Eps AndAlso u >= -Eps AndAlso u <= 1 + Eps Then found.Add(New Point3d(e1.A.X + t * rx, e1.A.Y + t * ry, 0))
            End If
            Return found
        End Function
    End Class

    Public MustInherit Class Entity
        Inherits DBObject

        Public MustOverride Sub GetStretchPoints(stretchPoints As Point3dCollection)

        Public Overridable ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim points As New Point3dCollection
                GetStretchPoints(points)
                Return Extents3d.Around(points)
            End Get
        End Property

        ''' <summary>The outline that IntersectWith meets: for an entity that is no curve, its extents' rectangle.</summary>
        Friend Overridable Function Edges() As List(Of Edge)
            Return BoxEdges()
        End Function

        Private Function BoxEdges() As List(Of Edge)
            With GeometricExtents
                Return Edge.Chain({.MinPoint, New Point3d(.MaxPoint.X, .MinPoint.Y, 0), .MaxPoint, New Point3d(.MinPoint.X, .MaxPoint.Y, 0)}, True)
            End With
        End Function

        ''' <summary>
        ''' The intersect type and both markers are ignored, and the points are found in plan with z
        ''' = 0. AutoCAD computes the intersection in space and honours the extend options of the
        ''' intersect type.
        ''' </summary>
        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            Edge.Meet(Edges(), entityPointer.Edges(), points)
        End Sub

        Public Sub BoundingBoxIntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            Edge.Meet(BoxEdges(), entityPointer.Edges(), points)
        End Sub
    End Class

    ''' <summary>
    ''' A curve through its vertices (Line, Polyline, Polyline2d); the parameter k stands at vertex k, and a closed
    ''' curve's last segment runs back to its first vertex.
    ''' </summary>
    Public MustInherit Class Curve
        Inherits Entity
        Friend Pts As New List(Of Point3d)
        Public Property Closed As Boolean

        Private ReadOnly Property Segments As Integer
            Get
                Return If(Closed, Pts.Count, Pts.Count - 1)
            End Get
        End Property

        Private Function Vertex(k As Integer) As Point3d
            Return Pts(k Mod Pts.Count)
        End Function

        Public Overridable ReadOnly Property StartParam As Double
            Get
                Return 0
            End Get
        End Property

        Public Overridable ReadOnly Property EndParam As Double
            Get
                Return Segments
            End Get
        End Property

        ''' <summary>Past EndParam, a closed curve goes on round its start.</summary>
        Public Overridable Function GetPointAtParameter(value As Double) As Point3d
            Dim i As Integer = CInt(Math.Floor(value))
            If Not Closed Then i = Math.Min(i, Segments - 1)
            Dim a As Point3d = Vertex(i), b As Point3d = Vertex(i + 1), f As Double = value - i
            Return New Point3d(a.X + f * (b.X - a.X), a.Y + f * (b.Y - a.Y), a.Z + f * (b.Z - a.Z))
        End Function

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            stretchPoints.AddRange(Pts)
        End Sub

        Friend Overrides Function Edges() As List(Of Edge)
            Return Edge.Chain(Pts, Closed)
        End Function

        ''' <summary>A copy outside the drawing, flattened to z = 0.</summary>
        Public Overridable Function GetOrthoProjectedCurve(projPlane As Plane) As Curve
            ' The projection plane is ignored and the copy is always flattened to z = 0, unlike
            ' AutoCAD, which projects orthogonally onto the plane it is given.
            Dim flat As Curve = CType(MemberwiseClone(), Curve)
            flat.Db = Nothing : flat.pHandle = Nothing
            flat.Pts = Pts.Select(Function(p) New Point3d(p.X, p.Y, 0)).ToList()
            Return flat
        End Function

        ''' <summary>The parameter of a point on the curve (in plan), -1 for a point off it.</summary>
        Private Function ParamAt(p As Point3d) As Double
            For i As Integer = 0 To Segments - 1
                Dim a As Point3d = Vertex(i), b As Point3d = Vertex(i + 1)
                Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y, len2 As Double = dx * dx + dy * dy
                If len2 > 0 Then
                    Dim t As Double = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2))
                    If Math.Abs(a.X + t * dx - p.X) < 0.000001 AndAlso Math.Abs(a.Y + t * dy - p.Y) < 0.000001 Then Return i + t
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' The pieces between the given points, new curves of the same type outside the drawing; the pieces of a
        ''' closed curve run from one point to the next and the last round its end to the first.
        ''' </summary>
        Public Overridable Function GetSplitCurves(points As Point3dCollection) As DBObjectCollection
            Dim n As Integer = Segments, cuts As New List(Of Double)
            For Each p As Point3d In points
                Dim t As Double = ParamAt(p)
                If Closed AndAlso t > n - Edge.Eps Then t = 0
                If t >= 0 AndAlso (Closed OrElse (t > Edge.Eps AndAlso t < n - Edge.Eps)) AndAlso Not cuts.Exists(Function(c) Math.Abs(c - t) < Edge.Eps) Then cuts.Add(t)
            Next
            cuts.Sort()
            If Closed Then
                If cuts.Count = 0 Then cuts.Add(0)
                cuts.Add(cuts(0) + n)
            Else
                cuts.Insert(0, 0) : cuts.Add(n)
            End If
            Dim pieces As New DBObjectCollection
            For i As Integer = 0 To cuts.Count - 2
                Dim piece As Curve = CType(Activator.CreateInstance(Me.GetType()), Curve)
                piece.Pts = New List(Of Point3d) From {GetPointAtParameter(cuts(i))}
                For k As Integer = CInt(Math.Floor(cuts(i))) + 1 To CInt(Math.Ceiling(cuts(i + 1))) - 1
                    piece.Pts.Add(Vertex(k))
                Next
                piece.Pts.Add(GetPointAtParameter(cuts(i + 1)))
                pieces.Add(piece)
            Next
            Return pieces
        End Function

        ''' <summary>True when p lies inside the curve taken as closed, or within tolerance of its outline.</summary>
        Friend Overridable Function Holds(p As Point3d, tolerance As Double) As Boolean
            Dim inside As Boolean = False
            For i As Integer = 0 To Pts.Count - 1
                Dim a As Point3d = Vertex(i), b As Point3d = Vertex(i + 1)
                Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y, len2 As Double = dx * dx + dy * dy
                Dim t As Double = If(len2 > 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / len2)), 0)
                If Math.Sqrt((a.X + t * dx - p.X) ^ 2 + (a.Y + t * dy - p.Y) ^ 2) <= tolerance Then Return True
                If (a.Y > p.Y) <> (b.Y > p.Y) AndAlso p.X < a.X + (p.Y - a.Y) * dx / dy Then inside = Not inside
            Next
            Return inside
        End Function
    End Class

    Public Class Line
        Inherits Curve

        Public Sub New()
            Me.New(Point3d.Origin, Point3d.Origin)
        End Sub

        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            Pts.AddRange({pointer1, pointer2})
        End Sub
    End Class

    ''' <summary>Straight segments only: a bulge is not drawn.</summary>
    Public Class Polyline
        Inherits Curve

        ''' <summary>
        ''' The bulge and both widths are ignored, so each segment is straight; AutoCAD draws a
        ''' nonzero bulge as an arc segment.
        ''' </summary>
        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            Pts.Insert(index, New Point3d(pt.X, pt.Y, 0))
        End Sub
    End Class

    ''' <summary>Straight segments only: bulges are not drawn.</summary>
    Public Class Polyline2d
        Inherits Curve

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The poly type, elevation, widths and bulges are ignored, so each segment is straight and
        ''' the vertices keep their own z; AutoCAD uses the elevation and draws bulges as arcs.
        ''' </summary>
        Public Sub New(type As Poly2dType, vertices As Point3dCollection, elevation As Double, closed As Boolean, startWidth As Double, endWidth As Double, bulges As DoubleCollection)
            Pts.AddRange(vertices) : Me.Closed = closed
        End Sub
    End Class

    ''' <summary>Not split by the stand-in.</summary>
    Public Class Circle
        Inherits Curve
        Public Property Center As Point3d
        Public Property Radius As Double

        Public Sub New()
            Closed = True
        End Sub

        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return 2 * Math.PI
            End Get
        End Property

        Public Overrides Function GetPointAtParameter(value As Double) As Point3d
            Return New Point3d(Center.X + Radius * Math.Cos(value), Center.Y + Radius * Math.Sin(value), Center.Z)
        End Function

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            stretchPoints.Add(Center)
        End Sub

        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Return New Extents3d(New Point3d(Center.X - Radius, Center.Y - Radius, Center.Z), New Point3d(Center.X + Radius, Center.Y + Radius, Center.Z))
            End Get
        End Property

        Friend Overrides Function Edges() As List(Of Edge)
            Return New List(Of Edge) From {New Edge With {.A = Center, .R = Radius}}
        End Function

        Public Overrides Function GetOrthoProjectedCurve(projPlane As Plane) As Curve
            Dim flat As Circle = CType(MyBase.GetOrthoProjectedCurve(projPlane), Circle)
            flat.Center = New Point3d(Center.X, Center.Y, 0)
            Return flat
        End Function

        ''' <summary>
        ''' Always throws, whereas AutoCAD's Circle.GetSplitCurves returns arcs between the given
        ''' points, so trimming a circle aborts the command here.
        ''' </summary>
        Public Overrides Function GetSplitCurves(points As Point3dCollection) As DBObjectCollection
            Throw New NotSupportedException("The stand-in does not split circles.")
        End Function

        Friend Overrides Function Holds(p As Point3d, tolerance As Double) As Boolean
            Return Math.Sqrt((p.X - Center.X) ^ 2 + (p.Y - Center.Y) ^ 2) <= Radius + tolerance
        End Function
    End Class

    ''' <summary>Its boundary is a closed chain of points.</summary>
    Public Class Hatch
        Inherits Entity
        Private ReadOnly Boundary As New List(Of Point3d)

        Public Sub AppendLoop(loopType As HatchLoopTypes, vertices As Point2dCollection, bulges As DoubleCollection)
            Boundary.AddRange(vertices.Select(Function(p) New Point3d(p.X, p.Y, 0)))
        End Sub

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            stretchPoints.AddRange(Boundary)
        End Sub
    End Class

    ''' <summary>Its extents are those of its block's entities, moved to the insertion point.</summary>
    Public Class BlockReference
        Inherits Entity
        Public ReadOnly Property Position As Point3d
        Private ReadOnly Definition As BlockTableRecord

        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            Me.Position = position : Definition = CType(blockTableRecord.Target, BlockTableRecord)
        End Sub

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            stretchPoints.Add(Position)
        End Sub

        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim corners As IEnumerable(Of Point3d) = Definition.Entities.SelectMany(Function(e) {e.GeometricExtents.MinPoint, e.GeometricExtents.MaxPoint})
                Return Extents3d.Around(corners.Select(Function(p) New Point3d(p.X + Position.X, p.Y + Position.Y, p.Z + Position.Z)))
            End Get
        End Property
    End Class

    ''' <summary>Its extents: as wide as its characters times its height, from its position upwards.</summary>
    Public Class DBText
        Inherits Entity
        Public Property Position As Point3d
        Public Property Height As Double
        Public Property TextString As String = ""

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            stretchPoints.Add(Position)
        End Sub

        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Return New Extents3d(Position, New Point3d(Position.X + TextString.Length * Height, Position.Y + Height, Position.Z))
            End Get
        End Property
    End Class

    ''' <summary>Its extents: one line as wide as its characters times its height, hanging from its top-left location.</summary>
    Public Class MText
        Inherits Entity
        Public Property Location As Point3d
        Public Property TextHeight As Double
        Public Property Contents As String = ""

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            stretchPoints.Add(Location)
        End Sub

        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Return New Extents3d(New Point3d(Location.X, Location.Y - TextHeight, Location.Z), New Point3d(Location.X + Contents.Length * TextHeight, Location.Y, Location.Z))
            End Get
        End Property
    End Class

    ''' <summary>A polygon of closed loops taken from boundary curves, in plan.</summary>
    Public Class MPolygon
        Inherits Entity
        Private ReadOnly Loops As New List(Of Curve)

        ''' <summary>Takes a Polyline, Polyline2d or Circle as a closed loop; with excludeCrossing, one that crosses itself throws.</summary>
        Public Sub AppendLoopFromBoundary(boundary As Curve, excludeCrossing As Boolean, tolerance As Double)
            Dim loopCurve As Curve = boundary.GetOrthoProjectedCurve(New Plane())
            loopCurve.Closed = True
            Dim edges As List(Of Edge) = loopCurve.Edges()
            For i As Integer = 0 To edges.Count - 1
                For j As Integer = i + 2 To edges.Count - If(i = 0, 2, 1)
                    If excludeCrossing AndAlso Edge.Cross(edges(i), edges(j)).Count > 0 Then Throw New InvalidOperationException("The boundary crosses itself.")
                Next
            Next
            Loops.Add(loopCurve)
        End Sub

        Public ReadOnly Property NumMPolygonLoops As Integer
            Get
                Return Loops.Count
            End Get
        End Property

        ''' <summary>The indexes of the loops that hold the point.</summary>
        Public Function IsPointInsideMPolygon(worldPoint As Point3d, tolerance As Double) As IntegerCollection
            Dim inside As New IntegerCollection
            inside.AddRange(Enumerable.Range(0, Loops.Count).Where(Function(i) Loops(i).Holds(worldPoint, tolerance)))
            Return inside
        End Function

        Public Overrides Sub GetStretchPoints(stretchPoints As Point3dCollection)
            Loops.ForEach(Sub(l) l.GetStretchPoints(stretchPoints))
        End Sub

        Friend Overrides Function Edges() As List(Of Edge)
            Return Loops.SelectMany(Function(l) l.Edges()).ToList()
        End Function
    End Class
End Namespace
