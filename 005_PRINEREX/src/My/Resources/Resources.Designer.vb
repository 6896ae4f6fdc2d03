Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PRINEREX.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _1GreenLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1GreenLight", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1RedLight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1RedLight", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _434_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("434_02", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _434BaseFinal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("434BaseFinal", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accounting_book_down_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("accounting_book_down_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property accounting_book_down_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("accounting_book_down_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_add_record() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_add_record", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_credit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_credit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_debit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_debit", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_import_transactions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_import_transactions", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_Logo_35_80H() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_Logo_35_80H", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_Logo_Blue_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_Logo_Blue_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_Logo_Blue_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_Logo_Blue_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_Logo_Red_80_107() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_Logo_Red_80_107", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_reports() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_reports", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACH_untransmitted() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACH_untransmitted", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACHcreatefile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACHcreatefile", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ACHworking() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ACHworking", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Add", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add_Dec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Add_Dec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property All1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("All1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property atom_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("atom_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property atom_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("atom_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property atom_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("atom_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property atom_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("atom_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property autostart_program_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("autostart_program_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property autostart_program_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("autostart_program_96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_arrow_right_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-arrow_right_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_back_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_back_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_down_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_down_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_down_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_down_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_execute_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-execute_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_execute_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-execute_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_execute_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-execute_96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_import128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-import128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_info_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_info_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_next_128T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_next_128T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_next_48T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_next_48T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_next_96T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_next_96T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_search_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_search_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_search_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_search_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_search_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_search_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_search_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-search_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_share128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank-share128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_transfert80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_transfert80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bank_write_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bank_write_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property book_open_import128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("book_open-import128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bot5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bot5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property byte_add_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("byte_add_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Calendar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Calendar", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cells_import_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cells-import_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cf_minus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cf_minus", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_add2_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check-add2_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_to_bank80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check-to_bank80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_to_bank80_107() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check-to_bank80_107", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_remove128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cloud-remove128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cluster_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cluster_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property coin_back_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coin_back_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property coin_next_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coin_next_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CollapseAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CollapseAll", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property conference_screen_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("conference_screen_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Connect() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Connect", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property COPYOF2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("COPYOF2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("data", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_config_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database_config_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_config_72T1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database_config_72T1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_ok_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database_ok_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property database_up_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database_up_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete_Dec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete_Dec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property deposit_add_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("deposit_add_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dss_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dss_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dss_1281() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dss_1281", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EditDocument() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EditDocument", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Excel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Excel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExcelExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExcelExport", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExcelShortcutFromPrograms() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExcelShortcutFromPrograms", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExpandAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExpandAll", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_spreadsheet80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("export_spreadsheet80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_to_excel_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("export_to_excel_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExportOptions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExportOptions", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ExportSave() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ExportSave", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Filter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FilterRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FilterRemove", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flooding_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("flooding_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property flooding_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("flooding_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_down_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_1281() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_down_1281", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_down_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_down_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_down_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_down_72T1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_down_72T1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_open_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_open_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_open_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_open_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder_open_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder-open_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property footsteps_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("footsteps_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property form_add2_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form-add2_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ftp_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ftp_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property genexport4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("genexport4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GettingStarted() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GettingStarted", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GroupBy1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GroupBy1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GroupBy2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GroupBy2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GroupBy3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GroupBy3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property help2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property helpicon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("helpicon", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HideDisplay() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HideDisplay", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("home_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("home_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_481() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("home_481", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_48a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("home_48a", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property home_48alpha() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("home_48alpha", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property house_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("house_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IDN_silver_square_small() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IDN_silver_square_small", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ie() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ie", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_column_config_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("insert_column_config_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_column_config_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("insert_column_config_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_row_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("insert_row_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_row_config_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("insert_row_config_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property insert_row_config_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("insert_row_config_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property inventory_table64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("inventory-table64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property layers_add2_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("layers-add2_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Learntotestwithyourbank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Learntotestwithyourbank", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Learntotestwithyourbank1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Learntotestwithyourbank1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property licenses() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("licenses", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property Lightning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Lightning", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property list_bullets64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("list_bullets64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property log_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("log_96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property log_file_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("log_file_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property login_lock_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("login_lock_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property merge_cells_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("merge_cells_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property merge_cells_1281() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("merge_cells_1281", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property merge_cells_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("merge_cells_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property misc6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("misc6", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mydocs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mydocs", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Newrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Newrow", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property niche_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("niche_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property niche_96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("niche_96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property offset_top4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("offset_top4", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property oob_bottom2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("oob_bottom2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property oob_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("oob_top", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property organigram_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("organigram_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Output_ALL_BR_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Output_ALL_BR_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Output_ALL_PP_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Output_ALL_PP_1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause_48_dis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pause_48_dis", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause_48_hot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pause_48_hot", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_1281() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_1281", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_1282() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_1282", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_48_Alpha() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_48_Alpha", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property paypal_help_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("paypal_help_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pencil_82() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil_82", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PictureTest_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PictureTest_01", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PictureTest_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PictureTest_04", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PictureTest_04Rounded() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PictureTest_04Rounded", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property play_48_dis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("play_48_dis", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property play_48_hot() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("play_48_hot", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PPbase() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PPbase", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PPQB2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PPQB2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PPQB21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PPQB21", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PPQBBASE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PPQBBASE", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Print() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Printer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Printer", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property project_gear_80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("project-gear_80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property properties_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("properties_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property properties_481() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("properties_481", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property protection_employee128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("protection-employee128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBOutput_BR1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QBOutput_BR1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBOutput_BR2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QBOutput_BR2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBOutput_PP1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QBOutput_PP1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QBOutput1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QBOutput1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuickStart_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QuickStart_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuickStart_481() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QuickStart_481", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property QuickStart32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QuickStart32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reconciliation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reconciliation", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property record_2_search_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("record_2_search_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property recordsNo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("recordsNo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relation_config_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("relation_config_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relations_ok() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("relations-ok", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relations_ok64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("relations-ok64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relations_ok80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("relations-ok80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property relations64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("relations64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property report_info_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("report_info_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Reports() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reports", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reportsNo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("reportsNo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Restore_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Restore_01", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Restore_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Restore_03", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RETURN1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RETURN1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property robot_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("robot_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property robot_72T1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("robot_72T1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save_Dec() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save_Dec", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Savelayout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Savelayout", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property security_close_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("security_close_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Select_clearall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Select_clearall", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property selectall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("selectall", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sigma() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sigma", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sigma2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sigma2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sigma3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sigma3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Sort() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sort", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StartHere() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StartHere", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StartHere_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StartHere_05", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StretchedBlank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StretchedBlank", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property system_lock_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("system_lock_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Tabdelimitedshortcut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tabdelimitedshortcut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Table() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Table", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack_ok64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack-ok64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack_ok96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack-ok96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack80", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack80_107() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack80_107", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property table_stack96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_stack96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TableSelectAll() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TableSelectAll", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TableSelectColumn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TableSelectColumn", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Template_Logo_05BluePNG80_107() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Template_Logo_05BluePNG80_107", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property to1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("to1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools_conf_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_conf_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools_conf_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_conf_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools_conf_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools_conf_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tools48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tools48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property top5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top5", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tree3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tree3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Undo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Unmatch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Unmatch", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property unmatchselectall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("unmatchselectall", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user_groupPNG96() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("user_groupPNG96", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VideoTime618() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoTime618", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property VideoTime618_250_192() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("VideoTime618_250_192", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property watchman_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("watchman_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property watchman_72T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("watchman_72T", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property watchman_72T1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("watchman_72T1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property webhomehi1280ACH() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("webhomehi1280ACH", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property webProgramWelcomeHigh11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("webProgramWelcomeHigh11", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property weight_128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("weight_128", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property weight_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("weight_32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property weight_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("weight_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property withdrawal_48() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("withdrawal_48", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Wordpadshortcut() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Wordpadshortcut", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Workable23() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Workable23", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Workable24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Workable24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XML() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("XML", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        Friend ReadOnly Property QBOE_ACHProfiles_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QBOE_ACHProfiles_03", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cloud_export1_64() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cloud_export1_64", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_break_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("debug_break_all", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_step_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("debug_step_out", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property debug_stop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("debug_stop", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
