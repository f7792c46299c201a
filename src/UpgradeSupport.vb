Option Strict Off
Option Explicit On
''' <summary>
''' Holds one shared IString instance, created when the module is first used and visible only inside
''' this assembly.
''' </summary>
Module UpgradeSupport

    '**************
    '**  Module Name:
    '**
    '**      UpgradeSupport
    '**
    '**  1. Global Data:
    '**
    '**      None.
    '**  
    '**  2. Static data:
    '**
    '**      None.
    '**
    '**  Modification History - Per Routine
    '**
    '**  Date       Time     Reason
    '**  05/02/03   02:32pm  PTU#306 Initial implementation
    '**************

    Friend RpsTLBIString_definst As New NET_RpsTLB.IString


End Module
