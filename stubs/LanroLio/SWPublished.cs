// Stands in for the CAD system's published add-in interfaces: the add-in entry points and the property manager page handler.
namespace SWPublished
{
    public interface ISwAddin
    {
        bool ConnectToSW(object ThisSW, int Cookie);
        bool DisconnectFromSW();
    }

    public interface SwAddin : ISwAddin { }

    public interface PropertyManagerPage2Handler2
    {
        void AfterClose();
        int OnActiveXControlCreated(int Id, bool Status);
        void OnButtonPress(int Id);
        void OnCheckboxCheck(int Id, bool Checked);
        void OnClose(int Reason);
        void OnComboboxEditChanged(int Id, string Text);
        void OnComboboxSelectionChanged(int Id, int Item);
        void OnGroupCheck(int Id, bool Checked);
        void OnGroupExpand(int Id, bool Expanded);
        bool OnHelp();
        void OnListboxSelectionChanged(int Id, int Item);
        bool OnNextPage();
        void OnNumberboxChanged(int Id, double Value);
        void OnOptionCheck(int Id);
        bool OnPreviousPage();
        void OnSelectionboxCalloutCreated(int Id);
        void OnSelectionboxCalloutDestroyed(int Id);
        void OnSelectionboxFocusChanged(int Id);
        void OnSelectionboxListChanged(int Id, int Count);
        void OnTextboxChanged(int Id, string Text);
    }
}
