''' <summary>
''' Pairs each numeric error code with its message text, kept under the same name plus a _MSG
''' suffix, so code holding a code constant can reach the matching text by name. Every code is a
''' negative Int32. The digits after the sign give the group: 1001 file I/O, 1002 strings, 1003
''' conflict messages, 1004 magic wand, 1005 buffers, 1006 history and 1007 unsupported values. The
''' last three digits number the error inside that group. Only constants live here, so the values
''' are fixed at compile time and no call order applies.
''' </summary>
Public Module MdlErrMsg

    'IO Errors code  - 1001XXX
    Public Const PPP_ERR_FILE_NOT_FOUND As Int32 = -1001001
    Public Const PPP_ERR_FILE_NOT_FOUND_MSG As String = "File Not Found"

    Public Const PPP_ERR_INVALID_PROJECT_FILE As Int32 = -1001002
    Public Const PPP_ERR_INVALID_PROJECT_FILE_MSG As String = "Invalid Project File Format"

    Public Const PPP_ERR_FILE_ACCESS_DENIED As Int32 = -1001003
    Public Const PPP_ERR_FILE_ACCESS_DENIED_MSG As String = "File Access Denied"
    Public Const PPP_ERR_FILE_OLDVERSION_NOTSUPPORTED As Int32 = -1001004
    Public Const PPP_ERR_FILE_OLDVERSION_NOTSUPPORTED_MSG As String = "File not supported - too old file version"

    Public Const PPP_ERR_FILE_PSDSAVE_NOTSUPPORTED As Int32 = -1001005
    Public Const PPP_ERR_FILE_PSDSAVE_NOTSUPPORTED_MSG As String = "Currenly PPP supports only export (open) PSD/PSB files. Please select anothe save format"

    Public Const PPP_ERR_FILE_OLDVERSION_WRONGFPOSPASSWROD As Int32 = -1001006
    Public Const PPP_ERR_FILE_OLDVERSION_WRONGFPOSPASSWROD_MSG As String = "Wrong Password"

    'strings processing  - 1002XXX
    Public Const PPP_ERR_STRING_TOO_LONG As Int32 = -1002001
    Public Const PPP_ERR_STRING_TOO_LONG_MSG As String = "String is too long"

    Public Const PPP_ERR_STRING_FORMAT_NOT_VALID As Int32 = -1002002
    Public Const PPP_ERR_STRING_FORMAT_NOT_VALID_MSG As String = "String format is not valid"
    ' Older names of the same code, used by the readers' error handlers.
    Public Const ERR_INVALIDPPPINPUTSTR As Int32 = PPP_ERR_STRING_FORMAT_NOT_VALID
    ''' <summary>
    ''' Both older names equal -1002002, so a handler that tests either one also catches
    ''' PPP_ERR_STRING_FORMAT_NOT_VALID; the three names cannot be told apart by value.
    ''' </summary>
    Public Const ERR_COMMON_GET_PPP_STRINGDATA As Int32 = PPP_ERR_STRING_FORMAT_NOT_VALID

    'general conflig resolving messages  - 1003XXX
    Public Const PPP_ERR_STRING_CAN_NOT_DELETE_ALL_OBJECTS As Int32 = -1003001
    Public Const PPP_ERR_STRING_CAN_NOT_DELETE_ALL_OBJECTS_MSG As String = "You can not delete all the layers - Every picture must have at least one layer"

    'magic wand - 1004xxx
    Public Const PPP_ERR_STRING_MAGICWAND_CLICKOUTSIDE_SELECTEDORACTIVE_OBJECT As Int32 = -1004001
    Public Const PPP_ERR_STRING_MAGICWAND_CLICKOUTSIDE_SELECTEDORACTIVE_OBJECT_MSG As String = "Please click inside the active or selected object(s) area"


    'buffers related problems. 1005xxx
    Public Const PPP_ERR_STRING_BUFFER_PUSHED As Int32 = -1005001
    Public Const PPP_ERR_STRING_BUFFER_PUSHED_MSG As String = "Requested Buffer Is Pushed, In Order To Use Must Be Pop First"

    ''' <summary>
    ''' This code shares the 1005 prefix with the buffer error above, so grouping codes by their
    ''' thousands part puts this curve-point error among the buffer errors.
    ''' </summary>
    Public Const PPP_ERR_STRING_CURVE_DELETEACTIVEPOINT As Int32 = -1005002
    Public Const PPP_ERR_STRING_CURVE_DELETEACTIVEPOINT_MSG As String = "You can not delete this control point - Every curve must have three control points or more"

    'history programming. 1006XXX
    Public Const PPP_ERR_STRING_HISTORY_ALRAEDY_INIT As Int32 = -1006001
    Public Const PPP_ERR_STRING_HISTORY_ALRAEDY_INIT_MSG As String = "This history item was already init and can not be init again"

    'this Const should never be used on retail builds, included as a debugging const (used when using the generic init function to pass the generic)
    Public Const PPP_ERR_STRING_HISTORY_INVALID_FUNCTION_PARAMETERS As Int32 = -1006002
    Public Const PPP_ERR_STRING_HISTORY_INVALID_FUNCTION_PARAMETERS_MSG As String = "Invalid function parameters"

    ''' <summary>
    ''' The 1007 group holds a single code, so a further code in it would take the suffix after 001,
    ''' as -1007002.
    ''' </summary>
    Public Const PPP_ERR_FUNCTION_DOES_NOT_SUPPORTS_THIS_ACTION As Int32 = -1007001
    Public Const PPP_ERR_FUNCTION_DOES_NOT_SUPPORTS_THIS_ACTION_MSG As String = "Function does not supports the passed value/s"

End Module
