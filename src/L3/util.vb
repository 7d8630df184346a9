' Collects shared Win32 and framework helpers. They wake the display from a screen saver by
' briefly moving the cursor, turn window redraw off and on with WM_SETREDRAW, create directories,
' hash files with MD5, and convert colors to and from "#RRGGBB" text. The only state kept between
' calls is a regular expression cached inside IsRGB. SuspendLayout and ResumeLayout are meant to
' be called as a pair on the same handle.
Namespace L3
Friend Class Util
    ' *************************************************
    ' フレームワークでマウス・キーボードが検出されるとスクリーン・セーバー解除
    ' *************************************************

    Private Const SPI_GETSCREENSAVERRUNNING As Integer = 114

    Private Declare Function SendMessageA Lib "user32" ( _
        ByVal hWnd As Integer, _
        ByVal Msg As Integer, _
        ByVal wParam As Integer, _
        ByVal lParam As Integer) As Integer

    Private Declare Function SystemParametersInfoB Lib "user32" Alias "SystemParametersInfoA" ( _
        ByVal uAction As Integer, _
        ByVal uParam As Integer, _
        ByRef lpvParam As Boolean, _
        ByVal fuWinIni As Integer) As Integer


    ''' <summary>
    ''' Exceptions are swallowed, so a failure partway through leaves the cursor wherever it ended
    ''' up.
    ''' </summary>
    Friend Shared Sub ScreenSaverCancel()

        Try
            Dim RC As Integer
            Dim bActive As Boolean

            ' This message is sent on every call, before the check below, whether or not a screen
            ' saver is running.
            SendMessageA(-1, &H112, &HF170, -1)

            '★スクリーンセーバー起動しているかチェックする
            RC = SystemParametersInfoB(SPI_GETSCREENSAVERRUNNING, 0, bActive, 0)
            ' bActive is filled through ByRef by the call above; when no screen saver runs,
            ' nothing else happens.
            If bActive = False Then
                'リターン
                Exit Sub
            End If
            Dim nX As Integer = 0
            Dim nY As Integer = 0
            ' The cursor is nudged 10 pixels relative to the working-area edge, for example from X
            ' 500 to 510, or to the left when it already sits at or past the right edge; Y is
            ' handled the same way against the bottom edge.
            If System.Windows.Forms.Cursor.Position.X < System.Windows.Forms.SystemInformation.WorkingArea.Right Then
                nX = System.Windows.Forms.Cursor.Position.X + 10
            Else
                nX = System.Windows.Forms.Cursor.Position.X - 10
            End If
            If System.Windows.Forms.Cursor.Position.Y < System.Windows.Forms.SystemInformation.WorkingArea.Bottom Then
                nY = System.Windows.Forms.Cursor.Position.Y + 10
            Else
                nY = System.Windows.Forms.Cursor.Position.Y - 10
            End If

            'マウスの位置を取得・保存しておく
            Dim currentPosition As Point = System.Windows.Forms.Cursor.Position

            'マウスカーソル移動
            System.Windows.Forms.Cursor.Position = New System.Drawing.Point(nX, nY)

            'スリープ(100ms)
            System.Threading.Thread.Sleep(100)

            'マウスポインタの位置を反映させる
            System.Windows.Forms.Cursor.Position = currentPosition

        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' wParam 0 stops the window from redrawing until ResumeLayout sends a non-zero value; this
    ''' code does not repaint the window afterwards.
    ''' </summary>
    Friend Shared Sub SuspendLayout(ByVal handle As IntPtr)

        Dim WM_SETREDRAW As Integer

        WM_SETREDRAW = 11

        SendMessageA(handle, WM_SETREDRAW, 0, 0)
    End Sub

    Friend Shared Sub ResumeLayout(ByVal handle As IntPtr)

        Dim WM_SETREDRAW As Integer

        WM_SETREDRAW = 11
        ' True converts to a non-zero integer, which turns redrawing back on.
        SendMessageA(handle, WM_SETREDRAW, True, 0)
    End Sub

    ''' <summary>
    ''' Returns True when the directory already exists or was created, and False if creation throws,
    ''' for instance on an invalid path or denied access.
    ''' </summary>
    <DebuggerStepThrough()> _
    Friend Shared Function CreateDirectory(ByVal path As String) As Boolean

        Try
            If System.IO.Directory.Exists(path) Then
                Return True
            End If
            'フォルダの作成
            System.IO.Directory.CreateDirectory(path)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Friend Shared Function GetMD5Hash(ByVal path As String) As String

        Dim Hash As String = ""
        Dim fils As System.IO.FileStream = Nothing

        '読み取り用にファイルを開く
        Try
            ' FileShare.ReadWrite lets the file be hashed while another process has it open for
            ' writing.
            fils = New System.IO.FileStream(path, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            'ファイルのMD5ハッシュ値を計算する
            Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
            Dim bs As Byte()
            ' The 16 hash bytes become 32 lowercase hex characters once BitConverter's dashes are
            ' removed.
            bs = md5.ComputeHash(fils)
            '値から16進数文字列に変換する
            Hash = BitConverter.ToString(bs).ToLower().Replace("-", "")
        Catch ex As Exception
            ' Errors such as a missing file reach the caller, and the Finally block still closes
            ' the stream.
            Throw ex
        Finally
            If fils IsNot Nothing Then
                fils.Close()
                fils.Dispose()
                fils = Nothing
            End If
        End Try

        Return Hash
    End Function

    Friend Class Colors
        Friend Shared Function IsRGB(ByVal expression As String) As Boolean
            Dim sucess As Boolean = False
            ' With the length fixed at 7, the seven-character pattern can only match the whole
            ' string.
            If expression.Length <> 7 Then
                Return False
            End If

            Static rgbItem_RegEx As System.Text.RegularExpressions.Regex
            ' The Static regex is built on the first call and kept for later calls.
            If rgbItem_RegEx Is Nothing Then
                rgbItem_RegEx = New System.Text.RegularExpressions.Regex("#[0-9a-fA-F]{6,6}")
            End If

            Try
                If Not rgbItem_RegEx.IsMatch(expression) Then
                    Return False
                End If
                System.Drawing.ColorTranslator.FromHtml(expression)
                sucess = True
            Catch ex As Exception
            End Try

            Return True
        End Function

        <DebuggerStepThrough()> _
        Friend Shared Function RGBtoColor(ByVal expression As String, ByVal isIgnoreError As Boolean) As Object
            Dim result As Color = Color.Empty
            Try
                result = System.Drawing.ColorTranslator.FromHtml(expression)
            Catch ex As Exception
                If isIgnoreError = False Then
                    Throw ex
                End If
            End Try
            Return result
        End Function

        <DebuggerStepThrough()> _
        Friend Shared Function ColorToRGB(ByVal c As System.Drawing.Color) As String
            Dim result As String = ""
            Try
                ' Two uppercase hex digits per channel with alpha dropped, so FromArgb(255, 128,
                ' 0) gives "#FF8000".
                result = String.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
            Catch ex As Exception
            End Try
            Return result
        End Function

    End Class

    Friend Class Strings
    End Class

End Class
End Namespace
