Imports System.IO
Imports System.Reflection
Imports InTheHand.WindowsMobile
Imports InTheHand.WindowsMobile.Net
Imports MichyPrima.ManilaDotNetSDK
Imports Xunit

' The tests make Windows Forms controls, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ProfilerTests
    ''' <summary>
    ''' This is the same DeviceState.txt in the base directory that MobileDevice reads and writes.
    ''' </summary>
    Private ReadOnly StateFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceState.txt")

    ''' <summary>Writes the device's state, then opens the form as the program does and returns it loaded.</summary>
    Private Function Start(ByVal ParamArray state() As String) As ManilaProfiler
        ' WriteAllLines replaces the whole file, so each test starts only from its given lines. A
        ' radio with no line reads as Off, and a missing Profile line reads as "On".
        File.WriteAllLines(StateFile, state)
        Dim form As New ManilaProfiler()
        form.Show()
        Return form
    End Function

    Private Function Row(ByVal form As ManilaProfiler, ByVal name As String) As ManilaPanelOnOffItem
        ' The row is read from a private instance field named "_Item" plus the name, through
        ' reflection. If no such field exists, GetField returns Nothing and GetValue throws.
        Return form.GetType().GetField("_Item" & name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>A release on the row where it was pressed, as the list hands it on.</summary>
    Private Sub Tap(ByVal form As ManilaProfiler, ByVal name As String)
        ' This skips KListControl's mouse tracking. With IsSamePoint True, ManilaPanelOnOffItem
        ' raises OnClick, and the coordinates are not used.
        Row(form, name).OnMouseUp(0, 0, True)
    End Sub

    ''' <summary>The rows' statuses as the form shows them.</summary>
    Private Function Shown(ByVal form As ManilaProfiler, ByVal ParamArray names() As String) As String()
        ' Status 0 is shown as "On" and any other value as "Off", the same as the row's Render.
        Return names.Select(Function(name) If(Row(form, name).CurrentStatus = 0, "On", "Off")).ToArray()
    End Function

    ''' <summary>
    ''' Exactly one profile row shows On in each case: "Normal" lights Loud, "Vibrate" lights
    ''' Vibrate, and "Off" lights Silent.
    ''' </summary>
    <Theory>
    <InlineData("Vibrate", "Off", "On", "Off")>
    <InlineData("Off", "Off", "Off", "On")>
    <InlineData("Normal", "On", "Off", "Off")>
    Public Sub StartShowsTheProfile(ByVal profile As String, ByVal loud As String, ByVal vibrate As String, ByVal silent As String)
        Using form As ManilaProfiler = Start("Profile=" & profile)
            Assert.Equal({loud, vibrate, silent}, Shown(form, "Loud", "Vibrate", "Silent"))
        End Using
    End Sub

    ''' <summary>
    ''' In these cases Flight shows On only when WiFi, Bluetooth and Phone are all Off. With WiFi
    ''' On, Flight shows Off.
    ''' </summary>
    <Theory>
    <InlineData("On", "Off", "Off", "Off")>
    <InlineData("Off", "Off", "Off", "On")>
    Public Sub StartShowsTheRadiosAndFlightmode(ByVal wifi As String, ByVal bluetooth As String, ByVal phone As String, ByVal flight As String)
        Using form As ManilaProfiler = Start("WiFi=" & wifi, "Bluetooth=" & bluetooth, "Phone=" & phone)
            Assert.Equal({wifi, bluetooth, phone, flight}, Shown(form, "Wifi", "Bluetooth", "Phone", "Flight"))
        End Using
    End Sub

    <Theory>
    <InlineData("Loud", "On")>
    <InlineData("Vibrate", "Vibrate")>
    <InlineData("Silent", "Off")>
    Public Sub TapOnAProfileSetsItAndCloses(ByVal name As String, ByVal profile As String)
        ' "Unknown" matches no row. The tap alone decides the profile: Loud writes "On", Vibrate
        ' writes "Vibrate" and Silent writes "Off".
        Using form As ManilaProfiler = Start("Profile=Unknown")
            Tap(form, name)
            Assert.Equal(profile, MobileDevice.CurrentProfile)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Theory>
    <InlineData("Wifi", "Off", "Off", "Off")>
    <InlineData("Bluetooth", "On", "On", "Off")>
    <InlineData("Phone", "On", "Off", "On")>
    <InlineData("Flight", "Off", "Off", "Off")>
    Public Sub TapOnARadioSwitchesItAndCloses(ByVal name As String, ByVal wifi As String, ByVal bluetooth As String, ByVal phone As String)
        ' The radios start as WiFi On, Bluetooth Off and Phone Off. Tapping a radio row flips only
        ' that radio, so Bluetooth turns On and WiFi turns Off. A Flight tap leaves all three Off.
        Using form As ManilaProfiler = Start("WiFi=On", "Bluetooth=Off", "Phone=Off")
            Tap(form, name)
            ' A new WirelessManager reads each radio's state back from the file, so the check sees
            ' what the tap wrote.
            Dim radios As New WirelessManager()
            Assert.Equal({wifi, bluetooth, phone}, {radios.WiFi.RadioState.ToString(), radios.Bluetooth.RadioState.ToString(), radios.Phone.RadioState.ToString()})
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub LoadLeavesTheDeviceAsItWas()
        Using form As ManilaProfiler = Start("Profile=Vibrate", "WiFi=On")
            ' WriteState rewrites the whole file from its read-back entries. Any write during
            ' loading that changes a value or adds a line would make the file differ from these
            ' two lines.
            Assert.Equal({"Profile=Vibrate", "WiFi=On"}, File.ReadAllLines(StateFile))
        End Using
    End Sub

    <Theory>
    <InlineData("1")>
    <InlineData("0")>
    Public Sub PulseSucceedsWhateverTheLedCount(ByVal count As String)
        ' NLED_COUNT is set for the whole process, and the assembly attribute runs tests one at a
        ' time, so no other test sees this value during the call.
        Environment.SetEnvironmentVariable("NLED_COUNT", count)
        Assert.True(SetVibrate.SetAllLeds(SetVibrate.NotifyLedStatus.ON))
        ' Setting the variable to Nothing deletes it from the process environment.
        Environment.SetEnvironmentVariable("NLED_COUNT", Nothing)
    End Sub
End Class
