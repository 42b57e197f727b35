' Stand-in of AutoCAD's .NET API (Autodesk.AutoCAD.Geometry), not AutoCAD: only the members that DalteTra and
' its tests call.
Namespace Autodesk.AutoCAD.Geometry
    Public Structure Point3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub

        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property

        ''' <summary>
        ''' This stub compares coordinates exactly, while AutoCAD's Point3d equality allows the
        ''' global tolerance.
        ''' </summary>
        Public Shared Operator =(a As Point3d, b As Point3d) As Boolean
            Return a.X = b.X AndAlso a.Y = b.Y AndAlso a.Z = b.Z
        End Operator

        Public Shared Operator <>(a As Point3d, b As Point3d) As Boolean
            Return Not a = b
        End Operator
    End Structure

    Public Structure Point2d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double

        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    Public Class Point3dCollection
        Inherits List(Of Point3d)
    End Class

    Public Class Point2dCollection
        Inherits List(Of Point2d)
    End Class

    Public Class IntegerCollection
        Inherits List(Of Integer)
    End Class

    Public Class DoubleCollection
        Inherits List(Of Double)
    End Class

    ''' <summary>The plane z = 0, the only one DalteTra projects on.</summary>
    Public Class Plane
    End Class
End Namespace
