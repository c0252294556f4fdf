' Shared string constants: the ini file name, entry types, the section prefix and entry names the
' ini reader and writer use, display labels, and a debug command-line switch.
Option Explicit On

Public Module RunAppSysTrayConst
  Public Const RAST_INI As String = "RunAppSysTray.INI"
  Public Const RAST_KEY_INI As String = "ini"

  Public Const STR_FILE As String = "FILE"
  Public Const STR_EXEC As String = "EXEC"
  ''' <summary>
  ''' IniWrite names each section with this prefix plus the item key, so key 03 becomes section
  ''' Application03.
  ''' </summary>
  Public Const INI_SEC_NAME_PREFIX As String = "Application"
  Public Const DSP_KEY As String = "Key"
  Public Const DSP_TYPE As String = "Type"
  Public Const DSP_DESC As String = "Description"
  Public Const DSP_FILENAME As String = "File Name"
  Public Const DSP_CLP As String = "Command Line Parameters"
  ''' <summary>
  ''' Entry names inside each section; they can differ from the display labels above, as Filename
  ''' does from File Name.
  ''' </summary>
  Public Const INI_KEY_KEY As String = "Key"
  Public Const INI_KEY_TYPE As String = "Type"
  Public Const INI_KEY_DESC As String = "Description"
  Public Const INI_KEY_FILENAME As String = "Filename"
  Public Const INI_KEY_CLP As String = "CommandLineParameters"
  Public Const CLP_DEBUG As String = "DebugMode"
  Public Const CLP_DEBUG_TRUE As String = "1"

End Module
