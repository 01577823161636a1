<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainFormTests

    ''' <summary>
    ''' Settings is the application's shared default settings object, so values written by one test
    ''' are read by the next form that starts; the assembly attribute turns off parallel tests so
    ''' tests don't overwrite each other's values.
    ''' </summary>
    Private ReadOnly Settings As Global.LorviRio.zenteZa.Link.RalneDex.My.MySettings = Global.LorviRio.zenteZa.Link.RalneDex.My.MySettings.Default

    ''' <summary>Runs the message loop until the condition holds or ten seconds pass.</summary>
    Private Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        ' DoEvents lets timer ticks and posted messages run on this thread while waiting, and the
        ' 10 ms sleep keeps the loop from spinning.
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ' The condition is checked once more after the loop, so the result is its final state. The
        ' tests also use Assert.False(WaitFor(..., 1)) to show that a state did not change for a
        ' whole second.
        Return condition()
    End Function

    ''' <summary>Answers the next modal window of the given type, as a user would, once it is shown.</summary>
    Private Shared Sub Answer(ByVal typeName As String, ByVal user As Action(Of Form))
        ' The menu clicks that open a dialog block until it closes, so this Windows Forms timer,
        ' which keeps ticking inside the modal loop, finds the dialog every 200 ms and answers it.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso f.GetType().Name = typeName Then
                                           ' The timer is disposed before the user action runs, so
                                           ' a later tick cannot answer the same window or another
                                           ' one.
                                           timer.Dispose()
                                           user(f)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' This searches depth first and collects every nested control of type T, not just direct
    ''' children. The parent itself is never included.
    ''' </summary>
    Private Shared Function Controls(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(Controls(Of T)(c))
        Next
        Return found
    End Function

    Private Function ShowMainForm() As MainForm
        Dim form As New MainForm()
        form.Show()
        ' One DoEvents pass lets the form's load and show handlers run before the test reads its
        ' state.
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub Start_RestoresSavedSizeAndPosition_AndResetsAPositionOffEveryScreen()
        Settings.Left = 30 : Settings.Top = 40 : Settings.Width = 600 : Settings.Height = 300
        Dim form As MainForm = ShowMainForm()
        Assert.Equal(New Rectangle(30, 40, 600, 300), form.Bounds)
        Assert.Equal("LorviRio Log Monitor", form.Text)
        form.Close()

        ' The left edge starts 100 px past the right edge of the virtual screen. The form must
        ' then reset both saved coordinates to 0, including Top, which is still 40 from the first
        ' run, and keep the width of 500.
        Settings.Left = SystemInformation.VirtualScreen.Right + 100 : Settings.Width = 500
        form = ShowMainForm()
        Assert.Equal(0, Settings.Left)
        Assert.Equal(0, Settings.Top)
        Assert.Equal(500, form.Width)
        form.Close()
    End Sub

    <Fact>
    Public Sub ReceivedMessages_AreShownOnTheNextTick_WellFormedOrMalformed()
        Dim form As MainForm = ShowMainForm()
        ' Fields arrive separated by "<next>" in the order level, time, message. The form shows
        ' them with the time first.
        LogSender.LogSender.Deliver(form, "Error<next>12:00:01<next>started")
        LogSender.LogSender.Deliver(form, "no separator")
        Dim expected As String = "12:00:01 Error    started" + vbCrLf + "Malformed log message received: no separator" + vbCrLf
        ' Line breaks are normalised before comparing, and the box's real text is the failure
        ' message.
        Assert.True(WaitFor(Function() form.tbLogMessages.Text.Replace(vbCrLf, vbLf) = expected.Replace(vbCrLf, vbLf)), form.tbLogMessages.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub Rollover_PastTwentyMillionCharacters_WritesTheSequenceFileOnlyWhenChecked_AndClears_AfterAFailedWrite()
        Dim logFile As String = Path.Combine(Path.GetTempPath(), "RalneDex000.log")
        ' Lines keep Mono's TextBox from slowing down further; one filling still takes about 1.5 minutes here.
        Dim text As String = String.Concat(Enumerable.Repeat(New String("x"c, 98) + vbCrLf, 200001))
        ' The same fill runs once with the log file sequence checked and once unchecked.
        For Each sequence As Boolean In {True, False}
            File.Delete(logFile)
            ' Filled before the form is shown, so that no tick reads the box while it fills.
            Dim form As New MainForm()
            If sequence Then form.mnSaveAsLogFileSequence.PerformClick()
            form.tbLogMessages.Text = text
            ' While a folder stands in the file's place, the write fails; the timer must tick on.
            If sequence Then Directory.CreateDirectory(logFile)
            form.Show()
            If sequence Then
                ' While the write into the folder fails, the timer is expected to stop and then
                ' start again within 60 seconds.
                Assert.True(WaitFor(Function() Not form.m_ViewUpdateTimer.Enabled))
                Assert.True(WaitFor(Function() form.m_ViewUpdateTimer.Enabled, 60))
                ' With the folder removed, the next rollover can write the file.
                Directory.Delete(logFile)
            End If
            ' Clearing can take minutes with this much text, so this waits up to 300 seconds.
            Assert.True(WaitFor(Function() form.tbLogMessages.TextLength = 0, 300))
            Assert.Equal(sequence, File.Exists(logFile))
            ' The file must hold exactly the text the box had before it was cleared.
            If sequence Then Assert.Equal(text, File.ReadAllText(logFile))
            form.Close()
        Next
    End Sub

    <Fact>
    Public Sub SaveAs_AddsTheExtensionOfTheChosenFilter_AndWritesTheText()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim form As MainForm = ShowMainForm()
        form.tbLogMessages.Text = "saved text"
        ' Index 0 adds ".log" and index 1 adds ".txt", while a name that already ends in ".txt"
        ' keeps its single extension.
        For Each choice In {New With {.Index = 0, .Name = "trace", .Saved = "trace.log"},
                            New With {.Index = 1, .Name = "notes", .Saved = "notes.txt"},
                            New With {.Index = 1, .Name = "a.txt", .Saved = "a.txt"}}
            ' The answer is armed before the click because the save dialog is modal.
            Answer("DialogForm", Sub(dialog)
                                     Dim boxes As List(Of ComboBox) = Controls(Of ComboBox)(dialog)
                                     ' The filter box is the drop-down list, and the file name box
                                     ' is the editable combo.
                                     boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = choice.Index
                                     boxes.First(Function(b) b.DropDownStyle <> ComboBoxStyle.DropDownList).Text = Path.Combine(dir, choice.Name)
                                     Controls(Of Button)(dialog).First(Function(b) b.Text = "Save").PerformClick()
                                 End Sub)
            form.SaveAsToolStripMenuItem.PerformClick()
            Assert.Equal("saved text", File.ReadAllText(Path.Combine(dir, choice.Saved)))
        Next
        ' Exactly three files show that no extra file was written.
        Assert.Equal(3, Directory.GetFiles(dir).Length)
        form.Close()
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub Closing_SavesSizeAndPosition()
        Dim form As MainForm = ShowMainForm()
        form.Bounds = New Rectangle(50, 60, 700, 350)
        ' Exit closes the form, which stores its bounds and stops the view timer.
        form.ExitToolStripMenuItem.PerformClick()
        Assert.Equal({50, 60, 700, 350}, {Settings.Left, Settings.Top, Settings.Width, Settings.Height})
        Assert.False(form.m_ViewUpdateTimer.Enabled)
    End Sub

    <Fact>
    Public Sub SelectAll_SelectsTheText_AndDeleteAll_ClearsIt()
        Dim form As MainForm = ShowMainForm()
        form.tbLogMessages.Text = "one" + vbCrLf + "two"
        form.SelectAllToolStripMenuItem.PerformClick()
        ' The selection holds over the timer's ticks.
        Assert.False(WaitFor(Function() form.tbLogMessages.SelectedText <> form.tbLogMessages.Text, 1))
        form.DeleteAllToolStripMenuItem.PerformClick()
        Assert.Equal("", form.tbLogMessages.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub LogFileSequence_AndAlwaysTopmost_ToggleTheirCheckMarks()
        Dim form As MainForm = ShowMainForm()
        form.mnSaveAsLogFileSequence.PerformClick()
        form.mnAlwaysTopmost.PerformClick()
        Assert.True(form.mnSaveAsLogFileSequence.Checked)
        Assert.True(form.mnAlwaysTopmost.Checked AndAlso form.TopMost)
        form.mnSaveAsLogFileSequence.PerformClick()
        form.mnAlwaysTopmost.PerformClick()
        Assert.False(form.mnSaveAsLogFileSequence.Checked)
        Assert.False(form.mnAlwaysTopmost.Checked OrElse form.TopMost)
        form.Close()
    End Sub

    <Fact>
    Public Sub FindNext_HighlightsEachMatchInTurn_RespectsCase_AndReportsAMiss()
        Dim form As MainForm = ShowMainForm()
        ' "alpha" occurs at 0 ("Alpha"), 11 ("ALPHA") and 17 ("alpha").
        form.tbLogMessages.Text = "Alpha beta ALPHA alpha"
        form.FindToolStripMenuItem.PerformClick()
        Dim find As FindForm = Application.OpenForms.OfType(Of FindForm)().Single()
        find.tbSearchString.Text = "alpha"
        find.btnFindNext.PerformClick()
        ' Without match case, the first search from position 0 selects "Alpha" at 0 and keeps it.
        Assert.False(WaitFor(Function() form.tbLogMessages.SelectionStart <> 0, 1))
        ' The second search starts at 0 + 5 = 5 and finds "ALPHA" at 11.
        find.btnFindNext.PerformClick()
        Assert.Equal(11, form.tbLogMessages.SelectionStart)
        Assert.Equal(5, form.tbLogMessages.SelectionLength)

        find.cbMatchCase.Checked = True
        ' Setting the text again puts the selection back at the start, so the case-sensitive
        ' search skips 0 and 11 and lands on 17.
        form.tbLogMessages.Text = "Alpha beta ALPHA alpha"
        find.btnFindNext.PerformClick()
        Assert.Equal(17, form.tbLogMessages.SelectionStart)

        Dim reported As String = Nothing
        Answer("MessageBoxForm", Sub(box)
                                     reported = box.Text
                                     box.Close()
                                 End Sub)
        ' This search starts at 17 + 5 = 22, the end of the text, so it misses and shows the
        ' "Find" message box.
        find.btnFindNext.PerformClick()
        Assert.Equal("Find", reported)

        ' Closing by the user only hides the form.
        find.Close()
        Assert.False(find.Visible)
        form.FindToolStripMenuItem.PerformClick()
        ' Find again shows the same instance rather than a new one.
        Assert.Same(find, Application.OpenForms.OfType(Of FindForm)().Single())
        Assert.True(find.Visible)
        form.Close()
    End Sub

End Class
