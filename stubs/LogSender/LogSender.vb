' Stand-in for a program that sends log messages to the monitor. On Windows a sender posts
' WM_COPYDATA to the monitor's window from its own process; Mono does not carry that message
' between processes, so this program opens the monitor's real MainForm in its own process and
' hands each command-line argument to the form's window procedure as the system would.
Public Module LogSender

    <STAThread()>
    Public Sub Main(ByVal args() As String)

        Dim form As New LorviRio.zenteZa.Link.RalneDex.MainForm()
        AddHandler form.Shown, Sub()
                                   For Each text As String In args
                                       Deliver(form, text)
                                   Next
                               End Sub
        Application.Run(form)

    End Sub

    ''' <summary>
    ''' Sends text as WM_COPYDATA: a COPYDATASTRUCT with the text as an ANSI string in unmanaged
    ''' memory, handed to the form's WndProc and freed after the call.
    ''' </summary>
    Public Sub Deliver(ByVal form As LorviRio.zenteZa.Link.RalneDex.MainForm, ByVal text As String)

        Dim data As New LorviRio.zenteZa.Link.RalneDex.MainForm.COPYDATASTRUCT
        data.dwData = IntPtr.Zero
        data.cdData = text.Length + 1
        data.lpData = text
        Dim lParam As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(data))
        Try
            Marshal.StructureToPtr(data, lParam, False)
            Dim args() As Object = {Message.Create(form.Handle, LorviRio.zenteZa.Link.RalneDex.MainForm.WM_COPYDATA, IntPtr.Zero, lParam)}
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
        Finally
            Marshal.DestroyStructure(lParam, GetType(LorviRio.zenteZa.Link.RalneDex.MainForm.COPYDATASTRUCT))
            Marshal.FreeHGlobal(lParam)
        End Try

    End Sub

End Module
