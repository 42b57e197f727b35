Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports TORTERIO.DalteTra
Imports TORTERIO.TORTERIOTools.TORTERIOMessaging
Imports Xunit

''' <summary>The trimming as DalteTra runs it behind its trial check, through its own Private Shared functions.</summary>
Public Class TrimTests
    ''' <summary>
    ''' The trimming steps are Private Shared in DalteTraCommands, so they are reached through
    ''' reflection. An unknown name gives a null method and the call throws.
    ''' </summary>
    Private Shared Function Invoke(name As String, ParamArray args As Object()) As Object
        Return GetType(DalteTraLoad.DalteTraCommands).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>The MPolygon as DalteTra builds it from the boundary.</summary>
    Private Shared Function CutPolyOf(border As Curve) As MPolygon
        Dim cutPoly As New MPolygon
        ' A boundary that crosses itself makes this call throw, as the boundary test shows.
        cutPoly.AppendLoopFromBoundary(border, True, 0.0001)
        Return cutPoly
    End Function

    ' The square boundary (-5,-5)-(5,5), the objects that cross it and three that do not.
    Private ReadOnly Border As Polyline = Poly(True, -5, -5, 5, -5, 5, 5, -5, 5)
    ''' <summary>
    ''' These fields keep references to the entities whose IsErased state the handling theory checks
    ''' after trimming.
    ''' </summary>
    Private ReadOnly Block As BlockReference, Text As DBText, MText As MText, Hatch As New Hatch
    Private ReadOnly Drawing As Document

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test trims a fresh drawing. Apart from
    ''' the boundary, seven entities cross it: the line at y = 1, the open polyline, the square at
    ''' (3,3)-(7,7), the block, the text, the MText and the hatch.
    ''' </summary>
    Public Sub New()
        Dim blockDef As New BlockTableRecord
        ' Inserted at (3,-4), this line runs to (7,-2) and so crosses the boundary's right edge at
        ' x = 5.
        blockDef.AppendEntity(New Line(Point3d.Origin, New Point3d(4, 2, 0)))
        Block = New BlockReference(New Point3d(3, -4, 0), blockDef.ObjectId)
        Text = New DBText With {.Position = New Point3d(3, -1, 0), .Height = 1, .TextString = "ABCDEF"}
        MText = New MText With {.Location = New Point3d(-7, -2, 0), .TextHeight = 1, .Contents = "XXXXXX"}
        Hatch.AppendLoop(HatchLoopTypes.Default, New Point2dCollection From {New Point2d(-6, -6), New Point2d(-4, -6), New Point2d(-4, -4), New Point2d(-6, -4)}, Nothing)
        Drawing = NewDrawing(Border, New Line(New Point3d(-10, 1, 0), New Point3d(0, 1, 0)), Poly(False, 1, -10, 1, 1, 10, 1), Poly(True, 3, 3, 7, 3, 7, 7, 3, 7),
                             Block, Text, MText, Hatch,
                             New Line(New Point3d(-2, 2, 0), New Point3d(-1, 3, 0)), New Line(New Point3d(8, 8, 0), New Point3d(9, 9, 0)), New Line(Point3d.Origin, New Point3d(1, -1, 0)))
    End Sub

    ''' <summary>getObjsIntersecting, trimObjs and delObjs (GeometryHandling 0), joined and committed as DalteTra does.</summary>
    Private Function Trim(cutInside As Boolean, blockHandling As Integer, textHandling As Integer, hatchHandling As Integer, Optional geometryHandling As Integer = 0) As DBObjectCollection
        Using tr As Transaction = Drawing.TransactionManager.StartTransaction()
            Dim space As BlockTableRecord = CType(tr.GetObject(Drawing.Database.CurrentSpaceId, OpenMode.ForRead), BlockTableRecord)
            Dim objs As New DBObjectCollection
            ' Every entity in the space is gathered, the boundary included. getObjsIntersecting
            ' then keeps only those that cross it.
            For Each id As ObjectId In space
                objs.Add(tr.GetObject(id, OpenMode.ForRead))
            Next
            Dim cutPoly As MPolygon = CutPolyOf(Border)
            Dim crossing As DBObjectCollection = CType(Invoke("getObjsIntersecting", objs, Border), DBObjectCollection)
            Assert.True(CBool(Invoke("trimObjs", tr, crossing, cutPoly, cutInside, blockHandling, textHandling, hatchHandling)))
            ' With GeometryHandling other than 0, delObjs is skipped, so only what trimObjs erased
            ' is gone.
            If geometryHandling = 0 Then Assert.True(CBool(Invoke("delObjs", tr, objs, crossing, Border, cutPoly, cutInside)))
            tr.Commit()
            Return crossing
        End Using
    End Function

    <Fact>
    Public Sub CutInside_KeepsTheOuterPieces_AndErasesWhatLiesInside()
        ' The seven entities listed at the constructor cross the boundary. The boundary itself and
        ' the three lines that do not cross it are not counted.
        Assert.Equal(7, Trim(True, 0, 0, 0).Count)
        ' The open polyline (1,-10)-(1,1)-(10,1) is split into its two outer pieces. The closed
        ' square loses its corner inside the boundary and becomes an open polyline from (5,3)
        ' round to (3,5).
        Assert.Equal({"Line -10,1 -5,1", "Line 0,0 1,-1", "Line 8,8 9,9", "MText -7,-2",
                      "Polyline -5,-5 5,-5 5,5 -5,5", "Polyline 1,-10 1,-5", "Polyline 5,1 10,1", "Polyline 5,3 7,3 7,7 3,7 3,5"}, Contents(Drawing))
    End Sub

    <Fact>
    Public Sub CutOutside_KeepsTheInnerPieces_AndErasesWhatLiesOutside()
        Trim(False, 0, 0, 0)
        ' Here the same polyline keeps only its inner piece (1,-5)-(1,1)-(5,1). The line at y = 1
        ' is cut at x = -5.
        Assert.Equal({"BlockReference 3,-4", "DBText 3,-1", "Line -2,2 -1,3", "Line -5,1 0,1", "Line 0,0 1,-1",
                      "Polyline -5,-5 5,-5 5,5 -5,5", "Polyline 1,-5 1,1 5,1", "Polyline 3,5 3,3 5,3"}, Contents(Drawing))
    End Sub

    <Theory>
    <InlineData(1, 1, 1, True, False, True, False)>
    <InlineData(2, 2, 0, False, True, True, True)>
    <InlineData(2, 3, 1, False, False, False, False)>
    Public Sub BlockTextAndHatchHandling_DecideWhatIsErased(blockHandling As Integer, textHandling As Integer, hatchHandling As Integer,
                                                           blockErased As Boolean, textErased As Boolean, mTextErased As Boolean, hatchErased As Boolean)
        ' delObjs is skipped, so each row shows only how the three handling values decide erasure.
        ' For example, row 2, 3, 1 erases none of the four.
        Trim(True, blockHandling, textHandling, hatchHandling, geometryHandling:=1)
        Assert.Equal({blockErased, textErased, mTextErased, hatchErased}, {Block.IsErased, Text.IsErased, MText.IsErased, Hatch.IsErased})
    End Sub

    <Fact>
    Public Sub Boundaries_CircleAndPolyline2dMakeLoops_OpenCrossesNothing_SelfCrossingIsRefused()
        ' The line ends at the circle's centre, so with a cut inside only (-10,0)-(-5,0) is left.
        Dim target As New Line(New Point3d(-10, 0, 0), Point3d.Origin), circle As New Circle With {.Center = Point3d.Origin, .Radius = 5}
        Dim doc As Document = NewDrawing(target, circle)
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Assert.True(CBool(Invoke("trimObjs", tr, New DBObjectCollection From {target}, CutPolyOf(circle), True, 0, 0, 0)))
            tr.Commit()
        End Using
        Assert.Equal({"Circle 0,0", "Line -10,0 -5,0"}, Contents(doc))

        Dim square2d As New Polyline2d(Poly2dType.SimplePoly, New Point3dCollection From {New Point3d(0, 0, 0), New Point3d(2, 0, 0), New Point3d(2, 2, 0), New Point3d(0, 2, 0)}, 0, True, 0, 0, Nothing)
        ' IsPointInsideMPolygon lists the indexes of the loops that hold the point. The one loop
        ' built from the Polyline2d square gives {0} inside and nothing outside.
        Assert.Equal({0}, CutPolyOf(square2d).IsPointInsideMPolygon(New Point3d(1, 1, 0), 0.0001))
        Assert.Empty(CutPolyOf(square2d).IsPointInsideMPolygon(New Point3d(3, 1, 0), 0.0001))

        Dim open As Polyline = Poly(False, -5, -5, 5, -5, 5, 5)
        ' The line meets the open polyline's bottom edge at (0,-5), yet an open boundary yields no
        ' crossing objects.
        Assert.Empty(CType(Invoke("getObjsIntersecting", New DBObjectCollection From {New Line(New Point3d(0, -10, 0), Point3d.Origin)}, open), DBObjectCollection))
        ' Taken in this order, the vertices (0,0), (2,2), (2,0), (0,2) make the edges cross.
        Assert.Throws(Of InvalidOperationException)(Sub() CutPolyOf(Poly(True, 0, 0, 2, 2, 2, 0, 0, 2)))
    End Sub

    <Fact>
    Public Sub TrimObjs_OnError_AddsAMessageAndFails()
        Dim before As Long = MessagesLastID(MsgTypes.Msg_All)
        Using tr As Transaction = Drawing.TransactionManager.StartTransaction()
            ' A null cut polygon makes trimObjs fail, so it gives False. The transaction is
            ' disposed without Commit.
            Assert.False(CBool(Invoke("trimObjs", tr, New DBObjectCollection From {Text}, Nothing, True, 0, 0, 0)))
        End Using
        ' The failure is recorded as an error message with an ID above before.
        Assert.True(MessagesErrOccured(before))
    End Sub
End Class
