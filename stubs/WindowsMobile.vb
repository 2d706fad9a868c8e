' Stand-in for the InTheHand.WindowsMobile library and the phone behind it: the sound profile and
' the radios live in DeviceState.txt in the program's folder, one name=value line each
' (Profile, WiFi, Bluetooth, Phone). No file or no line reads as profile "On" and radio Off.
Imports System.IO

Namespace InTheHand.WindowsMobile

    Public Class MobileDevice
        Private Shared ReadOnly StateFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeviceState.txt")

        Friend Shared Function ReadState() As Dictionary(Of String, String)
            Dim state As New Dictionary(Of String, String)
            If File.Exists(StateFile) Then
                For Each line As String In File.ReadAllLines(StateFile)
                    Dim i As Integer = line.IndexOf("="c)
                    If i > 0 Then state(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
                Next
            End If
            Return state
        End Function

        Friend Shared Sub WriteState(ByVal name As String, ByVal value As String)
            Dim state As Dictionary(Of String, String) = ReadState()
            state(name) = value
            File.WriteAllLines(StateFile, state.Select(Function(p) p.Key & "=" & p.Value))
        End Sub

        Public Shared ReadOnly Property CurrentProfile() As String
            Get
                Dim profile As String = Nothing
                Return If(ReadState().TryGetValue("Profile", profile), profile, "On")
            End Get
        End Property

        Public Shared Sub SetProfile(ByVal name As String)
            WriteState("Profile", name)
        End Sub
    End Class

End Namespace

Namespace InTheHand.WindowsMobile.Net

    Public Enum WirelessState
        [Off]
        [On]
    End Enum

    Public Class WirelessManager
        Public ReadOnly WiFi As New Radio("WiFi")
        Public ReadOnly Bluetooth As New Radio("Bluetooth")
        Public ReadOnly Phone As New Radio("Phone")
    End Class

    Public Class Radio
        Private ReadOnly Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Property RadioState() As WirelessState
            Get
                Dim value As String = Nothing
                Return If(MobileDevice.ReadState().TryGetValue(Name, value) AndAlso value = "On", WirelessState.On, WirelessState.Off)
            End Get
            Set(ByVal value As WirelessState)
                MobileDevice.WriteState(Name, value.ToString())
            End Set
        End Property
    End Class

End Namespace
