Option Explicit On

Public Module SSUtilsTypes

    ''' <summary>
    ''' Return codes of the SSUtils helpers. Each value is the index of its text in SSUtils.Errors.
    ''' </summary>
    Public Enum enumSSUtils
        SUCCESS = 0
        EX_GENERAL = 1
        EX_NULL_REFERENCE = 2
        EX_DIR_DELETE_FAILED = 3
        EX_FILE_DELETE_FAILED = 4
        EX_FILE_ALREADY_EXISTS = 6
        EX_FILE_WRITE_FAILURE = 7
    End Enum

    ''' <summary>
    ''' Shell folder ids for SSUtils.GetFolderPath.
    ''' </summary>
    Public Enum enumCSIDL
        CSIDL_STARTUP = &H7
    End Enum

    Public Enum enumParseCommandLine
        pclNone = 0
    End Enum

End Module
