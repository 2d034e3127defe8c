/*
 * Adapts the control's event callbacks to .NET events: AxViewCtlEventMulticaster implements
 * ViewCtlEvents, and each callback calls the matching internal Raise method on its AxViewCtl,
 * using that control as the sender. BeforeViewSwitch wraps its arguments in an event object so
 * that handlers can change the cancel flag.
 */
using System;
using System.Windows.Forms;

namespace AxMicrosoft.Office.Interop.OutlookViewCtl
{
    public  class ViewCtlEvents_BeforeViewSwitchEvent
    {
        public string newView;
        public bool cancel;

        public ViewCtlEvents_BeforeViewSwitchEvent(string newView, bool cancel)
        {
            this.newView = newView;
            this.cancel = cancel;
        }
    }
    public delegate void ViewCtlEvents_BeforeViewSwitchEventHandler(object sender, ViewCtlEvents_BeforeViewSwitchEvent e);
 
    public  class AxViewCtlEventMulticaster : Microsoft.Office.Interop.OutlookViewCtl.ViewCtlEvents
    {

        private AxViewCtl parent;

        public AxViewCtlEventMulticaster (AxViewCtl parent)
        {
            this.parent = parent;
        }

        public virtual void SelectionChange()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnSelectionChange(parent, e);
        }

        public virtual void Activate()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnActivate(parent, e);
        }

        public virtual void ViewSwitch()
        {
            EventArgs e = new EventArgs();
            parent.RaiseOnViewSwitch(parent, e);
        }

        public virtual void BeforeViewSwitch(string newView,ref bool cancel)
        {
            ViewCtlEvents_BeforeViewSwitchEvent e = new ViewCtlEvents_BeforeViewSwitchEvent(newView, cancel);
            parent.RaiseOnBeforeViewSwitch(parent, e);
            // Copies the flag back into the ref parameter. For example, if the control calls with
            // cancel false and a handler sets e.cancel to true, the control receives true.
            cancel = e.cancel;
        }


    }  
}
