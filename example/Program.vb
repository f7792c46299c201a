' Example host: does the host program's part. It makes the decoder by its ProgId, hands it the
' panel's names through pif, takes each decoded record in DSHistorySaveNET and prints it.
Module Program

    ''' <summary>
    ''' The panel's parameters, read from a names file of lines "item subitem parameter text".
    ''' </summary>
    Private Class NamesFile
        Implements NET_RpsTLB.IPifDef

        Private mNames As New Dictionary(Of String, String)

        Public Sub New(ByVal FileName As String)
            For Each lLine As String In System.IO.File.ReadAllLines(FileName)
                Dim lParts() As String = lLine.Split(New Char() {" "c}, 4)
                If lParts.Length = 4 Then mNames(lParts(0) & " " & lParts(1) & " " & lParts(2)) = lParts(3)
            Next
        End Sub

        Public Sub GetParam(ByVal Item As Short, ByVal SubItem As Short, ByVal Parameter As Short, ByRef Buf As Object) Implements NET_RpsTLB.IPifDef.GetParam
            Dim lText As String = Nothing
            If mNames.TryGetValue(Item & " " & SubItem & " " & Parameter, lText) Then Buf = lText Else Buf = Nothing
        End Sub
    End Class

    Private Class Saver
        Public Function DSHistorySaveNET(ByVal hist As Object) As Integer
            Console.WriteLine(hist.EventDate & " | " & hist.EventCode & " | " & hist.EventName & " | " & hist.Details & " | " & hist.AcctNo)
            Return 0
        End Function
    End Class

    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: example EVENTLOG NAMES [PANELVERSION]")
            Return 1
        End If
        Dim hist As Object = CreateObject("clsPanelHistory_NET.clsPanelHistory")
        hist.pif = New NamesFile(args(1))
        hist.SetCallBack(New Saver())
        hist.PanelName = "Example panel"
        hist.AcctNo = "1001"
        If args.Length > 2 Then hist.PanelVersion = args(2)
        hist.EventBuffer = System.IO.File.ReadAllBytes(args(0))
        Return 0
    End Function

End Module
