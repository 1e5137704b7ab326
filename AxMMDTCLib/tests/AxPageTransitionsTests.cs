/*
 * These tests check two things about the AxPageTransitions host. A ClickIn raised through
 * AxPageTransitionsEventMulticaster reaches every handler in the order they were added, with the
 * host as sender and the coordinates unchanged. Setting a property with no ActiveX control behind
 * the host throws InvalidActiveXStateException, and the exception text names the property.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using AxMMDTCLib;
using Xunit;

public class AxPageTransitionsTests
{
    [Fact]
    public void AClickTheControlReportsReachesTheClickInHandlers()
    {
        using (var host = new AxPageTransitions())
        {
            var seen = new List<string>();
            host.ClickIn += (sender, e) => seen.Add("first " + (sender == host) + " " + e.x + "," + e.y);
            host.ClickIn += (sender, e) => seen.Add("second " + (sender == host) + " " + e.x + "," + e.y);

            new AxPageTransitionsEventMulticaster(host).ClickIn(40, 25);

            Assert.Equal(new[] { "first True 40,25", "second True 40,25" }, seen);
        }
    }

    [Fact]
    public void APropertyWithNoControlBehindItThrows()
    {
        using (var host = new AxPageTransitions())
        {
            // The host is never shown or given a window, so the setter has no control to reach.
            var e = Assert.Throws<AxHost.InvalidActiveXStateException>(() => host.PageTransDurationEnter = 1.5);
            Assert.Contains("PageTransDurationEnter", e.ToString());
        }
    }
}
