/*
 * WPF application class whose Info property builds a new AssemblyInfo for the executing assembly
 * on every read.
 */
using System.Diagnostics;
using System.Reflection;
using Microsoft.VisualBasic.ApplicationServices;

namespace LorviRio.zenteZa.Link.CustomUI {

internal class Application : System.Windows.Application {
    public Application() {
    }

    internal AssemblyInfo Info {
        [DebuggerHidden]
        get { return new AssemblyInfo(Assembly.GetExecutingAssembly()); }
    }
}

}
