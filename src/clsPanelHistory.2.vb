Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
''' <summary>
''' Created by COM clients under this ProgId; it fulfils IHistory by inheriting from it, so the
''' overridden members are what those clients call.
''' </summary>
<ProgId("clsPanelHistory_NET.clsPanelHistory")> Public Class clsPanelHistory
    Inherits NET_RpsTLB.IHistory

    Const mcMODULE_NAME As String = "clsPanelHistory"

    Private mszPanelGUID As String
    Private mszPanelName As String
    Private mdEventDate As Date
    Private mdEventTime As Date
    Private mlEventCode As Integer
    Private mszEventName As String
    Private mszDetails As String

    Private mszAcctNo As String
    Private mlAreaNo As Integer
    Dim mszPanelVersion As String

    Public Overrides ReadOnly Property EventBuffer() As Object
        Get
        End Get
    End Property

    Public Overrides Property PanelGUID() As String
        Get
            PanelGUID = mszPanelGUID
        End Get
        Set(ByVal Value As String)
            mszPanelGUID = Value
        End Set
    End Property

    Public Overrides Property PanelName() As String
        Get
            PanelName = mszPanelName
        End Get
        Set(ByVal Value As String)
            mszPanelName = Value
        End Set
    End Property

    Public Overrides Property AcctNo() As String
        Get
            AcctNo = mszAcctNo
        End Get
        Set(ByVal Value As String)
            mszAcctNo = Value
        End Set
    End Property

    Public Overrides Property AreaNo() As Integer
        Get
            AreaNo = mlAreaNo
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property


    Public Overrides Property EventCode() As Integer
        Get
            EventCode = mlEventCode
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property


    Public Overrides Property EventName() As String
        Get
            EventName = mszEventName
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Public Overrides Property EventDate() As Date
        Get
            EventDate = mdEventDate
        End Get
        Set(ByVal Value As Date)
        End Set
    End Property


    Public Overrides Property Details() As String
        Get
            Details = mszDetails
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()

        InitApplicationVariables()
    End Sub 'Class_Initialized Function


    ''' <summary>
    ''' InitApplicationVariables runs once for every new instance, after the base constructor has
    ''' finished.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Not an override, so it is reachable only through a clsPanelHistory reference, not through
    ''' IHistory.
    ''' </summary>
    Public Property PanelVersion() As String
        Get
            PanelVersion = mszPanelVersion
        End Get
        Set(ByVal Value As String)
            mszPanelVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Across the four enums, codes 0 to 112 each appear exactly once, except 32, which is in both
    ''' eLocalOnly and eSystemTroubleONOFFID. Members without a value take the previous value plus
    ''' one, so cEVENT_Duress is 6 and cEVENT_Burg_Tbl is 17; inserting an unvalued member shifts
    ''' every later implicit code.
    ''' </summary>
    Private Enum eEventTypeID
        cEVENT_Burg_alm = 0
        cEVENT_Burg_alm_Ver
        cEVENT_Burg_alm_UnVer
        cEVENT_Burg_alm_24_Hr
        cEVENT_Burg_alm_24_Hr_res
        cEVENT_Burg_alm_res
        cEVENT_Duress
        cEVENT_Fire_alm = 8
        cEVENT_Fire_alm_UnVer
        cEVENT_Fire_alm_res
        cEVENT_Panic
        ''' <summary>
        ''' cEVENT_Panic is 11 but its restore is 92, so an alarm and its restore are not always
        ''' adjacent codes.
        ''' </summary>
        cEVENT_Panic_res = 92
        cEVENT_Cancel = 16
        cEVENT_Burg_Tbl
        cEVENT_Burg_tbl_res
        cEVENT_Burg_Zone_Bypass
        cEVENT_Burg_Zone_Bypass_res
        cEVENT_Fire_tbl
        cEVENT_Fire_tbl_res
        cEVENT_Zone_Missing = 26
        cEVENT_Zone_Missing_res
        cEVENT_rf_Zone_Low_batt = 53
        cEVENT_rf_Zone_Low_batt_res
        cEVENT_Pt_Tmp = 81
        cEVENT_Pt_Tmp_res = 90
        cEVENT_Cross_Zone_tbl = 86
        cEVENT_Detector_First_to_alm = 87
        cEVENT_Cross_Zone_tbl_res = 93
        cEVENT_Fire_Pt_24_Hr_Bypass = 100
        cEVENT_Fire_Pt_24_Hr_Bypass_res = 101
        cEVENT_24_Hr_Pt_Bypass = 102
        cEVENT_24_Hr_Pt_Bypass_res = 103
        cEVENT_Supervisory_Alarm = 28
        cEVENT_Supervisory_Alarm_Res = 29
        cEVENT_Close_Unocc_Sys_Tbl = 106
        cEVENT_Close_Occ_Sys_Tbl = 107
        cEVENT_Close_Custom_Sys_Tbl = 108
        cEVENT_RESTORAL_RPT_CANCEL = 109
        cEVENT_24_Hr_Tbl = 24
        cEVENT_24_Hr_Tbl_Res
    End Enum

    Private Enum eLocalOnly
        cEVENT_abort = 80
        cEVENT_reboot = 83
        cEVENT_watchdog_Reset = 85
        cEVENT_User_added = 88
        cEVENT_User_deleted = 89
        cEVENT_Configuration_Changed = 99
        cEVENT_Partial_close_Armed_Stay = 97
        ''' <summary>
        ''' Code 32 is also cSYSTBLONOFF_Close_Armed_custom, so a lookup by code alone can match two
        ''' enums.
        ''' </summary>
        cEVENT_Close_Armed_Custom = 32
        cEVENT_Partial_Close_Armed_Away = 96
        cEVENT_Event_Log_Read = 110
    End Enum

    ''' <summary>
    ''' Implicit numbering runs cSYSTBL_AC_Fail 38 up to cSYSTBL_Batt_Low_res 52, and
    ''' cSYSTBL_Communication_Test_Manual 55 up to cSYSTBL_Bus_Device_Tamper_res 63; codes 53 and 54
    ''' belong to eEventTypeID.
    ''' </summary>
    Private Enum eSystemTroubleID
        cSYSTBL_User_Emergency = 12
        cSYSTBL_User_Fire
        cSYSTBL_User_Fire_res
        cSYSTBL_User_Panic
        cSYSTBL_AC_Fail = 38
        cSYSTBL_AC_Fail_res
        cSYSTBL_Auto_System_Test_Normal
        cSYSTBL_Auto_System_Test_Off_Normal
        cSYSTBL_Aux_Power_flt
        cSYSTBL_Aux_Power_res
        cSYSTBL_Comm_Fail
        cSYSTBL_Comm_res
        cSYSTBL_UI_Supervision_Fail
        cSYSTBL_UI_Supervision_res
        cSYSTBL_UI_Tamper
        cSYSTBL_UI_Tamper_res
        cSYSTBL_Local_Prg_Success
        cSYSTBL_Batt_Low
        cSYSTBL_Batt_Low_res
        cSYSTBL_Communication_Test_Manual = 55
        cSYSTBL_Phone_Line_Fault
        cSYSTBL_Phone_Line_Fault_res
        cSYSTBL_RemoteProgFailRep
        cSYSTBL_RemoteProgSuccessRep
        cSYSTBL_rf_Rx_Jammed
        cSYSTBL_rf_Rx_Jammed_res
        cSYSTBL_Bus_Device_Tamper
        cSYSTBL_Bus_Device_Tamper_res
        ''' <summary>
        ''' Counts from 66 to cSYSTBL_Chk_Failed at 77; 64 and 65 are assigned explicitly below.
        ''' </summary>
        cSYSTBL_Bus_Device_Tbl = 66
        cSYSTBL_Bus_Device_Tbl_res
        cSYSTBL_ROM_Fault
        cSYSTBL_Bell_Tbl
        cSYSTBL_Bell_Tbl_res
        cSYSTBL_Walk_Test_End
        cSYSTBL_Walk_Test_Start
        cSYSTBL_Bus_Device_Missing
        cSYSTBL_Bus_Device_Missing_res
        cSYSTBL_Batt_Missing
        cSYSTBL_Batt_Missing_res
        cSYSTBL_Chk_Failed
        cSYSTBL_Test_Rpt_Ok = 82
        cSYSTBL_Test_Rpt_Failed = 91
        cSYSTBL_Date_Time_Changed = 104
        cSYSTBL_Keyfob_Low_Batt_Ack = 105
        cSYSTBL_Passcode_Tamper = 84
        cSYSTBL_System_Inactive = 78
        cSYSTBL_Network_Fail = 111
        cSYSTBL_Network_Fail_Res = 112
        cSYSTBL_Fire_Cancel = 64
        cSYSTBL_Bus_Device_Missing_Alarm = 94
        cSYSTBL_Bus_Device_Missing_Alarm_Res = 95
        cSYSTBL_Firmware_Updated = 65
    End Enum

    Private Enum eSystemTroubleONOFFID
        cSYSTBLONOFF_Exit_Error = 7
        cSYSTBLONOFF_Recent_Closing = 23
        cSYSTBLONOFF_Close_Unoccupied = 30
        cSYSTBLONOFF_Close_Occupied = 31
        cSYSTBLONOFF_Close_Keyswitch = 33
        cSYSTBLONOFF_Close_Remote = 34
        cSYSTBLONOFF_Open = 35
        cSYSTBLONOFF_Open_Keyswitch = 36
        cSYSTBLONOFF_Open_Remote = 37
        cSYSTBLONOFF_Partial_Close_Armed = 98
        cSYSTBLONOFF_Close_Armed_custom = 32
        cSYSTBLONOFF_Opening_By_Gaurd_Code = 79
    End Enum
End Class
