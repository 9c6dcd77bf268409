' Stand-in for AutoCAD's geometry types: only what Sin3sun and this host call.
Imports System.Globalization

Namespace Autodesk.AutoCAD.Geometry

    Public Structure Point3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator

        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.InvariantCulture, "({0:0.###},{1:0.###},{2:0.###})", X, Y, Z)
        End Function
    End Structure

    Public Structure Vector3d
        Public ReadOnly Property X As Double
        Public ReadOnly Property Y As Double
        Public ReadOnly Property Z As Double

        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Function DotProduct(v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function

        Public Function CrossProduct(v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function

        Public Function GetNormal() As Vector3d
            Dim length = Math.Sqrt(DotProduct(Me))
            Return New Vector3d(X / length, Y / length, Z / length)
        End Function
    End Structure

    ''' <summary>A right-handed system: Zaxis is Xaxis cross yAxis.</summary>
    Public Structure CoordinateSystem3d
        Public ReadOnly Property Origin As Point3d
        Public ReadOnly Property Xaxis As Vector3d
        Public ReadOnly Property Zaxis As Vector3d

        Public Sub New(origin As Point3d, xAxis As Vector3d, yAxis As Vector3d)
            Me.Origin = origin
            Me.Xaxis = xAxis
            Zaxis = xAxis.CrossProduct(yAxis)
        End Sub
    End Structure

    ''' <summary>Stands in for the UCS matrix: it keeps the coordinate system it maps to.</summary>
    Public Structure Matrix3d
        ''' <summary>
        ''' Only the coordinate system is kept, with no matrix elements, while AutoCAD's Matrix3d is
        ''' a 4x4 transform whose CoordinateSystem3d is derived from those elements.
        ''' </summary>
        Public ReadOnly Property CoordinateSystem3d As CoordinateSystem3d

        Friend Sub New(system As CoordinateSystem3d)
            CoordinateSystem3d = system
        End Sub
    End Structure

End Namespace
