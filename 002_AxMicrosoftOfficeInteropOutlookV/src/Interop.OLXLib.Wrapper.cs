/*
 * Hosts an ActiveX control as a Windows Forms control by deriving from AxHost, and exposes the
 * control's interface as typed .NET properties, methods and events. AxHost calls AttachInterfaces,
 * which stores the control's interface in ocx. After that, every property and method checks ocx:
 * while it is null the member throws InvalidActiveXStateException, and otherwise it forwards the
 * call unchanged. CreateSink connects an AxViewCtlEventMulticaster to ocx, so it depends on
 * AttachInterfaces having run first. The multicaster's callbacks reach the internal Raise methods,
 * which invoke the delegates that the public event accessors store, and DetachSink disconnects
 * that link.
 */
using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Office.Interop.OutlookViewCtl;

namespace AxMicrosoft.Office.Interop.OutlookViewCtl
{
    /// <summary>
    /// DesignTimeVisible lets the Windows Forms designer show the control. ClsidAttribute gives
    /// AxHost the class id to create, and the constructor passes the same id without braces to the
    /// base class. If either id is changed, change the other to match.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [AxHost.ClsidAttribute("{0006f063-0000-0000-c000-000000000046}")]
    public class AxViewCtl : AxHost
    {

        /// <summary>
        /// The control's interface, set only in AttachInterfaces. It stays null before activation
        /// or when the cast there fails, and every property and method below checks it before use.
        /// </summary>
        private IViewCtl ocx;

        /// <summary>
        /// Backing delegates for the four public events. Each stays null until a handler is added,
        /// and the matching Raise method skips the call while it is null.
        /// </summary>
        private EventHandler selectionChangeHandler;
        private EventHandler activateHandler;
        private EventHandler viewSwitchHandler;
        /// <summary>
        /// Uses a custom delegate because its argument object carries a cancel flag that handlers
        /// may change, and that change is passed back to the control.
        /// </summary>
        private ViewCtlEvents_BeforeViewSwitchEventHandler beforeViewSwitchHandler;

        /// <summary>
        /// Constructor.  Initialize the AxHost.
        /// </summary>
        public AxViewCtl()
            : base("0006f063-0000-0000-c000-000000000046")
        {
            
        }

        /// <summary>
        /// DesignerSerializationVisibility.Hidden keeps the designer from writing this value into
        /// generated code, so it has to be set in code at run time after the control exists.
        /// DispId(1) binds the member to the dispatch id of the matching member on the COM
        /// interface.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(1)]
        public virtual string View
        {
            get
            {

                // Guard used by every member in this class: while ocx is null the call throws
                // InvalidActiveXStateException, which names the member and says whether it was a
                // get, a set or a method call.
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("View", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                // Nothing is cached here, so each read is a fresh call into the control and
                // reflects its current state.
                return ocx.View;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("View", AxHost.ActiveXInvokeKind.PropertySet);
                }

                // The value is passed through unchanged; any checking of it happens inside the
                // control, and errors it raises reach the caller.
                ocx.View = value;
            }
        }

        /// <summary>
        /// Same guard-and-forward pattern as View, bound to dispatch id 2, with both get and set.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(2)]
        public virtual string Folder
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Folder", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.Folder;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Folder", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.Folder = value;
            }
        }

        /// <summary>
        /// Read/write string forwarded to the control under dispatch id 3.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(3)]
        public virtual string Namespace
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Namespace", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.Namespace;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Namespace", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.Namespace = value;
            }
        }

        /// <summary>
        /// Read-only, because there is no setter. The value is typed as object, so callers must
        /// cast it to a type they know before using it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual object ActiveFolder
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ActiveFolder", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.ActiveFolder;
            }
        }

        /// <summary>
        /// Read-only and typed as object like ActiveFolder; the wrapper does no conversion on the
        /// returned value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(5)]
        public virtual object OutlookApplication
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OutlookApplication", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.OutlookApplication;
            }
        }

        /// <summary>
        /// Read/write string passed straight to and from the control under dispatch id 6.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(6)]
        public virtual string Restriction
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Restriction", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.Restriction;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Restriction", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.Restriction = value;
            }
        }

        /// <summary>
        /// Read/write flag under dispatch id 7; the wrapper only relays it and does not act on its
        /// value itself.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(7)]
        public virtual bool DeferUpdate
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DeferUpdate", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.DeferUpdate;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DeferUpdate", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.DeferUpdate = value;
            }
        }

        /// <summary>
        /// Browsable(false) also hides this property from the Properties window, while the other
        /// properties are only kept out of generated code.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(53)]
        public virtual bool Dirty
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Dirty", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.Dirty;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Dirty", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.Dirty = value;
            }
        }

        /// <summary>
        /// Filter and FilterAppend are separate read/write strings under separate dispatch ids; the
        /// wrapper relays each independently and does not combine them.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(63)]
        public virtual string Filter
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Filter", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.Filter;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Filter", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.Filter = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(64)]
        public virtual string FilterAppend
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FilterAppend", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.FilterAppend;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FilterAppend", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.FilterAppend = value;
            }
        }

        /// <summary>
        /// Read-only count taken from the control at the moment of the call; it is not kept in step
        /// with later changes.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(65)]
        public virtual int ItemCount
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ItemCount", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.ItemCount;
            }
        }

        /// <summary>
        /// The member name is spelled as on the COM interface, so renaming it here would break
        /// binding to the interop member.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(67)]
        public virtual bool EnableRowPersistance
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("EnableRowPersistance", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.EnableRowPersistance;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("EnableRowPersistance", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.EnableRowPersistance = value;
            }
        }

        /// <summary>
        /// Read-only and typed as object, so callers must cast the result themselves.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(68)]
        public virtual object Selection
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Selection", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.Selection;
            }
        }

        /// <summary>
        /// Read/write string under dispatch id 70; the wrapper does not parse or check its
        /// contents.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(70)]
        public virtual string ViewXML
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ViewXML", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.ViewXML;
            }
            set
            {
                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ViewXML", AxHost.ActiveXInvokeKind.PropertySet);
                }

                ocx.ViewXML = value;
            }
        }

        /// <summary>
        /// Read-only; the interop layer marshals the control's date value into a System.DateTime
        /// before it is returned here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(71)]
        public virtual System.DateTime SelectedDate
        {
            get
            {

                if ((ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("SelectedDate", AxHost.ActiveXInvokeKind.PropertyGet);
                }

                return ocx.SelectedDate;
            }
        }

        /// <summary>
        /// Custom accessors store handlers in selectionChangeHandler.
        /// MethodImplOptions.Synchronized locks the instance during add and remove, so two threads
        /// that subscribe at the same time do not lose a handler when the delegates are combined.
        /// </summary>
        public event EventHandler SelectionChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                selectionChangeHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                selectionChangeHandler -= value;
            }
        }

        /// <summary>
        /// Stores handlers in activateHandler, under the same locking as SelectionChange.
        /// </summary>
        public event EventHandler Activate
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                activateHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                activateHandler -= value;
            }
        }

        /// <summary>
        /// Stores handlers in viewSwitchHandler, which RaiseOnViewSwitch invokes.
        /// </summary>
        public event EventHandler ViewSwitch
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                viewSwitchHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                viewSwitchHandler -= value;
            }
        }

        /// <summary>
        /// Handlers receive a ViewCtlEvents_BeforeViewSwitchEvent, and setting its cancel field to
        /// true is passed back to the control through the multicaster.
        /// </summary>
        public event ViewCtlEvents_BeforeViewSwitchEventHandler BeforeViewSwitch
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                beforeViewSwitchHandler += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                beforeViewSwitchHandler -= value;
            }
        }

        /// <summary>
        /// The cancel flag is passed by reference, so any value the control writes to it is visible
        /// in the caller's variable after the call returns.
        /// </summary>
        public  virtual void ExplorerBeforeViewSwitch(string bStrNewView, ref bool pVarCancel)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ExplorerBeforeViewSwitch", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ExplorerBeforeViewSwitch(bStrNewView, ref pVarCancel);
        }

        /// <summary>
        /// This method and the next two Explorer methods take no arguments; each guards ocx and
        /// invokes the member of the same name.
        /// </summary>
        public virtual void ExplorerViewSwitch()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ExplorerViewSwitch", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ExplorerViewSwitch();
        }

        public virtual void ExplorerSelectionChange()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ExplorerSelectionChange", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ExplorerSelectionChange();
        }

        public virtual void ExplorerActivate()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ExplorerActivate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ExplorerActivate();
        }

        /// <summary>
        /// The FR_REFRESHOPTIONS value is passed through as is; the wrapper does no range checking
        /// of the enum.
        /// </summary>
        public virtual void RefreshFieldRegistry(FR_REFRESHOPTIONS fro)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("RefreshFieldRegistry", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.RefreshFieldRegistry(fro);
        }

        /// <summary>
        /// The date is taken as a string, not a DateTime, so the control decides how to parse it.
        /// </summary>
        public virtual void GoToDate(string newDate)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GoToDate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.GoToDate(newDate);
        }

        /// <summary>
        /// Guards ocx and forwards; the wrapper keeps no design-mode state of its own.
        /// </summary>
        public virtual void SetDesignMode()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SetDesignMode", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.SetDesignMode();
        }

        /// <summary>
        /// The view name is passed through unchanged, and the control decides what happens with a
        /// name that is empty or already in use.
        /// </summary>
        public virtual void SaveView(string viewName)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SaveView", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.SaveView(viewName);
        }

        /// <summary>
        /// The container argument is typed as object and handed to the control without any checks;
        /// the same holds for AddressMessage below.
        /// </summary>
        public virtual void AddressMeeting(object pdispContainer)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AddressMeeting", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.AddressMeeting(pdispContainer);
        }

        public virtual void AddressMessage(object pdispContainer)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AddressMessage", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.AddressMessage(pdispContainer);
        }

        /// <summary>
        /// This is the first of the parameterless commands that follow. Each one only guards ocx
        /// and calls the member of the same name, and what the command acts on, including any
        /// window it opens, is decided inside the control.
        /// </summary>
        public virtual void NewDistributionList()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewDistributionList", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewDistributionList();
        }

        public virtual void NewNote()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewNote", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewNote();
        }

        /// <summary>
        /// Both arguments, the recipient string and the folder enum, are passed through without
        /// validation.
        /// </summary>
        public virtual void OpenSharedDefaultFolder(string bstrRecipient, OlxDefaultFolders folderType)
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("OpenSharedDefaultFolder", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.OpenSharedDefaultFolder(bstrRecipient, folderType);
        }

        public virtual void MarkAsUnread()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("MarkAsUnread", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.MarkAsUnread();
        }

        public virtual void MarkAsRead()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("MarkAsRead", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.MarkAsRead();
        }

        /// <summary>
        /// Forwarded without waiting logic of its own; the call returns when the control's method
        /// returns.
        /// </summary>
        public virtual void SendAndReceive()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SendAndReceive", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.SendAndReceive();
        }

        public virtual void SynchFolder()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SynchFolder", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.SynchFolder();
        }

        public virtual void AddToPFFavorites()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AddToPFFavorites", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.AddToPFFavorites();
        }

        public virtual void ExpandGroup()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ExpandGroup", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ExpandGroup();
        }

        public virtual void CollapseGroup()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("CollapseGroup", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.CollapseGroup();
        }

        public virtual void ExpandAllGroups()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ExpandAllGroups", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ExpandAllGroups();
        }

        public virtual void CollapseAllGroups()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("CollapseAllGroups", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.CollapseAllGroups();
        }

        public virtual void ShowFields()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ShowFields", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ShowFields();
        }

        public virtual void GroupBy()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GroupBy", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.GroupBy();
        }

        /// <summary>
        /// Takes no arguments; any choice of sort order is made inside the control.
        /// </summary>
        public virtual void Sort()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Sort", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.Sort();
        }

        public virtual void CustomizeView()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("CustomizeView", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.CustomizeView();
        }

        public virtual void NewJournalEntry()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewJournalEntry", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewJournalEntry();
        }

        public virtual void NewContact()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewContact", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewContact();
        }

        public virtual void NewTaskRequest()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewTaskRequest", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewTaskRequest();
        }

        public virtual void NewTask()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewTask", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewTask();
        }

        public virtual void NewMeetingRequest()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewMeetingRequest", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewMeetingRequest();
        }

        public virtual void NewAppointment()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewAppointment", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewAppointment();
        }

        public virtual void NewPost()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewPost", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewPost();
        }

        public virtual void NewMessage()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewMessage", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewMessage();
        }

        public virtual void NewForm()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewForm", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewForm();
        }

        public virtual void MoveItem()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("MoveItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.MoveItem();
        }

        public virtual void AddressBook()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AddressBook", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.AddressBook();
        }

        public virtual void AdvancedFind()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AdvancedFind", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.AdvancedFind();
        }

        /// <summary>
        /// The wrapper adds no confirmation step; whatever the control's Delete acts on is decided
        /// by the control.
        /// </summary>
        public virtual void Delete()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Delete", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.Delete();
        }

        public virtual void GoToToday()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("GoToToday", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.GoToToday();
        }

        public virtual void MarkAllAsRead()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("MarkAllAsRead", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.MarkAllAsRead();
        }

        public virtual void Categories()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Categories", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.Categories();
        }

        /// <summary>
        /// Guards ocx and forwards; the wrapper itself does not track whether updates are deferred.
        /// </summary>
        public virtual void ForceUpdate()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ForceUpdate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ForceUpdate();
        }

        public virtual void FlagItem()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("FlagItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.FlagItem();
        }

        public virtual void PrintItem()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("PrintItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.PrintItem();
        }

        public virtual void SaveAs()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("SaveAs", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.SaveAs();
        }

        public virtual void NewOfficeDocument()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewOfficeDocument", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewOfficeDocument();
        }

        public virtual void NewDefaultItem()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("NewDefaultItem", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.NewDefaultItem();
        }

        public virtual void ReplyInFolder()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ReplyInFolder", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ReplyInFolder();
        }

        public virtual void Forward()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Forward", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.Forward();
        }

        public virtual void ReplyAll()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ReplyAll", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.ReplyAll();
        }

        public virtual void Reply()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Reply", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.Reply();
        }

        /// <summary>
        /// Last of the forwarded commands. Like the rest, it throws InvalidActiveXStateException if
        /// it is called before AttachInterfaces has set ocx.
        /// </summary>
        public virtual void Open()
        {
            if ((ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Open", AxHost.ActiveXInvokeKind.MethodInvoke);
            }

            ocx.Open();
        }

        /// <summary>
        /// Sink object created in CreateSink with this control as its parent; it turns the
        /// control's callbacks into calls to the Raise methods.
        /// </summary>
        private AxViewCtlEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection handle returned when the sink is attached; DetachSink calls Disconnect on it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Create a sink to listen for events.
        /// </summary>
        protected override void CreateSink()
        {
            // Any failure is caught and discarded, including ocx being null or the control not
            // offering the event interface. In that case no events are raised, and properties and
            // methods still work whenever ocx is set.
            try
            {
                eventMulticaster = new AxViewCtlEventMulticaster (this);
                // typeof(ViewCtlEvents) picks the event interface to connect, and the multicaster
                // must implement it for the connection to succeed.
                cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(ViewCtlEvents));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Detach the sink to listen for events.
        /// </summary>
        protected override void DetachSink()
        {
            // Exceptions from disconnecting are caught and discarded, so teardown of the host
            // continues.
            try
            {
                cookie.Disconnect();
            }
            
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// This method is called during the activation process.
        /// Override it to get the runtime callable wrapper
        /// of the ActiveX control.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // If the object from GetOcx does not implement IViewCtl, the cast throws and the
                // exception is discarded. ocx then stays null, and every member throws
                // InvalidActiveXStateException.
                ocx = (IViewCtl)base.GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Called by the multicaster with the AxViewCtl itself as sender. When no handler is
        /// subscribed, the callback has no effect.
        /// </summary>
        internal void RaiseOnSelectionChange(object sender, System.EventArgs e)
        {
            if (selectionChangeHandler != null)
            {
                selectionChangeHandler(sender, e);
            }

        }
        /// <summary>
        /// Same pattern as RaiseOnSelectionChange, for activateHandler.
        /// </summary>
        internal void RaiseOnActivate(object sender, System.EventArgs e)
        {
            if (activateHandler != null)
            {
                activateHandler(sender, e);
            }

        }
        /// <summary>
        /// Same pattern, for viewSwitchHandler.
        /// </summary>
        internal void RaiseOnViewSwitch(object sender, System.EventArgs e)
        {
            if (viewSwitchHandler != null)
            {
                viewSwitchHandler(sender, e);
            }
        }

        /// <summary>
        /// Every handler receives the same event object, so the cancel value left after the last
        /// handler runs is the one passed back to the control, and a later handler can overwrite an
        /// earlier one's choice.
        /// </summary>
        internal void RaiseOnBeforeViewSwitch(object sender, ViewCtlEvents_BeforeViewSwitchEvent e)
        {
            if (beforeViewSwitchHandler != null)
            {
                beforeViewSwitchHandler(sender, e);
            }
        }


    }
    
}
