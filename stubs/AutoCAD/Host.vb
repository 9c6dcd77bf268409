' Stand-in for AutoCAD as the host program: it loads the plug-in named on its command line, runs
' the commands typed at its Command: prompt on a new drawing, and prints what the drawing holds.
Imports System.Globalization
Imports System.Reflection
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Host

    Public Sub Main(args As String())
        Application.DocumentManager.MdiActiveDocument = New Document
        Dim commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
        For Each type In Assembly.LoadFrom(args(0)).GetTypes().Concat(GetType(Host).Assembly.GetTypes())
            For Each method In type.GetMethods()
                Dim command = method.GetCustomAttribute(Of CommandMethodAttribute)()
                If command IsNot Nothing Then commands(command.GlobalName) = method
            Next
        Next
        Do
            Console.Write("Command: ")
            Dim name = Console.ReadLine()
            If String.IsNullOrEmpty(name) Then Return
            Dim method As MethodInfo = Nothing
            If commands.TryGetValue(name.Trim(), method) Then
                ' This creates a new instance for every call of an instance command, whereas
                ' AutoCAD creates one instance per document and reuses it.
                method.Invoke(If(method.IsStatic, Nothing, Activator.CreateInstance(method.DeclaringType)), Nothing)
                PrintCurrentSpace()
            Else
                Console.WriteLine("Unknown command """ & name & """.")
            End If
        Loop
    End Sub

    ''' <summary>Sets the UCS from its origin, a point on +X and a point on the +Y side, in WCS.</summary>
    <CommandMethod("UCS")>
    Public Sub Ucs()
        Dim editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim points(2) As Point3d
        Dim prompts = {"Origin: ", "Point on positive X axis: ", "Point on positive-Y side of XY plane: "}
        For i = 0 To 2
            Dim result = editor.GetPoint(New PromptPointOptions(vbLf & prompts(i)))
            If result.Status <> PromptStatus.OK Then Return
            points(i) = result.Value
        Next
        Dim xAxis = (points(1) - points(0)).GetNormal()
        Dim zAxis = xAxis.CrossProduct(points(2) - points(0)).GetNormal()
        editor.CurrentUserCoordinateSystem = New Matrix3d(New CoordinateSystem3d(points(0), xAxis, zAxis.CrossProduct(xAxis)))
    End Sub

    Private Sub PrintCurrentSpace()
        Dim space = CType(HostApplicationServices.WorkingDatabase.CurrentSpaceId.Target, BlockTableRecord)
        For Each dimension In space.Entities.OfType(Of RotatedDimension)()
            Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "RotatedDimension rotation {0:0.###} xLine1 {1} xLine2 {2} dimLine {3} measurement {4:0.###}",
                dimension.Rotation * 180 / Math.PI, dimension.XLine1Point, dimension.XLine2Point, dimension.DimLinePoint, dimension.Measurement))
        Next
    End Sub

End Module
