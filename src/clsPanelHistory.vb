' Turns a panel's raw event log into history entries, one 12-byte record at a time. The
' EventBuffer setter cuts the log into records. TranslateLogEvent decodes each record's code,
' date, time and transmit routes into this object's fields, using EventText for the name and
' GetDetailsText for the details. The object itself is then passed to the callback stored by
' SetCallBack, which must read the fields before the next record overwrites them. SetCallBack must
' run before the buffer is assigned, and PanelVersion is read for every record to decide whether
' route text is added. Failures are logged through gErrObj.
Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' COM clients create this class by this ProgID, so changing it breaks them.
''' Created by COM clients under this ProgId; it fulfils IHistory by inheriting from it, so the
''' overridden members are what those clients call.
''' </summary>
<System.Runtime.InteropServices.ProgId("clsPanelHistory_NET.clsPanelHistory")>
Public Class clsPanelHistory
Inherits NET_RpsTLB.IHistory

   ''' <summary>
   ''' Passed as the module name in every gErrObj.Add call here, so logged errors point to this
   ''' class.
   ''' </summary>
   Const mcMODULE_NAME = "clsPanelHistory"

    ''' <summary>
    ''' Values are raw event codes from byte 0 of a log record.
    ''' Across the four enums, codes 0 to 112 each appear exactly once, except 32, which is in both
    ''' eLocalOnly and eSystemTroubleONOFFID. Members without a value take the previous value plus
    ''' one, so cEVENT_Duress is 6 and cEVENT_Burg_Tbl is 17; inserting an unvalued member shifts
    ''' every later implicit code.
    ''' </summary>
    Private Enum eEventTypeID
        cEVENT_Burg_alm = &H0
        cEVENT_Burg_alm_Ver = &H1
        cEVENT_Burg_alm_UnVer = &H2
        cEVENT_Burg_alm_24_Hr = &H3
        cEVENT_Burg_alm_24_Hr_res = &H4
        cEVENT_Burg_alm_res = &H5
        cEVENT_Duress = &H6
        cEVENT_Fire_alm = &H8
        cEVENT_Fire_alm_UnVer = &H9
        cEVENT_Fire_alm_res = &HA       '10 Decimal
        cEVENT_Panic = &HB              '11 Decimal
        cEVENT_Panic_res = &H5C
        cEVENT_Cancel = &H10            '16 Decimal
        cEVENT_Burg_Tbl = &H11          '17 Decimal
        cEVENT_Burg_tbl_res = &H12      '18 Decimal
        cEVENT_Burg_Zone_Bypass = &H13  '19 Decimal
        cEVENT_Burg_Zone_Bypass_res = &H14 '20 Decimal
        cEVENT_Fire_tbl = &H15          '21 Decimal
        cEVENT_Fire_tbl_res = &H16      '22 Decimal
        cEVENT_Zone_Missing = &H1A      '26 Decimal
        cEVENT_Zone_Missing_res = &H1B  '27 Decimal
        cEVENT_rf_Zone_Low_batt = &H35
        cEVENT_rf_Zone_Low_batt_res = &H36
        cEVENT_Pt_Tmp = &H51          '81 Decimal
        cEVENT_Pt_Tmp_res = &H5A      '90 Decimal
        cEVENT_Cross_Zone_tbl = &H56  '86 Decimal
        cEVENT_Detector_First_to_alm = &H57   '87 Decimal
        cEVENT_Cross_Zone_tbl_res = &H5D  '93 Decimal
        cEVENT_Fire_Pt_24_Hr_Bypass = &H64
        cEVENT_Fire_Pt_24_Hr_Bypass_res = &H65
        cEVENT_24_Hr_Pt_Bypass = &H66
        cEVENT_24_Hr_Pt_Bypass_res = &H67

        cEVENT_Supervisory_Alarm = &H1C
        cEVENT_Supervisory_Alarm_Res = &H1D

        cEVENT_Close_Unocc_Sys_Tbl = &H6A
        cEVENT_Close_Occ_Sys_Tbl = &H6B
        cEVENT_Close_Custom_Sys_Tbl = &H6C
        cEVENT_RESTORAL_RPT_CANCEL = &H6D

        cEVENT_24_Hr_Tbl = &H18         '24 Decimal
        cEVENT_24_Hr_Tbl_Res = &H19      '25 Decimal

        ''' <summary>
        ''' Given in decimal. These two codes are among those TranslateLogEvent offsets by 2250
        ''' rather than 2100.
        ''' </summary>
        cEvent_Trouble_Low_signal_Strength = 113
        cEvent_Trouble_Restoral_Low_Signal_Strength = 114
    End Enum

    ''' <summary>
    ''' EventText matches these codes only after a CType to eEventTypeID. cEVENT_Close_Armed_Custom
    ''' (32) has no Case there, so code 32 takes the cSYSTBLONOFF_Close_Armed_custom text instead.
    ''' </summary>
    Private Enum eLocalOnly
        cEVENT_abort = &H50          '80 Decimal
        cEVENT_reboot = &H53           '83 Decimal

        cEVENT_watchdog_Reset = &H55          '85 Decimal
        cEVENT_User_added = &H58              '88 Decimal
        cEVENT_User_deleted = &H59            '89 Decimal
        cEVENT_Configuration_Changed = &H63   '99 Decimal
        cEVENT_Partial_close_Armed_Stay = &H61  '97 Decimal
        cEVENT_Close_Armed_Custom = &H20
        cEVENT_Partial_Close_Armed_Away = &H60  '96 Decimal
        cEVENT_Event_Log_Read = &H6E

    End Enum

    ''' <summary>
    ''' EventText matches these members by number against an eEventTypeID value, so their values
    ''' must not collide with the other enums unless the earlier Case is meant to win.
    ''' </summary>
    Private Enum eSystemTroubleID
        cSYSTBL_User_Emergency = &HC     '12 Decimal
        cSYSTBL_User_Fire = &HD          '13 Decimal
        cSYSTBL_User_Fire_res = &HE      '14 Decimal
        cSYSTBL_User_Panic = &HF         '15 Decimal
        cSYSTBL_AC_Fail = &H26         '38 Decimal
        cSYSTBL_AC_Fail_res = &H27     '39 Decimal
        cSYSTBL_Auto_System_Test_Normal = &H28 '40 Decimal
        cSYSTBL_Auto_System_Test_Off_Normal = &H29 '41 Decimal
        cSYSTBL_Aux_Power_flt = &H2A   '42 Decimal
        cSYSTBL_Aux_Power_res = &H2B   '43 Decimal
        cSYSTBL_Comm_Fail = &H2C       '44 Decimal
        cSYSTBL_Comm_res = &H2D        '45 Decimal
        cSYSTBL_UI_Supervision_Fail = &H2E '46 Decimal
        cSYSTBL_UI_Supervision_res = &H2F  '47 Decimal
        cSYSTBL_UI_Tamper = &H30       '48 Decimal
        cSYSTBL_UI_Tamper_res = &H31   '49 Decimal

        cSYSTBL_Local_Prg_Success = &H32        '50 Decimal
        cSYSTBL_Batt_Low = &H33 '51 Decimal
        cSYSTBL_Batt_Low_res = &H34    '52 Decimal

        cSYSTBL_Communication_Test_Manual = &H37        '55 Decimal
        cSYSTBL_Phone_Line_Fault = &H38 '56 Decimal
        cSYSTBL_Phone_Line_Fault_res = &H39                    '57 Decimal
        cSYSTBL_RemoteProgFailRep = &H3A
        cSYSTBL_RemoteProgSuccessRep = &H3B
        cSYSTBL_rf_Rx_Jammed = &H3C    '60 Decimal
        cSYSTBL_rf_Rx_Jammed_res = &H3D '61 Decimal
        cSYSTBL_Bus_Device_Tamper = &H3E '62 Decimal
        cSYSTBL_Bus_Device_Tamper_res = &H3F '63 Decimal

        cSYSTBL_Bus_Device_Tbl = &H42      '66 Decimal
        cSYSTBL_Bus_Device_Tbl_res = &H43  '67 Decimal
        cSYSTBL_ROM_Fault = &H44        '68 Decimal
        cSYSTBL_Bell_Tbl = &H45       '69 Decimal
        cSYSTBL_Bell_Tbl_res = &H46    '70 Decimal
        cSYSTBL_Walk_Test_End = &H47      '71 Decimal
        cSYSTBL_Walk_Test_Start = &H48    '72 Decimal
        cSYSTBL_Bus_Device_Missing = &H49  '73 Decimal
        cSYSTBL_Bus_Device_Missing_res = &H4A '74 Decimal

        cSYSTBL_Batt_Missing = &H4B '75 Decimal
        cSYSTBL_Batt_Missing_res = &H4C '76 Decimal
        cSYSTBL_Chk_Failed = &H4D       '77 Decimal
        cSYSTBL_Test_Rpt_Ok = &H52     '82 Decimal
        cSYSTBL_Test_Rpt_Failed = &H5B '91 Decimal
        cSYSTBL_Date_Time_Changed = &H68 '104 Decimal
        cSYSTBL_Keyfob_Low_Batt_Ack = &H69 '105 Decimal
        cSYSTBL_Passcode_Tamper = &H54 'added new '84 Decimal
        cSYSTBL_System_Inactive = &H4E 'added new '78 Decimal


        cSYSTBL_Network_Fail = &H6F     '111 decimal
        cSYSTBL_Network_Fail_Res = &H70  '112 decimal
        cSYSTBL_Fire_Cancel = &H40
        cSYSTBL_Bus_Device_Missing_Alarm = &H5E 'added new '94 Decimal
        cSYSTBL_Bus_Device_Missing_Alarm_Res = &H5F 'added new '95 Decimal
        cSYSTBL_Firmware_Updated = &H41

    End Enum

    ''' <summary>
    ''' Also matched by number inside EventText. Code 32 here is the one that the Select reaches.
    ''' </summary>
    Private Enum eSystemTroubleONOFFID
        cSYSTBLONOFF_Exit_Error = &H7   '7 Decimal
        cSYSTBLONOFF_Recent_Closing = &H17 '23 Decimal
        cSYSTBLONOFF_Close_Unoccupied = &H1E '30 Decimal
        cSYSTBLONOFF_Close_Occupied = &H1F 'added new '31 Decimal
        cSYSTBLONOFF_Close_Keyswitch = &H21
        cSYSTBLONOFF_Close_Remote = &H22
        cSYSTBLONOFF_Open = &H23
        cSYSTBLONOFF_Open_Keyswitch = &H24
        cSYSTBLONOFF_Open_Remote = &H25
        cSYSTBLONOFF_Partial_Close_Armed = &H62       '98 Decimal
        cSYSTBLONOFF_Close_Armed_custom = &H20        '32 Decimal
        cSYSTBLONOFF_Opening_By_Guard_Code = &H4F     '79 Decimal
    End Enum

    ''' <summary>
    ''' These fields hold only the most recently translated record. Each pass of the EventBuffer
    ''' loop overwrites them before the callback reads them through the properties.
    ''' </summary>
    Private mszPanelGUID As String
    Private mszPanelName As String
    ''' <summary>
    ''' Holds the full date and time of the record, not the date alone.
    ''' </summary>
    Private mdEventDate As Date
    Private mdEventTime As Date
    ''' <summary>
    ''' Holds the translated code (raw byte plus 2100 or 2250), not the raw byte.
    ''' </summary>
    Private mlEventCode As Integer
    Private mszEventName As String
    Private mszDetails As String
    Private mszAcctNo As String
    ''' <summary>
    ''' TranslateLogEvent sets this to 1 for every record.
    ''' </summary>
    Private mlAreaNo As Integer
    ''' <summary>
    ''' Read by CheckRevision during translation to decide whether route text is appended to the
    ''' details.
    ''' </summary>
    Private mszPanelVersion As String

    ''' <summary>
    ''' Maps a raw event code to its display text through GetMultiString. Select Case compares the
    ''' number with constants from all four enums and takes the first matching Case. A code with no
    ''' Case leaves the property unassigned, so it returns Nothing.
    ''' </summary>
    Private ReadOnly Property EventText(ByVal etid As eEventTypeID) As String
        Get
            ' Any failure in the lookup jumps to the handler below, which returns the fallback
            ' text instead of raising.
            On Error GoTo lLocalError

            Select Case etid

                Case eEventTypeID.cEVENT_Burg_alm : EventText = GetMultiString(800)
                Case eEventTypeID.cEVENT_Burg_alm_Ver : EventText = GetMultiString(801)
                Case eEventTypeID.cEVENT_Burg_alm_UnVer : EventText = GetMultiString(802)
                Case eEventTypeID.cEVENT_Burg_alm_24_Hr : EventText = GetMultiString(803)
                Case eEventTypeID.cEVENT_Burg_alm_24_Hr_res : EventText = GetMultiString(804)
                Case eEventTypeID.cEVENT_Burg_alm_res : EventText = GetMultiString(805)
                Case eEventTypeID.cEVENT_Duress : EventText = GetMultiString(806)
                Case eEventTypeID.cEVENT_Fire_alm : EventText = GetMultiString(807)
                Case eEventTypeID.cEVENT_Fire_alm_UnVer : EventText = GetMultiString(808)
                Case eEventTypeID.cEVENT_Fire_alm_res : EventText = GetMultiString(809)
                Case eEventTypeID.cEVENT_Panic : EventText = GetMultiString(810)
                Case eEventTypeID.cEVENT_Panic_res : EventText = GetMultiString(811)
                Case eEventTypeID.cEVENT_Cancel : EventText = GetMultiString(812)
                Case eEventTypeID.cEVENT_Burg_Tbl : EventText = GetMultiString(813)
                Case eEventTypeID.cEVENT_Burg_tbl_res : EventText = GetMultiString(814)
                Case eEventTypeID.cEVENT_Burg_Zone_Bypass : EventText = GetMultiString(815)
                Case eEventTypeID.cEVENT_Burg_Zone_Bypass_res : EventText = GetMultiString(816)
                Case eEventTypeID.cEVENT_Fire_tbl : EventText = GetMultiString(817)
                Case eEventTypeID.cEVENT_Fire_tbl_res : EventText = GetMultiString(818)
                Case eEventTypeID.cEVENT_Zone_Missing : EventText = GetMultiString(819)
                Case eEventTypeID.cEVENT_Zone_Missing_res : EventText = GetMultiString(820)
                Case eEventTypeID.cEVENT_rf_Zone_Low_batt : EventText = GetMultiString(821)
                Case eEventTypeID.cEVENT_rf_Zone_Low_batt_res : EventText = GetMultiString(822)
                Case eEventTypeID.cEVENT_Pt_Tmp : EventText = GetMultiString(823)
                Case eEventTypeID.cEVENT_Pt_Tmp_res : EventText = GetMultiString(824)
                Case eEventTypeID.cEVENT_Supervisory_Alarm : EventText = GetMultiString(926)
                Case eEventTypeID.cEVENT_Supervisory_Alarm_Res : EventText = GetMultiString(927)
                Case eEventTypeID.cEVENT_Cross_Zone_tbl : EventText = GetMultiString(825)
                Case eEventTypeID.cEVENT_Detector_First_to_alm : EventText = GetMultiString(826)
                Case eEventTypeID.cEVENT_Cross_Zone_tbl_res : EventText = GetMultiString(827)
                Case eEventTypeID.cEVENT_Fire_Pt_24_Hr_Bypass : EventText = GetMultiString(830)
                Case eEventTypeID.cEVENT_Fire_Pt_24_Hr_Bypass_res : EventText = GetMultiString(831)
                Case eEventTypeID.cEVENT_24_Hr_Pt_Bypass : EventText = GetMultiString(832)
                Case eEventTypeID.cEVENT_24_Hr_Pt_Bypass_res : EventText = GetMultiString(833)
                Case eEventTypeID.cEVENT_24_Hr_Tbl : EventText = GetMultiString(916)
                Case eEventTypeID.cEVENT_24_Hr_Tbl_Res : EventText = GetMultiString(917)

                ' These two codes use text entries 169 and 168, outside the 800 to 900 range used
                ' by most events.
                Case eEventTypeID.cEvent_Trouble_Low_signal_Strength
                    EventText = GetMultiString(169)

                Case eEventTypeID.cEvent_Trouble_Restoral_Low_Signal_Strength : EventText = GetMultiString(168)

                ' Compared by number with etid. For example, raw code 7 selects text 834 here.
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Exit_Error : EventText = GetMultiString(834)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Recent_Closing : EventText = GetMultiString(835)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Close_Unoccupied : EventText = GetMultiString(836)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Close_Occupied : EventText = GetMultiString(837)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Close_Keyswitch : EventText = GetMultiString(838)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Close_Remote : EventText = GetMultiString(839)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Open : EventText = GetMultiString(840)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Open_Keyswitch : EventText = GetMultiString(841)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Open_Remote : EventText = GetMultiString(842)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Partial_Close_Armed : EventText = GetMultiString(843)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Close_Armed_custom : EventText = GetMultiString(899)
                Case eSystemTroubleONOFFID.cSYSTBLONOFF_Opening_By_Guard_Code : EventText = GetMultiString(919)

                    ' ****** System Trouble Table ******
                    ' ***********************************
                Case eSystemTroubleID.cSYSTBL_User_Emergency : EventText = GetMultiString(844)
                Case eSystemTroubleID.cSYSTBL_User_Fire : EventText = GetMultiString(845)
                Case eSystemTroubleID.cSYSTBL_User_Fire_res : EventText = GetMultiString(846)
                Case eSystemTroubleID.cSYSTBL_User_Panic : EventText = GetMultiString(847)
                Case eSystemTroubleID.cSYSTBL_AC_Fail : EventText = GetMultiString(848)
                Case eSystemTroubleID.cSYSTBL_AC_Fail_res : EventText = GetMultiString(849)
                Case eSystemTroubleID.cSYSTBL_Auto_System_Test_Normal : EventText = GetMultiString(850)
                Case eSystemTroubleID.cSYSTBL_Auto_System_Test_Off_Normal : EventText = GetMultiString(851)
                Case eSystemTroubleID.cSYSTBL_Aux_Power_flt : EventText = GetMultiString(852)
                Case eSystemTroubleID.cSYSTBL_Aux_Power_res : EventText = GetMultiString(853)
                Case eSystemTroubleID.cSYSTBL_Comm_Fail : EventText = GetMultiString(854)
                Case eSystemTroubleID.cSYSTBL_Comm_res : EventText = GetMultiString(855)
                Case eSystemTroubleID.cSYSTBL_UI_Supervision_Fail : EventText = GetMultiString(856)
                Case eSystemTroubleID.cSYSTBL_UI_Supervision_res : EventText = GetMultiString(857)
                Case eSystemTroubleID.cSYSTBL_UI_Tamper : EventText = GetMultiString(858)
                Case eSystemTroubleID.cSYSTBL_UI_Tamper_res : EventText = GetMultiString(859)
                Case eSystemTroubleID.cSYSTBL_Local_Prg_Success : EventText = GetMultiString(860)
                Case eSystemTroubleID.cSYSTBL_Batt_Low : EventText = GetMultiString(861)
                Case eSystemTroubleID.cSYSTBL_Batt_Low_res : EventText = GetMultiString(862)
                Case eSystemTroubleID.cSYSTBL_Communication_Test_Manual : EventText = GetMultiString(863)
                Case eSystemTroubleID.cSYSTBL_Phone_Line_Fault : EventText = GetMultiString(864)
                Case eSystemTroubleID.cSYSTBL_Phone_Line_Fault_res : EventText = GetMultiString(865)

                Case eSystemTroubleID.cSYSTBL_RemoteProgFailRep : EventText = GetMultiString(866)
                Case eSystemTroubleID.cSYSTBL_RemoteProgSuccessRep : EventText = GetMultiString(867)

                Case eSystemTroubleID.cSYSTBL_rf_Rx_Jammed : EventText = GetMultiString(868)
                Case eSystemTroubleID.cSYSTBL_rf_Rx_Jammed_res : EventText = GetMultiString(869)

                Case eSystemTroubleID.cSYSTBL_Bus_Device_Tamper : EventText = GetMultiString(870)
                Case eSystemTroubleID.cSYSTBL_Bus_Device_Tamper_res : EventText = GetMultiString(871)
                Case eSystemTroubleID.cSYSTBL_Bus_Device_Tbl : EventText = GetMultiString(872)
                Case eSystemTroubleID.cSYSTBL_Bus_Device_Tbl_res : EventText = GetMultiString(873)

                Case eSystemTroubleID.cSYSTBL_ROM_Fault : EventText = GetMultiString(874)
                Case eSystemTroubleID.cSYSTBL_Bell_Tbl : EventText = GetMultiString(875)
                Case eSystemTroubleID.cSYSTBL_Bell_Tbl_res : EventText = GetMultiString(876)
                Case eSystemTroubleID.cSYSTBL_Walk_Test_End : EventText = GetMultiString(877)
                Case eSystemTroubleID.cSYSTBL_Walk_Test_Start : EventText = GetMultiString(878)
                Case eSystemTroubleID.cSYSTBL_Bus_Device_Missing : EventText = GetMultiString(879)
                Case eSystemTroubleID.cSYSTBL_Bus_Device_Missing_res : EventText = GetMultiString(880)
                Case eSystemTroubleID.cSYSTBL_Batt_Missing : EventText = GetMultiString(881)
                Case eSystemTroubleID.cSYSTBL_Batt_Missing_res : EventText = GetMultiString(882)
                Case eSystemTroubleID.cSYSTBL_Chk_Failed : EventText = GetMultiString(883)
                Case eSystemTroubleID.cSYSTBL_Test_Rpt_Ok : EventText = GetMultiString(884)
                Case eSystemTroubleID.cSYSTBL_Test_Rpt_Failed : EventText = GetMultiString(885)
                Case eSystemTroubleID.cSYSTBL_Date_Time_Changed : EventText = GetMultiString(886)
                Case eSystemTroubleID.cSYSTBL_Keyfob_Low_Batt_Ack : EventText = GetMultiString(887)

                Case eSystemTroubleID.cSYSTBL_Passcode_Tamper : EventText = GetMultiString(915)


                Case eSystemTroubleID.cSYSTBL_System_Inactive : EventText = GetMultiString(918)


                Case eSystemTroubleID.cSYSTBL_Network_Fail : EventText = GetMultiString(920)

                Case eSystemTroubleID.cSYSTBL_Network_Fail_Res : EventText = GetMultiString(921)

                Case eSystemTroubleID.cSYSTBL_Fire_Cancel : EventText = GetMultiString(925)


                Case eSystemTroubleID.cSYSTBL_Bus_Device_Missing_Alarm : EventText = GetMultiString(928)

                Case eSystemTroubleID.cSYSTBL_Bus_Device_Missing_Alarm_Res : EventText = GetMultiString(929)

                Case eSystemTroubleID.cSYSTBL_Firmware_Updated : EventText = GetMultiString(936)

                    ' ****** Local Only Events *******
                    ' **********************************
                Case CType(eLocalOnly.cEVENT_abort, eEventTypeID) : EventText = GetMultiString(891)
                Case CType(eLocalOnly.cEVENT_reboot, eEventTypeID) : EventText = GetMultiString(892)
                Case CType(eLocalOnly.cEVENT_watchdog_Reset, eEventTypeID) : EventText = GetMultiString(894)
                Case CType(eLocalOnly.cEVENT_User_added, eEventTypeID) : EventText = GetMultiString(895)
                Case CType(eLocalOnly.cEVENT_User_deleted, eEventTypeID) : EventText = GetMultiString(896)
                Case CType(eLocalOnly.cEVENT_Configuration_Changed, eEventTypeID) : EventText = GetMultiString(897)
                Case CType(eLocalOnly.cEVENT_Partial_close_Armed_Stay, eEventTypeID) : EventText = GetMultiString(898)
                Case CType(eLocalOnly.cEVENT_Partial_Close_Armed_Away, eEventTypeID) : EventText = GetMultiString(900)
                Case CType(eLocalOnly.cEVENT_Event_Log_Read, eEventTypeID) : EventText = GetMultiString(938)

                ' Codes 106 to 109 appear in no earlier Case, so their place at the end of the
                ' Select does not change the result.
                Case eEventTypeID.cEVENT_Close_Unocc_Sys_Tbl : EventText = GetMultiString(910)
                Case eEventTypeID.cEVENT_Close_Occ_Sys_Tbl : EventText = GetMultiString(911)
                Case eEventTypeID.cEVENT_Close_Custom_Sys_Tbl : EventText = GetMultiString(912)
                Case eEventTypeID.cEVENT_RESTORAL_RPT_CANCEL : EventText = GetMultiString(913)

            End Select


            ' Leaves before the handler label so a successful lookup is not overwritten by the
            ' fallback text.
            Exit Property

lLocalError:
            ' Returns text 400 and logs the raw code so the unmatched or failing value can be
            ' traced.
            EventText = GetMultiString(400)
            With gErrObj
                .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "[Get]EventText()", , , , , gWarningLevel)
                .AddlText = "Event Type ID = " & CInt(etid)
                .LogError()
            End With
        End Get
    End Property

    Private ReadOnly Property SystemTroubleONOFFText(ByVal stid As eSystemTroubleID) As String
        Get
            On Error GoTo lLocalError

            Exit Property

lLocalError:
            Return GetMultiString(400)
            With gErrObj
                .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "[Get]SystemTroubleONOFFText()", , , , , gWarningLevel)
                .AddlText = "System Trouble ID = " & CInt(stid)
                .LogError()
            End With
        End Get
    End Property

    Private ReadOnly Property SystemTroubleText(ByVal stid As eSystemTroubleID) As String
        Get
            On Error GoTo lLocalError

            Exit Property

lLocalError:
            Return GetMultiString(400)
            With gErrObj
                .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "[Get]SystemTroubleText()", , , , , gWarningLevel)
                .AddlText = "System Trouble ID = " & CInt(stid)
                .LogError()
            End With
        End Get
    End Property

    ''' <summary>
    ''' Setting this processes a whole event log. The value must be an array whose elements each
    ''' convert to a Byte. Each 12-byte block is translated, then saved through the callback. The
    ''' first failure stops the loop, so later records are skipped while earlier ones remain saved.
    ''' </summary>
    Public Overrides Property EventBuffer() As Object
        Get
        End Get
        Set(ByVal Value As Object)

            ' One log record is 12 bytes, indexes 0 to 11.
            Dim lBuffer(11) As Byte
            On Error GoTo lLocalError

            Dim lBufferSize As Short

            ' UBound gives 11, so the record length used below is lBufferSize + 1.
            lBufferSize = UBound(lBuffer)

            Dim lLoop, lLoop2 As Short
            Dim lLoops, lLastIndex, lIndex As Short

            Dim lLogSize As Short
            ' Last index of the incoming log. For a 36-byte log this is 35.
            lLogSize = UBound(Value)

            Dim lTranslatedCode As Integer

            If lBufferSize > 0 Then 'just be sure


                ' Number of whole records. For example, 36 bytes give (35 + 1) / 12 = 3 passes.
                lLoops = (lLogSize + 1) / (lBufferSize + 1)

                Dim lInBuffer(lLogSize) As Object

                'copy the log buffer into a byte array
                For lLoop = 0 To lLogSize
                    ' Copies the incoming array element by element so that each element can be
                    ' converted with CByte below.
                    lInBuffer(lLoop) = Value(lLoop)
                Next

                lLastIndex = 0

                ' lLastIndex is never reset, so each pass continues where the previous record
                ' ended: pass 1 reads 0 to 11, pass 2 reads 12 to 23.
                For lIndex = 1 To lLoops
                    For lLoop = 0 To lBufferSize
                        ' CByte raises for an element outside 0 to 255, which ends the whole loop
                        ' in the handler.
                        lBuffer(lLoop) = CByte(lInBuffer(lLastIndex))
                        lLastIndex += 1
                    Next

                    ' Fills the instance fields from this record and returns 0 on success, or the
                    ' error number.
                    lTranslatedCode = TranslateLogEvent(lBuffer)

                    If lTranslatedCode <> 0 Then Err.Raise(ERR_HISTORYTRANSLATE)

                    ' Passes this object to the callback, which reads the properties of the record
                    ' just translated. A nonzero return is treated as a failed save.
                    lTranslatedCode = ClientCallback.DSHistorySaveNET(Me)

                    If lTranslatedCode <> 0 Then Err.Raise(ERR_HISTORYSAVEFAILURE)
                Next

            End If


            Exit Property

' Logs and clears the error. The setter then returns normally, so the caller gets no exception for
' a failed translation or save.
lLocalError:
            With gErrObj
                .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "(Let) EventBuffer()", , , , , gWarningLevel)
                .AddlText = ""
                .LogError()
                .Clear()
            End With
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the global gPIF rather than a field of this instance.
    ''' </summary>
    Public Overrides Property pif() As NET_RpsTLB.IPifDef
        Get
            On Error GoTo lLocalError
            pif = gPIF

            Exit Property

lLocalError:
            With gErrObj
                .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "Pif[Get]", , , , , gWarningLevel)
                .AddlText = ""
                .LogError()
            End With

        End Get
        Set(ByVal Value As NET_RpsTLB.IPifDef)
            On Error GoTo lLocalError

            gPIF = Value

            Exit Property

lLocalError:
            With gErrObj
                .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "Pif[Set]", , , , , gWarningLevel)
                .AddlText = ""
                .LogError()
            End With

        End Set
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

    ''' <summary>
    ''' Returns the translated code of the last record, for example 2117 for raw code 17.
    ''' </summary>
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

    ''' <summary>
    ''' Carries both the date and the time set in TranslateLogEvent.
    ''' </summary>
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

    ''' <summary>
    ''' Builds the detail text for a record from its event code and the second record byte. Select
    ''' Case takes the first Case that matches, so a code listed in two groups gets the earlier
    ''' group's text. Unmatched inner values leave the empty string, while the outer Case Else gives
    ''' a single space. TranslateLogEvent trims the result, so it treats both the same way.
    ''' </summary>
    Private Function GetDetailsText(ByVal EventCode As Short, ByVal TroubleCode As Short) As String
        'returns the details of the event based on eventcode and troublecode

        Dim lszTemp As String = ""

        On Error GoTo lLocalError

        Select Case EventCode
            ' Point events: text 401, then the point number, then the point's text from
            ' GetPointText.
            Case &H0 To &H5, &H7 To &HB, &H11 To &H16, &H18 To &H1D, &H35, &H36, &H40, &H51, &H56, &H57, _
                 &H5A, &H5C To &H5F, &H64 To &H67, &H6D, &H71, &H72 'point alarms
                 lszTemp = GetMultiString(401) & CStr(TroubleCode) & GetPointText(TroubleCode)

            ' Events for opening, closing or user changes, where the second byte is a user number
            ' or a special value.
            Case &H10, &H17, &H1E To &H20, &H23, &H62, &H58, &H59, &H69 To &H6C, &H61, &H60
                Select Case TroubleCode
                    ' User numbers 0 to 22. For example, user 5 yields text 234 & "5" &
                    ' GetUserText(5).
                    Case 0 To 22 : lszTemp = GetMultiString(234) & CStr(TroubleCode) & GetUserText(TroubleCode)
                    ' 253 gives the same text as the remote open/close events, and 255 gives the
                    ' same text as the keyswitch events.
                    Case 253 : lszTemp = GetMultiString(901)
                    ' Any value not listed here (23 to 248, 250, 251) leaves the details empty.
                    Case 254 : lszTemp = GetMultiString(234) & CStr(TroubleCode) & GetMultiString(262)
                    Case 255 : lszTemp = GetMultiString(237)
                    Case 249 : lszTemp = GetMultiString(922)
                    Case 252 : lszTemp = GetMultiString(923)
                End Select

            Case &H22, &H25 : lszTemp = GetMultiString(901)
            Case &H21, &H24 : lszTemp = GetMultiString(237)
            ' For these two codes, a value of 0 has its own text, and values 1 to 32 and 35 to 38
            ' are reported as points.
            Case &H26, &H27
                Select Case TroubleCode
                    Case 0 : lszTemp = GetMultiString(909)
                    Case 1 To 32, 35 To 38 : lszTemp = GetMultiString(401) & CStr(TroubleCode) & GetPointText(TroubleCode)
                End Select
            Case &H2E To &H31
                Select Case TroubleCode
                    ' Values 1 to 4 and 51 to 54 are appended as a number to two different texts.
                    ' Any other value gives no text.
                    Case 1 To 4 : lszTemp = GetMultiString(907) & CStr(TroubleCode)
                    Case 51 To 54 : lszTemp = GetMultiString(908) & CStr(TroubleCode)
                End Select
            ' Text 906 has its NUMBER variable replaced by the second byte, for example "3".
            Case &H3E, &H3F, &H42, &H43, &H49, &H4A, &H5E, &H5F

                lszTemp = GetMultiString(906)
                lszTemp = ReplaceVariable(lszTemp, "NUMBER", CStr(TroubleCode))
            Case &H6F, &H70
                lszTemp = GetMultiString(924)
                lszTemp = ReplaceVariable(lszTemp, "NUMBER", CStr(TroubleCode))
                ' A value of 0 discards the filled-in text and leaves a single space.
                If TroubleCode = 0 Then
                    lszTemp = " "
                End If
            Case &H37 'communication test
                Select Case TroubleCode
                    Case 1 : lszTemp = GetMultiString(931) '("Phone") 
                    Case 2 : lszTemp = GetMultiString(932) '("Network") 
                    Case 3 : lszTemp = GetMultiString(933) '("either") 
                End Select
            ' Always uses the same text, whatever the second byte holds.
            Case &H53 'reboot
                lszTemp = GetMultiString(930) '("0=TechSetUp Switch  PowerUp=1")
            Case &H32 'local ISP programming
                Select Case TroubleCode
                    Case 0 : lszTemp = GetMultiString(934) '("Success") 
                    Case 249 : lszTemp = GetMultiString(935) '("Exit Code: 249=Correct Pass code, but wrong installer menu
                End Select
            ' The second byte is read as two hex digits, major and minor. A value of 0 produces no
            ' text.
            Case &H41 'firmware updated event
                If TroubleCode <> 0 Then
                    Dim lHex, MajorVersion, MinorVersion As String
                    ' The argument comes from a Byte, so Hex gives one or two digits. For example,
                    ' 42 becomes "2A", giving major "2" and minor "A". A value of 5 gives major
                    ' "5" and an empty minor.
                    lHex = Hex(TroubleCode)
                    MajorVersion = ""
                    MinorVersion = ""
                    If lHex.Length >= 1 Then
                        MajorVersion = lHex.Substring(0, 1)
                    End If
                    If lHex.Length >= 2 Then
                        MinorVersion = lHex.Substring(1, 1)
                    End If

                    lszTemp = GetMultiString(937)
                    lszTemp = ReplaceVariable(lszTemp, "MAJOR", MajorVersion)
                    lszTemp = ReplaceVariable(lszTemp, "MINOR", MinorVersion)

                End If
            Case Else
                lszTemp = " "
        End Select

        ' On success the text is assigned here. The handler path logs and returns without
        ' assigning it.
        GetDetailsText = lszTemp

        Exit Function

lLocalError:
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "GetDetailsText", , , , , gWarningLevel)
            .AddlText = ""
            .LogError()
        End With
    End Function

    ''' <summary>
    ''' Converts a point number into an index for GetISPText. Points 0 to 32 use the number minus 1
    ''' with first argument 40, so point 5 gives 4. Points 35 to 38 use number - 32 + 1 with first
    ''' argument 41, so point 35 gives 4 and point 38 gives 7.
    ''' </summary>
    Public Function GetPointText(ByVal PointNum As Short) As String

        On Error GoTo lLocalError

        Select Case PointNum
            Case 0 To 32 : GetPointText = GetISPText(40, CShort(PointNum - 1), 1)
            Case 35 To 38 : GetPointText = GetISPText(41, CShort(PointNum - 32 + 1), 1)
            Case Else
                ' Other point numbers give a single space so that the appended detail text stays
                ' unchanged.
                GetPointText = " "
        End Select

        Exit Function

lLocalError:
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "GetPointText", , , , , gWarningLevel)
            .AddlText = "Point=" & CInt(PointNum)
            .LogError()
        End With
    End Function

    Private Function GetUserText(ByVal UserNum As Short) As String

        On Error GoTo lLocalError

        ' Users 0 to 23 are passed to GetISPText unchanged. GetDetailsText only calls this with 0
        ' to 22.
        If UserNum >= 0 And UserNum <= 23 Then
            GetUserText = GetISPText(42, UserNum, 1)
        Else
            GetUserText = "[???]"
        End If

        Exit Function

lLocalError:
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "GetUserText", , , , , gWarningLevel)
            .AddlText = "User=" & CInt(UserNum)
            .LogError()
        End With
    End Function

    ''' <summary>
    ''' Decodes one record: byte 0 is the event code, byte 1 the point or user, bytes 2 to 6 the
    ''' packed month, day, hour, minute, routes and seconds, and byte 7 the year. Bytes 8 to 11 are
    ''' not read. Returns 0 on success, or the error number, which EventBuffer turns into
    ''' ERR_HISTORYTRANSLATE.
    ''' </summary>
    Public Function TranslateLogEvent(ByRef Item() As Byte) As Integer

        On Error GoTo lLocalError


        Dim lcalDate As Object
        Dim liEventCode As Byte
        Dim lbyPoint As Byte

        Dim lByEvent0 As Object
        Dim lByEvent1 As Object
        Dim lByRoutes As Object
        Dim lBySeconds As Object
        Dim lByStatus As Object
        Dim lbyYear As Object

        ' A late-bound calendar object turns the decoded year, month and day into a date value.
        lcalDate = CreateObject("MSCAL.Calendar")

        liEventCode = Item(0)
        lbyPoint = Item(1)

        ' Each byte is turned into a hex string here and later prefixed with "&h" and converted
        ' back, so the masks below act on the original byte value.
        lByEvent0 = Hex(Item(2))
        lByEvent1 = Hex(Item(3))
        lByRoutes = Hex(Item(4))
        lBySeconds = Hex(Item(5))
        lByStatus = Hex(Item(6))
        lbyYear = Item(7)

        ' Seconds are the low six bits of byte 5, giving 0 to 63.
        Dim lSec As Short
        ' The year byte is added to YEAR_OFFSET.
        Dim lYear As Short
        ' The month is the upper nibble of byte 2. The day is masked by &HF80 with byte 2 placed
        ' above byte 3, that is, byte 2's low nibble over byte 3's top bit. For example, bytes
        ' &H3A and &H95 give month 3 and day (&H3A95 And &HF80) = &HA80, shifted by 7 = 21.
        Dim liMonth As Short
        Dim liDay As Short
        ' The hour is bits 2 to 6 of byte 3. For example, &H95 And &H7C = &H14, shifted by 2 = 5.
        Dim liHour As Short
        ' The minute is byte 3's low two bits over byte 4's upper nibble. For example, &H95 and
        ' &HE6 give &H1E0, shifted by 4 = 30.
        Dim liMinute As Short
        Dim lStatus As Short
        ' Routes are the low nibble of byte 4: bits 2 and 3 for the first route and bits 0 and 1
        ' for the second, each 0 to 3. For example, &HE6 gives 1 and 2.
        Dim ltransmitstatus As Short
        Dim ltransmitstatus1 As Short

        'to get month
        liMonth = CShort(ShiftIR(CShort("&h" & lByEvent0), 4))

        'to get day
        liDay = CShort(ShiftIR(CShort(ShiftIL(CShort("&h" & lByEvent0), 8) + Item(3) And &HF80S), 7))

        'to get the hours
        liHour = CShort(ShiftIR(CShort(("&h" & lByEvent1) And &H7CS), 2))

        'to get year
        lYear = CShort(Val(lbyYear) + YEAR_OFFSET)

        'to get minutes
        liMinute = CShort(ShiftIR(CShort(ShiftIL(CShort("&h" & lByEvent1), 8) + Item(4) And &H3F0S), 4))

        'to get seconds
        lSec = CShort(("&h" & lBySeconds) And &H3FS)
        lStatus = CShort(ShiftIR(CShort(("&h" & lByStatus) And &HF0S), 4) * 100 + CShort(("&h" & lByStatus) And &HFS) * 10)

        'to get transmit route0
        ltransmitstatus = CShort(ShiftIR(CShort(("&h" & lByRoutes) And &HCS), 2))

        'to get transmit route1
        ltransmitstatus1 = CShort(("&h" & lByRoutes) And &H3S)

        ' The date parts are set on the calendar object, and its value is read back below.
        lcalDate.Year = lYear
        lcalDate.Month = liMonth
        lcalDate.Day = liDay

        ' The parts are joined and formatted, then converted to Date. For example, 5, 30 and 7
        ' become "05:30:07". A string that cannot be read as a time sends control to the handler.
        mdEventTime = VB6.Format(liHour & ":" & liMinute & ":" & lSec, "hh:nn:ss")
        ' The calendar's date text and the time text are joined, so the stored date includes the
        ' time of day.
        mdEventDate = lcalDate.value & " " & mdEventTime
        mlAreaNo = 1



        ' Codes 79, 84, 24, 25, 64, 94, 95, 113 and 114 are offset by 2250, and any code not
        ' listed gets 2100 added, so event 0 becomes 2100.
        Select Case liEventCode
            Case 79, 84, 24, 25, 64, 94, 95, 113, 114
                mlEventCode = liEventCode + 2250
            ' For example, raw code 17 becomes 2117, while raw code 84 on the line above becomes
            ' 2334.
            Case Else
                mlEventCode = liEventCode + 2100

        End Select

        ' The raw byte is passed as an eEventTypeID, so EventText matches it by number.
        mszEventName = EventText(liEventCode)

        ' Byte 1 is passed as the trouble code, which is a point, a user or a device number
        ' depending on the event.
        mszDetails = GetDetailsText(liEventCode, lbyPoint)

        Dim lRoute1 As String

        ' Route text is added only when CheckRevision accepts PanelVersion. An empty or unset
        ' version is accepted.
        If CheckRevision(PanelVersion) = True Then

            ' Equal route values select text 939. Different values select text 940.
            If ltransmitstatus = ltransmitstatus1 Then
                lRoute1 = GetMultiString(939)
                '939    "Priority Route PSTN" 
            Else
                lRoute1 = GetMultiString(940)
                '940    "Priority Route Default"
            End If

            ' Trim makes the single space from GetDetailsText count as empty, so the route text is
            ' not preceded by ", ".
            If mszDetails.Trim() = "" Then
                mszDetails = lRoute1
            Else
                mszDetails = mszDetails & ", " & lRoute1
            End If

            ' ReplaceVariable fills route1 with the status text of the first route value anywhere
            ' in the combined details.
            mszDetails = ReplaceVariable(mszDetails, "route1", TransmissionStatus(ltransmitstatus))

            ' route2 is filled only when the two route values differ. With routes 1 and 2, the
            ' texts for 1 and 2 are used.
            If ltransmitstatus <> ltransmitstatus1 Then
                mszDetails = ReplaceVariable(mszDetails, "route2", TransmissionStatus(ltransmitstatus1))
            End If
        End If

        TranslateLogEvent = 0

        Exit Function

lLocalError:
        ' Returning the error number instead of 0 makes EventBuffer raise and stop processing
        ' later records.
        TranslateLogEvent = Err.Number
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "TranslateLogEvent", , , , , gWarningLevel)
            .AddlText = ""
            .LogError()
        End With
    End Function


    ''' <summary>
    ''' Stores the object whose DSHistorySaveNET the EventBuffer setter calls for each record. It
    ''' must be set before the buffer is assigned.
    ''' </summary>
    Public Overrides Sub SetCallBack(ByVal Obj As Object)

        On Error GoTo lLocalError
        ClientCallback = Obj

        Exit Sub

lLocalError:
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "SetCallBack", , , , , gWarningLevel)
            .AddlText = ""
            .LogError()
        End With
    End Sub

    ''' <summary>
    ''' Called only from New, which runs InitApplicationVariables for each instance.
    ''' </summary>
    Private Sub Class_Initialize()
        InitApplicationVariables()
    End Sub 'Class_Initialized Function
    ''' <summary>
    ''' InitApplicationVariables runs before any property is used.
    ''' InitApplicationVariables runs once for every new instance, after the base constructor has
    ''' finished.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize()
    End Sub

    Private Sub Class_Terminate()
        ' Errors are ignored so that finalization never raises.
        On Error Resume Next
        ' Clears the global gString when this instance is finalized.
        gString = Nothing
    End Sub

    Protected Overrides Sub Finalize()
        ' Runs the terminate logic before the base finalizer, during garbage collection.
        Class_Terminate()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Returns False when the major part is below 2, or below 3 with the minor part below 9: "1.9",
    ''' "2.8" and "2" give False, while "2.9", "2.10" and "3.0" give True. An empty revision gives True, and a
    ''' part that is not a number raises, so the handler returns False.
    ''' </summary>
    Private Function CheckRevision(ByVal szRevision As String) As Boolean
        ' The result starts as True, so any path that never sets False accepts the revision.
        CheckRevision = True
        Dim szParts(2) As String

        On Error GoTo lLocalError

            ' Nothing also compares equal to "" in VB, so an unset PanelVersion is accepted too.
            If szRevision = "" Then
                Return CheckRevision
            End If

            ' Only the first two parts are used, so "3.1.4" is read as major 3, minor 1.
            szParts = szRevision.Split(".")
            Dim MajorVersion, MinorVersion As String
            If szParts.Length > 1 Then
                MajorVersion = (szParts(0))
                MinorVersion = (szParts(1))
            Else
                ' A revision without a dot is read as major only, with minor 0.
                MajorVersion = (szRevision)
                MinorVersion = CStr(0)
            End If


        ' A major part of 3 or above skips the minor test, so the minor part is never converted,
        ' and "3.x" is accepted.
        If Convert.ToDouble(MajorVersion) < 3 Then

            If Convert.ToDouble(MajorVersion) < 2 Or Convert.ToDouble(MinorVersion) < 9 Then
                CheckRevision = False
            End If
        End If


        Exit Function

lLocalError:
        ' Any conversion failure rejects the revision and logs the error, so no route text is
        ' added.
        CheckRevision = False
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "CheckRevision", , , , , gWarningLevel)
            .AddlText = ""
            .LogError()
        End With
    End Function

    ''' <summary>
    ''' Firmware revision of the panel. Set it before assigning EventBuffer so that
    ''' TranslateLogEvent can compare it with CheckRevision.
    ''' </summary>
    Public Property PanelVersion() As String 'firmware revision
        Get
            PanelVersion = mszPanelVersion
        End Get
        Set(ByVal Value As String)
            mszPanelVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps a two-bit route value to its status text. Route values come from two-bit masks, so they
    ''' are always 0 to 3 and each has a Case.
    ''' </summary>
    Private Function TransmissionStatus(ByVal route As Integer) As String
        Dim lszTemp As String = ""

        On Error GoTo lLocalError

        Select Case route
            Case 0 : lszTemp = GetMultiString(941)
            '941    " Not Sent"
            Case 1 : lszTemp = GetMultiString(942)
            '942    " Sent OK"
            Case 2 : lszTemp = GetMultiString(943)
            '943    " Unknown"  "MessageSent"
            Case 3 : lszTemp = GetMultiString(944)
            '944    ", Fail - Re-try Send"
        End Select

        ' Any value outside 0 to 3 would return the empty string set at the start.
        TransmissionStatus = lszTemp

        Exit Function

lLocalError:
        With gErrObj
            .Add(Err.Number.ToString(), , , , Today, TimeOfDay, , mcMODULE_NAME, "TransmissionStatus", , , , , gWarningLevel)
            .AddlText = ""
            .LogError()
        End With
    End Function


End Class
