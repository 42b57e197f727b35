' During a trial, CheckSec passes only while today's yyyyMMdd text sorts at or before TrialDate
' with its plus signs removed; digit strings of equal length sort in calendar order.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry


Public Class TORTERIOSec
    Private Const isTrial As Boolean = True
    Private Const TrialDate As String = "2+0+0+7+0+1+1+9"
    ' Format yyyyMMdd

    Public Shared Function CheckSec() As Boolean
        Dim pOK As Boolean = False

        If isTrial = True Then
            pOK = (Format(System.DateTime.Now, "yyyyMMdd") <= TrialDate.Replace("+", ""))
        Else
            pOK = True
        End If
        Return pOK
    End Function
End Class
