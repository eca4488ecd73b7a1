// Stand-in for Microsoft.WindowsCE.Forms.dll (Microsoft.WindowsCE.Forms.InputPanel), the handheld's
// on-screen keyboard that the forms' "Klavye" buttons toggle. The desktop has a real keyboard, so
// Enabled is only kept as state.
using System;
using System.ComponentModel;

namespace Microsoft.WindowsCE.Forms
{
    public class InputPanel : Component
    {
        public bool Enabled { get; set; }
    }
}
