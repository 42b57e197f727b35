Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports TORTERIO.TORTERIOTools.TORTERIOMessaging
Imports TORTERIO.TORTERIOAcadConn.TORTERIOAcTools


Namespace DalteTra
Partial Public Class DalteTraLoad
    Partial Public Class DalteTraCommands

        ''' <summary>
        ''' Trims the objects that cross the boundary: curves are split there and their pieces on the cut side
        ''' dropped; blocks, texts and hatches follow their handling, the item index of its combo box in F_Main.
        ''' </summary>
        Private Shared Function trimObjs(ByRef TrAct As Transaction, ByRef CrossingObjs As DBObjectCollection, ByRef CutPoly As MPolygon, _
                                         ByVal CutInside As Boolean, ByVal BlockHandling As Integer, ByVal TextHandling As Integer, ByVal HatchHandling As Integer) As Boolean
            Dim OK As Boolean = True
            Try
                For Each bObject As Entity In CrossingObjs
                    Dim pErase As Boolean = False
                    If TypeOf bObject Is BlockReference Then
                        ' 0: über Einfügepunkt, 1: löschen, 2: beibehalten
                        pErase = (BlockHandling = 1) OrElse (BlockHandling = 0 AndAlso isOnCutSide(CutPoly, CType(bObject, BlockReference).Position, CutInside))
                    ElseIf TypeOf bObject Is DBText OrElse TypeOf bObject Is MText Then
                        ' 0: über Einfügepunkt, 1: über Zentrumspunkt, 2: löschen, 3: beibehalten
                        Select Case TextHandling
                            Case 0
                                Dim pInsPt As Point3d = If(TypeOf bObject Is DBText, CType(bObject, DBText).Position, CType(bObject, MText).Location)
                                pErase = isOnCutSide(CutPoly, pInsPt, CutInside)
                            Case 1
                                With bObject.GeometricExtents
                                    pErase = isOnCutSide(CutPoly, New Point3d((.MinPoint.X + .MaxPoint.X) / 2, (.MinPoint.Y + .MaxPoint.Y) / 2, (.MinPoint.Z + .MaxPoint.Z) / 2), CutInside)
                                End With
                            Case 2
                                pErase = True
                        End Select
                    ElseIf TypeOf bObject Is Hatch Then
                        ' 0: löschen, 1: beibehalten
                        pErase = (HatchHandling = 0)
                    ElseIf TypeOf bObject Is Curve Then
                        ' The pieces between the crossings replace the curve; a piece is judged by its middle point.
                        Dim pIntersectionPoints As New Point3dCollection
                        bObject.IntersectWith(CutPoly, Intersect.OnBothOperands, pIntersectionPoints, Nothing, Nothing)
                        Dim pOwner As BlockTableRecord = CType(getObjectByObjectID(TrAct, bObject.OwnerId, OpenMode.ForWrite), BlockTableRecord)
                        For Each pPiece As Curve In CType(bObject, Curve).GetSplitCurves(pIntersectionPoints)
                            If isOnCutSide(CutPoly, pPiece.GetPointAtParameter((pPiece.StartParam + pPiece.EndParam) / 2), CutInside) Then
                                pPiece.Dispose()
                            Else
                                pOwner.AppendEntity(pPiece)
                                TrAct.AddNewlyCreatedDBObject(pPiece, True)
                            End If
                        Next
                        pErase = True
                    End If

                    If pErase Then getObjectByObjectID(TrAct, bObject.ObjectId, OpenMode.ForWrite).Erase()
                Next
            Catch ex As Exception
                ' An exception ends the loop, and the command then aborts the changes made so far.
                Call MessageAdd("Fehler bei Elemente stutzen", "TORTERIO.DalteTra.DalteTraLoad.DalteTraCommands.trimObjs", ex, MsgTypes.Msg_All, False)
                OK = False
            End Try
            Return OK
        End Function

        ' A point lies inside when the MPolygon names a loop that holds it, within a tolerance of 0.0001.
        Private Shared Function isOnCutSide(ByRef CutPoly As MPolygon, ByVal Pt As Point3d, ByVal CutInside As Boolean) As Boolean
            Dim pInsideLoops As IntegerCollection = CutPoly.IsPointInsideMPolygon(Pt, 0.0001)
            Return (Not pInsideLoops Is Nothing AndAlso pInsideLoops.Count > 0) = CutInside
        End Function

    End Class
End Class
End Namespace
