' Stand-in for MSCAL.Calendar, the calendar control that TranslateLogEvent makes by CreateObject:
' holds a year, month and day, and Value is that date; an impossible date raises.
Namespace MSCAL

    <System.Runtime.InteropServices.ProgId("MSCAL.Calendar")>
    Public Class Calendar
        Public Property Year As Integer
        Public Property Month As Integer
        Public Property Day As Integer

        Public ReadOnly Property Value As Date
            Get
                Return New Date(Year, Month, Day)
            End Get
        End Property
    End Class

End Namespace
