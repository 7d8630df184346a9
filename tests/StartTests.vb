''' <summary>
''' Checks that the main window keeps its place, size and state in an ini file beside the
''' executable, and that FormInfoKeeper reads back a long setting whole. The bounds tests delete the
''' ini before and after they run, so each starts without saved bounds and leaves none behind for
''' the fixture's forms.
''' </summary>
Public Class StartTests

    Private ReadOnly ini As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "DOL_LogEditor.ini")

    <Test>
    Public Sub MainFormStartsAndKeepsItsBoundsInTheIniFile()
        File.Delete(ini)
        Try
            Dim app As New Global.DOL_LogEditor.My.MyApplication
            ' OnCreateMainForm and the MainForm property are reached by reflection so the form is
            ' built the way the application builds it at start-up.
            GetType(Global.DOL_LogEditor.My.MyApplication).GetMethod("OnCreateMainForm", MainFormFixture.Hidden).Invoke(app, Nothing)
            Dim form As MainForm = GetType(Global.DOL_LogEditor.My.MyApplication).GetProperty("MainForm", MainFormFixture.Hidden).GetValue(app)
            form.Show()
            Application.DoEvents()

            form.Location = New Point(120, 90)
            Application.DoEvents()
            ' The new place is written at once, before the form closes.
            Assert.That(File.ReadAllLines(ini), Has.Member("Top=90").And.Member("Left=120"))
            form.Size = New Size(700, 500)
            Application.DoEvents()
            Assert.That(File.ReadAllLines(ini), Has.Member("Height=500").And.Member("Width=700"))
            form.Close()
            ' Closing adds the section and a normal window state to what was already written.
            Assert.That(File.ReadAllLines(ini), Has.Member("[MainForm]").And.Member("WindowState=0"))

            Using again As New MainForm
                again.Show()
                Application.DoEvents()
                ' A new form reads back the saved place and size: 120,90 and 700 by 500.
                Assert.That(again.Bounds, [Is].EqualTo(New Rectangle(120, 90, 700, 500)))

                ' Closed minimized, it keeps that state and the size it had before.
                again.WindowState = FormWindowState.Minimized
                ' Pumps messages for about a second so the minimize finishes before the form
                ' closes.
                For i As Integer = 1 To 20
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Next
                again.Close()
                Assert.That(File.ReadAllLines(ini), Has.Member("WindowState=1").And.Member("Width=700"))
            End Using
        Finally
            File.Delete(ini)
        End Try
    End Sub

    <Test>
    Public Sub ASettingLongerThanSixteenCharactersReadsBackWhole()
        Dim settings As String = Path.GetTempFileName()
        Using form As New Form
            Dim keeper As New DOL_LogEditor.L3.FormInfoKeeper(form, settings, "MainForm")
            Dim text As String = New String("x"c, 100)
            ' A value of 100 characters, well past sixteen, must come back whole.
            keeper.PutSetting("Note", text, True)
            Assert.That(keeper.GetSetting("Note"), [Is].EqualTo(text))
        End Using
        File.Delete(settings)
    End Sub

    <Test>
    Public Sub APlacePartlyOffTheScreenIsNotKept()
        File.Delete(ini)
        Try
            Using form As New MainForm
                form.Show()
                form.Location = New Point(100, 50)
                Application.DoEvents()
                ' Pushing the form half past the right edge of the screen must not overwrite the
                ' Left=100 kept for the fully visible place.
                form.Left = Screen.PrimaryScreen.Bounds.Width - form.Width \ 2
                Application.DoEvents()
                Assert.That(File.ReadAllLines(ini), Has.Member("Left=100"))
            End Using
        Finally
            File.Delete(ini)
        End Try
    End Sub

End Class
