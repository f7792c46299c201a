' The tests play the host: they make the decoder by its ProgId, hand it their own IPifDef and
' callback object, and read what reaches the callback.
Public Class PanelHistoryTests
    Implements NET_RpsTLB.IPifDef

    ''' <summary>
    ''' Keys are "item subitem parameter" as GetParam builds them; the tests expect point 1 to be
    ''' named from "40 0 1" and user 3 from "42 3 1".
    ''' </summary>
    Private ReadOnly mNames As New Dictionary(Of String, String) From {{"40 0 1", "Front door"}, {"42 3 1", "Alice"}}
    ''' <summary>
    ''' One "date|code|name|details" line per callback; Decode returns this same list, so saves add
    ''' up across Decode calls within one test.
    ''' </summary>
    Private ReadOnly mSaves As New List(Of String)
    ''' <summary>
    ''' The callback's return value; a test sets it to 1 to show that a non-zero result stops
    ''' decoding after that save.
    ''' </summary>
    Private mSaveResult As Integer

    Public Sub GetParam(ByVal Item As Short, ByVal SubItem As Short, ByVal Parameter As Short, ByRef Buf As Object) Implements NET_RpsTLB.IPifDef.GetParam
        Dim lText As String = Nothing
        If mNames.TryGetValue(Item & " " & SubItem & " " & Parameter, lText) Then Buf = lText Else Buf = Nothing
    End Sub

    Public Function DSHistorySaveNET(ByVal hist As Object) As Integer
        mSaves.Add(CDate(hist.EventDate).ToString("yyyy-MM-dd HH:mm:ss") & "|" & hist.EventCode & "|" & hist.EventName & "|" & hist.Details)
        Return mSaveResult
    End Function

    ''' <summary>
    ''' Sets pif and the callback before any buffer arrives; the default "2.8" is a version whose
    ''' Details get no route text.
    ''' </summary>
    Private Function NewDecoder(Optional ByVal PanelVersion As String = "2.8") As NET_HEZ200.clsPanelHistory
        Dim hist As NET_HEZ200.clsPanelHistory = CreateObject("clsPanelHistory_NET.clsPanelHistory")
        hist.pif = Me
        hist.SetCallBack(Me)
        hist.PanelVersion = PanelVersion
        Return hist
    End Function

    ''' <summary>
    ''' One 12-byte log record, packed as TranslateLogEvent unpacks it.
    ''' </summary>
    Private Shared Function Rec(ByVal Code As Integer, ByVal Num As Integer, Optional ByVal Month As Integer = 3, Optional ByVal Minute As Integer = 23,
                                Optional ByVal Route0 As Integer = 0, Optional ByVal Route1 As Integer = 0) As Byte()
        ' For the defaults, byte 2 = 3<<4 Or 11>>1 = &H35, byte 3 = 128 Or 10<<2 Or 23>>4 = &HA9,
        ' and byte 4 = 7<<4 = &H70 plus Route0 in bits 2-3 and Route1 in bits 0-1; with the fixed
        ' bytes after them, the tests expect 2024-03-11 10:23:05. A month of 16 or more overflows
        ' CByte.
        Dim lDay As Integer = 11, lHour As Integer = 10
        Return New Byte() {CByte(Code), CByte(Num), CByte(Month << 4 Or lDay >> 1), CByte((lDay And 1) << 7 Or lHour << 2 Or Minute >> 4),
                           CByte((Minute And 15) << 4 Or Route0 << 2 Or Route1), 5, 0, 20, 0, 0, 0, 0}
    End Function

    ''' <summary>
    ''' Setting EventBuffer is what decodes the whole buffer and calls DSHistorySaveNET for each
    ''' saved record.
    ''' </summary>
    Private Function Decode(ByVal hist As NET_HEZ200.clsPanelHistory, ParamArray Records()() As Byte) As List(Of String)
        Dim lBuffer As New List(Of Byte)
        For Each lRecord As Byte() In Records
            lBuffer.AddRange(lRecord)
        Next
        hist.EventBuffer = lBuffer.ToArray()
        Return mSaves
    End Function

    ''' <summary>
    ''' Translates one record directly, bypassing EventBuffer, and then reads the Details it left.
    ''' </summary>
    Private Function DetailsOf(ByVal hist As NET_HEZ200.clsPanelHistory, ByVal Code As Integer, ByVal Num As Integer) As String
        Assert.Equal(0, hist.TranslateLogEvent(Rec(Code, Num)))
        Return hist.Details
    End Function

    <Fact>
    Public Sub StartWritesWarningLevelFiveWhereMissingAndKeepsAStoredOne()
        ' The key is under HKEY_LOCAL_MACHINE, so the test needs write rights there; DeleteValue
        ' with False does not throw when the value is missing, and constructing a decoder must
        ' then write "5" yet keep the "3" stored later.
        Const cSetup As String = "Software\Ixdalin\RPS\Setup"
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(cSetup).DeleteValue("WarningLevel", False)
        CreateObject("clsPanelHistory_NET.clsPanelHistory")
        Assert.Equal("5", Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cSetup).GetValue("WarningLevel"))
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cSetup, True).SetValue("WarningLevel", "3")
        CreateObject("clsPanelHistory_NET.clsPanelHistory")
        Assert.Equal("3", Microsoft.Win32.Registry.LocalMachine.OpenSubKey(cSetup).GetValue("WarningLevel"))
    End Sub

    <Fact>
    Public Sub DecodeSavesEachRecordInOrder()
        ' Codes 0 and &H23 (35) become 2100 and 2135, saves arrive in buffer order, and the
        ' bracketed names come from mNames.
        Assert.Equal({"2024-03-11 10:23:05|2100|Burglary Alarm|Point 1[Front door]",
                      "2024-03-11 10:24:05|2135|Open|User 3[Alice]"}, Decode(NewDecoder(), Rec(0, 1), Rec(&H23, 3, Minute:=24)))
    End Sub

    <Fact>
    Public Sub TranslateUnpacksTheCommentsExample()
        Dim hist As NET_HEZ200.clsPanelHistory = NewDecoder()
        ' These bytes are Rec's defaults with Route1 = 2, giving 2107 for code 7; version 2.8 adds
        ' no route text.
        Assert.Equal(0, hist.TranslateLogEvent(New Byte() {&H7, 0, &H35, &HA9, &H72, &H5, 0, 20, 0, 0, 0, 0}))
        Assert.Equal(New Date(2024, 3, 11, 10, 23, 5), hist.EventDate)
        Assert.Equal(2107, hist.EventCode)
        Assert.Equal("Exit Error", hist.EventName)
        Assert.Equal("Point 0", hist.Details)
        Assert.Equal(1, hist.AreaNo)
    End Sub

    <Fact>
    Public Sub GetPointTextNamesPointsThroughThePif()
        Dim hist As NET_HEZ200.clsPanelHistory = NewDecoder()
        Assert.Equal("[Front door]", hist.GetPointText(1))
        Assert.Equal("", hist.GetPointText(35))
        Assert.Equal(" ", hist.GetPointText(33))
    End Sub

    <Fact>
    Public Sub CodesAreOffsetBy2100OrBy2250ForTheLowSignalGroup()
        ' 65 takes the 2100 offset, giving 2165, while 79 and 114 take 2250, giving 2329 and 2364.
        Dim lCodes = Decode(NewDecoder(), Rec(65, 0), Rec(79, 0), Rec(114, 0)).Select(Function(s) s.Split("|"c)(1))
        Assert.Equal({"2165", "2329", "2364"}, lCodes)
    End Sub

    <Fact>
    Public Sub DetailsFollowTheEventKind()
        Dim hist As NET_HEZ200.clsPanelHistory = NewDecoder()
        ' For code &H23, Num 253 to 255 give fixed texts; &H41 shows Num &H23 as its two hex
        ' digits, 2.3.
        Assert.Equal("Remote", DetailsOf(hist, &H23, 253))
        Assert.Equal("User 254 [Installer]", DetailsOf(hist, &H23, 254))
        Assert.Equal("Keyswitch", DetailsOf(hist, &H23, 255))
        Assert.Equal("Firmware Version 2.3", DetailsOf(hist, &H41, &H23))
        Assert.Equal("Bus Device 7", DetailsOf(hist, &H3E, 7))
        Assert.Equal(" ", DetailsOf(hist, &H6F, 0))
        Assert.Equal("Network", DetailsOf(hist, &H37, 2))
        Assert.Equal(" ", DetailsOf(hist, &H55, 2))
    End Sub

    <Fact>
    Public Sub RouteTextIsAddedFromPanelVersion29OnOrWithoutVersion()
        ' An empty version acts like 2.9 and 3.0: Route0 = 1 and Route1 = 1 append "Priority Route
        ' PSTN: Sent OK" after the user text.
        For Each lVersion As String In {"", "2.9", "3.0"}
            Dim hist As NET_HEZ200.clsPanelHistory = NewDecoder(lVersion)
            Assert.Equal(0, hist.TranslateLogEvent(Rec(&H23, 3, Route0:=1, Route1:=1)))
            Assert.Equal("User 3[Alice], Priority Route PSTN: Sent OK", hist.Details)
        Next
        Dim lDefault As NET_HEZ200.clsPanelHistory = NewDecoder("")
        Assert.Equal(0, lDefault.TranslateLogEvent(Rec(&H53, 0, Route0:=3, Route1:=2)))
        Assert.Equal("0=TechSetUp Switch  PowerUp=1, Priority Route Default:, Fail - Re-try Send, Backup: Unknown", lDefault.Details)
        Assert.Equal("User 3[Alice]", DetailsOf(NewDecoder("2.8"), &H23, 3))
    End Sub

    ''' <summary>
    ''' The decoder appends its errors to History.err in the current folder; tests delete that file
    ''' first so it holds only their own lines.
    ''' </summary>
    Private Function ErrorsLogged(ByVal Records As List(Of String), ByVal Saves As Integer) As String
        Assert.Equal(Saves, Records.Count)
        Return System.IO.File.ReadAllText("History.err")
    End Function

    <Fact>
    Public Sub ABadRecordOrAFailedSaveStopsTheLoopAndIsLogged()
        System.IO.File.Delete("History.err")
        ' Month 13 makes the second record's date impossible, so the first record is saved, the
        ' third never is, and the error is logged from the EventBuffer setter.
        Assert.Contains("-2147211503" & vbTab & "clsPanelHistory" & vbTab & "(Let) EventBuffer()",
                        ErrorsLogged(Decode(NewDecoder(), Rec(0, 1), Rec(0, 1, Month:=13), Rec(0, 1)), 1))
        ' Decode returns the shared mSaves, so it must be emptied before counting again.
        mSaves.Clear()
        mSaveResult = 1
        Assert.Contains("-2147211504", ErrorsLogged(Decode(NewDecoder(), Rec(0, 1), Rec(0, 1)), 1))
    End Sub

    <Fact>
    Public Sub EventBufferWithoutCallbackSavesNothingAndIsLogged()
        System.IO.File.Delete("History.err")
        Dim hist As NET_HEZ200.clsPanelHistory = NewDecoder()
        hist.SetCallBack(Nothing) ' the callback is shared by all decoders; this one has none
        ' Nothing is saved, yet the EventBuffer setter still logs an error.
        Assert.Contains("(Let) EventBuffer()", ErrorsLogged(Decode(hist, Rec(0, 1)), 0))
    End Sub

End Class
