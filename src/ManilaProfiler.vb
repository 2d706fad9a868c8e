' Shows a one-screen list where the user picks a sound profile (Loud, Vibrate, Silent) or switches
' flight mode, the phone, Wi-Fi or Bluetooth. On load the form builds the list, then CheckState
' reads the current profile and radio states to set each item's status and icon. Only then is the
' Checked flag raised. From that point a click flips an item's status, and the matching
' StatusChanged handler applies one change to the device and closes the application. Done and
' losing focus also close it, so each visit applies at most one change.
Imports InTheHand.WindowsMobile, InTheHand.WindowsMobile.Net, InTheHand.WindowsMobile.Forms
Imports MichyPrima.ManilaDotNetSDK
Imports System.Reflection
Imports System.IO


Public Class ManilaProfiler
    Inherits System.Windows.Forms.Form
#Region "Form Codes"

    ''' <summary>
    ''' Passes the form's default instance to Application.Run, so the message loop runs until one of
    ''' the Application.Exit calls below ends it.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(ManilaProfiler)
    End Sub

#End Region

    ''' <summary>
    ''' Folder of the running assembly, taken once when the form is created; every icon is loaded by
    ''' adding a "/name.png" to it, so the images must sit beside the executable.
    ''' </summary>
    Dim AppPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind each item's OnClick and StatusChanged.
    ''' Throughout, CurrentStatus 0 means on or selected and 1 means off.
    ''' </summary>
    Private WithEvents ItemLoud As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    Private WithEvents ItemVibrate As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    Private WithEvents ItemSilent As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    Private WithEvents ItemFlight As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    Private WithEvents ItemPhone As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    Private WithEvents ItemWifi As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    Private WithEvents ItemBluetooth As New MichyPrima.ManilaDotNetSDK.ManilaPanelOnOffItem
    ''' <summary>
    ''' Stays False until ManilaProfiler_Load has set every item's starting status, so any StatusChanged
    ''' raised by those assignments is ignored instead of changing the profile or a radio and then
    ''' exiting.
    ''' </summary>
    Dim Checked As Boolean

    Private Sub ManilaProfiler_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ManilaHeader1.Text = "Manila Profiler"
        ManilaHeader1.FontStyle = FontStyle.Bold

        ' ===============================================
        ' Profiles Section
        ' ===============================================
        Dim Infos As New MichyPrima.ManilaDotNetSDK.ManilaPanelSeparatorItem
        ' YIndex gives the row order in KListControl1: 0 to 3 for the profiles block, 4 to 8 for
        ' the connection block, and 9 for the closing separator.
        Infos.YIndex = 0
        Infos.Text = "Select Profile"
        KListControl1.AddItem(Infos)

        ItemLoud.YIndex = 1
        ItemLoud.MainText = "Loud"
        ItemLoud.SecondaryText = "Ring on"
        KListControl1.AddItem(ItemLoud)

        ItemVibrate.YIndex = 2
        ItemVibrate.MainText = "Vibrate"
        ItemVibrate.SecondaryText = "Ring off, Vibrate on"
        KListControl1.AddItem(ItemVibrate)

        ItemSilent.YIndex = 3
        ItemSilent.MainText = "Silent"
        ItemSilent.SecondaryText = "Ring off, Vibrate off"
        KListControl1.AddItem(ItemSilent)

        ' ===============================================
        ' Connection Manager Section
        ' ===============================================
        Dim DeviceData As New MichyPrima.ManilaDotNetSDK.ManilaPanelSeparatorItem
        DeviceData.YIndex = 4
        DeviceData.Text = "Connection Manager"
        KListControl1.AddItem(DeviceData)

        ItemFlight.YIndex = 5
        ItemFlight.MainText = "Flightmode"
        ItemFlight.SecondaryText = "Switch FlightMode"
        KListControl1.AddItem(ItemFlight)

        ItemPhone.YIndex = 6
        ItemPhone.MainText = "Phone"
        ItemPhone.SecondaryText = "Switch Phone"
        KListControl1.AddItem(ItemPhone)

        ItemWifi.YIndex = 7
        ItemWifi.MainText = "Wifi"
        ItemWifi.SecondaryText = "Switch Wifi"
        KListControl1.AddItem(ItemWifi)

        ItemBluetooth.YIndex = 8
        ItemBluetooth.MainText = "Bluetooth"
        ItemBluetooth.SecondaryText = "Switch Bluetooth"
        KListControl1.AddItem(ItemBluetooth)

        Dim Full As New MichyPrima.ManilaDotNetSDK.ManilaPanelSeparatorItem
        Full.YIndex = 9
        Full.Text = "Work of Jane Doe & John Roe"
        KListControl1.AddItem(Full)

        ' The states must be set while Checked is still False, and only then may it be raised;
        ' reversing the order would fire a profile or radio change, and an exit, as the form
        ' opens.
        CheckState()
        System.Threading.Thread.Sleep(10)
        Checked = True
    End Sub

    ''' <summary>
    ''' Gives exactly one profile item status 0 and the other two status 1, and picks each item's
    ''' enabled or "_Disable" icon to match. Each radio is read through its own WirelessManager.
    ''' </summary>
    Sub CheckState()
        ' Any profile name other than "Vibrate" or "Off" falls to Case Else and shows Loud. For
        ' example, a current profile of "On", which ItemLoud_changed sets, marks Loud as selected.
        Select Case MobileDevice.CurrentProfile

            Case "Vibrate"

                ItemVibrate.CurrentStatus = 0 'On
                ItemSilent.CurrentStatus = 1 'Off
                ItemLoud.CurrentStatus = 1 'Off
                ItemVibrate.Image = New Bitmap(AppPath + "/Function_Vibrate.png")
                ItemLoud.Image = New Bitmap(AppPath + "/Function_Loud_Disable.png")
                ItemSilent.Image = New Bitmap(AppPath + "/Function_Silent_Disable.png")

            Case "Off"

                ItemSilent.CurrentStatus = 0 'On
                ItemVibrate.CurrentStatus = 1 'Off
                ItemLoud.CurrentStatus = 1 'Off
                ItemVibrate.Image = New Bitmap(AppPath + "/Function_Vibrate_Disable.png")
                ItemLoud.Image = New Bitmap(AppPath + "/Function_Loud_Disable.png")
                ItemSilent.Image = New Bitmap(AppPath + "/Function_Silent.png")

            Case Else

                ItemLoud.CurrentStatus = 0 'On
                ItemVibrate.CurrentStatus = 1 'Off
                ItemSilent.CurrentStatus = 1 'Off
                ItemVibrate.Image = New Bitmap(AppPath + "/Function_Vibrate_Disable.png")
                ItemLoud.Image = New Bitmap(AppPath + "/Function_Loud.png")
                ItemSilent.Image = New Bitmap(AppPath + "/Function_Silent_Disable.png")
        End Select

        ' ===============================================
        ' SETTINGS (CONNECTIVITY)
        ' ===============================================
        Dim WifiState As WirelessManager
        WifiState = New WirelessManager
        If WifiState.WiFi.RadioState = WirelessState.On Then
            ItemWifi.CurrentStatus = 0 'On
            ItemWifi.Image = New Bitmap(AppPath + "/Function_Wlan.png")
        Else
            ItemWifi.CurrentStatus = 1 'Off
            ItemWifi.Image = New Bitmap(AppPath + "/Function_WLan_Disable.png")
        End If

        Dim BlueToothState As WirelessManager
        BlueToothState = New WirelessManager
        If BlueToothState.Bluetooth.RadioState = WirelessState.On Then
            ItemBluetooth.CurrentStatus = 0 'On
            ItemBluetooth.Image = New Bitmap(AppPath + "/Function_Bluetooth.png")
        Else
            ItemBluetooth.CurrentStatus = 1 'Off
            ItemBluetooth.Image = New Bitmap(AppPath + "/Function_Bluetooth_Disable.png")
        End If

        Dim PhoneState As WirelessManager
        PhoneState = New WirelessManager
        If PhoneState.Phone.RadioState = WirelessState.On Then
            ItemPhone.CurrentStatus = 0 'On
            ItemPhone.Image = New Bitmap(AppPath + "/Function_Phone.png")
        Else
            ItemPhone.CurrentStatus = 1 'Off
            ItemPhone.Image = New Bitmap(AppPath + "/Function_Phone_Disable.png")
        End If

        ' Flight mode is not read from the device. It is shown as on only when all three radios
        ' report Off. For example, Wi-Fi off, phone off and Bluetooth on gives ItemFlight status
        ' 1. The And operator evaluates all three reads.
        If WifiState.WiFi.RadioState = WirelessState.Off And BlueToothState.Bluetooth.RadioState = WirelessState.Off And PhoneState.Phone.RadioState = WirelessState.Off Then
            ItemFlight.CurrentStatus = 0 'On
            ItemFlight.Image = New Bitmap(AppPath + "/Function_FlightMode.png")
        Else
            ItemFlight.CurrentStatus = 1 'Off
            ItemFlight.Image = New Bitmap(AppPath + "/Function_Flightmode_Disable.png")
        End If

    End Sub

    ''' <summary>
    ''' Does not look at the new status, so any change to this item, even one that turns it off,
    ''' sets the "On" profile, beeps and closes the application.
    ''' </summary>
    Sub ItemLoud_changed(ByVal sender As Object) Handles ItemLoud.StatusChanged
        If Checked = True Then
            MobileDevice.SetProfile("On")
            Beep()

            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Flips the item between 0 and 1. Any device change happens only in the StatusChanged handler,
    ''' and only once Checked is True.
    ''' </summary>
    Sub ItemLoud_click(ByVal sender As Object) Handles ItemLoud.OnClick
        If ItemLoud.CurrentStatus = 0 Then
            ItemLoud.CurrentStatus = 1
        Else
            ItemLoud.CurrentStatus = 0
        End If
    End Sub

    Sub ItemVibrate_changed(ByVal sender As Object) Handles ItemVibrate.StatusChanged
        If Checked = True Then
            MobileDevice.SetProfile("Vibrate")
            ' After the profile is set, every notification LED is switched on for 200 ms and then
            ' off as visible feedback, before the application closes.
            SetVibrate.SetAllLeds(SetVibrate.NotifyLedStatus.ON)
            System.Threading.Thread.Sleep(200)
            SetVibrate.SetAllLeds(SetVibrate.NotifyLedStatus.OFF)

            Application.Exit()
        End If
    End Sub

    Sub ItemVibrate_click(ByVal sender As Object) Handles ItemVibrate.OnClick
        If ItemVibrate.CurrentStatus = 0 Then
            ItemVibrate.CurrentStatus = 1
        Else
            ItemVibrate.CurrentStatus = 0
        End If
    End Sub

    ''' <summary>
    ''' Selects the "Off" profile, the same name CheckState maps to the Silent item, whatever the
    ''' new status is.
    ''' </summary>
    Sub ItemSilent_changed(ByVal sender As Object) Handles ItemSilent.StatusChanged
        If Checked = True Then
            MobileDevice.SetProfile("Off")

            Application.Exit()
        End If
    End Sub

    Sub ItemSilent_click(ByVal sender As Object) Handles ItemSilent.OnClick
        If ItemSilent.CurrentStatus = 0 Then
            ItemSilent.CurrentStatus = 1
        Else
            ItemSilent.CurrentStatus = 0
        End If
    End Sub

    ''' <summary>
    ''' Every radio follows ItemFlight's new status: flight mode on turns all three off, and off
    ''' turns all three on. For example, with Wi-Fi on and the phone and Bluetooth off, all three
    ''' end up off.
    ''' </summary>
    Sub ItemFlight_changed(ByVal sender As Object) Handles ItemFlight.StatusChanged
        If Checked = True Then
            ' Each radio is set through its own WirelessManager instance. The application closes
            ' only after all three have been set.
            Dim BluetoothRadioState As WirelessManager
            BluetoothRadioState = New WirelessManager
            If ItemFlight.CurrentStatus = 0 Then
                BluetoothRadioState.Bluetooth.RadioState = WirelessState.Off
            Else
                BluetoothRadioState.Bluetooth.RadioState = WirelessState.On
            End If

            Dim WifiRadioState As WirelessManager
            WifiRadioState = New WirelessManager
            If ItemFlight.CurrentStatus = 0 Then
                WifiRadioState.WiFi.RadioState = WirelessState.Off
            Else
                WifiRadioState.WiFi.RadioState = WirelessState.On
            End If

            Dim PhoneRadioState As WirelessManager
            PhoneRadioState = New WirelessManager
            If ItemFlight.CurrentStatus = 0 Then
                PhoneRadioState.Phone.RadioState = WirelessState.Off
            Else
                PhoneRadioState.Phone.RadioState = WirelessState.On
            End If

            Application.Exit()
        End If
    End Sub

    Sub ItemFlight_click(ByVal sender As Object) Handles ItemFlight.OnClick
        If ItemFlight.CurrentStatus = 0 Then
            ItemFlight.CurrentStatus = 1
        Else
            ItemFlight.CurrentStatus = 0
        End If
    End Sub

    ''' <summary>
    ''' Toggles the live phone radio rather than following the item's new status. It reads the radio
    ''' state at click time and sets the opposite. For example, if the phone is off, it is turned
    ''' on, even if the list showed it otherwise.
    ''' </summary>
    Sub ItemPhone_changed(ByVal sender As Object) Handles ItemPhone.StatusChanged
        If Checked = True Then
            Dim PhoneRadioState As WirelessManager
            PhoneRadioState = New WirelessManager
            If PhoneRadioState.Phone.RadioState = WirelessState.On Then
                PhoneRadioState.Phone.RadioState = WirelessState.Off
            Else
                PhoneRadioState.Phone.RadioState = WirelessState.On
            End If

            Application.Exit()
        End If
    End Sub

    Sub ItemPhone_click(ByVal sender As Object) Handles ItemPhone.OnClick
        If ItemPhone.CurrentStatus = 0 Then
            ItemPhone.CurrentStatus = 1
        Else
            ItemPhone.CurrentStatus = 0
        End If
    End Sub

    ''' <summary>
    ''' Same live toggle as the phone handler, applied to the Wi-Fi radio, followed by exit.
    ''' </summary>
    Sub ItemWifi_changed(ByVal sender As Object) Handles ItemWifi.StatusChanged
        If Checked = True Then
            Dim WifiRadioState As WirelessManager
            WifiRadioState = New WirelessManager
            If WifiRadioState.WiFi.RadioState = WirelessState.On Then
                WifiRadioState.WiFi.RadioState = WirelessState.Off
            Else
                WifiRadioState.WiFi.RadioState = WirelessState.On
            End If

            Application.Exit()
        End If
    End Sub

    Sub ItemWifi_click(ByVal sender As Object) Handles ItemWifi.OnClick
        If ItemWifi.CurrentStatus = 0 Then
            ItemWifi.CurrentStatus = 1
        Else
            ItemWifi.CurrentStatus = 0
        End If
    End Sub

    ''' <summary>
    ''' Same live toggle, applied to the Bluetooth radio.
    ''' </summary>
    Sub ItemBluetooth_changed(ByVal sender As Object) Handles ItemBluetooth.StatusChanged
        If Checked = True Then
            Dim BluetoothRadioState As WirelessManager
            BluetoothRadioState = New WirelessManager
            If BluetoothRadioState.Bluetooth.RadioState = WirelessState.On Then
                BluetoothRadioState.Bluetooth.RadioState = WirelessState.Off
            Else
                BluetoothRadioState.Bluetooth.RadioState = WirelessState.On
            End If

            Application.Exit()
        End If
    End Sub

    Sub ItemBluetooth_click(ByVal sender As Object) Handles ItemBluetooth.OnClick
        If ItemBluetooth.CurrentStatus = 0 Then
            ItemBluetooth.CurrentStatus = 1
        Else
            ItemBluetooth.CurrentStatus = 0
        End If
    End Sub

    ''' <summary>
    ''' Closes the application without applying any change.
    ''' </summary>
    Private Sub MbDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MbDone.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Closing on Deactivate means the application also ends whenever another window takes focus,
    ''' so it never stays in the background holding item states that could go stale.
    ''' </summary>
    Private Sub ManilaProfiler_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Application.Exit()
    End Sub


End Class
