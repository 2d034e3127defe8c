// Stand-in for the mail client's view control interop assembly (Interop.OLXLib), which can't be had here:
// the control's interface with just what AxViewCtl calls, its event interface, and the two enums,
// empty, as no code names a value.
using System;

namespace Microsoft.Office.Interop.OutlookViewCtl
{
    public enum OlxDefaultFolders { }

    public enum FR_REFRESHOPTIONS { }

    /// <summary>
    /// Unlike the interfaces in a real interop assembly, these carry no ComImport, Guid or
    /// dispatch-id attributes, so plain .NET classes can implement them and no COM object lies
    /// behind them.
    /// </summary>
    public interface ViewCtlEvents
    {
        void SelectionChange();
        void Activate();
        void ViewSwitch();
        void BeforeViewSwitch(string newView, ref bool cancel);
    }

    public interface IViewCtl
    {
        string View { get; set; }
        string Folder { get; set; }
        string Namespace { get; set; }
        object ActiveFolder { get; }
        object OutlookApplication { get; }
        string Restriction { get; set; }
        bool DeferUpdate { get; set; }
        bool Dirty { get; set; }
        string Filter { get; set; }
        string FilterAppend { get; set; }
        int ItemCount { get; }
        bool EnableRowPersistance { get; set; }
        object Selection { get; }
        string ViewXML { get; set; }
        DateTime SelectedDate { get; }

        void ExplorerBeforeViewSwitch(string bStrNewView, ref bool pVarCancel);
        void ExplorerViewSwitch();
        void ExplorerSelectionChange();
        void ExplorerActivate();
        void RefreshFieldRegistry(FR_REFRESHOPTIONS fro);
        void GoToDate(string newDate);
        void SetDesignMode();
        void SaveView(string viewName);
        void AddressMeeting(object pdispContainer);
        void AddressMessage(object pdispContainer);
        void NewDistributionList();
        void NewNote();
        void OpenSharedDefaultFolder(string bstrRecipient, OlxDefaultFolders folderType);
        void MarkAsUnread();
        void MarkAsRead();
        void SendAndReceive();
        void SynchFolder();
        void AddToPFFavorites();
        void ExpandGroup();
        void CollapseGroup();
        void ExpandAllGroups();
        void CollapseAllGroups();
        void ShowFields();
        void GroupBy();
        void Sort();
        void CustomizeView();
        void NewJournalEntry();
        void NewContact();
        void NewTaskRequest();
        void NewTask();
        void NewMeetingRequest();
        void NewAppointment();
        void NewPost();
        void NewMessage();
        void NewForm();
        void MoveItem();
        void AddressBook();
        void AdvancedFind();
        void Delete();
        void GoToToday();
        void MarkAllAsRead();
        void Categories();
        void ForceUpdate();
        void FlagItem();
        void PrintItem();
        void SaveAs();
        void NewOfficeDocument();
        void NewDefaultItem();
        void ReplyInFolder();
        void Forward();
        void ReplyAll();
        void Reply();
        void Open();
    }
}
