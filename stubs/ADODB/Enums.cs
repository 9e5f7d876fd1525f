// Stand-in for the ADODB interop assembly (Microsoft ActiveX Data Objects): the enums the parts name,
// with ADO's numeric values.
namespace ADODB
{
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }
    public enum LockTypeEnum { adLockUnspecified = -1, adLockReadOnly = 1, adLockPessimistic = 2, adLockOptimistic = 3, adLockBatchOptimistic = 4 }
    public enum CursorLocationEnum { adUseNone = 1, adUseServer = 2, adUseClient = 3, adUseClientBatch = 3 }
    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }
    public enum EditModeEnum { adEditNone = 0, adEditInProgress = 1, adEditAdd = 2, adEditDelete = 4 }
    public enum CommandTypeEnum { adCmdUnspecified = -1, adCmdText = 1 }
    public enum ParameterDirectionEnum { adParamInput = 1 }
    public enum DataTypeEnum { adVarChar = 200, adLongVarWChar = 203, adVarWChar = 202 }
}
