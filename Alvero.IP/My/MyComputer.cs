/*
 * Supplies the computer object for the My namespace by inheriting Computer, so all device access
 * comes from the base class.
 */
namespace Alvero.IP.My {
    using System.CodeDom.Compiler;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using Microsoft.VisualBasic.Devices;

[EditorBrowsable(EditorBrowsableState.Never), GeneratedCode("MyTemplate", "8.0.0.0")]
    internal class MyComputer : Computer {
        /// <summary>
        /// Hidden from the debugger and from editor completion.
        /// </summary>
        [DebuggerHidden, EditorBrowsable(EditorBrowsableState.Never)]
        public MyComputer() {
        }
    }
}
