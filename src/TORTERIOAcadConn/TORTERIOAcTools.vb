Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace TORTERIOAcadConn
''' <summary>
''' Picks and opens drawing objects for the commands.
''' </summary>
Public Module TORTERIOAcTools
    ''' <summary>
    ''' Asks the user for objects; Nothing on cancel. SingleOnly takes one object, and a TypeFilter of DXF names
    ''' ("LINE,LWPOLYLINE") only those types; an empty one takes every type.
    ''' </summary>
    Public Function getSelectionSet_byUser(ByRef Ed As Editor, ByVal Prompt As String, ByVal SingleOnly As Boolean, ByVal TypeFilter As String) As SelectionSet
        Dim pFilter As SelectionFilter = Nothing
        If TypeFilter <> "" Then pFilter = New SelectionFilter(New TypedValue() {New TypedValue(DxfCode.Start, TypeFilter)})
        Dim pRes As PromptSelectionResult = Ed.GetSelection(New PromptSelectionOptions With {.MessageForAdding = Prompt, .SingleOnly = SingleOnly}, pFilter)
        If pRes.Status <> PromptStatus.OK Then Return Nothing
        Return pRes.Value
    End Function

    ''' <summary>
    ''' Asks the user for one curve and opens it in the transaction; Nothing on cancel or when the pick is no curve,
    ''' which WarnIfNoCurve tells the user on the command line.
    ''' </summary>
    Public Function selectSingleCurve(ByRef TrAct As Transaction, ByRef AcadDoc As Document, ByVal Prompt As String, ByVal Mode As OpenMode, ByVal WarnIfNoCurve As Boolean) As Curve
        Dim pRes As PromptEntityResult = AcadDoc.Editor.GetEntity(New PromptEntityOptions(Prompt))
        If pRes.Status <> PromptStatus.OK Then Return Nothing
        Dim pCurve As Curve = TryCast(getObjectByObjectID(TrAct, pRes.ObjectId, Mode), Curve)
        If pCurve Is Nothing AndAlso WarnIfNoCurve Then AcadDoc.Editor.WriteMessage(vbLf & "Das gewählte Objekt ist keine Kurve.")
        Return pCurve
    End Function

    Public Function SelectionSet_to_DBObjectCollection(ByRef SelSet As SelectionSet, ByRef TrAct As Transaction, ByVal Mode As OpenMode) As DBObjectCollection
        Dim pColl As New DBObjectCollection
        For Each pId As ObjectId In SelSet.GetObjectIds()
            pColl.Add(getObjectByObjectID(TrAct, pId, Mode))
        Next
        Return pColl
    End Function

    Public Function getObjectByObjectID(ByRef TrAct As Transaction, ByVal Id As ObjectId, ByVal Mode As OpenMode) As DBObject
        Return TrAct.GetObject(Id, Mode)
    End Function
End Module
End Namespace
