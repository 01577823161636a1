Imports System.Runtime.InteropServices
Imports System.Timers

Public Class MainForm

    Public Const WM_COPYDATA As Integer = &H4A
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, not the UI thread, hence the
    ''' Invoke calls in the tick handler.
    ''' </summary>
    Public WithEvents m_ViewUpdateTimer As Timers.Timer = New Timers.Timer(100)
    Public m_LogMessageBuffer As New Text.StringBuilder

    Public m_MsgType As String = ""
    Public m_MessageParts() As String
    Dim m_FindForm As FindForm = Nothing
    Dim m_LogFileIndex As Integer = 0
    Dim m_SaveDlg As New SaveFileDialog

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        m_ViewUpdateTimer.Enabled = True

        ' Only the saved top-left corner is checked against the bounds of all monitors. If it
        ' falls outside, the settings are reset and the form keeps its designer location.
        If (My.Settings.Left < SystemInformation.VirtualScreen.Left) OrElse
            (My.Settings.Left > (SystemInformation.VirtualScreen.Left + SystemInformation.VirtualScreen.Width)) OrElse
            (My.Settings.Top < SystemInformation.VirtualScreen.Top) OrElse
            (My.Settings.Top > (SystemInformation.VirtualScreen.Top + SystemInformation.VirtualScreen.Height)) Then

            My.Settings.Left = 0
            My.Settings.Top = 0

        Else

            Me.Left = My.Settings.Left
            Me.Top = My.Settings.Top

        End If

        ' The size is restored whether or not the position was.
        Me.Width = My.Settings.Width
        Me.Height = My.Settings.Height

    End Sub

    Private Sub MainForm_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        My.Settings.Width = Me.Width
        My.Settings.Height = Me.Height
        My.Settings.Top = Me.Top
        My.Settings.Left = Me.Left
        My.Settings.Save()

        m_ViewUpdateTimer.Enabled = False

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg = WM_COPYDATA Then

            ' WM_COPYDATA's LParam points to a COPYDATASTRUCT owned by the sender. It is only
            ' valid during this call, so the text is copied into the buffer here.
            Dim CDData As COPYDATASTRUCT = Marshal.PtrToStructure(m.LParam, GetType(COPYDATASTRUCT))
            ' A message must have exactly three parts separated by "<next>". For example
            ' "A<next>B<next>C" is shown as "B A        C": part 1, then part 0 padded to 8
            ' characters, then part 2.
            m_MessageParts = CDData.lpData.ToString.Split(New String() {"<next>"}, StringSplitOptions.None)
            ' Any other count, including text with no separator, is logged whole as malformed
            ' rather than dropped.
            If m_MessageParts.Count <> 3 Then
                m_LogMessageBuffer.AppendLine("Malformed log message received: " + CDData.lpData.ToString)
            Else
                m_LogMessageBuffer.AppendLine(String.Format("{0} {1,-8} {2}", m_MessageParts(1), m_MessageParts(0), m_MessageParts(2)))
            End If

        End If
        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' The field order must match the native COPYDATASTRUCT, because PtrToStructure maps the memory
    ''' by position.
    ''' </summary>
    Public Structure COPYDATASTRUCT

        Public dwData As IntPtr
        Public cdData As Integer
        Public lpData As String

    End Structure

    Private Sub ViewUpdateTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ViewUpdateTimer.Elapsed

        ' Stopping the timer while the tick runs keeps ticks from overlapping. The timer is
        ' started again at the end.
        m_ViewUpdateTimer.Enabled = False

        ' If anything in the tick throws, the timer swallows the exception; Finally still starts
        ' it again, so later messages are shown.
        Try

            ' Save data to log file and clear if text is getting too large
            If tbLogMessages.Text.Length > 20000000 Then

                If mnSaveAsLogFileSequence.Checked Then
                    ' d03 pads the index to three digits, so index 7 gives RalneDex007.log. The index
                    ' starts at 0 on every run.
                    Dim fn As String = String.Format("RalneDex{0:d03}.log", m_LogFileIndex)
                    Dim SW As New IO.StreamWriter(My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.Temp, fn))
                    SW.Write(tbLogMessages.Text)
                    SW.Close()
                    m_LogFileIndex += 1
                End If

                ' The clear must run before the append below, or the new messages would be wiped too.
                If tbLogMessages.InvokeRequired Then
                    tbLogMessages.Invoke(New MethodInvoker(AddressOf tbLogMessages_Clear))
                Else
                    tbLogMessages_Clear()
                End If

            End If

            If tbLogMessages.InvokeRequired Then
                tbLogMessages.Invoke(New MethodInvoker(AddressOf tbLogMessages_AppendText))
            Else
                tbLogMessages_AppendText()
            End If

        Finally
            m_ViewUpdateTimer.Enabled = True
        End Try

    End Sub

    Private Sub tbLogMessages_Clear()

        tbLogMessages.Clear()

    End Sub

    Private Sub tbLogMessages_AppendText()

        ' Mono's AppendText moves the caret to the end even for empty text, which would undo the
        ' user's selection on every tick, so only new messages are appended.
        If m_LogMessageBuffer.Length > 0 Then
            tbLogMessages.AppendText(m_LogMessageBuffer.ToString)
            ' Messages reach the screen only on a tick. The buffer is emptied here, on the UI thread
            ' that fills it, so nothing is shown twice and no message arriving in between is lost.
            m_LogMessageBuffer.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Returns the match index, or -1 if there is none. startPosition must lie within 0..Length or
    ''' IndexOf throws.
    ''' </summary>
    Function SearchText(ByVal textToFind As String, Optional startPosition As Integer = 0, Optional highlightText As Boolean = True, Optional matchCase As Boolean = False) As Integer

        Dim indexOfSearchText As Integer

        If Not matchCase Then
            textToFind = textToFind.ToLower
            Dim s As String = tbLogMessages.Text.ToLower
            indexOfSearchText = s.IndexOf(textToFind, startPosition, (s.Length - startPosition))
        Else
            indexOfSearchText = tbLogMessages.Text.IndexOf(textToFind, startPosition, (tbLogMessages.Text.Length - startPosition))
        End If

        If indexOfSearchText > -1 Then

            If highlightText Then

                ' HideSelection is False, so the highlight stays visible while FindForm has focus.
                tbLogMessages.SelectionStart = indexOfSearchText
                tbLogMessages.SelectionLength = textToFind.Length
                tbLogMessages.ScrollToCaret()

            End If

        End If

        'Return the index to the specified search text
        Return indexOfSearchText

    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click

        Me.Close()

    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllToolStripMenuItem.Click

        tbLogMessages.SelectAll()

    End Sub

    Private Sub DeleteAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteAllToolStripMenuItem.Click

        ' Messages still waiting in the buffer appear on the next tick.
        tbLogMessages.Clear()

    End Sub

    Private Sub FindToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FindToolStripMenuItem.Click

        'Create the FindForm() form on first use
        If m_FindForm Is Nothing Then

            ' The form is created once and reused. Show(Me) makes it owned by this form.
            m_FindForm = New FindForm()
            'Set the start position in the coordinates of MainForm() form
            m_FindForm.Location = New Point(Location.X + 20, Location.Y + 20)

        End If

        'Show the FindForm() form and set the focus on its search box
        m_FindForm.Show(Me)
        m_FindForm.tbSearchString.Focus()

    End Sub

    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsToolStripMenuItem.Click

        m_SaveDlg.FileName = ""
        m_SaveDlg.Title = "Save log message buffer"
        m_SaveDlg.Filter = "Log Files (*.log)|*.log|Text Files (*.txt)|*.txt|All Files (*.*)|*.*"
        m_SaveDlg.FilterIndex = 1
        m_SaveDlg.OverwritePrompt = True

        Try
            m_SaveDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Catch ex As Exception
            ' Directory failures are written to the log buffer, so they appear on the next tick.
            m_LogMessageBuffer.AppendLine("SaveAsToolStripMenuItem_Click: Unable to get My Documents directory, will use Desktop (" + ex.ToString + ")")
            Try
                m_SaveDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            Catch ex2 As Exception
                m_LogMessageBuffer.AppendLine("SaveAsToolStripMenuItem_Click: Unable to get Desktop directory, will use Temp (" + ex2.ToString + ")")
                m_SaveDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Temp
            End Try
        End Try

        ' It is necessary to force the file filter (e.g. *.log) because the OpenFileDialog box assumes we won't want to see files
        ' unless they match the current filter setting.  However, we want the user to be able to quickly save under a different
        ' name in another directory which may not be using our filter extension.  Therefore, we must explicitly add the file
        ' extension based on the current filter setting.

        If m_SaveDlg.ShowDialog = DialogResult.OK Then
            Select Case m_SaveDlg.FilterIndex
                Case 1 ' *.log 
                    ' InStr returns 0 when the text is absent. The test matches anywhere in the
                    ' name, so "a.log.bak" is left as is, while "trace" becomes "trace.log".
                    If InStr(m_SaveDlg.FileName.ToLower, ".log") = 0 Then
                        m_SaveDlg.FileName = m_SaveDlg.FileName + ".log"
                    End If
                Case 2 ' *.txt 
                    If InStr(m_SaveDlg.FileName.ToLower, ".txt") = 0 Then
                        m_SaveDlg.FileName = m_SaveDlg.FileName + ".txt"
                    End If
                Case Else 'Make sure that the filename is not "nothing" - default to .txt file extension
                    ' With All Files chosen, "x.csv" becomes "x.csv.txt".
                    If InStr(m_SaveDlg.FileName.ToLower, ".txt") = 0 Then
                        m_SaveDlg.FileName = m_SaveDlg.FileName + ".txt"
                    End If
            End Select

            Dim SW As New IO.StreamWriter(m_SaveDlg.FileName)
            SW.Write(tbLogMessages.Text)
            SW.Close()
        End If

    End Sub

    Private Sub mnSaveAsLogFileSequence_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnSaveAsLogFileSequence.Click

        ' The check mark is toggled here by hand.
        mnSaveAsLogFileSequence.Checked = Not mnSaveAsLogFileSequence.Checked

    End Sub

    Private Sub mnAlwaysTopmost_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnAlwaysTopmost.Click

        If mnAlwaysTopmost.Checked Then
            mnAlwaysTopmost.Checked = False
            Me.TopMost = False
        Else
            mnAlwaysTopmost.Checked = True
            Me.TopMost = True
        End If

    End Sub

End Class
