' Adds an AutoCAD command that trims selected objects at a closed boundary and can erase the
' uncrossed objects on the chosen side. On load, Initialize connects, stores an apps path, and
' calls Terminate to disconnect if it logged any message. DalteTra runs the trial check and
' BeforeCommandStart, then shows F_Main. Under one document lock and transaction it reads the
' objects and the boundary, builds an MPolygon from the boundary, passes intersecting objects to
' trimObjs and, optionally, the rest to delObjs, and commits only when all steps succeed. Errors
' become messages, shown once by comparing message IDs taken before and after.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports TORTERIO.TORTERIOTools.TORTERIOMessaging
Imports TORTERIO.TORTERIOAcadConn.TORTERIOAcTools
Imports TORTERIO.TORTERIOAcadConn.TORTERIOAcConn
Imports TORTERIO.TORTERIOTools.TORTERIOMisc
Imports TORTERIO.TORTERIOTools.TORTERIOText


Namespace DalteTra
''' <summary>
''' Brackets a command run: BeforeCommandStart stores the newest message ID in pLastErrID, and
''' AfterCommandEnd shows only the messages logged after that point.
''' </summary>
Public Class DalteTraCommandHandling
    ''' <summary>
    ''' Message ID captured at command start and shared by both methods, so BeforeCommandStart must
    ''' run before AfterCommandEnd for the comparison to mean anything.
    ''' </summary>
    Private Shared pLastErrID As Long

    ''' <summary>
    ''' Returns True only for a non-Nothing document whose active command is DalteTra. Any failed
    ''' check or exception gives False, and the caller then skips the whole command body.
    ''' </summary>
    Public Shared Function BeforeCommandStart(ByRef AcadDoc As Document) As Boolean
        Dim pOK As Boolean = True

        Try
            ' --- Bedingungen auf jeden Fall prüfen
            If pOK AndAlso AcadDoc Is Nothing Then pOK = False
            ' This passes only inside a running DalteTra command: the editor must be busy and the
            ' active command name must match, ignoring case. A Nothing document stops here before
            ' Editor is read.
            If pOK AndAlso Not (AcadDoc.Editor.IsQuiescent = False AndAlso _
                            AcadDoc.CommandInProgress.ToUpper = "DalteTra".ToUpper) Then pOK = False

            ' Focus and the message baseline are set even when the checks fail, so a later
            ' AfterCommandEnd still compares against a current ID.
            Call AcSetFocus()
            pLastErrID = MessagesLastID(MsgTypes.Msg_All)

        Catch ex As Exception
            Call MessageAdd("Fehler von Command-Start", "TORTERIO.DalteTra.DalteTraCommands.BeforeCommandStart", ex, MsgTypes.Msg_All, False)
            pOK = False
        End Try
        Return pOK
    End Function

    ''' <summary>
    ''' Shows every message logged since pLastErrID, including one added by its own Catch, because
    ''' the display sits in Finally. It returns True unless an exception was caught.
    ''' </summary>
    Public Shared Function AfterCommandEnd() As Boolean
        Dim pOK As Boolean = True

        Try
            ' --- Bedingungen auf jeden Fall prüfen

        Catch ex As Exception
            Call MessageAdd("Fehler von Command-End", "TORTERIO.DalteTra.DalteTraCommands.AfterCommandEnd", ex, MsgTypes.Msg_All, False)
            pOK = False
        Finally
            ' --- Fehler anzeigen
            If MessagesLastID(MsgTypes.Msg_All) > pLastErrID Then
                Call MessagesShow(pLastErrID, MsgTypes.Msg_All, Nothing)
            End If
        End Try
        Return pOK
    End Function

End Class

Public Class DalteTraLoad
    ' ############################################################
    ' Initialize / Finalize
    Public Class DalteTraInitialize
        Implements Autodesk.AutoCAD.Runtime.IExtensionApplication

        ''' <summary>
        ''' AutoCAD calls this when the assembly loads. lngErrID marks the message count on entry,
        ''' so MessagesErrOccured can tell whether this routine itself logged anything; if it did,
        ''' the messages are shown and Terminate disconnects again.
        ''' </summary>
        Public Sub Initialize() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Initialize
            Dim lngErrID As Long = MessagesLastID(MsgTypes.Msg_All)

            If AcConnect() Then
                ' TORTERIOAcadApps-Path ermitteln über Assembly-Location
                Dim pAssemblyLocation As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                ' Strips the file name, then two folder levels. For example, C:\A\B\C\x.dll gives
                ' C:\A\B\C, then C:\A\B, and the stored path C:\A\. The path needs at least three
                ' directory separators, or Left gets a negative length and throws.
                Dim sAssemblyFolder As String = Left(pAssemblyLocation, pAssemblyLocation.LastIndexOf(IO.Path.DirectorySeparatorChar))
                ' Each level repeats the same cut, dropping everything from the last separator on.
                Dim sAssemblyParentFolder As String = Left(sAssemblyFolder, sAssemblyFolder.LastIndexOf(IO.Path.DirectorySeparatorChar))
                ' The stored path keeps a trailing separator, so a file or folder name can be
                ' appended to it directly.
                Dim sTORTERIOAcadAppsPath As String = Left(sAssemblyParentFolder, sAssemblyParentFolder.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar

                ' TORTERIOAcadAppsPath-Settings-Property setzen
                My.Settings.TORTERIOAcadAppsPath = sTORTERIOAcadAppsPath

                ' Each step runs only while no new message has appeared since lngErrID, so a
                ' failing earlier step skips the later ones.
                If Not MessagesErrOccured(lngErrID) Then
                    Call AcSendMessage("Loading TORTERIO-Modules:", True)
                End If

                If Not MessagesErrOccured(lngErrID) Then
                    Call InitializeValues()
                End If
            Else
                Call MessageAdd("Could not initialize DalteTra (TORTERIOAcConn)", "TORTERIO.DalteTra.DalteTraLoad.DalteTraInitialize.Initialize", Nothing, MsgTypes.Msg_All, False)
            End If

            If MessagesErrOccured(lngErrID) Then
                Call MessagesShow(lngErrID, MsgTypes.Msg_All, Nothing)
                Terminate()
            End If
        End Sub

        Public Sub Terminate() Implements Autodesk.AutoCAD.Runtime.IExtensionApplication.Terminate
            Call myFinalize()
        End Sub

        Shared Sub InitializeValues()

        End Sub

        ''' <summary>
        ''' Errors from AcDisConnect are ignored so they do not propagate out of Terminate, and On
        ''' Error GoTo 0 then restores normal error handling.
        ''' </summary>
        Shared Sub myFinalize()
            On Error Resume Next
            Call AcDisConnect()
            On Error GoTo 0
        End Sub

    End Class

    ' ############################################################
    ' Commands
    Partial Public Class DalteTraCommands

        ''' <summary>
        ''' UsePickSet lets the command work with objects that were selected before it started.
        ''' </summary>
        <CommandMethod("DalteTra", _
        CommandFlags.UsePickSet Or CommandFlags.Redraw)> _
        Public Shared Sub DalteTra()
            Dim lngErrID As Long = MessagesLastID(MsgTypes.Msg_All)
            ' The form, lock and transaction are declared before Try so that Finally can dispose
            ' them on every path. Disposing a transaction that was not committed discards its
            ' changes.
            Dim fMain As F_Main = Nothing
            Dim AcadDoc As Document = Nothing
            Dim myDocLock As DocumentLock = Nothing
            Dim Tr As Transaction = Nothing
            Try
                ' Security CHECK
                If TORTERIOSec.CheckSec = True Then

                    ' --- BEGIN Kopfbereich --- Bearbeiten-Lock --- Transaktionsmodell

                    If DalteTraCommandHandling.BeforeCommandStart(AcadDocument_Current) Then


                        ' ########################################################
                        ' --- BEGIN Kernbereich --- Bearbeiten-Lock --- Transaktionsmodell

                        ' --- Dialog OK?
                        Dim OK As Boolean = True
                        ' The dialog is shown modally before any lock is taken. The command
                        ' continues only if it returns OK and the form's ReturnWithOK flag is also
                        ' set.
                        fMain = New F_Main
                        Call fMain.setLocation()
                        OK = (fMain.ShowDialog = System.Windows.Forms.DialogResult.OK)

                        If OK AndAlso fMain.ReturnWithOK Then
                            AcadDoc = AcadDocument_Current
                            ' LOCK
                            myDocLock = AcadDoc.LockDocument()
                            ' TRANSACTION
                            Tr = AcadDoc.TransactionManager.StartTransaction()

                            ' --- Selection zum Stutzen
                            Dim pSelSet_toTrim As SelectionSet = Nothing
                            If OK Then
                                ' An empty or cancelled selection leaves OK False, which skips
                                ' every later step, including the commit.
                                pSelSet_toTrim = getSelectionSet_byUser(AcadDoc.Editor, vbCrLf & "Zu stutzende Objekte wählen: ", False, "")
                                OK = (Not pSelSet_toTrim Is Nothing AndAlso pSelSet_toTrim.Count > 0)
                            End If

                            ' --- Abschneidegrenze auswählen
                            Dim pTrimCurve As Curve = Nothing
                            If OK Then
                                ' The boundary is opened read-only in the same transaction. A
                                ' Nothing result ends the command without changes.
                                pTrimCurve = selectSingleCurve(Tr, AcadDoc, "Grenze (Polylinie geschlossen) wählen: ", OpenMode.ForRead, True)
                                OK = Not pTrimCurve Is Nothing
                            End If

                            Dim pTrimCurve_Poly As MPolygon = Nothing
                            If OK Then
                                Try
                                    ' The MPolygon is a temporary object used as the trim region
                                    ' and for the inside tests in delObjs; it is disposed after
                                    ' the core block.
                                    pTrimCurve_Poly = New Autodesk.AutoCAD.DatabaseServices.MPolygon
                                    ' Types are compared by their full name, so only exact
                                    ' Polyline, Polyline2d or Circle instances add a loop. Any
                                    ' other curve leaves the MPolygon without loops, and OK then
                                    ' becomes False.
                                    Select Case pTrimCurve.GetType().ToString
                                        Case GetType(Autodesk.AutoCAD.DatabaseServices.Polyline).ToString
                                            pTrimCurve_Poly.AppendLoopFromBoundary(CType(pTrimCurve, Autodesk.AutoCAD.DatabaseServices.Polyline), True, 0.0001)
                                        Case GetType(Autodesk.AutoCAD.DatabaseServices.Polyline2d).ToString
                                            pTrimCurve_Poly.AppendLoopFromBoundary(CType(pTrimCurve, Autodesk.AutoCAD.DatabaseServices.Polyline2d), True, 0.0001)
                                        Case GetType(Autodesk.AutoCAD.DatabaseServices.Circle).ToString
                                            pTrimCurve_Poly.AppendLoopFromBoundary(CType(pTrimCurve, Autodesk.AutoCAD.DatabaseServices.Circle), True, 0.0001)
                                    End Select
                                    OK = Not pTrimCurve_Poly Is Nothing AndAlso pTrimCurve_Poly.NumMPolygonLoops > 0
                                Catch ex As Exception
                                    ' A boundary that the MPolygon cannot accept throws here; the
                                    ' error is logged and the command stops before anything is
                                    ' trimmed.
                                    Call MessageAdd("Fehler bei Analyse der Grenzpolylinie (eventuell selbst-kreuzend)", "TORTERIO.DalteTra.DalteTraLoad.DalteTraCommands.DalteTra", ex, MsgTypes.Msg_All, False)
                                    OK = False
                                End Try
                            End If

                            ' --- Ermittle zu stutzende Objekte
                            Dim pObjColl As DBObjectCollection
                            Dim pCrossingObjColl As DBObjectCollection
                            ' Every step in this block uses Tr. The commit happens only if
                            ' trimming and deletion both left OK True; otherwise Finally disposes
                            ' Tr and all changes are dropped.
                            If OK Then
                                ' Entities are opened read-only. The crossing subset holds these
                                ' same object references, which the Contains test in delObjs
                                ' relies on.
                                pObjColl = SelectionSet_to_DBObjectCollection(pSelSet_toTrim, Tr, OpenMode.ForRead)
                                pCrossingObjColl = getObjsIntersecting(pObjColl, pTrimCurve)

                                ' --- Stutzen
                                If Not pCrossingObjColl Is Nothing AndAlso pCrossingObjColl.Count > 0 Then OK = trimObjs(Tr, pCrossingObjColl, pTrimCurve_Poly, fMain.CutInside, fMain.BlockHandling, fMain.TextHandling, fMain.HatchHandling)

                                ' --- Bereinigen der Zielobj-SelectionSet
                                If OK AndAlso fMain.GeometryHandling = 0 AndAlso Not pObjColl Is Nothing AndAlso pObjColl.Count > 0 Then
                                    ' Runs only when GeometryHandling is 0. It walks the whole
                                    ' selection but skips the crossing objects and the boundary.
                                    OK = delObjs(Tr, pObjColl, pCrossingObjColl, pTrimCurve, pTrimCurve_Poly, fMain.CutInside)
                                End If

                                ' --- Commit (OK)
                                If OK Then Tr.Commit()
                            End If

                            ' --- ENDE Kernbereich --- Bearbeiten-Lock --- Transaktionsmodell
                            ' ########################################################

                            If Not pTrimCurve_Poly Is Nothing Then pTrimCurve_Poly.Dispose() : pTrimCurve_Poly = Nothing

                        End If

                    End If

                    ' --- ENDE Kopfbereich --- Bearbeiten-Lock --- Transaktionsmodell

                End If

            Catch ex As Exception
                ' Errors are only logged here; the message display after End Try reports them.
                Call MessageAdd("Error in BasicModule 'DalteTra'", "TORTERIO.DalteTra.DalteTraLoad.DalteTraCommands.DalteTra", ex, MsgTypes.Msg_All, False)
            Finally
                If Not fMain Is Nothing Then fMain.Dispose() : fMain = Nothing
                ' The transaction is disposed before the lock, so no open transaction outlives the
                ' document lock.
                If Not Tr Is Nothing Then Tr.Dispose() : Tr = Nothing
                If Not myDocLock Is Nothing Then myDocLock.Dispose() : myDocLock = Nothing
            End Try

            ' --- Fehler anzeigen
            If MessagesErrOccured(lngErrID) Then Call MessagesShow(lngErrID, MsgTypes.Msg_All, Nothing)

        End Sub

        ' --- Ermittle zu stutzende Objekte (Schnittpunkte mit der Curve)
        Private Shared Function getObjsIntersecting(ByRef DBObjColl As DBObjectCollection, ByRef Curve As Autodesk.AutoCAD.DatabaseServices.Curve) As DBObjectCollection
            ' Returns a new collection with the input objects that meet Curve. It stays empty when
            ' the input is empty or Curve is Nothing or open. An object whose test throws is
            ' logged and left out, and the loop goes on.
            Dim pObjColl As New DBObjectCollection
            If Not DBObjColl Is Nothing AndAlso DBObjColl.Count > 0 AndAlso Not Curve Is Nothing AndAlso Curve.Closed Then
                For Each bObject As DBObject In DBObjColl
                    Try
                        ' Handles are compared so that the boundary, which may be part of the
                        ' selection, is never counted as crossing itself.
                        If bObject.Handle.Value <> Curve.Handle.Value Then
                            ' Wenn es nicht die Grenzcurve ist...
                            Dim pIntersectionPoints As New Point3dCollection
                            ' Hatches are tested by bounding box only, so a hatch whose extents
                            ' touch the boundary counts as crossing even without a real
                            ' intersection.
                            If bObject.GetType.Equals(GetType(Autodesk.AutoCAD.DatabaseServices.Hatch)) Then
                                With CType(bObject, Autodesk.AutoCAD.DatabaseServices.Hatch)
                                    .BoundingBoxIntersectWith(Curve, Autodesk.AutoCAD.DatabaseServices.Intersect.OnBothOperands, pIntersectionPoints, Nothing, Nothing)
                                End With
                            ElseIf Not TryCast(bObject, Autodesk.AutoCAD.DatabaseServices.Curve) Is Nothing Then
                                Dim pCurv As Autodesk.AutoCAD.DatabaseServices.Curve = Nothing
                                Try
                                    ' Curves are first projected orthogonally onto a New Plane()
                                    ' and tested there. If the projection or its test throws, the
                                    ' original entity is tested instead.
                                    pCurv = CType(bObject, Autodesk.AutoCAD.DatabaseServices.Curve).GetOrthoProjectedCurve(New Plane())
                                    pCurv.IntersectWith(Curve, Autodesk.AutoCAD.DatabaseServices.Intersect.OnBothOperands, pIntersectionPoints, Nothing, Nothing)
                                Catch ex As Exception
                                    CType(bObject, Entity).IntersectWith(Curve, Autodesk.AutoCAD.DatabaseServices.Intersect.OnBothOperands, pIntersectionPoints, Nothing, Nothing)
                                End Try
                                ' The projected curve is not added to the database, so it is
                                ' disposed here.
                                If Not pCurv Is Nothing Then pCurv.Dispose()

                            Else
                                CType(bObject, Entity).IntersectWith(Curve, Autodesk.AutoCAD.DatabaseServices.Intersect.OnBothOperands, pIntersectionPoints, Nothing, Nothing)
                            End If
                            ' A single intersection point is enough to mark the object as
                            ' crossing.
                            If Not pIntersectionPoints Is Nothing AndAlso pIntersectionPoints.Count > 0 Then
                                pObjColl.Add(bObject)
                            End If
                        End If
                    Catch ex As Exception
                        Call MessageAdd("Fehler bei Schnittpunktermittlung", "TORTERIO.DalteTra.DalteTraLoad.DalteTraCommands.getObjsIntersecting", ex, MsgTypes.Msg_Error, False)
                    End Try
                Next
            End If
            Return pObjColl
        End Function

        ''' <summary>
        ''' Erases uncrossed objects by the position of one base point: inside the boundary when
        ''' CutInside is True, outside when it is False. Objects already erased, the boundary and
        ''' members of CrossingObjs are skipped, and the first exception makes it return False.
        ''' </summary>
        Private Shared Function delObjs(ByRef TrAct As Transaction, ByRef Objs As DBObjectCollection, ByRef CrossingObjs As DBObjectCollection, _
                                        ByRef CutCurve As Autodesk.AutoCAD.DatabaseServices.Curve, ByRef CutPoly As MPolygon, ByVal CutInside As Boolean) As Boolean

            Dim OK As Boolean = True
            Try
                ' A Nothing collection is replaced with an empty one so Contains can be called.
                ' Because the parameter is ByRef, the caller's variable receives the new
                ' collection.
                If CrossingObjs Is Nothing Then CrossingObjs = New DBObjectCollection()
                For Each bObject As Entity In Objs
                    If bObject.IsErased = False AndAlso (Not bObject.Handle.Value = CutCurve.Handle.Value AndAlso Not CrossingObjs.Contains(bObject)) Then
                        Dim pBasePt As Point3d = Point3d.Origin
                        Dim sObjTyp As String = bObject.GetType().ToString
                        ' Only an exact BlockReference uses its insertion point; derived types
                        ' fall through to the stretch-point branch.
                        If sObjTyp = GetType(Autodesk.AutoCAD.DatabaseServices.BlockReference).ToString Then
                            ' Startpunkt eines BlockReference ist seine Einfügepunkt
                            pBasePt = CType(bObject, Autodesk.AutoCAD.DatabaseServices.BlockReference).Position
                        Else
                            Dim pPointColl As New Point3dCollection
                            bObject.GetStretchPoints(pPointColl)
                            If Not pPointColl Is Nothing AndAlso pPointColl.Count > 0 Then
                                pBasePt = pPointColl(0)
                            Else
                                ' An entity without stretch points keeps the origin as its base
                                ' point, is logged, and is then left in place by the next test.
                                Call MessageAdd("Fehler bei Elemente löschen, Typ: '" & bObject.GetType().ToString & "'", "TORTERIO.DalteTra.DalteTraLoad.DalteTraCommands.delObjs", Nothing, MsgTypes.Msg_Error, False)
                            End If
                        End If

                        ' A base point exactly at the origin is treated as unknown, so an object
                        ' whose base point really is 0,0,0 is never erased.
                        If pBasePt <> Point3d.Origin Then
                            ' A non-empty list of containing loops, found within 0.0001, counts as
                            ' inside. For example, CutInside True with the point inside erases the
                            ' object, CutInside False with the point outside erases it, and the
                            ' other two cases keep it.
                            Dim pInsideLoops As IntegerCollection = CutPoly.IsPointInsideMPolygon(pBasePt, 0.0001)
                            If Not pInsideLoops Is Nothing AndAlso pInsideLoops.Count > 0 AndAlso CutInside Then
                                ' The entity was opened read-only, so it is reopened for write in
                                ' TrAct before Erase.
                                getObjectByObjectID(TrAct, bObject.ObjectId, OpenMode.ForWrite).Erase()
                            ElseIf (pInsideLoops Is Nothing OrElse pInsideLoops.Count = 0) AndAlso Not CutInside Then
                                getObjectByObjectID(TrAct, bObject.ObjectId, OpenMode.ForWrite).Erase()
                            End If
                        End If
                    End If

                Next
            Catch ex As Exception
                ' An exception ends the loop, and the command then aborts the erasures made so far.
                Call MessageAdd("Fehler bei Elemente löschen", "TORTERIO.DalteTra.DalteTraLoad.DalteTraCommands.delObjs", ex, MsgTypes.Msg_All, False)
                OK = False
            End Try
            Return OK
        End Function

    End Class

End Class
End Namespace
