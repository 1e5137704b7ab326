// Uses the page-transition host as a caller would: a form hosting AxPageTransitions, a ClickIn
// handler and a property read. No ActiveX control can be created here (there is no COM), so the
// example does the control's part for one click through AxPageTransitionsEventMulticaster, and the
// property read reports that the control is missing.
using System;
using System.Windows.Forms;
using AxMMDTCLib;

static class Program
{
    [STAThread]
    static void Main()
    {
        using (var form = new Form { Text = "Page transitions" })
        {
            var transitions = new AxPageTransitions();
            form.Controls.Add(transitions);
            transitions.ClickIn += (sender, e) =>
                Console.WriteLine("ClickIn at ({0}, {1}) from the {2}", e.x, e.y, sender == transitions ? "host" : "control");

            // What the control does when it is clicked at (40, 25).
            new AxPageTransitionsEventMulticaster(transitions).ClickIn(40, 25);

            try
            {
                Console.WriteLine("PageTransDurationEnter: {0}", transitions.PageTransDurationEnter);
            }
            catch (AxHost.InvalidActiveXStateException)
            {
                Console.WriteLine("PageTransDurationEnter: no control behind the host (InvalidActiveXStateException)");
            }
        }
    }
}
