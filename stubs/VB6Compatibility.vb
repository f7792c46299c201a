' Stand-in for Microsoft.VisualBasic.Compatibility.VB6, the VB6 compatibility library: the two
' members that NETHEZ200 calls.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support
        ''' <summary>
        ''' The running program's file name without its extension, as VB6's App.EXEName.
        ''' </summary>
        Public Function GetEXEName() As String
            Dim lEntry As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
            If lEntry Is Nothing Then Return System.Diagnostics.Process.GetCurrentProcess().ProcessName
            Return System.IO.Path.GetFileNameWithoutExtension(lEntry.Location)
        End Function

        ''' <summary>
        ''' Formats a date or time, given as a date or as text, with VB6's tokens: hh (hours 00-23),
        ''' nn (minutes) and ss (seconds).
        ''' </summary>
        Public Function Format(ByVal Expression As Object, ByVal Style As String) As String
            Return CDate(Expression).ToString(Style.Replace("hh", "HH").Replace("nn", "mm"))
        End Function
    End Module

End Namespace
