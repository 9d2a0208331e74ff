''' <summary>
''' Holds the "BKL1:" device at full power from Activate until Release gives back the power
''' requirement handle.
''' </summary>
Public Class Backlight
    ''' <summary>
    ''' Zero while no requirement is held.
    ''' </summary>
    Private handle As IntPtr
    Private Enum PowerState
        PwrDeviceUnspecified = -1
        D0 = 0
        D1 = 1
        D2 = 2
        D3 = 3
        D4 = 4
        PwrDeviceMaximum = 5
    End Enum
    Private Declare Ansi Function SetPowerRequirement Lib "coredll.dll" (<MarshalAs(UnmanagedType.LPWStr)> ByVal pvDevice As String, ByVal DeviceState As PowerState, ByVal DeviceFlags As Integer, ByVal pvSystemState As IntPtr, ByVal StateFlags As Integer) As IntPtr
    Private Declare Ansi Function ReleasePowerRequirement Lib "coredll.dll" (ByVal handle As IntPtr) As Integer
    Public Sub Activate()
        ' D0 is the fully-on state, and the returned handle is what Release passes back.
        handle = SetPowerRequirement("BKL1:", PowerState.D0, 1, IntPtr.Zero, 0)
    End Sub
    Public Sub Release()
        If handle.ToInt32() <> 0 Then
            ReleasePowerRequirement(handle)
            ' Clearing the handle makes repeated Release calls do nothing.
            handle = IntPtr.Zero
        End If
    End Sub
End Class
