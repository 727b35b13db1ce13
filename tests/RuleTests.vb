''' <summary>The rules and error paths that finding, linking and updating rest on.</summary>
Public Class RuleTests
    <Fact>
    Public Sub FindServer_with_no_server_says_so()
        ' An empty servers value splits into one empty entry, so findVXIserver returns 0.
        Dim form As MainForm = Start("No", {}, "servers=")
        form.cmdFindSrvrs.PerformClick()
        Assert.Equal("No Servers found", form.txtError.Text)
        Assert.True(form.txtError.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub FindServer_with_two_servers_lists_both_and_selects_none()
        ' Index 0 returns the count 2, and index 1 copies the second name. Items are cut at Chr(0)
        ' because CopyOut leaves Chr(0) and the rest of the caller's buffer after a shorter name.
        Dim form As MainForm = Start("No", {}, "servers=192.168.0.254,unit-b")
        form.cmdFindSrvrs.PerformClick()
        Assert.Equal({"192.168.0.254", "unit-b"}, form.combSrvrs.Items.Cast(Of String)().Select(Function(s) Split(s, Chr(0))(0)))
        Assert.Equal("", form.combSrvrs.Text)
        Assert.Contains("2 servers found" & vbCrLf & "Disconnect or turn off all servers not being updated", form.txtResults.Text)
        form.Close()
    End Sub

    <Theory>
    <InlineData("", "No server selected - Select server and Retry")>
    <InlineData("unit-b", "Wrong server selected - Correct server IP address or disconnect second server and Retry")>
    Public Sub CreateLink_refuses_a_missing_or_wrong_server(ByVal typed As String, ByVal message As String)
        Dim form As MainForm = Start("No", {})
        ' No find is done here. Setting "x" first makes the next assignment a change of text even
        ' when typed is empty.
        form.combSrvrs.Text = "x"
        form.combSrvrs.Text = typed
        form.cmdLink.PerformClick()
        Assert.Equal(message, form.txtError.Text)
        Assert.False(form.cmdLdFlash.Enabled)
        form.Close()
    End Sub

    <Theory>
    <InlineData("datecode=161014", "", "Current firmware is already at date code  161014", True)>
    <InlineData("datecode=161015", "", "Current firmware is newer than date code  161014", False)>
    <InlineData("model=9050", "", "This does not appear to be a Model 9055", False)>
    <InlineData("model=9050", "serial=90551", "Attempting to update the wrong model number", False)>
    <InlineData("maker=ACME", "", "This does not appear to be a Contoso unit", False)>
    Public Sub CreateLink_checks_the_ID_string(ByVal setting As String, ByVal other As String, ByVal message As String, ByVal flashEnabled As Boolean)
        ' An empty other has no "=", so ReadUnit skips it. A date code equal to 161014 still
        ' leaves Flash enabled; a newer one does not. Adding serial=90551 to model 9050 gives a
        ' different message, so the check reads more than the model field.
        Dim form As MainForm = Start("No", {}, setting, other)
        Link(form)
        Assert.StartsWith(message, form.txtResults.Text)
        Assert.Equal(flashEnabled, form.cmdLdFlash.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub CreateLink_refuses_a_MAC_address_that_is_not_12_characters()
        ' The MAC here is 10 characters. The message gives the expected length, 12, and the value
        ' read.
        Dim form As MainForm = Start("No", {}, "mac=02004A9055")
        Link(form)
        Assert.Equal("Mac_Address length error, S/B 12, is 02004A9055", form.txtError.Text)
        Assert.False(form.cmdLdFlash.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub CreateLink_stops_on_Cancel_when_the_serial_number_is_lost()
        ' Serial 0 is the factory value that flash_file leaves behind. The box it raises opens
        ' during cmdLink, so its answer is queued before Link.
        Dim form As MainForm = Start("No", {}, "serial=0")
        Answer("Cancel")
        Link(form)
        Assert.False(form.cmdLdFlash.Enabled)
        form.Close()
    End Sub

    ' The work folder holds only the Rendalor set, so loading the factory set would fail.
    <Fact>
    Public Sub PrgmFlash_loads_the_Rendalor_pages_for_a_Rendalor_unit()
        ' Only the Rendalor page set is copied. Each "Close" ends one reboot wait early instead of
        ' waiting 20 seconds.
        Dim form As MainForm = Start("Yes", {"M9099BootRelx0.bin", "M9065Rel08.bin", "Rendalor_9055_Pages"})
        Link(form)
        Answer("OK", "Yes", "Close", "Close")
        form.cmdLdFlash.PerformClick()
        Assert.Contains("the ID String has been updated and verified", form.txtResults.Text)
        ' pages stores only file names, checked in the current folder, so both page sets give the
        ' same value.
        Assert.Equal(PageNames, Driver.Unit()("pages"))
        form.Close()
    End Sub

    ' A unit in addressing mode 1 links on instance 33 and gets its mode back after the flash.
    <Fact>
    Public Sub PrgmFlash_without_pages_keeps_them_and_the_addressing_mode()
        ' With mode=1, create_link accepts instance 33 only (32 plus the mode). flash_file resets
        ' mode to 0, so a final "1" means the form wrote it back through activate8055.
        Dim form As MainForm = Start("No", {"M9099BootRelx0.bin", "M9065Rel08.bin"}, "mode=1", "pages=old.html")
        Link(form)
        Answer("OK", "No", "Close", "Close")
        form.cmdLdFlash.PerformClick()
        Assert.Contains("the ID String has been updated and verified", form.txtResults.Text)
        Assert.Equal({"old.html", "1", "M9065Rel08.bin"}, {Driver.Unit()("pages"), Driver.Unit()("mode"), Driver.Unit()("code")})
        form.Close()
    End Sub

    <Theory>
    <InlineData("M9065Rel08.bin", "Boot Block Program Error 5.  M9099BootRelx0.bin missing or not found")>
    <InlineData("M9099BootRelx0.bin", "Program space 0 Program Error 5.  M9065Rel08.bin missing or not found")>
    Public Sub PrgmFlash_stops_when_a_firmware_image_is_missing(ByVal present As String, ByVal message As String)
        ' Only one image is present, and the missing one makes its flash call return 5. The boot
        ' image is flashed before the code image, so each row fails at a different step.
        Dim form As MainForm = Start("No", {present})
        Link(form)
        Answer("OK", "No")
        form.cmdLdFlash.PerformClick()
        Assert.Equal(message, form.txtError.Text)
        Assert.EndsWith("Flash update failed, exiting update routine.", form.txtResults.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub PrgmFlash_stops_when_a_page_is_missing()
        Dim form As MainForm = Start("No", Factory)
        Dim work As String = Directory.GetCurrentDirectory()
        ' The relative path works because Start made the work folder current. The last check shows
        ' the form restores the current folder after the failure.
        File.Delete(Path.Combine("Model_9055_Pages", "index.html"))
        Link(form)
        Answer("OK", "Yes")
        form.cmdLdFlash.PerformClick()
        Assert.Equal("Webservice flash save error 5 - Retry", form.txtError.Text)
        Assert.EndsWith("HTML page load failed, exiting update routine.", form.txtResults.Text)
        Assert.Equal(work, Directory.GetCurrentDirectory())
        form.Close()
    End Sub

    ' The unit drops off the LAN before the reboot's commit, or before the ID string is read back.
    <Theory>
    <InlineData("activate8055(1", "OK,No", "Device failed to save changes, Error 6", "Reboot failed, exiting update routine.")>
    <InlineData("mac_address(1", "OK,No,Close", "Read ID string error 6 - Retry or Relink", "Revision update failed, exiting update routine.")>
    Public Sub PrgmFlash_stops_when_the_unit_drops_off(ByVal lastCall As String, ByVal answers As String, ByVal message As String, ByVal result As String)
        ' DropLinksAfter clears every link as soon as a report line starts with lastCall. Calls
        ' that need a connection then return 6. The "(1" suffix matches only writes with instance
        ' 1, not reads with instance 0.
        Dim form As MainForm = Start("No", Factory)
        Link(form)
        Answer(Split(answers, ","))
        DropLinksAfter(lastCall)
        form.cmdLdFlash.PerformClick()
        Assert.Equal(message, form.txtError.Text)
        Assert.EndsWith(result, form.txtResults.Text)
        form.Close()
    End Sub

    ' Started at x.3 s past a whole second, where a rounded start time used to end the wait at once.
    <Fact>
    Public Sub Tdelay_waits_for_a_fraction_of_a_second()
        Dim form As MainForm = Start("No", {})
        ' DateAndTime.Timer counts seconds since midnight with a fraction. This busy-wait starts
        ' the delay between .3 and .4 past a whole second.
        Do Until DateAndTime.Timer Mod 1 >= 0.3 And DateAndTime.Timer Mod 1 < 0.4
        Loop
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        ' Tdelay is private, so it is called through reflection. The 0.19 to 0.5 s range allows
        ' for timer resolution but rejects both an immediate return and a wait of a whole second.
        GetType(MainForm).GetMethod("Tdelay", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {0.2})
        Assert.InRange(watch.Elapsed.TotalSeconds, 0.19, 0.5)
        form.Close()
    End Sub
End Class
