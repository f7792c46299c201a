' Stand-in for NET_RpsTLB, the host program's type library: the members that clsPanelHistory
' overrides or calls, as the host declares them.
Namespace NET_RpsTLB

    ''' <summary>
    ''' The history decoder as the host sees it; the plug-in's class inherits it.
    ''' </summary>
    Public MustInherit Class IHistory
        Public MustOverride Property EventBuffer() As Object
        Public MustOverride Property pif() As IPifDef
        Public MustOverride Property PanelGUID() As String
        Public MustOverride Property PanelName() As String
        Public MustOverride Property AcctNo() As String
        Public MustOverride Property AreaNo() As Integer
        Public MustOverride Property EventCode() As Integer
        Public MustOverride Property EventName() As String
        Public MustOverride Property EventDate() As Date
        Public MustOverride Property Details() As String
        Public MustOverride Sub SetCallBack(ByVal Obj As Object)
    End Class

    ''' <summary>
    ''' The panel's parameters, handed in by the host: Buf receives the parameter's text, or Nothing.
    ''' </summary>
    Public Interface IPifDef
        Sub GetParam(ByVal Item As Short, ByVal SubItem As Short, ByVal Parameter As Short, ByRef Buf As Object)
    End Interface

    Public Class IString
    End Class

End Namespace
