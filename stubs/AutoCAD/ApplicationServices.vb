' Stand-in for AutoCAD's application, editor and command attribute: only what Sin3sun and this host
' call.
Imports System.Globalization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.Runtime

    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute

        Public ReadOnly Property GlobalName As String

        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices

    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document
    End Class

    Public Class Document
        Public ReadOnly Property Database As New Database
        Public ReadOnly Property Editor As New Editor
        Public ReadOnly Property TransactionManager As New TransactionManager
    End Class

End Namespace

Namespace Autodesk.AutoCAD.EditorInput

    ''' <summary>
    ''' Only OK and Cancel exist here, while AutoCAD's PromptStatus also has members such as None,
    ''' Error and Keyword.
    ''' </summary>
    Public Enum PromptStatus
        OK
        Cancel
    End Enum

    Public Class PromptPointOptions
        Public Property Message As String

        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptPointResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As Point3d

        Friend Sub New(status As PromptStatus, value As Point3d)
            Me.Status = status
            Me.Value = value
        End Sub
    End Class

    ''' <summary>The command line: prompts go to standard output, answers come from standard input.</summary>
    Public Class Editor
        Public Property CurrentUserCoordinateSystem As New Matrix3d(New CoordinateSystem3d(New Point3d(0, 0, 0), New Vector3d(1, 0, 0), New Vector3d(0, 1, 0)))

        ''' <summary>Reads a point typed as x,y or x,y,z; anything else cancels.</summary>
        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Console.Write(options.Message)
            Dim parts = If(Console.ReadLine(), "").Split(","c)
            Dim coordinates(2) As Double
            ' Unlike AutoCAD, which prompts again on input it cannot read, this stub cancels; a
            ' point given as x,y gets z = 0.
            If parts.Length < 2 OrElse parts.Length > 3 Then Return New PromptPointResult(PromptStatus.Cancel, Nothing)
            For i = 0 To parts.Length - 1
                If Not Double.TryParse(parts(i), NumberStyles.Float, CultureInfo.InvariantCulture, coordinates(i)) Then Return New PromptPointResult(PromptStatus.Cancel, Nothing)
            Next
            Return New PromptPointResult(PromptStatus.OK, New Point3d(coordinates(0), coordinates(1), coordinates(2)))
        End Function
    End Class

End Namespace
