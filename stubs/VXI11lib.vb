' STAND-IN: the vendor's VXI-11 library (a Windows DLL) and the Model 9055 unit behind it can't be
' had here. This module takes their place with the members MainForm calls. The unit's memory is a
' text file of key=value lines at the path in the environment variable VXI11_UNIT, or VXI11_unit.txt
' in the folder the program started from, made with the defaults below when missing; a key that
' the file leaves out keeps its default. No network traffic is made. Each call prints one line
' with its name, arguments and result, and returns 0 for success or a VXI-11 error number:
' 3 device not accessible, 4 invalid link, 5 file missing, 6 no connection.
Module VXI11lib
    Private ReadOnly DefaultUnitFile As String = System.IO.Path.GetFullPath("VXI11_unit.txt")
    Private ReadOnly Defaults() As String = {"servers=192.168.0.254", "maker=ICS", "model=9055", "serial=1234",
        "revision=01.07", "datecode=150601", "mac=02004A905501", "gpib=4", "name=gpib1", "table=9", "mode=0", "boot=", "code=", "pages=", "command="}
    ' What flashing the code image leaves: the factory settings.
    Private ReadOnly Factory() As String = {"serial=0", "mac=000000000000", "gpib=21", "name=gpib0", "table=-1", "mode=0"}
    Private ReadOnly Links As New List(Of Integer)
    Private LastLink As Integer

    Private Function UnitFile() As String
        UnitFile = Environment.GetEnvironmentVariable("VXI11_UNIT")
        If UnitFile = "" Then UnitFile = DefaultUnitFile
    End Function

    ' A key that the file leaves out keeps its default.
    Private Function ReadUnit() As Dictionary(Of String, String)
        If Not System.IO.File.Exists(UnitFile()) Then System.IO.File.WriteAllLines(UnitFile(), Defaults)
        Dim unit As New Dictionary(Of String, String)
        For Each line As String In Defaults.Concat(System.IO.File.ReadAllLines(UnitFile()))
            If InStr(line, "=") > 0 Then unit(Split(line, "=", 2)(0)) = Split(line, "=", 2)(1)
        Next
        Return unit
    End Function

    Private Sub WriteUnit(ByVal unit As Dictionary(Of String, String), ByVal ParamArray settings() As String)
        For Each setting As String In settings
            unit(Split(setting, "=", 2)(0)) = Split(setting, "=", 2)(1)
        Next
        System.IO.File.WriteAllLines(UnitFile(), unit.Select(Function(kv) kv.Key & "=" & kv.Value))
    End Sub

    ' A value handed in to be written ends at its first Chr(0).
    Private Function UpToNul(ByVal value As String) As String
        UpToNul = Split(value, Chr(0))(0)
    End Function

    ' Copies a reply as a C library copies into a fixed buffer: the value, then Chr(0) where room
    ' is left, then the rest of the caller's string as it was.
    Private Sub CopyOut(ByRef buffer As String, ByVal value As String)
        If Len(value) >= Len(buffer) Then
            buffer = Left(value, Len(buffer))
        Else
            buffer = value & Chr(0) & Mid(buffer, Len(value) + 2)
        End If
    End Sub

    Private Function Report(ByVal result As Short, ByVal name As String, ByVal ParamArray args() As Object) As Short
        Console.WriteLine("VXI11lib." & name & "(" & String.Join(", ", args.Select(Function(a) If(TypeOf a Is String, """" & UpToNul(a) & """", CStr(a)))) & ") = " & result)
        Return result
    End Function

    ' 6 when no link is open, else 0.
    Private Function Connected() As Short
        Connected = If(Links.Count = 0, 6, 0)
    End Function

    ' 4 when the link number is not an open link, else 0.
    Private Function ValidLink(ByVal link As Integer) As Short
        ValidLink = If(Links.Contains(link), 0, 4)
    End Function

    Private Function IdString(ByVal unit As Dictionary(Of String, String)) As String
        IdString = Join({unit("maker"), unit("model"), unit("serial"), unit("revision"), unit("datecode")}, ", ")
    End Function

    ' Reads (instance 0) or writes (any other instance) one setting and gives its value.
    Private Function Setting(ByVal key As String, ByVal inst As Integer, ByVal value As String) As String
        Dim unit As Dictionary(Of String, String) = ReadUnit()
        If inst <> 0 Then WriteUnit(unit, key & "=" & UpToNul(value))
        Setting = unit(key)
    End Function

    Public Function findVXIserver(ByVal index As Short, ByRef server As String) As Short
        Dim servers() As String = Split(ReadUnit()("servers"), ",")
        If servers(0) = "" Then
            findVXIserver = 0
        ElseIf index = 0 Then
            CopyOut(server, servers(0))
            findVXIserver = servers.Length
        ElseIf index < servers.Length Then
            CopyOut(server, servers(index))
            findVXIserver = 0
        Else
            findVXIserver = -1
        End If
        Return Report(findVXIserver, "findVXIserver", index, server)
    End Function

    ' The unit answers at its own name, on instance 32 in addressing mode 0 and 33 in mode 1.
    Public Function create_link(ByVal server As String, ByVal instance As Integer, ByVal lockDevice As Integer, ByVal lockTimeout As Integer, ByRef link As Integer) As Short
        Dim unit As Dictionary(Of String, String) = ReadUnit()
        If UpToNul(server) <> Split(unit("servers"), ",")(0) Or instance <> 32 + Val(unit("mode")) Then
            Return Report(3, "create_link", server, instance, lockDevice, lockTimeout, link)
        End If
        LastLink = LastLink + 1
        Links.Add(LastLink)
        link = LastLink
        Return Report(0, "create_link", server, instance, lockDevice, lockTimeout, link)
    End Function

    Public Function destroy_link(ByVal link As Integer) As Short
        Return Report(If(Links.Remove(link), 0, 4), "destroy_link", link)
    End Function

    Public Function disconnectEth488() As Short
        Links.Clear()
        Return Report(0, "disconnectEth488")
    End Function

    Public Function idnReply(ByRef reply As String) As Short
        idnReply = Connected()
        If idnReply = 0 Then CopyOut(reply, IdString(ReadUnit()))
        Return Report(idnReply, "idnReply", reply)
    End Function

    Public Function gpib_address(ByVal inst As Integer, ByRef address As Integer) As Short
        gpib_address = Connected()
        If gpib_address = 0 Then address = Setting("gpib", inst, address)
        Return Report(gpib_address, "gpib_address", inst, address)
    End Function

    ' The first entry of the unit's GPIB address table.
    Public Function addresses8055(ByVal inst As Integer, ByRef entry As Short) As Short
        addresses8055 = Connected()
        If addresses8055 = 0 Then entry = Setting("table", inst, entry)
        Return Report(addresses8055, "addresses8055", inst, entry)
    End Function

    ' Reads (instance 0) into the caller's string, or writes (any other instance), a text setting.
    Private Function TextSetting(ByVal name As String, ByVal key As String, ByVal inst As Integer, ByRef value As String) As Short
        TextSetting = Connected()
        If TextSetting = 0 Then
            Dim stored As String = Setting(key, inst, value)
            If inst = 0 Then CopyOut(value, stored)
        End If
        Return Report(TextSetting, name, inst, value)
    End Function

    Public Function interface_name(ByVal inst As Integer, ByRef name As String) As Short
        Return TextSetting("interface_name", "name", inst, name)
    End Function

    Public Function mac_address(ByVal inst As Integer, ByRef mac As String) As Short
        Return TextSetting("mac_address", "mac", inst, mac)
    End Function

    Public Function serial_number(ByVal inst As Integer, ByRef serial As String) As Short
        Return TextSetting("serial_number", "serial", inst, serial)
    End Function

    Public Function fw_revision(ByVal inst As Integer, ByRef revision As String) As Short
        Return TextSetting("fw_revision", "revision", inst, revision)
    End Function

    ' Instance 1 sets the GPIB addressing mode (0 or 1).
    Public Function activate8055(ByVal inst As Integer, ByVal mode As Long) As Short
        activate8055 = Connected()
        If activate8055 = 0 Then Setting("mode", inst, mode)
        Return Report(activate8055, "activate8055", inst, mode)
    End Function

    ' Every write is already in the unit file.
    Public Function commit_config() As Short
        Return Report(Connected(), "commit_config")
    End Function

    ' Drops every link; the unit is back on the LAN at once.
    Public Function reboot() As Short
        reboot = Connected()
        Links.Clear()
        Return Report(reboot, "reboot")
    End Function

    Public Function device_lock(ByVal link As Integer, ByVal flags As Integer, ByVal lockTimeout As Integer) As Short
        Return Report(ValidLink(link), "device_lock", link, flags, lockTimeout)
    End Function

    Public Function device_unlock(ByVal link As Integer) As Short
        Return Report(ValidLink(link), "device_unlock", link)
    End Function

    Public Function queryBusStatus(ByVal link As Integer, ByVal request As Integer, ByRef status As Integer) As Short
        Return Report(ValidLink(link), "queryBusStatus", link, request, status)
    End Function

    ' Keeps the command written for the next device_read.
    Public Function device_write(ByVal link As Integer, ByVal flags As Integer, ByVal command As String) As Short
        device_write = ValidLink(link)
        If device_write = 0 Then WriteUnit(ReadUnit(), "command=" & UpToNul(command).TrimEnd(Chr(10)))
        Return Report(device_write, "device_write", link, flags, command)
    End Function

    ' Answers "*IDN?" with the ID string, and any other command with nothing.
    Public Function device_read(ByVal link As Integer, ByVal flags As Integer, ByRef reply As String, ByVal count As Integer, ByVal terminator As Byte) As Short
        device_read = ValidLink(link)
        If device_read = 0 Then
            Dim unit As Dictionary(Of String, String) = ReadUnit()
            CopyOut(reply, If(unit("command") = "*IDN?", IdString(unit) & Chr(10), ""))
        End If
        Return Report(device_read, "device_read", link, flags, reply, count, terminator)
    End Function

    ' Flashes the boot image into the factory area.
    Public Function flash_file_internal(ByVal image As String) As Short
        flash_file_internal = Connected()
        If flash_file_internal = 0 And Not System.IO.File.Exists(image) Then flash_file_internal = 5
        If flash_file_internal = 0 Then WriteUnit(ReadUnit(), "boot=" & image)
        Return Report(flash_file_internal, "flash_file_internal", image)
    End Function

    ' Flashes the code image, which returns the unit to its factory settings.
    Public Function flash_file(ByVal area As Integer, ByVal image As String) As Short
        flash_file = Connected()
        If flash_file = 0 And Not System.IO.File.Exists(image) Then flash_file = 5
        If flash_file = 0 Then WriteUnit(ReadUnit(), Factory.Concat({"code=" & image}).ToArray())
        Return Report(flash_file, "flash_file", area, image)
    End Function

    ' Loads the pages named in the list, separated by ":", from the current folder.
    Public Function flash_9k_webservice(ByVal pages As String) As Short
        flash_9k_webservice = Connected()
        For Each page As String In Split(UpToNul(pages), ":")
            If flash_9k_webservice = 0 And Not System.IO.File.Exists(page) Then flash_9k_webservice = 5
        Next
        If flash_9k_webservice = 0 Then WriteUnit(ReadUnit(), "pages=" & UpToNul(pages))
        Return Report(flash_9k_webservice, "flash_9k_webservice", pages)
    End Function
End Module
