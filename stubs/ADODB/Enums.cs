// Stand-in for the ADODB COM library (runs the callers' Jet SQL on SQLite):
// the ADO enums and values the callers name, with ADO's numbers.
namespace ADODB
{
    public enum CursorTypeEnum { adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }

    public enum LockTypeEnum { adLockReadOnly = 1, adLockOptimistic = 3 }

    public enum CommandTypeEnum { adCmdText = 1, adCmdUnknown = 8 }

    public enum DataTypeEnum { adVarWChar = 202 }

    public enum ParameterDirectionEnum { adParamInput = 1 }

    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3 }

    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }

    public enum EditModeEnum { adEditNone = 0, adEditInProgress = 1, adEditAdd = 2 }

    public enum AffectEnum { adAffectCurrent = 1 }
}
