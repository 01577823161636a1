/*
 * Support for the Visual Basic My namespace. A nested generic provider creates a T the first time
 * it is read in a context and stores it in a ContextValue, so later reads in that context return
 * the same instance.
 */
using System.ComponentModel;
using System.Diagnostics;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;

namespace LorviRio.zenteZa.Link.CustomUI.My;

/// <summary>
/// Module used to define the properties that are available in the My Namespace for application
///</summary>
[global::Microsoft.VisualBasic.HideModuleName()]
[global::System.CodeDom.Compiler.GeneratedCodeAttribute("MyTemplate", "11.0.0.0")]
internal sealed class MyProject
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    [global::System.Runtime.InteropServices.ComVisibleAttribute(false)]
    internal sealed class ThreadSafeObjectProvider<T> where T : new()
    {
        private readonly global::Microsoft.VisualBasic.MyServices.Internal.ContextValue<T> m_Context =
            new global::Microsoft.VisualBasic.MyServices.Internal.ContextValue<T>();

        internal T GetInstance {
            [global::System.Diagnostics.DebuggerHidden()]
            get {
                // A null value means this context has no instance yet; a new one is created and
                // stored, so later reads skip construction.
                T obj = m_Context.Value;
                if (obj == null) {
                    obj = new T();
                    m_Context.Value = obj;
                }

                return obj;
            }
        }

        [global::System.Diagnostics.DebuggerHidden()]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ThreadSafeObjectProvider()
        {
        }
    }
}
