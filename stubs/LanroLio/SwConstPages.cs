// Stands in for the CAD system's constants for property manager pages, their controls and the application's messages.
namespace SwConst
{
    public enum swPropertyManagerPageOptions_e { swPropertyManagerOptions_OkayButton = 1, swPropertyManagerOptions_CancelButton = 2, swPropertyManagerOptions_CloseDialogButton = 8 }
    public enum swPropertyManagerPageCloseReasons_e { swPropertyManagerPageClose_Okay = 1, swPropertyManagerPageClose_Cancel = 2 }
    public enum swAddGroupBoxOptions_e { swGroupBoxOptions_Expanded = 4, swGroupBoxOptions_Visible = 8 }
    public enum swAddControlOptions_e { swControlOptions_Visible = 1, swControlOptions_Enabled = 2 }
    public enum swControlType_e
    {
        swControlType_Label = 1, swControlType_Checkbox = 2, swControlType_Button = 3, swControlType_Option = 4,
        swControlType_Textbox = 5, swControlType_Listbox = 6, swControlType_Combobox = 7, swControlType_Selectionbox = 9
    }
    public enum swPropertyManagerPageControlType_e { swControlType_Checkbox = 2, swControlType_Selection = 9 }
    public enum swControlAlign_e { swControlAlign_LeftEdge = 1 }
    public enum swPropertyManagerPageControlLeftAlign_e { swControlAlign_LeftEdge = 1 }
    public enum swPropMgrPageTextBoxStyle_e { swTextBoxStyle_NotEditable = 1 }
    public enum swMessageBoxIcon_e { swMbWarning = 1 }
    public enum swMessageBoxBtn_e { swMbOk = 1 }
}
