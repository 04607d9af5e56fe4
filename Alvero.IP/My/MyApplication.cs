/*
 * Supplies the application object for the My namespace by inheriting ApplicationBase, whose
 * behaviour the empty constructor leaves unchanged.
 */
namespace Alvero.IP.My {
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Security.Permissions;
    using Microsoft.VisualBasic.ApplicationServices;

[EditorBrowsable(EditorBrowsableState.Never), GeneratedCode("MyTemplate", "8.0.0.0")]
    internal class MyApplication : ApplicationBase {
        /// <summary>
        /// The debugger steps over this constructor.
        /// </summary>
        [DebuggerNonUserCode]
        public MyApplication() {
        }
    }
}
