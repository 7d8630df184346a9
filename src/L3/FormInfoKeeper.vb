' Keeps a form's position, size and window state, plus any named settings, in one section of an
' INI-style file, read and written through the Win32 private-profile functions. The constructor
' reads stored bounds onto the form and then hooks its Resize, Move and FormClosing events. Size
' and location are written as soon as they change in the Normal state, while window state is
' written only on closing. Other settings are staged in an in-memory table by the PutSetting
' overloads. They reach the file at once when save is set, through WriteSetting, or all together
' when the form closes. The GetSetting overloads read straight from the file, so they do not see
' staged values that have not yet been written.
Imports System.Runtime
Imports System.Text
Imports System.Runtime.InteropServices

Namespace L3
<DebuggerStepThrough()> _
Friend Class FormInfoKeeper

    ''' <summary>
    ''' Thin wrappers over the ANSI profile functions, so the rest of the class calls them like
    ''' ordinary shared methods.
    ''' </summary>
    Private Shared Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Return _WritePrivateProfileString(lpAppName, lpKeyName, lpString, lpFileName)
    End Function
    Private Declare Function _WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' lpReturnedString receives the text found for the key, or lpDefault when the key or section
    ''' is absent; nSize limits how many characters are copied into it.
    ''' </summary>
    Private Shared Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Return _GetPrivateProfileString(lpAppName, lpKeyName, lpDefault, lpReturnedString, nSize, lpFileName)
    End Function
    Private Declare Function _GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Buffer capacity for every read; stored values longer than this are cut off by the API.
    ''' </summary>
    Private Const BUFF_LEN As Integer = 256

    Private _form As Form = Nothing
    Private _filePath As String = String.Empty
    Private _section As String = String.Empty
    ''' <summary>
    ''' Last accepted bounds and window state. The constructor replaces these starting values with
    ''' the form's real ones before any handler runs, and Form_Closing writes whatever they hold.
    ''' </summary>
    Private _top As Integer = System.Int32.MinValue
    Private _left As Integer = System.Int32.MinValue
    Private _height As Integer = System.Int32.MinValue
    Private _width As Integer = System.Int32.MinValue
    Private _windowState As Integer = System.Int32.MinValue
    ''' <summary>
    ''' Settings staged by PutSetting, keyed by setting name with string values, until WriteSetting
    ''' writes them to the file.
    ''' </summary>
    Private _values As New Hashtable

    ''' <summary>
    ''' Turning either flag off stops Form_Move or Form_Resize from recording and writing;
    ''' Form_Closing still writes the last recorded values.
    ''' </summary>
    Friend IsAutoSaveLocation As Boolean = True
    Friend isAutoSaveSize As Boolean = True

    Public Sub New(ByVal form As Form, ByVal filePath As String, ByVal section As String)
        _form = form
        _filePath = filePath
        _section = section

        ' A manual start position is needed so the Top and Left set below are kept when the form
        ' is shown, instead of being replaced by the default placement.
        _form.StartPosition = FormStartPosition.Manual

        ' One buffer is reused for all five reads, and each call overwrites its contents.
        Dim Sb As New StringBuilder(BUFF_LEN)

        'Top
        GetPrivateProfileString(_section, "Top", -1, Sb, BUFF_LEN, _filePath)
        ' The default -1 (passed as the text "-1") fails the > 0 test, so a missing key leaves the
        ' form where it is; a stored 0 or negative coordinate is ignored the same way.
        If IsNumeric(Sb.ToString) AndAlso Int32.Parse(Sb.ToString) > 0 Then
            _form.Top = Int32.Parse(Sb.ToString)
        End If
        'Left
        GetPrivateProfileString(_section, "Left", -1, Sb, BUFF_LEN, _filePath)
        If IsNumeric(Sb.ToString) AndAlso Int32.Parse(Sb.ToString) > 0 Then
            _form.Left = Int32.Parse(Sb.ToString)
        End If
        'Height
        GetPrivateProfileString(_section, "Height", _form.Height.ToString, Sb, BUFF_LEN, _filePath)
        ' Height and Width default to the form's current value, so a missing key just reassigns
        ' the same size.
        If IsNumeric(Sb.ToString) Then
            _form.Height = Int32.Parse(Sb.ToString)
        End If
        'Width
        GetPrivateProfileString(_section, "Width", _form.Width.ToString, Sb, BUFF_LEN, _filePath)
        If IsNumeric(Sb.ToString) Then
            _form.Width = Int32.Parse(Sb.ToString)
        End If
        'WindowState
        GetPrivateProfileString(_section, "WindowState", _form.WindowState.ToString, Sb, BUFF_LEN, _filePath)
        ' The default is the enum name, for example "Normal", which IsNumeric rejects, so only a
        ' stored number such as 2 (Maximized) changes the state.
        If IsNumeric(Sb.ToString) Then
            _form.WindowState = Int32.Parse(Sb.ToString)
        End If

        ' Snapshot the values actually applied, so Form_Closing can write them even if the form is
        ' never moved or resized.
        _top = _form.Top
        _left = _form.Left
        _height = _form.Height
        _width = _form.Width
        _windowState = _form.WindowState

        ' Handlers are attached only after loading, so the assignments above do not cause writes
        ' back to the file.
        AddHandler _form.Resize, AddressOf Form_Resize
        AddHandler _form.Move, AddressOf Form_Move
        AddHandler _form.FormClosing, AddressOf Form_Closing
    End Sub

    ' リサイズ終了時にウィンドウサイズを記録
    Private Sub Form_Resize(ByVal sender As Object, ByVal e As EventArgs)

        If Not isAutoSaveSize Then
            Return
        End If

        ' The state is always recorded, but size is taken only in the Normal state, so a maximized
        ' or minimized size never replaces the restore size.
        _windowState = _form.WindowState

        If _form.WindowState <> FormWindowState.Normal Then
            Return
        End If

        _height = _form.Height
        _width = _form.Width

        ' Written on every Resize event, not only when resizing ends.
        WritePrivateProfileString(_section, "Height", _height, _filePath)
        WritePrivateProfileString(_section, "Width", _width, _filePath)
    End Sub

    ' 移動時にウィンドウ位置を記録
    Private Sub Form_Move(ByVal sender As Object, ByVal e As EventArgs)

        If Not IsAutoSaveLocation Then
            Return
        End If

        _windowState = _form.WindowState

        If _form.WindowState <> FormWindowState.Normal Then
            Return
        End If
        ' A coordinate is accepted only when the window lies fully inside the primary screen on
        ' that axis. For example, on a 1080-pixel-high screen, Top 900 with Height 300 reaches
        ' 1200, so _top keeps its previous value and that older value is written.
        If 0 <= _form.Top And (_form.Top + _form.Height) <= Screen.PrimaryScreen.Bounds.Height Then
            _top = _form.Top
        End If
        If 0 <= _form.Left And (_form.Left + _form.Width) <= Screen.PrimaryScreen.Bounds.Width Then
            _left = _form.Left
        End If
        WritePrivateProfileString(_section, "Top", _top, _filePath)
        WritePrivateProfileString(_section, "Left", _left, _filePath)

    End Sub

    ''' <summary>
    ''' WindowState is written only here, and the staged settings are flushed afterwards.
    ''' </summary>
    Private Sub Form_Closing(ByVal sender As Object, ByVal e As EventArgs)
        WritePrivateProfileString(_section, "Top", _top, _filePath)
        WritePrivateProfileString(_section, "Left", _left, _filePath)
        WritePrivateProfileString(_section, "Height", _height, _filePath)
        WritePrivateProfileString(_section, "Width", _width, _filePath)
        WritePrivateProfileString(_section, "WindowState", _windowState, _filePath)

        WriteSetting()
    End Sub


    ''' <summary>
    ''' Puts back the last accepted bounds; window state is not restored here.
    ''' </summary>
    Public Sub SetPosition()
        _form.Top = _top
        _form.Left = _left
        _form.Height = _height
        _form.Width = _width

    End Sub

    ''' <summary>
    ''' Reads directly from the file, returning defaultValue when the key is absent; staged values
    ''' in _values are not consulted.
    ''' </summary>
    Public Function GetSetting(ByVal key As String, Optional ByVal defaultValue As String = "") As String
        Dim Result As String = String.Empty

        Dim SB As New StringBuilder(BUFF_LEN)

        GetPrivateProfileString(_section, key, defaultValue, SB, BUFF_LEN, _filePath)

        Result = SB.ToString

        Return Result
    End Function

    ''' <summary>
    ''' An absent key yields an empty string, which fails TryParse, so defaultValue is used; any
    ''' non-integer text falls back the same way.
    ''' </summary>
    Public Sub GetSetting(ByVal key As String, ByRef value As Integer, Optional ByVal defaultValue As Integer = 0)
        Dim i As Integer = Nothing
        Dim Result As String = GetSetting(key)

        If Integer.TryParse(Result, i) = False Then
            i = defaultValue
        End If

        value = i
    End Sub

    ''' <summary>
    ''' Colors are stored as "R,G,B" decimal text, so Color.Red becomes "255,0,0". Alpha is not
    ''' stored, and FromArgb with three parts returns an opaque color.
    ''' </summary>
    Public Sub GetSetting(ByVal key As String, ByRef value As Color, ByVal defaultValue As Color)

        ' 値が取得できなかった場合の値を生成
        Dim strDefaultValue As String = String.Format("{0},{1},{2}", defaultValue.R, defaultValue.G, defaultValue.B)

        Dim Result As String = GetSetting(key, strDefaultValue)

        Dim c As Color = Color.Empty

        ' 文字列をデリミタで分割する
        Try
            Dim elements() As String = Result.Split(",")

            c = Color.FromArgb(CInt(elements(0)), CInt(elements(1)), CInt(elements(2)))
        Catch ex As Exception
            'エラー（値の異常だった場合にここに来ます）
        End Try

        ' Only a failed parse leaves c as Color.Empty, since a color built by FromArgb does not
        ' compare equal to it. A component outside 0 to 255 makes FromArgb throw and also ends
        ' here.
        If c = Color.Empty Then
            c = defaultValue
        End If

        value = c
    End Sub

    ''' <summary>
    ''' Only "1" and "0" are recognised, matching what the Boolean PutSetting writes; anything else,
    ''' including an absent key, gives defaultValue.
    ''' </summary>
    Public Sub GetSetting(ByVal key As String, ByRef value As Boolean, Optional ByVal defaultValue As Boolean = False)
        Dim Result As String = GetSetting(key)

        Select Case Result
            Case "1"
                value = True
            Case "0"
                value = False
            Case Else
                value = defaultValue
        End Select

    End Sub

    ''' <summary>
    ''' Checked is a property passed ByRef, so VB copies the result back into it after the call,
    ''' which sets the control's state.
    ''' </summary>
    Public Sub GetSetting(ByVal key As String, ByRef ctrl As CheckBox, Optional ByVal defaultValue As Boolean = False)
        GetSetting(key, ctrl.Checked, defaultValue)
    End Sub

    Public Sub GetSetting(ByVal key As String, ByRef ctrl As RadioButton, Optional ByVal defaultValue As Boolean = False)
        GetSetting(key, ctrl.Checked, defaultValue)
    End Sub


    ''' <summary>
    ''' Adds or replaces the staged value. With save set, only this key is written at once;
    ''' otherwise it waits for WriteSetting or form closing. Always returns True.
    ''' </summary>
    Public Function PutSetting(ByVal key As String, ByVal value As String, Optional ByVal save As Boolean = False) As Boolean
        If _values(key) Is Nothing Then
            _values.Add(key, value)
        Else
            _values(key) = value
        End If

        If save Then
            WriteSetting(key)
        End If

        Return True
    End Function

    Public Function PutSetting(ByVal key As String, ByVal value As Integer, Optional ByVal save As Boolean = False) As Boolean
        Dim s As String = value.ToString

        Return PutSetting(key, s, save)
    End Function

    Public Function PutSetting(ByVal key As String, ByVal value As Color, Optional ByVal save As Boolean = False) As Boolean

        Dim s As String = String.Format("{0},{1},{2}", value.R, value.G, value.B)

        Return PutSetting(key, s, save)
    End Function

    ''' <summary>
    ''' Stored as "1" or "0" so the Boolean GetSetting overload can read it back.
    ''' </summary>
    Public Function PutSetting(ByVal key As String, ByVal value As Boolean, Optional ByVal save As Boolean = False) As Boolean

        Dim s As String

        If value Then
            s = "1"
        Else
            s = "0"
        End If


        Return PutSetting(key, s, save)
    End Function

    Public Function PutSetting(ByVal key As String, ByRef ctrl As CheckBox, Optional ByVal save As Boolean = False) As Boolean
        Return PutSetting(key, ctrl.Checked, save)
    End Function

    Public Function PutSetting(ByVal key As String, ByRef ctrl As RadioButton, Optional ByVal save As Boolean = False) As Boolean
        Return PutSetting(key, ctrl.Checked, save)
    End Function


    ''' <summary>
    ''' Writes every staged key. Hashtable order is unspecified, so keys may reach the file in any
    ''' order.
    ''' </summary>
    Public Function WriteSetting() As Boolean
        For Each key As String In _values.Keys
            Dim value As String = _values(key)
            WritePrivateProfileString(_section, key, value, _filePath)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Writes one staged key; PutSetting calls this right after adding or updating that key.
    ''' </summary>
    Public Function WriteSetting(ByVal key As String) As Boolean
        Dim value As String = _values(key)

        WritePrivateProfileString(_section, key, value, _filePath)

        Return True
    End Function


End Class
End Namespace
