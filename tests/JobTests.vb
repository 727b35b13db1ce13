''' <summary>One test for each thing the user does with MainForm, started as the program starts it.</summary>
Public Class JobTests
    ''' <summary>
    ''' Start queues this answer before it shows the form, so the startup question is already being
    ''' watched for when it opens. RendalorFlg should then be 1 for "Yes" and 0 for "No". With no
    ''' parts copied, the work folder holds only unit.txt.
    ''' </summary>
    <Theory>
    <InlineData("Yes", 1)>
    <InlineData("No", 0)>
    Public Sub Start_asks_the_Rendalor_question_and_opens_the_form(ByVal answer As String, ByVal flag As Integer)
        Dim form As MainForm = Start(answer, {})
        Assert.Equal(flag, form.RendalorFlg)
        Assert.Equal("Firmware Update for Contoso Model  9055", form.txtModel.Text)
        Assert.Equal("Revised N13 10-24-2016", form.txtRev.Text)
        Assert.False(form.cmdLink.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub FindServer_selects_the_single_server()
        Dim form As MainForm = Start("No", {})
        ' The default unit file lists the single server 192.168.0.254. findVXIserver with index 0
        ' returns the count 1 and copies that name.
        form.cmdFindSrvrs.PerformClick()
        Assert.Contains("1 server found", form.txtResults.Text)
        Assert.Equal("192.168.0.254", form.combSrvrs.Text)
        Assert.True(form.cmdLink.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub CreateLink_shows_a_unit_that_needs_updating()
        Dim form As MainForm = Start("No", {})
        ' The default ID string is "ICS, 9055, 1234, 01.07, 150601", joined by ", " in IdString.
        ' Its date code 150601 is older than 161014, so the update is offered.
        Link(form)
        Assert.Equal("ICS, 9055, 1234, 01.07, 150601" & vbCrLf & "Mac Address = 02004A905501", form.txtSvrResp.Text)
        Assert.StartsWith("Current firmware needs updating", form.txtResults.Text)
        Assert.True(form.cmdLdFlash.Enabled)
        ' Linking again to the same unit offers the update again.
        form.cmdLink.PerformClick()
        Assert.True(form.cmdLdFlash.Enabled)
        form.Close()
    End Sub

    ' Lets the progress window close itself after both reboots.
    <Fact>
    Public Sub PrgmFlash_updates_the_unit_and_verifies_it()
        ' The serial, mac, gpib, name and table given here differ from what flash_file resets them
        ' to (0, 000000000000, 21, gpib0, -1). The final check therefore shows that the form
        ' writes them back.
        Dim form As MainForm = Start("No", Factory, "serial=4711", "mac=02004A904711", "gpib=7", "name=lan3", "table=12")
        Link(form)
        ' The second box is answered "Yes", so the pages are loaded too. Each progress window runs
        ' its full RebootWait of 20 seconds.
        Answer("OK", "Yes")
        form.cmdLdFlash.PerformClick()
        Assert.Contains("the ID String has been updated and verified", form.txtResults.Text)
        Assert.Contains("You may now exit this program", form.txtResults.Text)
        Dim unit As Dictionary(Of String, String) = Driver.Unit()
        ' The revision moves from 01.07 to 01.08. pages holds the file names joined by ":", as
        ' flash_9k_webservice stores them.
        Assert.Equal({"M9099BootRelx0.bin", "M9065Rel08.bin", PageNames, "01.08", "4711", "02004A904711", "7", "lan3", "12"},
                     {unit("boot"), unit("code"), unit("pages"), unit("revision"), unit("serial"), unit("mac"), unit("gpib"), unit("name"), unit("table")})
        Assert.Equal(0, form.ConfigChangedFlag)
        form.Close()
    End Sub

    <Fact>
    Public Sub Exit_first_warns_after_a_configuration_change()
        Dim form As MainForm = Start("No", {})
        ' Setting the flag directly takes the place of a configuration change made in the form.
        form.ConfigChangedFlag = 1
        form.cmdExit.PerformClick()
        Assert.Equal(2, form.ConfigChangedFlag)
        Assert.StartsWith("UUT Configuration changed.  Press REBOOT to save changes", form.txtResults.Text)
        form.Close()
    End Sub

    ' Timer2 exercises the open link when nothing was sent since its last tick, and skips one tick
    ' after a message.
    <Fact>
    Public Sub Timer2_keeps_the_link_alive()
        Dim form As MainForm = Start("No", {})
        Link(form)
        ' ErrorCode -99 is a sentinel that no call returns. It stays put through the tick that
        ' only clears MsgSentFlg and changes on the following tick.
        form.MsgSentFlg = 1
        form.ErrorCode = -99
        form.Timer2.Interval = 300
        Dim until As Date = Now.AddSeconds(5)
        ' DoEvents lets Timer2 tick on this thread. Both loops share one 5-second deadline, so a
        ' timer that never fires fails an assertion instead of hanging.
        Do While form.MsgSentFlg = 1 And Now < until
            Application.DoEvents()
        Loop
        Assert.Equal(-99, CInt(form.ErrorCode))
        Do While form.ErrorCode = -99 And Now < until
            Application.DoEvents()
        Loop
        Assert.Equal(0, CInt(form.ErrorCode))
        form.Close()
    End Sub
End Class
