' Stand-in for the system audio mixer (the sound card's volume controls) that SydaNor lists, reads
' and sets through Sound1. This machine has no sound card: the mixer holds one card with an input
' device "Microphone" and an output device "Speakers" (the same card the VoIP engine stand-in lists),
' each with a volume of 0..100 kept for the life of the process, and per-process application volumes.
' The "7" members are the Vista-and-later mixer, the others the older one; both drive the same card.

Public NotInheritable Class Sound1
    Private Const stInputDevice As String = "Microphone"
    Private Const stOutputDevice As String = "Speakers"
    Private Shared ReadOnly oLock As New Object
    Private Shared ReadOnly dictVolumes As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {{stInputDevice, 75}, {stOutputDevice, 75}}
    Private Shared ReadOnly dictAppVolumes As New Dictionary(Of Integer, Integer)

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The device a caller means: "" is the default device of that direction; a name is matched
    ''' without case and must be a device of that direction. Nothing when there is no such device.
    ''' </summary>
    Private Shared Function funFindDevice(ByVal stDevice As String, ByVal fInput As Boolean) As String
        Dim stDefault As String = If(fInput, stInputDevice, stOutputDevice)
        If stDevice Is Nothing OrElse stDevice.Trim() = "" Then Return stDefault
        If String.Equals(stDevice.Trim(), stDefault, StringComparison.OrdinalIgnoreCase) Then Return stDefault
        Return Nothing
    End Function

    ''' <summary>
    ''' Volume 0..100 of the device, or -1 when there is no such device.
    ''' </summary>
    Public Shared Function Get7Volume(ByVal stDevice As String, ByVal fInput As Boolean) As Integer
        Dim stName As String = funFindDevice(stDevice, fInput)
        If stName Is Nothing Then Return -1
        SyncLock oLock
            Return dictVolumes(stName)
        End SyncLock
    End Function

    Public Shared Function GetVolume(ByVal stDevice As String, ByVal fInput As Boolean) As Integer
        Return Get7Volume(stDevice, fInput)
    End Function

    ''' <summary>
    ''' Sets the device's volume, held to 0..100. A name that is no device of that direction
    ''' changes nothing.
    ''' </summary>
    Public Shared Sub Set7Volume(ByVal nVolume As Integer, ByVal stDevice As String, ByVal fInput As Boolean)
        Dim stName As String = funFindDevice(stDevice, fInput)
        If stName Is Nothing Then Exit Sub
        SyncLock oLock
            dictVolumes(stName) = Math.Max(0, Math.Min(100, nVolume))
        End SyncLock
    End Sub

    Public Shared Sub SetVolume(ByVal nVolume As Integer, ByVal stDevice As String, ByVal fInput As Boolean)
        Set7Volume(nVolume, stDevice, fInput)
    End Sub

    ''' <summary>
    ''' Sets the application volume (0..100) of the process with this id.
    ''' </summary>
    Public Shared Sub Set7AppVolume(ByVal nVolume As Integer, ByVal nProcessID As Integer)
        SyncLock oLock
            dictAppVolumes(nProcessID) = Math.Max(0, Math.Min(100, nVolume))
        End SyncLock
    End Sub

    Public Shared Function Get7DefaultDeviceName(ByVal fInput As Boolean) As String
        Return If(fInput, stInputDevice, stOutputDevice)
    End Function

    ''' <summary>
    ''' The mixer's devices, one a line: name, direction, default mark and volume; then the
    ''' application volumes.
    ''' </summary>
    Public Shared Function Enumerate7Devices() As String
        Dim sb As New System.Text.StringBuilder
        SyncLock oLock
            sb.AppendLine("Audio endpoints:")
            sb.AppendLine(stInputDevice & " - capture - default - volume " & dictVolumes(stInputDevice))
            sb.AppendLine(stOutputDevice & " - render - default - volume " & dictVolumes(stOutputDevice))
            For Each kv As KeyValuePair(Of Integer, Integer) In dictAppVolumes
                sb.AppendLine("application (process " & kv.Key & ") - volume " & kv.Value)
            Next
        End SyncLock
        Return sb.ToString()
    End Function

    Public Shared Function EnumerateDevices() As String
        Dim sb As New System.Text.StringBuilder
        SyncLock oLock
            sb.AppendLine("Mixer devices:")
            sb.AppendLine(stInputDevice & " - wave in - volume " & dictVolumes(stInputDevice))
            sb.AppendLine(stOutputDevice & " - wave out - volume " & dictVolumes(stOutputDevice))
        End SyncLock
        Return sb.ToString()
    End Function
End Class
