' Stand-in for AutoCAD's drawing database: only what Sin3sun and this host call.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    Public Structure ObjectId
        Friend ReadOnly Target As DBObject

        Friend Sub New(target As DBObject)
            Me.Target = target
        End Sub
    End Structure

    Public Class DBObject
    End Class

    Public Class Entity
        Inherits DBObject
    End Class

    Public Class BlockTableRecord
        Inherits DBObject

        Friend ReadOnly Entities As New List(Of Entity)

        Public Function AppendEntity(entity As Entity) As ObjectId
            Entities.Add(entity)
            Return New ObjectId(entity)
        End Function
    End Class

    Public Class RotatedDimension
        Inherits Entity

        Public ReadOnly Property Rotation As Double
        Public ReadOnly Property XLine1Point As Point3d
        Public ReadOnly Property XLine2Point As Point3d
        Public ReadOnly Property DimLinePoint As Point3d
        Public ReadOnly Property DimensionText As String
        Public ReadOnly Property DimensionStyle As ObjectId

        Public Sub New(rotation As Double, line1Point As Point3d, line2Point As Point3d, dimensionLinePoint As Point3d, dimensionText As String, dimensionStyle As ObjectId)
            Me.Rotation = rotation
            XLine1Point = line1Point
            XLine2Point = line2Point
            DimLinePoint = dimensionLinePoint
            Me.DimensionText = dimensionText
            Me.DimensionStyle = dimensionStyle
        End Sub

        ''' <summary>The distance between the extension-line points along the rotation.</summary>
        Public ReadOnly Property Measurement As Double
            Get
                Return Math.Abs((XLine2Point - XLine1Point).DotProduct(New Vector3d(Math.Cos(Rotation), Math.Sin(Rotation), 0)))
            End Get
        End Property
    End Class

    Public Class Database
        Private ReadOnly _currentSpace As New BlockTableRecord

        Public ReadOnly Property CurrentSpaceId As ObjectId
            Get
                Return New ObjectId(_currentSpace)
            End Get
        End Property

        ''' <summary>
        ''' Unlike AutoCAD, no dimension style table is behind this id; it is a bare object, and
        ''' RotatedDimension only stores it.
        ''' </summary>
        Public ReadOnly Property DimStyleTableId As New ObjectId(New DBObject)
    End Class

    Public NotInheritable Class HostApplicationServices
        Public Shared ReadOnly Property WorkingDatabase As Database
            Get
                Return Application.DocumentManager.MdiActiveDocument.Database
            End Get
        End Property
    End Class

    Public Class TransactionManager
        Public Function StartTransaction() As Transaction
            Return New Transaction
        End Function
    End Class

    ''' <summary>
    ''' Each record opened here is copied as it was first; disposed without Commit, the transaction
    ''' puts those copies back, so whatever was appended in it is gone.
    ''' </summary>
    Public Class Transaction
        Implements IDisposable

        Private ReadOnly _opened As New Dictionary(Of BlockTableRecord, Entity())
        Private _committed As Boolean

        ''' <summary>
        ''' The mode is ignored here, so a record opened ForRead still accepts AppendEntity, whereas
        ''' AutoCAD refuses changes to an object that is not open for write.
        ''' </summary>
        Public Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Dim record = TryCast(id.Target, BlockTableRecord)
            If record IsNot Nothing AndAlso Not _opened.ContainsKey(record) Then _opened.Add(record, record.Entities.ToArray())
            Return id.Target
        End Function

        ''' <summary>Nothing to do here: the copies taken in GetObject already cover new entities.</summary>
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
        End Sub

        Public Sub Commit()
            _committed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _committed Then Return
            For Each opened In _opened
                opened.Key.Entities.Clear()
                opened.Key.Entities.AddRange(opened.Value)
            Next
        End Sub
    End Class

End Namespace
