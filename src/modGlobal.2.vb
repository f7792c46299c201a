Option Strict Off
Option Explicit On
Module modGlobal
	'----------------------------------------------------
	'
	'Module Name:   modGlobal
	'
	'Description:   Global functions and API.
	'
	'Dependencies:  NA
	'
	'Modification History
	'
	'Date           Time     Reason
	'05/16/1999     02:06pm  Initial
	'11/11/1999     08:54am  Add macro Version Var for License Manager
	'01/06/2000     08:15am  Enhancement #1701 - Add Changelog information to each Module
	'01/19/2000     04:25pm  Work Package #1878 - Remove all error code in RPS that is
	'                        associated with the address book set interface.
	'02/23/2000     12:00pm  Added to project
	'                        Wish-list #2205
	'                        Add Country Code
	'03/29/2000     07:10pm  Added references of VBA5.olb and VB5.ccp in "Tools/References"
	'04/12/2000     01:21pm  PDT2777-01-0001 routine change use started and ended sql variables to utc month
	'4/18/2000      2:10pm   PDT2824-01-0003 exclude ChangeLog entry method from production code
	'4/27/2000      2:18pm   PDT2871-01-0001 added statistics routine and change history -dependent on Access 8.0 for locking
	'2/25/2000 pdt 8185 add new system trouble transactions
	' 02/26/2001 Added TERM_ALL_CALLS and ERROR_ALREADY_ASSIGNED error definitions.
	'05/20/2002 PDT10782 clean up WPF2 for first release
	'----------------------------------------------------------------------------------
	'02/23/2001 PDT10848 Add czech language and converion between different
	'       character sets.
	Const mcMODULE_NAME As String = "modGlobal"

    Public Const SUCCESS As Short = 0 'used for error/aborted test of function return
    Public Const YEAR_OFFSET As Short = 2004

    Public Const VIPER_EXE As String = "RPS"

    ''' <summary>
    ''' Module-level Public fields have one copy per process, shared by every class here, and read
    ''' Nothing or zero until something assigns them.
    ''' </summary>
    Public gString As Object
    Public gPIF As NET_RpsTLB.IPifDef 'no longer use legacy record structures
    Public ClientCallback As Object
    Public gErrObj As Object
    Public gWarningLevel As Short


    ''' <summary>
    ''' Declared without an Alias, so Qpro32.dll must export exactly this name; the DLL is loaded on
    ''' the first call, and a missing DLL or entry point fails only then.
    ''' </summary>
    Public Declare Function ShiftIL Lib "Qpro32.dll" (ByVal value As Short, ByVal numbits As Integer) As Integer

    Public Declare Function ShiftIR Lib "Qpro32.dll" (ByVal value As Short, ByVal numbits As Integer) As Integer

    ''' <summary>
    ''' These take a 32-bit Integer value, while ShiftIL and ShiftIR take a 16-bit Short.
    ''' </summary>
    Public Declare Function ShiftLL Lib "Qpro32.dll" (ByVal value As Integer, ByVal numbits As Integer) As Integer

    Public Declare Function ShiftLR Lib "Qpro32.dll" (ByVal value As Integer, ByVal numbits As Integer) As Integer

    ''' <summary>
    ''' flags is passed by reference, so the DLL works on the caller's own variable and can change
    ''' it.
    ''' </summary>
    Public Declare Function BitGet0 Lib "Qpro32.dll" (ByRef flags As Boolean, ByVal Bit As Integer) As Integer

    Public Declare Function BitSet0 Lib "Qpro32.dll" (ByRef flags As Boolean, ByVal Bit As Integer, ByVal Bool As Integer) As Integer

    ''' <summary>
    ''' flags is an Object passed by reference, which interop marshals as a pointer to a VARIANT by
    ''' default.
    ''' </summary>
    Public Declare Function BitPack0 Lib "Qpro32.dll" (ByRef flags As Object, ByVal Bit As Integer, ByVal numbits As Integer, ByVal newbits As Integer) As Integer

    Public Declare Function BitUnPack0 Lib "Qpro32.dll" (ByRef flags As Object, ByVal Bit As Integer, ByVal numbits As Integer) As Integer


End Module
