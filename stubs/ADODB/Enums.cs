// Stand-in for the COM ADO library (ADODB): the enumerations the program uses, with ADO's numeric values.
namespace ADODB
{
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }

    public enum LockTypeEnum { adLockUnspecified = -1, adLockReadOnly = 1, adLockPessimistic = 2, adLockOptimistic = 3, adLockBatchOptimistic = 4 }

    public enum CommandTypeEnum { adCmdUnspecified = -1, adCmdText = 1, adCmdTable = 2, adCmdStoredProc = 4, adCmdUnknown = 8 }

    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }

    /// <summary>
    /// Only six of ADO's data types appear here. ADO also defines others, such as adDouble and
    /// adCurrency.
    /// </summary>
    public enum DataTypeEnum { adEmpty = 0, adInteger = 3, adDate = 7, adBoolean = 11, adVarChar = 200, adVarWChar = 202 }

    public enum ParameterDirectionEnum { adParamUnknown = 0, adParamInput = 1, adParamOutput = 2, adParamInputOutput = 3, adParamReturnValue = 4 }

    public enum EditModeEnum { adEditNone = 0, adEditInProgress = 1, adEditAdd = 2 }

    public enum SearchDirectionEnum { adSearchBackward = -1, adSearchForward = 1 }
}
