Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports TORTERIO
Imports TORTERIO.DalteTra
Imports TORTERIO.TORTERIOAcadConn.TORTERIOAcConn
Imports TORTERIO.TORTERIOAcadConn.TORTERIOAcTools
Imports TORTERIO.TORTERIOTools.TORTERIOMessaging
Imports Xunit

Public Class HostTests
    ''' <summary>
    ''' AcadHost loads and runs this plug-in assembly. It is found through DalteTraLoad.
    ''' </summary>
    Private ReadOnly Plugin As Reflection.Assembly = GetType(DalteTraLoad).Assembly

    <Fact>
    Public Sub NetLoad_ConnectsAndStoresAppsPath_OrShowsWhyNot()
        ' NetLoad is given an active document to connect to.
        NewDrawing()
        Dim apps As List(Of Autodesk.AutoCAD.Runtime.IExtensionApplication) = Nothing
        ' NetLoad gives back the extension applications it initialised. Their console output must
        ' include the loading banner.
        Assert.Contains("Loading TORTERIO-Modules:", Typed("", Sub() apps = AcadHost.NetLoad(Plugin)))
        ' My.MySettings is Friend to the plug-in, so Default is read through reflection and the
        ' property is read late bound.
        Dim settings As Object = Plugin.GetType("TORTERIO.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim dllFolder As String = Path.GetDirectoryName(Plugin.Location)
        ' The stored apps path is two folders above the DLL's folder, with a trailing separator.
        ' For example, a DLL in root\a\b gives root\.
        Assert.Equal(Path.GetDirectoryName(Path.GetDirectoryName(dllFolder)) & Path.DirectorySeparatorChar, settings.TORTERIOAcadAppsPath)
        Assert.Same(Application.DocumentManager.MdiActiveDocument, AcadDocument_Current)
        ' Terminating the applications must release the connection to the document.
        apps.ForEach(Sub(app) app.Terminate())
        Assert.Null(AcadDocument_Current)

        ' With no active document, loading reports that it could not initialise. A drawing created
        ' afterwards is not picked up.
        Application.DocumentManager.MdiActiveDocument = Nothing
        Assert.Contains("Could not initialize DalteTra (TORTERIOAcConn)", Typed("", Sub() AcadHost.NetLoad(Plugin)))
        NewDrawing()
        Assert.Null(AcadDocument_Current)
    End Sub

    <Fact>
    Public Sub DalteTra_TrialHasEnded_AsksAndChangesNothing()
        Dim target As New Line(New Point3d(-10, 0, 0), New Point3d(10, 0, 0)), border As Polyline = Poly(True, -5, -5, 5, -5, 5, 5, -5, 5)
        Dim doc As Document = NewDrawing(target, border)
        ' These two typed handles would answer the target and boundary prompts.
        Dim picks As String = target.Handle.ToString() & vbLf & border.Handle.ToString() & vbLf
        Dim unread As String = Nothing
        ' The command prints nothing and reads none of the input. This shows it stops at the trial
        ' check before it prompts.
        Assert.Equal("", Typed(picks, Sub()
                                         AcadHost.RunCommand(Plugin, "DalteTra")
                                         unread = Console.In.ReadToEnd()
                                     End Sub))
        Assert.False(TORTERIOSec.CheckSec())
        Assert.Equal(picks, unread)
        ' Both entities are still there and the line is untouched, so nothing was trimmed or
        ' erased.
        Assert.Equal(2, Contents(doc).Length)
        Assert.False(target.IsErased)
    End Sub

    <Fact>
    Public Sub CommandBracket_PassesOnlyInsideDalteTra_AndShowsWhatCameAfter()
        Dim doc As Document = NewDrawing()
        ' A null document, an idle one, or one running another command must not open the bracket.
        Assert.False(DalteTraCommandHandling.BeforeCommandStart(Nothing))
        For Each other As String In {"", "LINE"}
            doc.CommandInProgress = other
            Assert.False(DalteTraCommandHandling.BeforeCommandStart(doc))
        Next
        ' This message is added before the bracket opens, so it must never be shown by
        ' AfterCommandEnd.
        MessageAdd("vorher", "test", Nothing, MsgTypes.Msg_All, False)
        doc.CommandInProgress = "DALTETRA"
        ' The command name is compared as AutoCAD reports it, in upper case.
        Assert.True(DalteTraCommandHandling.BeforeCommandStart(doc))
        ' Nothing new has been added since the bracket opened, so the first AfterCommandEnd shows
        ' nothing.
        Assert.Equal("", Typed("", Sub() DalteTraCommandHandling.AfterCommandEnd()))
        MessageAdd("nachher", "test", Nothing, MsgTypes.Msg_All, False)
        Dim shown As String = Typed("", Sub() DalteTraCommandHandling.AfterCommandEnd())
        Assert.Contains("nachher", shown)
        Assert.DoesNotContain("vorher", shown)
        ' The command is reset because the application and its documents are shared with the other
        ' tests.
        doc.CommandInProgress = ""
    End Sub

    <Fact>
    Public Sub Messages_CountIDsByType_AndShowOnlyTheAskedType()
        ' Messages of all types share one ID sequence. In this test the error gets before + 1 and
        ' the hint gets before + 2.
        Dim before As Long = MessagesLastID(MsgTypes.Msg_All)
        MessageAdd("Fehler", "Quelle.A", New InvalidOperationException("kaputt"), MsgTypes.Msg_Error, False)
        MessageAdd("Hinweis", "Quelle.B", Nothing, MsgTypes.Msg_All, False)
        ' MessagesLastID for a type gives the newest ID of that type, while Msg_All gives the
        ' newest of any type.
        Assert.Equal(before + 1, MessagesLastID(MsgTypes.Msg_Error))
        Assert.Equal(before + 2, MessagesLastID(MsgTypes.Msg_All))
        ' Only the error counts, so asking from before + 2 (the hint's ID) finds no error.
        Assert.True(MessagesErrOccured(before + 1))
        Assert.False(MessagesErrOccured(before + 2))
        ' Showing from before with the error type prints the error as text (source): exception
        ' message and leaves the hint out.
        Dim shown As String = Typed("", Sub() MessagesShow(before, MsgTypes.Msg_Error, Nothing))
        Assert.Contains("Fehler (Quelle.A): kaputt", shown)
        Assert.DoesNotContain("Hinweis", shown)
    End Sub

    <Fact>
    Public Sub PickHelpers_TakeTypedHandles_CancelOnEmptyLine_AndRefuseNonCurves()
        Dim l As New Line(New Point3d(0, 0, 0), New Point3d(1, 1, 0)), t As New DBText With {.TextString = "A", .Height = 1}
        Dim doc As Document = NewDrawing(l, t)
        ' Both handles on one line, separated by a space, answer a single selection prompt.
        Dim typedHandles As String = l.Handle.ToString() & " " & t.Handle.ToString() & vbLf
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            Dim picked As DBObjectCollection = Nothing
            Typed(typedHandles, Sub() picked = SelectionSet_to_DBObjectCollection(getSelectionSet_byUser(doc.Editor, "", False, ""), tr, OpenMode.ForRead))
            Assert.Equal(New DBObject() {l, t}, picked)
            ' The "LINE" filter drops the text from the same typed selection.
            Typed(typedHandles, Sub() picked = SelectionSet_to_DBObjectCollection(getSelectionSet_byUser(doc.Editor, "", False, "LINE"), tr, OpenMode.ForRead))
            Assert.Equal(New DBObject() {l}, picked)
            ' An empty line cancels the prompt, and the helper gives Nothing instead of an empty
            ' set.
            Typed(vbLf, Sub() Assert.Null(getSelectionSet_byUser(doc.Editor, "", False, "")))

            Typed(l.Handle.ToString() & vbLf, Sub() Assert.Same(l, selectSingleCurve(tr, doc, "", OpenMode.ForRead, True)))
            ' A text is not a curve, so it is refused and gives Nothing, the same as a cancelled
            ' prompt.
            Typed(t.Handle.ToString() & vbLf, Sub() Assert.Null(selectSingleCurve(tr, doc, "", OpenMode.ForRead, True)))
            Typed(vbLf, Sub() Assert.Null(selectSingleCurve(tr, doc, "", OpenMode.ForRead, True)))
        End Using
    End Sub
End Class
