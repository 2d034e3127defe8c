using System;
using System.Windows.Forms;
using AxMicrosoft.Office.Interop.OutlookViewCtl;

// Creates the view control, handles its events and does the ActiveX control's part by calling the event sink.
// The view named on the command line is refused by the BeforeViewSwitch handler.
class Program
{
    [STAThread]
    static void Main(string[] args)
    {
        string refused = args.Length > 0 ? args[0] : "Calendar";
        string other = refused == "Messages" ? "Calendar" : "Messages";

        AxViewCtl viewCtl = new AxViewCtl();
        viewCtl.SelectionChange += (sender, e) => Console.WriteLine("SelectionChange handled");
        viewCtl.ViewSwitch += (sender, e) => Console.WriteLine("ViewSwitch handled");
        viewCtl.BeforeViewSwitch += (sender, e) =>
        {
            Console.WriteLine("BeforeViewSwitch handled: " + e.newView);
            e.cancel = e.newView == refused;
        };

        AxViewCtlEventMulticaster sink = new AxViewCtlEventMulticaster(viewCtl);
        sink.SelectionChange();
        foreach (string view in new[] { refused, other })
        {
            bool cancel = false;
            sink.BeforeViewSwitch(view, ref cancel);
            Console.WriteLine("Switch to " + view + (cancel ? ": cancelled" : ": not cancelled"));
        }
        sink.ViewSwitch();

        try
        {
            Console.WriteLine("Folder: " + viewCtl.Folder);
        }
        catch (AxHost.InvalidActiveXStateException ex)
        {
            Console.WriteLine("Folder: " + ex.Message);
        }
    }
}
