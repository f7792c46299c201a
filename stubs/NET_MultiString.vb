' Stand-in for NET_MultiString, the multi-language string table: reads the plain table
' HistoryStrings.txt ("index text" a line) from the folder of this assembly.
Namespace NET_MultiString

    Public Class clsMultiString
        Private mTable As New Dictionary(Of Integer, String)

        Public Sub New()
            Dim lPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(New Uri(GetType(clsMultiString).Assembly.CodeBase).LocalPath), "HistoryStrings.txt")
            For Each lLine As String In System.IO.File.ReadAllLines(lPath)
                Dim lSpace As Integer = lLine.IndexOf(" "c)
                If lSpace > 0 Then mTable(CInt(lLine.Substring(0, lSpace))) = lLine.Substring(lSpace + 1)
            Next
        End Sub

        Public Function GetMultiStringHISTORY(ByVal Index As Integer) As String
            Dim lText As String = Nothing
            If Not mTable.TryGetValue(Index, lText) Then lText = ""
            Return lText
        End Function
    End Class

End Namespace
