Imports System.Reflection

''' <summary>
''' Each test gets a MainForm shown as the program shows it, with the list focused, and drives it
''' through its menu items and controls.
''' </summary>
Public MustInherit Class MainFormFixture

    Friend Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    Protected Editor As MainForm
    Protected List As ListView

    <SetUp>
    Public Sub ShowMainForm()
        Editor = New MainForm
        List = Editor.LogEditListView
        Editor.Show()
        FocusList()
    End Sub

    <TearDown>
    Public Sub DisposeMainForm()
        Editor.Dispose()
    End Sub

    Protected Sub FocusList()
        List.Focus()
        Application.DoEvents()
    End Sub

    ''' <summary>A log in the layout that SaveLogFile writes, with each row given as colour and HTML text.</summary>
    Protected Shared Function WriteLog(ParamArray rows()() As String) As String
        Dim lines As New List(Of String) From {"<HTML>", "<HEAD><TITLE>log</TITLE></HEAD>", "<BODY bgcolor=""#102030"" text=""#C0C0C0"">"}
        For Each row In rows
            lines.Add(String.Format("<FONT color=""{0}"">{1}</FONT><BR>", row(0), row(1)))
        Next
        lines.Add("</BODY>")
        Dim logPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".html")
        File.WriteAllLines(logPath, lines)
        Return logPath
    End Function

    ''' <summary>Opens a log of white rows with these texts, as File > Open's OK does.</summary>
    Protected Sub OpenRows(ParamArray texts() As String)
        OpenLog(WriteLog(texts.Select(Function(t) New String() {"#FFFFFF", t}).ToArray()))
    End Sub

    Protected Sub OpenLog(logPath As String)
        CallPrivate("OpenLogFile", logPath)
        FocusList()
    End Sub

    ''' <summary>Only for what a modal file dialog's OK leads to.</summary>
    Protected Sub CallPrivate(name As String, ParamArray args() As Object)
        GetType(MainForm).GetMethod(name, Hidden).Invoke(Editor, args)
    End Sub

    Protected Shared Sub Raise(control As Control, onEvent As String, args As EventArgs)
        control.GetType().GetMethod(onEvent, Hidden, Nothing, {args.GetType()}, Nothing).Invoke(control, {args})
        Application.DoEvents()
    End Sub

    Protected Sub SelectRows(ParamArray indices() As Integer)
        List.SelectedItems.Clear()
        For Each i In indices
            List.Items(i).Selected = True
        Next
    End Sub

    Protected Function Rows() As String()
        Return List.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    Protected Function RowColours() As String()
        Return List.Items.Cast(Of ListViewItem).Select(Function(i) DOL_LogEditor.L3.Util.Colors.ColorToRGB(i.ForeColor)).ToArray()
    End Function

    Protected Function SelectedRows() As Integer()
        Return List.SelectedIndices.Cast(Of Integer).ToArray()
    End Function

    ''' <summary>
    ''' Runs open, and answers the modal dialog that it shows with answer; returns whether a dialog
    ''' was shown.
    ''' </summary>
    Protected Function AnswerDialog(open As Action, answer As Action(Of Form)) As Boolean
        Dim shown As Boolean = False
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot Editor AndAlso f.Modal)
                                   If dialog Is Nothing Then Exit Sub
                                   timer.Stop()
                                   shown = True
                                   answer(dialog)
                               End Sub
        timer.Start()
        open()
        timer.Dispose()
        Return shown
    End Function

    Protected Shared Sub ClickOK(dialog As Form)
        dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
    End Sub

End Class
