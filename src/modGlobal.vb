Option Strict Off
Option Explicit On

Imports NET_HEZ200.modRegistry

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
	
	'*****************************************************************************
	'*  Description : This module is used do declare any application level
	'*                variables, constants, and procedures used throughout
	'*                the application.
	'*****************************************************************************
	Const mcMODULE_NAME As String = "modGlobal"
	
	'Application Success Code
	Public Const SUCCESS As Short = 0 'used for error/aborted test of function return
	
	' Application wide error reporting object
	Public gErrObj As Object
	
	'*****************************************************************************
	'*  Description : Constants which are applicable throughout the application go
	'*                here.
	'*****************************************************************************
	
	'Constant used with the InitApplicationVariables to determine
	'if the error or warning should be reported to the user.  Set
	' to 0 or -1 to get all errors.  Set to 3 to ignore warnings
	' and only get errors.  Set to 4 to only reports 4-Level
	'errors
	Public gWarningLevel As Short
	
	Public Const YEAR_OFFSET As Short = 2004 'SCR 16131, 13798
	Public Const VIPER_EXE As String = "RPS"
	Public gPIF As NET_RpsTLB.IPifDef 'no longer use legacy record structures
	
	'*****************************************************************************
	'*  Description : Any dynamic link library declarations for this project that
	'*                are not included in other modules are listed here.  With these
	'*                API declarations we do not use the Win32 declarations.  Instead
	'*                you must be aware of WHICH DLLS are used in which application.
	'*****************************************************************************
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
	
	''' <summary>
	''' Module-level Public fields have one copy per process, shared by every class here, and read
	''' Nothing or zero until something assigns them.
	''' </summary>
	Public gString As Object
	Public ClientCallback As Object
	
	'*****************************************************************************
	'*  Description : This function is used to initialize the application wide
	'*                variables found in modGlobal.  You should call this function
	'*                first thing at application startup.
	'*****************************************************************************
	Public Function InitApplicationVariables() As Integer
		On Error GoTo ErrHandler
		
		'Initialize the MultiString
		gString = New NET_MultiString.clsMultiString
		
		' Created, with its error file, before the warning level is read, so that the handler
		' below can report a failed read. WarningLevel is copied from gWarningLevel once read.
		gErrObj = New ErrorObject.clsErrorObject
		gErrObj.AppErrorFile = "History.err"
		gErrObj.FileSection = "History"
		
		'***** Warning Level *****
		gWarningLevel = CShort(NET_HEZ200.modRegistry.ReadFromRegistry(VIPER_EXE, "Setup", "WarningLevel", "-1"))
		' A missing key comes back as the "-1" default. It is replaced by 5 and written back, so
		' later starts read 5. A stored -1 is treated the same way.
		If gWarningLevel = -1 Then
			Call NET_HEZ200.modRegistry.WriteToRegistry(VIPER_EXE, "Setup", "WarningLevel", "5")
			gWarningLevel = 5
		End If
		
		gErrObj.AppName = Microsoft.VisualBasic.Compatibility.VB6.GetEXEName
		' Version is built as major.minor.build from the executing assembly's file version, e.g.
		' 2.1.30.
		gErrObj.AppVersion = CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart) & "." & CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart) & "." & CStr(System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileBuildPart)
		gErrObj.WarningLevel = gWarningLevel
		'***********************************
		
		InitApplicationVariables = SUCCESS
		
ExitProc: 
		On Error Resume Next
		Exit Function
		
ErrHandler: 
		' Returns the error number instead of SUCCESS so the caller can tell what failed.
		InitApplicationVariables = Err.Number
		
		With gErrObj
			.Add(Err.Number.ToString, , , , Today, TimeOfDay, , mcMODULE_NAME, "InitApplicationVariables()", , , , , gWarningLevel)
			.AddlText = ""
			' Only startup failures are shown to the user; the other routines here only log.
			.MsgBox_Renamed()
			.LogError()
		End With
		
		Resume ExitProc
		Resume
		
	End Function
	
	Public Function GetISPText(ByVal Item As Short, ByVal SubItem As Short, ByVal Parameter As Short) As String
		Dim Buf As Object
		Dim BasicBuf() As Byte
		Dim iLoop, lLBound, lUBound As Short
		Dim strTemp As String
		
		On Error GoTo ErrHandler
		
		strTemp = ""
		' Without gPIF no lookup is made and the result is "".
		If Not gPIF Is Nothing Then
			'get Term-ID from ISP Text Set
			Call gPIF.GetParam(Item, SubItem, Parameter, Buf)
			If Not IsNothing(Buf) Then
				Call StringToByte(CStr(Buf), BasicBuf)
				lLBound = LBound(BasicBuf)
				lUBound = UBound(BasicBuf) 'UPGRADE_WARNING: LBound has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
				For iLoop = lLBound To lUBound
					' A nonzero byte means the buffer holds real text. A value made only of zero
					' characters, or an empty one, yields "".
					If BasicBuf(iLoop) Then
						strTemp = Trim(CStr(Buf))
						Exit For
					End If
				Next iLoop
			End If
		End If
		
		If strTemp = "" Then
			GetISPText = ""
		Else
			' Non-empty text is returned trimmed and wrapped in square brackets.
			GetISPText = "[" & strTemp & "]"
		End If
		
ExitProc: 
		On Error Resume Next
		Exit Function
		
ErrHandler: 
		GetISPText = ""
		
		With gErrObj
			.Add(Err.Number.ToString, , , , Today, TimeOfDay, , mcMODULE_NAME, "GetISPText()", , , , , gWarningLevel)
			.AddlText = ""
			.LogError()
		End With
		
		Resume ExitProc
		Resume
	End Function
	
	Public Sub StringToByte(ByVal strval As String, ByRef byteval() As Byte)
		On Error GoTo ErrHandler
		Dim Index As Short
		
		' An empty string gives an upper bound of -1, so the array is empty and the loop below
		' does not run.
		ReDim byteval(Len(strval) - 1)
		
		For Index = 0 To UBound(byteval) 'UPGRADE_WARNING: LBound has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
			' A character whose Asc code is above 255 cannot fit in a Byte and raises an error.
			' The bytes converted before it are kept.
			byteval(Index) = CByte(Asc(Mid(strval, Index + 1, 1)))
		Next Index
		
ExitProc: 
		On Error Resume Next
		Exit Sub
		
ErrHandler: 
		With gErrObj
			.Add(Err.Number.ToString, , , , Today, TimeOfDay, , mcMODULE_NAME, "StringToByte()", , , , , gWarningLevel)
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume ExitProc
		Resume
	End Sub
	
	Public Function GetMultiString(ByVal Index As Short) As String
		On Error GoTo ErrHandler
		Dim MultiString As Object
		
		' Creates the string object on demand in case InitApplicationVariables has not run yet.
		If gString Is Nothing Then gString = New NET_MultiString.clsMultiString
		
		If Not gString Is Nothing Then
			MultiString = gString.GetMultiStringHISTORY(Index)
			GetMultiString = MultiString
		End If
		
ExitProc: 
		On Error Resume Next
		Exit Function
		
ErrHandler: 
		With gErrObj
			.Add(Err.Number.ToString, , , , Today, TimeOfDay, , mcMODULE_NAME, "GetMultiString()", , , , , gWarningLevel)
			.AddlText = ""
			.LogError()
		End With
		
		Resume ExitProc
		Resume
	End Function
	
	Public Function MakeLong(ByVal MSB As Byte, ByVal LSB As Byte) As Integer
		Dim ILong As Integer
		
		On Error GoTo ErrHandler
		
		' MSB becomes the high byte and LSB the low byte, e.g. MSB 1 and LSB 2 give 258.
		ILong = ShiftIL(MSB, 8) + LSB
		
		MakeLong = ILong
		
ExitProc: 
		On Error Resume Next
		Exit Function
		
ErrHandler: 
		With gErrObj
			.Add(Err.Number.ToString, , , , Today, TimeOfDay, , mcMODULE_NAME, "MakeLong()", , , , , gWarningLevel)
			.AddlText = ""
			.LogError()
		End With
		
		Resume ExitProc
		Resume
	End Function
	
	Public Function ReplaceVariable(ByVal Text As String, ByVal VariableName As String, ByVal VariableValue As String) As String
		Dim TextString, InstrString, strText As String
		Dim Location As Short
		Dim Start As Short = 1
		
		On Error GoTo ErrHandler
		
		TextString = Text 'assume that the text will not change
		
		' Repeats until no "%name%" is left past the last value put in, so every occurrence is
		' replaced, not only the first.
		Do 
			InstrString = "%" & VariableName & "%"
			Location = InStr(Start, TextString, InstrString)
			If Location > 0 Then
				' Mid starts past the placeholder, i.e. past the name plus its two "%" signs. For
				' "A%X%B" with name "X": Location is 2, the kept head is "A" and the tail starts
				' at 2 + 1 + 2 = 5, giving "A" & value & "B".
				strText = Mid(TextString, 1, Location - 1) & VariableValue & Mid(TextString, Location + Len(VariableName) + 2)
				TextString = strText
				Start = Location + Len(VariableValue)
			End If
		Loop While Location > 0
		
		ReplaceVariable = TextString
		
ExitProc: 
		On Error Resume Next
		Exit Function
		
ErrHandler: 
		' On any error the caller gets the original text back unchanged.
		ReplaceVariable = Text
		
		With gErrObj
			.Add(Err.Number.ToString, , , , Today, TimeOfDay, , mcMODULE_NAME, "ReplaceVariable()", , , , , gWarningLevel)
			.AddlText = ""
			.LogError()
			.Clear()
		End With
		
		Resume ExitProc
		Resume
	End Function
End Module
