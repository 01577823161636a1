using Microsoft.VisualBasic.Devices;

namespace LorviRio.zenteZa.Link.CustomUI.My;

/// <summary>
/// The My.Computer object of the Visual Basic My template, for this WPF library.
/// </summary>
internal static class MyWpfExtension
{
    private static readonly MyProject.ThreadSafeObjectProvider<Computer> s_Computer = new MyProject.ThreadSafeObjectProvider<Computer>();

    /// <summary>
    /// Returns the Computer object of the current thread, created on first use.
    /// </summary>
    internal static Computer Computer {
        [global::System.Diagnostics.DebuggerHidden()]
        get { return s_Computer.GetInstance; }
    }
}
