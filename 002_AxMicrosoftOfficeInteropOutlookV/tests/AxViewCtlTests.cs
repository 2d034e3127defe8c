/*
 * Tests the AxHost wrapper for the view control with no live ActiveX control behind it. One test
 * raises the control's events through the event sink, as the control would, and checks their order
 * and the cancel flag that comes back. The other checks that a wrapper never attached to a control
 * refuses properties and commands.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using AxMicrosoft.Office.Interop.OutlookViewCtl;
using Xunit;

public class AxViewCtlTests
{
    [Fact]
    public void SinkRaisesTheControlsEventsAndReturnsTheCancel()
    {
        AxViewCtl viewCtl = new AxViewCtl();
        List<string> seen = new List<string>();
        viewCtl.SelectionChange += (sender, e) => seen.Add("SelectionChange");
        viewCtl.Activate += (sender, e) => seen.Add("Activate");
        viewCtl.ViewSwitch += (sender, e) => seen.Add("ViewSwitch");
        viewCtl.BeforeViewSwitch += (sender, e) =>
        {
            // Handlers get the wrapper itself as sender, not the sink that raised the event.
            Assert.Same(viewCtl, sender);
            seen.Add("BeforeViewSwitch " + e.newView);
            e.cancel = e.newView == "Calendar";
        };
        // The sink is bound to this wrapper, and each of its methods raises the matching event on
        // it straight away.
        AxViewCtlEventMulticaster sink = new AxViewCtlEventMulticaster(viewCtl);

        sink.SelectionChange();
        sink.Activate();
        // cancelMessages starts true, so its later False result proves the handler's value is
        // written back through the ref argument rather than the caller's value being kept.
        bool cancelCalendar = false, cancelMessages = true;
        sink.BeforeViewSwitch("Calendar", ref cancelCalendar);
        sink.BeforeViewSwitch("Messages", ref cancelMessages);
        sink.ViewSwitch();

        Assert.True(cancelCalendar);
        Assert.False(cancelMessages);
        // The list shows that each sink call raised its event exactly once, in the order of the
        // calls.
        Assert.Equal(new[] { "SelectionChange", "Activate", "BeforeViewSwitch Calendar", "BeforeViewSwitch Messages", "ViewSwitch" }, seen);
    }

    [Fact]
    public void UnattachedControlRefusesPropertiesAndCommands()
    {
        AxViewCtl viewCtl = new AxViewCtl();
        // No control was ever created for this wrapper, so getting a property, setting one and
        // calling a command all throw.
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => viewCtl.Folder);
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => viewCtl.View = "Messages");
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => viewCtl.NewMessage());
    }
}
