// Stand-in for the enumerations of the Infragistics UltraWinGrid library (only the members 005_PRINEREX names).
namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit = 0, ActivateOnly = 1, NoEdit = 2, Disabled = 3 }
    public enum AllowAddNew { Default = 0, Yes = 1, No = 2 }
    public enum AllowColMoving { Default = 0, NotAllowed = 1, WithinBand = 2, WithinGroup = 3 }
    public enum AllowColSizing { Default = 0, None = 1, Free = 2, Synchronized = 3 }
    public enum AllowGroupMoving { Default = 0, NotAllowed = 1, WithinBand = 2 }
    public enum AllowGroupSwapping { Default = 0, NotAllowed = 1, WithinBand = 2 }
    [System.Flags]
    public enum AllowMultiCellOperation { Default = 0, None = 1, Copy = 2, Cut = 4, Delete = 8, Paste = 16, Undo = 32, Redo = 64, All = 126 }
    public enum AllowRowSummaries { Default = 0, False = 1, True = 2 }
    public enum CellClickAction { Default = 0, Edit = 1, RowSelect = 2, CellSelect = 3, EditAndSelectText = 4 }
    public enum ColumnAutoSizeMode { Default = 0, None = 1, VisibleRows = 2, SiblingRowsOnly = 3, AllRowsInBand = 4 }
    public enum ColumnChooserStyle { AllColumnsWithCheckBoxes = 0, AllColumnsAndChildBandsWithCheckBoxes = 1, HiddenColumnsOnly = 2 }
    public enum ColumnStyle { Default = 0, Edit = 1, EditButton = 2, CheckBox = 3, DropDown = 4, DropDownList = 5 }
    public enum ExcludeFromColumnChooser { Default = 0, True = 1, False = 2 }
    public enum FilterOperandStyle { Default = 0, None = 1, Edit = 2, DropDown = 3, DropDownList = 4 }
    public enum FilterUIType { Default = 0, HeaderIcons = 1, FilterRow = 2 }
    public enum HeaderClickAction { Default = 0, Select = 1, SortSingle = 2, SortMulti = 3 }
    public enum MultipleBandSupport { SingleBandOnly = 0, DisplayColumnsFromAllBands = 1 }
    public enum PerformAutoSizeType { None = 0, VisibleRows = 1, AllRowsInBand = 2 }
    public enum RowFilterMode { Default = 0, AllRowsInBand = 1, SiblingRowsOnly = 2 }
    public enum ScrollBounds { ScrollToLastItem = 0, ScrollToFill = 1 }
    public enum ScrollStyle { Deferred = 0, Immediate = 1 }
    public enum SortIndicator { Default = 0, None = 1, Ascending = 2, Descending = 3, Disabled = 4 }
    public enum UltraGridAction { ExitEditMode = 0, CommitRow = 1, EnterEditMode = 2, UndoCell = 3, UndoRow = 4 }
    public enum ViewStyleBand { Vertical = 0, Horizontal = 1, OutlookGroupBy = 2 }
}
