Option Strict Off
Option Explicit On
Module modRegistry

	'--------------------------------------------------------
	' Name: modRegistry
	'
	' Description: Windows registry API function prototypes and
	' constants.
	'
	' Modification history:
	'
	' Date      Time    Description
	' 04/10/99  4:20p   Initial.
	'           5:34p   Put reg access functions into Visual
	'                   Basic.  This will allow the user
	'                   to create various data types in the
	'                   registry - something VB's built-in
	'                   functions do not allow.
	' 04/13/99  08:35a  Cleaned up code resulting in an
	'                   improvement in speed.
	' 06/03/99  08:21a  Added c messages hard-coded
	'                   requires routine name defined at compile time.
	'10/29/99   PTU#200  Changed registry path from "ViperPlus"
	'         to "RPS".
	' 01/19/2000     Work Package #1878 - Remove all error code in RPS that is
	'                associated with the address book set interface.
	'11/15/01   Added a problem serverity of problem to EL_GENERAL_ERROR_MESSAGES
	' 03/03/03  add access password setting and com port settings for GetTestPidSettings
	'02/01/2003   PDT14467 modify GetTestPIDSettings from enabling and disabling datastream and frame dump request from radio detector test screen
	'09/27/05     Fix to properly connect to PC800
	'----------------------------------------------------------

	Const mcMODULE_NAME As String = "modRegistry"

	'Constants ----------------------------------------------
        ' Supported Registry Keys
    ''' <summary>
    ''' These are the predefined Windows root key handles; as hex literals above &amp;H7FFFFFFF they
    ''' are negative Integers, passed unchanged as lKey.
    ''' </summary>
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_DYN_DATA As Integer = &H80000006
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Public Const HKEY_USERS As Integer = &H80000003

    'Return Values
    ''' <summary>
    ''' Windows registry value type codes, given in dwType and returned in lpType.
    ''' </summary>
    Private Const REG_BINARY As Short = 3
    Private Const REG_DWORD As Short = 4
    Private Const REG_SZ As Short = 1
    Private Const REG_MULTI_SZ As Short = 7

    'Other constants
    Private Const ERROR_NO_MORE_ITEMS As Short = 259
    Private Const BUFFER_SIZE As Integer = 255

    ''' <summary>
    ''' Both paths end in a backslash so a subkey name can be appended directly; CURRENT_USER_PATH
    ''' is one level deeper, under RPS.
    ''' </summary>
    Public Const LOCAL_MACHINE_PATH As String = "Software\Ixdalin\"
	Public Const CURRENT_USER_PATH As String = "Software\Ixdalin\RPS\"

	
	'Functions ----------------------------------------------
	''' <summary>
	''' The A aliases are the ANSI entry points, so strings are converted to and from the system
	''' code page.
	''' </summary>
	Private Declare Function RegCreateKey Lib "advapi32.dll"  Alias "RegCreateKeyA"(ByVal lKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
	Private Declare Function RegDeleteKey Lib "advapi32.dll"  Alias "RegDeleteKeyA"(ByVal lKey As Integer, ByVal lpSubKey As String) As Integer
	Private Declare Function RegOpenKey Lib "advapi32.dll"  Alias "RegOpenKeyA"(ByVal lKey As Integer, ByVal lpSubKey As String, ByRef phkResult As Integer) As Integer
	''' <summary>
	''' Every handle returned in phkResult by RegCreateKey or RegOpenKey needs a matching
	''' RegCloseKey.
	''' </summary>
	Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal lKey As Integer) As Integer
	Private Declare Function RegSetValueEx Lib "advapi32.dll"  Alias "RegSetValueExA"(ByVal lKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpData As Object, ByVal cbData As Integer) As Integer
	''' <summary>
	''' lpcbData carries the buffer size in and the byte count written out, so it has to be reset
	''' before each call.
	''' </summary>
	Private Declare Function RegQueryValueEx Lib "advapi32.dll"  Alias "RegQueryValueExA"(ByVal lKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Object, ByRef lpcbData As Integer) As Integer
	Private Declare Function RegDeleteValue Lib "advapi32.dll"  Alias "RegDeleteValueA"(ByVal lKey As Integer, ByVal lpValueName As String) As Integer
	''' <summary>
	''' lpName and lpClass are filled in place, so they must be preallocated strings whose lengths
	''' go in lpcbName and lpcbClass; the call returns 259, ERROR_NO_MORE_ITEMS, once dwIndex passes
	''' the last entry.
	''' </summary>
	Private Declare Function RegEnumKeyEx Lib "advapi32.dll"  Alias "RegEnumKeyExA"(ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpName As String, ByRef lpcbName As Integer, ByVal lpReserved As Integer, ByVal lpClass As String, ByRef lpcbClass As Integer, ByRef lpftLastWriteTime As Object) As Integer
	Private Declare Function RegEnumValue Lib "advapi32.dll"  Alias "RegEnumValueA"(ByVal hKey As Integer, ByVal dwIndex As Integer, ByVal lpValueName As String, ByRef lpcbValueName As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Object, ByRef lpcbData As Integer) As Integer

	'--------------------------------------------------------
	' Returns the string value Key of HKEY_LOCAL_MACHINE\LOCAL_MACHINE_PATH\App\Section, or
	' DefaultValue where the key or the value is missing.
	'--------------------------------------------------------
	Public Function ReadFromRegistry(ByVal App As String, ByVal Section As String, ByVal Key As String, ByVal DefaultValue As String) As String
		Dim lKey As Microsoft.Win32.RegistryKey

		ReadFromRegistry = DefaultValue
		lKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(LOCAL_MACHINE_PATH & App & "\" & Section)
		If Not lKey Is Nothing Then
			ReadFromRegistry = CStr(lKey.GetValue(Key, DefaultValue))
			lKey.Close()
		End If
	End Function

	'--------------------------------------------------------
	' Stores Value as a string in Key of HKEY_LOCAL_MACHINE\LOCAL_MACHINE_PATH\App\Section,
	' creating the key where needed.
	'--------------------------------------------------------
	Public Sub WriteToRegistry(ByVal App As String, ByVal Section As String, ByVal Key As String, ByVal Value As String)
		Dim lKey As Microsoft.Win32.RegistryKey

		lKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(LOCAL_MACHINE_PATH & App & "\" & Section)
		lKey.SetValue(Key, Value, Microsoft.Win32.RegistryValueKind.String)
		lKey.Close()
	End Sub

End Module
