' Switches every notification LED to one state through the coredll notification-LED functions.
' SetAllLeds first asks for the LED count, then sends a settings record for each index. One record
' is reused and only LedNum changes between calls. The result reflects only whether the count
' query succeeded.
Imports System
Imports System.Runtime.InteropServices
Module SetVibrate
    Const NLED_COUNT_INFO_ID As Integer = 0
    Const NLED_SETTINGS_INFO_ID As Integer = 2

    Public Declare Function NLedGetDeviceInfo Lib "coredll.dll" (ByVal nID As UInt32, ByVal pOutput As NotifyLedCountInfo) As Boolean
    Public Declare Function NLedSetDevice Lib "coredll.dll" (ByVal nID As UInt32, ByVal pOutput As NotifyLedSettingsInfo) As Boolean

    Public Enum NotifyLedStatus As UInt32
        [OFF] = &H0
        [ON] = &H1
        [BLINK] = &H2
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the field order when the class is marshaled as a pointer to the
    ''' native call.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Class NotifyLedSettingsInfo
        Public LedNum As UInt32
        Public OffOnBlink As UInt32
        Public TotalCycleTime As Int32
        Public OnTime As Int32
        Public OffTime As Int32
        Public MetaCycleOn As Int32
        Public MetaCycleOff As Int32
    End Class

    <StructLayout(LayoutKind.Sequential)>
    Public Class NotifyLedCountInfo
        Public cLeds As Int32
    End Class
    Public Function SetAllLeds(ByVal stat As NotifyLedStatus) As Boolean
        Dim canvibrate As Boolean
        Dim c As NotifyLedCountInfo = New NotifyLedCountInfo()

        If NLedGetDeviceInfo(NLED_COUNT_INFO_ID, c) Then
            Dim v As NotifyLedSettingsInfo = New NotifyLedSettingsInfo()

            ' Only the state and LedNum are filled in; the timing fields stay 0.
            v.OffOnBlink = stat

            Dim i As Integer
            ' With a count of 0 the loop does nothing, yet the function still returns True.
            For i = 0 To c.cLeds - 1
                v.LedNum = CUInt(i)
                ' The result of each set call is not checked.
                NLedSetDevice(NLED_SETTINGS_INFO_ID, v)
            Next
            canvibrate = True
        Else
            canvibrate = False
        End If
        Return canvibrate
    End Function
End Module
