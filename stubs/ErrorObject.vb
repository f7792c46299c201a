' Stand-in for ErrorObject.clsErrorObject, the host's error reporting object: holds the current
' error and appends it as one line to AppErrorFile; a message goes to standard error, as a library
' shows no dialog.
Namespace ErrorObject

    Public Class clsErrorObject
        Public Property AppName As String
        Public Property AppVersion As String
        Public Property WarningLevel As Short
        Public Property AppErrorFile As String
        Public Property FileSection As String
        Public Property AddlText As String = ""

        Private mNumber As String = ""
        Private mDate As Object
        Private mTime As Object
        Private mModule As String = ""
        Private mRoutine As String = ""

        ''' <summary>
        ''' The callers fill positions 1, 5, 6, 8, 9 and 14; the others stay empty.
        ''' </summary>
        Public Sub Add(Optional ByVal Number As Object = Nothing, Optional ByVal Arg2 As Object = Nothing,
                       Optional ByVal Arg3 As Object = Nothing, Optional ByVal Arg4 As Object = Nothing,
                       Optional ByVal ErrDate As Object = Nothing, Optional ByVal ErrTime As Object = Nothing,
                       Optional ByVal Arg7 As Object = Nothing, Optional ByVal ModuleName As Object = Nothing,
                       Optional ByVal RoutineName As Object = Nothing, Optional ByVal Arg10 As Object = Nothing,
                       Optional ByVal Arg11 As Object = Nothing, Optional ByVal Arg12 As Object = Nothing,
                       Optional ByVal Arg13 As Object = Nothing, Optional ByVal Level As Object = Nothing)
            mNumber = CStr(Number)
            mDate = ErrDate
            mTime = ErrTime
            mModule = CStr(ModuleName)
            mRoutine = CStr(RoutineName)
        End Sub

        Private Function Message() As String
            Return FileSection & vbTab & Format(mDate, "yyyy-MM-dd") & vbTab & Format(mTime, "HH:mm:ss") & vbTab &
                   mNumber & vbTab & mModule & vbTab & mRoutine & vbTab & AddlText
        End Function

        Public Sub LogError()
            System.IO.File.AppendAllText(AppErrorFile, Message() & Environment.NewLine)
        End Sub

        Public Sub MsgBox_Renamed()
            Console.Error.WriteLine(AppName & " " & AppVersion & ": " & Message())
        End Sub

        Public Sub Clear()
            mNumber = ""
            mDate = Nothing
            mTime = Nothing
            mModule = ""
            mRoutine = ""
            AddlText = ""
        End Sub
    End Class

End Namespace
