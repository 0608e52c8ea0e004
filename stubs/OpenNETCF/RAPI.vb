' Stand-in for OpenNETCF's RAPI, the desktop's link to a Pocket PC (the device is not rebuilt).
' A folder stands for the device: the environment setting RAPI_DEVICE names it, and with no such
' folder no device is present. A device path such as \My Documents\a.tsk is a file below it.
' In that folder, device.txt holds the details the device reports and its storage cards, one
' "Storage card: \Name" line each; registry.txt holds the registry values written, and
' processes.txt the programs the device was asked to start.
Public Class RAPI

    Private ReadOnly Property DeviceFolder() As String
        Get
            Return Environment.GetEnvironmentVariable("RAPI_DEVICE")
        End Get
    End Property

    Public ReadOnly Property DevicePresent() As Boolean
        Get
            Return DeviceFolder <> "" AndAlso Directory.Exists(DeviceFolder)
        End Get
    End Property

    Public Sub Connect()
        If Not DevicePresent Then Throw New IOException("No device is connected")
    End Sub

    Private Function OnDevice(ByVal devicepath As String) As String
        Connect()
        Return Path.Combine(DeviceFolder, devicepath.Replace("\"c, "/"c).TrimStart("/"c))
    End Function

    Public Function DeviceFileExists(ByVal devicefile As String) As Boolean
        Return File.Exists(OnDevice(devicefile))
    End Function

    Public Sub DeleteDeviceFile(ByVal devicefile As String)
        File.Delete(OnDevice(devicefile))
    End Sub

    Public Sub CopyFileToDevice(ByVal localfile As String, ByVal devicefile As String, ByVal overwrite As Boolean)
        File.Copy(localfile, OnDevice(devicefile), overwrite)
    End Sub

    Public Sub CopyFileFromDevice(ByVal localfile As String, ByVal devicefile As String, ByVal overwrite As Boolean)
        File.Copy(OnDevice(devicefile), localfile, overwrite)
    End Sub

    Public Sub MoveDeviceFile(ByVal existingfile As String, ByVal newfile As String)
        File.Move(OnDevice(existingfile), OnDevice(newfile))
    End Sub

    ''' <summary>
    ''' The device paths of the files that match a pattern such as \My Documents\*.tsk.
    ''' </summary>
    Public Function EnumFiles(ByVal pattern As String) As String()
        Dim folder As String = pattern.Substring(0, pattern.LastIndexOf("\"c))
        If Not Directory.Exists(OnDevice(folder)) Then Return New String() {}
        Dim found As New List(Of String)
        For Each name As String In Directory.GetFiles(OnDevice(folder), pattern.Substring(folder.Length + 1))
            found.Add(folder & "\" & Path.GetFileName(name))
        Next
        found.Sort()
        Return found.ToArray()
    End Function

    Private Function Details() As String()
        If Not File.Exists(OnDevice("device.txt")) Then Return New String() {}
        Return File.ReadAllLines(OnDevice("device.txt"))
    End Function

    Public Function DeviceDetails() As String
        Return String.Join(Environment.NewLine, Details())
    End Function

    ''' <summary>
    ''' The root folders of the storage cards that device.txt names and the device holds.
    ''' </summary>
    Public Function StorageCards() As String()
        Dim cards As New List(Of String)
        For Each line As String In Details()
            If line.StartsWith("Storage card:") Then
                Dim card As String = line.Substring(13).Trim()
                If Directory.Exists(OnDevice(card)) Then cards.Add(card)
            End If
        Next
        Return cards.ToArray()
    End Function

    ''' <summary>
    ''' Writes a registry value on the device: registry.txt keeps one "key\name=value" line each.
    ''' </summary>
    Public Sub SetDeviceRegistryValue(ByVal key As String, ByVal name As String, ByVal value As String)
        Dim registry As String = OnDevice("registry.txt")
        Dim values As New List(Of String)
        If File.Exists(registry) Then values.AddRange(File.ReadAllLines(registry))
        values.RemoveAll(Function(line) line.StartsWith(key & "\" & name & "="))
        values.Add(key & "\" & name & "=" & value)
        File.WriteAllLines(registry, values.ToArray())
    End Sub

    Public Sub CreateProcess(ByVal program As String, ByVal arguments As String)
        File.AppendAllText(OnDevice("processes.txt"), (program & " " & arguments).Trim() & Environment.NewLine)
    End Sub

End Class
