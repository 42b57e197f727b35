Imports Autodesk.AutoCAD.ApplicationServices

Namespace TORTERIOTools
''' <summary>
''' Collects the plug-in's messages with running IDs, so that a caller can note the last ID and later show only the
''' messages added after it.
''' </summary>
Public Module TORTERIOMessaging
    Public Enum MsgTypes
        Msg_All = 0
        Msg_Error = 1
    End Enum

    Private Class Message
        Public ID As Long
        Public Text As String
        Public Source As String
        Public Ex As Exception
        Public MsgType As MsgTypes
    End Class

    Private ReadOnly pMessages As New List(Of Message)

    ' Reading with Msg_All takes every type.
    Private Function isOfType(ByVal Msg As Message, ByVal MsgType As MsgTypes) As Boolean
        Return MsgType = MsgTypes.Msg_All OrElse Msg.MsgType = MsgType
    End Function

    Public Sub MessageAdd(ByVal Text As String, ByVal Source As String, ByVal Ex As Exception, ByVal MsgType As MsgTypes, ByVal ShowNow As Boolean)
        pMessages.Add(New Message With {.ID = pMessages.Count + 1, .Text = Text, .Source = Source, .Ex = Ex, .MsgType = MsgType})
        If ShowNow Then Call MessagesShow(pMessages.Count - 1, MsgType, Nothing)
    End Sub

    ''' <summary>The ID of the last message of that type, 0 while there is none.</summary>
    Public Function MessagesLastID(ByVal MsgType As MsgTypes) As Long
        Dim pLast As Message = pMessages.LastOrDefault(Function(m) isOfType(m, MsgType))
        Return If(pLast Is Nothing, 0, pLast.ID)
    End Function

    ''' <summary>True when any message was added after FromID.</summary>
    Public Function MessagesErrOccured(ByVal FromID As Long) As Boolean
        Return pMessages.Count > FromID
    End Function

    ''' <summary>Shows the user the messages of that type added after FromID, under Title where one is given.</summary>
    Public Sub MessagesShow(ByVal FromID As Long, ByVal MsgType As MsgTypes, ByVal Title As String)
        Dim pText As New System.Text.StringBuilder
        If Not Title Is Nothing Then pText.AppendLine(Title)
        For Each pMsg As Message In pMessages.Where(Function(m) m.ID > FromID AndAlso isOfType(m, MsgType))
            pText.AppendLine(pMsg.Text & " (" & pMsg.Source & ")" & If(pMsg.Ex Is Nothing, "", ": " & pMsg.Ex.Message))
        Next
        Application.ShowAlertDialog(pText.ToString)
    End Sub
End Module
End Namespace
