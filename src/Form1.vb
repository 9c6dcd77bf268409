' Modal dialog for the dimension command. It loads two offset values from sun3.ini in the
' assembly's folder and lets the user edit them. Each of four buttons records a direction code
' from 1 to 4 in Label1, saves the offsets back to the INI file and closes the form. The caller
' reads TextBox1, TextBox2 and Label1 after the dialog has closed.
Imports System.IO

Public Class Form1

#Region " INI環境設定読込書込み"

    ''' <summary>
    ''' Win32 call that writes a key under a section of an INI file, creating the file or section
    ''' when absent.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Win32 call that copies the key's value, or lpDefault when the key is absent, into the
    ''' caller's buffer of nSize characters, followed by a null character.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

#End Region

    '寸法空け
    Public Property TextBoxText() As String

        Set(ByVal Value As String)
            TextBox1.Text = Value
        End Set
        Get
            Return TextBox1.Text
        End Get
    End Property

    ''' <summary>
    ''' Opens the form near the mouse pointer (65 px left and 100 px up), sets Label1 to 0 so that
    ''' closing without a button reads as no choice, and fills both boxes from section SUNPO with
    ''' 250 as the default.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'カーソル位置にFormを持っていく
        Me.Left = Windows.Forms.Cursor.Position.X - 65
        Me.Top = Windows.Forms.Cursor.Position.Y - 100

        TextBox1.Focus()
        'Sun1Class.Formの座標を0
        Label1.Text = 0

        Dim ThisExeLocation As String = Me.GetType().Assembly.Location
        Dim DirPath As String = System.IO.Path.GetDirectoryName(ThisExeLocation)

        TextBox1.Text = GetIni("SUNPO", "Sun1", "250", DirPath & "\sun3.ini")
        TextBox2.Text = GetIni("SUNPO", "Sun2", "250", DirPath & "\sun3.ini")
        ' Selecting the whole text lets the first keystroke replace the loaded value.
        TextBox1.SelectionLength = TextBox1.Text.Length

    End Sub

    ''' <summary>
    ''' Rejects every key except 0–9 and Backspace, so typing into TextBox1 gives only unsigned
    ''' whole numbers.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        '半角整数設定
        If (e.KeyChar < "0"c Or "9"c < e.KeyChar) And e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The four buttons differ only in the code they store, which sun3 maps to an offset direction;
    ''' saving first lets the next run start from these values, and Close ends ShowDialog.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'Sun1Class.Formの座標を1
        Label1.Text = 1
        InfWright() 'iniファイルへ書き込み
        Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Sun1Class.Formの座標を2
        Label1.Text = 2
        InfWright() 'iniファイルへ書き込み
        Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'Sun1Class.Formの座標を3
        Label1.Text = 3
        InfWright() 'iniファイルへ書き込み
        Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'Sun1Class.Formの座標を4
        Label1.Text = 4
        InfWright() 'iniファイルへ書き込み
        Close()
    End Sub

    ''' <summary>
    ''' Writes both box values under the same section and keys that Form1_Load reads.
    ''' </summary>
    Private Sub InfWright()
        Dim ThisExeLocation As String = Me.GetType().Assembly.Location
        Dim DirPath As String = System.IO.Path.GetDirectoryName(ThisExeLocation)

        PutIni("SUNPO", "Sun1", TextBox1.Text, DirPath & "\sun3.ini")
        PutIni("SUNPO", "Sun2", TextBox2.Text, DirPath & "\sun3.ini")
    End Sub

#Region " iniファイルを読み込む "
    Function GetIni(ByVal ApName As String, ByVal KeyName As String, ByVal Defaults As String, ByVal Filename As String) As String
        Dim temp As String
        temp = Space(255)    ''temp = vbNullString ではうまくゆかない
        GetPrivateProfileString(ApName, KeyName, Defaults, temp, Len(temp), Filename)
        ' Example: a stored value of 250 fills the buffer with "250", then a null, then spaces;
        ' InStr finds the null at position 4, and Left keeps 3 characters.
        GetIni = Microsoft.VisualBasic.Left(temp, InStr(temp, vbNullChar) - 1)
    End Function
#End Region

#Region " iniファイルに書き込む "
    Sub PutIni(ByVal ApName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String)
        WritePrivateProfileString(ApName, KeyName, Param, Filename)
    End Sub
#End Region

End Class
