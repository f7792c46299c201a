' Declares six consecutive Integer error codes, &H80042710 through &H80042715, for callers to
' raise and compare.
Option Strict Off
Option Explicit On
Module modErrorList
	
	''' <summary>
	''' In decimal this equals &amp;H80042710, keeping the sequence gapless.
	''' </summary>
	Public Const ERR_HISTORYSAVEFAILURE As Integer = -2147211504
	Public Const ERR_HISTORYTRANSLATE As Integer = &H80042711
	Public Const ERR_CONVERTPARAM1 As Integer = &H80042712
    Public Const ERR_CONVERTPARAM2 As Integer = &H80042713
	Public Const ERR_FILLDETAILS As Integer = &H80042714
	Public Const ERR_ADDEXTENDEDTEXT As Integer = &H80042715
	
	
End Module
