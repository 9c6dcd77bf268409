' Tests Form1 by showing it modally and letting AnswerEach read or fill in its fields from inside
' the dialog's own message loop. The first test removes sun3.ini, checks that both distance boxes
' start at 250, then enters 30 and 40, presses Button3 and checks the label, the ini's three
' lines, and that a new form reads the saved values back. The second test feeds characters
' straight to TextBox1's window procedure so that its key filter runs as it would for typed keys.
Imports System.IO

Public Class Form1Tests

    ''' <summary>
    ''' Looked up beside the assembly that holds Form1, so the tests delete and read the same file
    ''' that the form loads and saves.
    ''' </summary>
    Private Shared ReadOnly Ini As String = Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "sun3.ini")

    ''' <summary>
    ''' Shows a new Form1 and records both boxes from within its loop before closing it; if no form
    ''' became visible, shown stays Nothing.
    ''' </summary>
    Private Shared Function ShownDistances() As String()
        Dim shown As String() = Nothing
        Using form As New Form1, answer = AnswerEach(Sub(dialog)
                                                          shown = {CType(dialog, Form1).TextBoxText, dialog.Controls("TextBox2").Text}
                                                          dialog.Close()
                                                      End Sub)
            form.ShowDialog()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub DistancesComeFromSun3IniAndGoBackOnADirection()
        ' With no ini present, both boxes must show 250.
        File.Delete(Ini)
        Assert.Equal({"250", "250"}, ShownDistances())

        Using form As New Form1, answer = AnswerEach(Sub(dialog)
                                                          CType(dialog, Form1).TextBoxText = "30"
                                                          dialog.Controls("TextBox2").Text = "40"
                                                          Press(dialog, "Button3")
                                                      End Sub)
            form.ShowDialog()
            ' Close does not dispose a form shown with ShowDialog, so the label can still be read
            ' here before Using ends.
            Assert.Equal("3", form.Controls("Label1").Text)
        End Using
        Assert.Equal({"[SUNPO]", "Sun1=30", "Sun2=40"}, File.ReadAllLines(Ini))
        Assert.Equal({"30", "40"}, ShownDistances())
    End Sub

    <Fact>
    Public Sub FirstDistanceTakesDigitsAndBackspaceOnly()
        Using form As New Form1
            Dim textBox = form.Controls("TextBox1")
            textBox.Text = ""
            ' Each key arrives as the window system delivers it, a WM_CHAR message.
            Dim wndProc = GetType(TextBoxBase).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' The 'a' and '-' are refused and 7 and 8 are accepted; the backspace (char 8) then
            ' deletes the 8, which leaves "7".
            For Each key In "a78-" & ControlChars.Back
                wndProc.Invoke(textBox, {Message.Create(textBox.Handle, &H102, New IntPtr(AscW(key)), IntPtr.Zero)})
            Next
            Assert.Equal("7", textBox.Text)
        End Using
    End Sub

End Class
