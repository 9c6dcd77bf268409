Imports System.IO
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.Geometry

Public Class Sun3Tests

    ''' <summary>
    ''' Types the lines at the host's command line, with the plug-in loaded as AutoCAD loads it;
    ''' Form1 gets the first distance given and the second 20 before the button is pressed; a message
    ''' box, or Form1 where there is no button, is closed. Returns the dimensions the drawing holds.
    ''' </summary>
    Private Shared Function Run(lines As String, first As String, button As String) As String()
        Dim output As New StringWriter
        Console.SetIn(New StringReader(lines.Replace("|", vbLf) & vbLf))
        Console.SetOut(output)
        Using answer = AnswerEach(Sub(dialog)
                                      If button = "" OrElse Not TypeOf dialog Is Form1 Then
                                          dialog.Close()
                                          Return
                                      End If
                                      CType(dialog, Form1).TextBoxText = first
                                      dialog.Controls("TextBox2").Text = "20"
                                      Press(dialog, button)
                                  End Sub)
            Host.Main({GetType(Form1).Assembly.Location})
        End Using
        Return Regex.Matches(output.ToString(), "RotatedDimension .*").Cast(Of Match)().Select(Function(m) m.Value).ToArray()
    End Function

    <Fact>
    Public Sub UcsToWcsRotatesInXYAndMovesByTheOrigin()
        Dim wcs = New DimensionCommands().UcsToWcs(Math.PI / 2, New Point3d(1, 0, 0), New Point3d(10, 5, 0))
        Assert.Equal({10.0, 6.0, 0.0}, {Math.Round(wcs.X, 9), Math.Round(wcs.Y, 9), wcs.Z})
    End Sub

    ' Right and left measure along Y (30, 40, 70), up and down along X (100, 200, 300).
    <Theory>
    <InlineData("Button1", "90", "(10,50,0)", "(30,50,0)", "30", "40", "70")>
    <InlineData("Button2", "0", "(0,60,0)", "(0,80,0)", "100", "200", "300")>
    <InlineData("Button3", "90", "(-10,50,0)", "(-30,50,0)", "30", "40", "70")>
    <InlineData("Button4", "0", "(0,40,0)", "(0,20,0)", "100", "200", "300")>
    Public Sub Sun3DrawsThreeDimensionsInEachDirection(button As String, rotation As String, firstLine As String, outerLine As String, toCentre As String, fromCentre As String, overall As String)
        Assert.Equal({
            $"RotatedDimension rotation {rotation} xLine1 (-100,-30,0) xLine2 (0,0,0) dimLine {firstLine} measurement {toCentre}",
            $"RotatedDimension rotation {rotation} xLine1 (0,0,0) xLine2 (200,40,0) dimLine {firstLine} measurement {fromCentre}",
            $"RotatedDimension rotation {rotation} xLine1 (-100,-30,0) xLine2 (200,40,0) dimLine {outerLine} measurement {overall}"},
            Run("sun3|0,0|-100,-30|200,40|0,50", "10", button))
    End Sub

    <Fact>
    Public Sub Sun3TakesItsPointsInARotatedAndMovedUcs()
        ' UCS X is world +Y and UCS Y world -X, from (10, 5); "up" moves along world -X.
        Assert.Equal({
            "RotatedDimension rotation 90 xLine1 (10,-95,0) xLine2 (10,5,0) dimLine (-50,5,0) measurement 100",
            "RotatedDimension rotation 90 xLine1 (10,5,0) xLine2 (10,205,0) dimLine (-50,5,0) measurement 200",
            "RotatedDimension rotation 90 xLine1 (10,-95,0) xLine2 (10,205,0) dimLine (-70,5,0) measurement 300"},
            Run("ucs|10,5|10,6|9,5|sun3|0,0|-100,0|200,0|0,50", "10", "Button2"))
    End Sub

    ' Each case is followed by what would draw if its check failed.
    <Theory>
    <InlineData("sun3|0,0|esc|200,40|0,50", "10", "Button2")>
    <InlineData("ucs|0,0|1,0|0,-1|sun3|0,0|-100,-30|200,40|0,50", "10", "Button2")>
    <InlineData("sun3|0,0|-100,-30|200,40|0,50", "10", "")>
    <InlineData("sun3|0,0|-100,-30|200,40|0,50", "", "Button2")>
    Public Sub Sun3DrawsNothingWhenStopped(lines As String, first As String, button As String)
        Assert.Empty(Run(lines, first, button))
    End Sub

End Class
