Imports Autodesk.AutoCAD.ApplicationServices

Namespace TORTERIOAcadConn
''' <summary>
''' The plug-in's connection to the host: AcConnect checks that the host and an open drawing are reached, and
''' AcadDocument_Current gives the active drawing only while connected.
''' </summary>
Public Module TORTERIOAcConn
    Private pConnected As Boolean = False

    Public Function AcConnect() As Boolean
        Try
            pConnected = Not Application.DocumentManager.MdiActiveDocument Is Nothing
        Catch ex As Exception
            pConnected = False
        End Try
        Return pConnected
    End Function

    Public Sub AcDisConnect()
        pConnected = False
    End Sub

    Public Function AcadDocument_Current() As Document
        If Not pConnected Then Return Nothing
        Return Application.DocumentManager.MdiActiveDocument
    End Function

    Public Sub AcSetFocus()
        Application.MainWindow.Focus()
    End Sub

    ''' <summary>Writes to the command line, on a new line where NewLine is set.</summary>
    Public Sub AcSendMessage(ByVal Message As String, ByVal NewLine As Boolean)
        AcadDocument_Current.Editor.WriteMessage(If(NewLine, vbLf, "") & Message)
    End Sub
End Module
End Namespace
