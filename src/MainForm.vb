' Runs a network firmware update of one instrument through a VXI-11 library. Find Servers fills
' the server list. Create Link parses the unit's ID string and saves its GPIB address, interface
' name, address table and MAC address. Prgm Flash writes boot and code images and, if chosen, web
' pages; it then reboots, relinks, writes back the revision, serial number, MAC and saved
' settings, reboots again and checks the ID and MAC. Handlers share form fields: the link handles,
' ErrorCode as the result of the latest library call, and UpdateState, which each step raises from
' 1 up to 5 and the caller tests before going on. Waits are busy loops on the UI thread.
Option Strict Off
Option Explicit On
Friend Class MainForm
	Inherits System.Windows.Forms.Form
	
    Private CmdStr As String
    ''' <summary>
    ''' Empty until MainForm_Load fills it, so reply buffers taken from it have their full length
    ''' only after the form has loaded.
    ''' </summary>
    Private SPACE100S As String
	Public ServerIP As Short
	Public Linknum As Integer
	Public LinknumI As Integer
	''' <summary>
	''' Holds the name returned by findVXIserver while scanning, then the combo box text that
	''' cmdLink_Click links to.
	''' </summary>
	Private server As String
	''' <summary>
	''' Handle of the link made by cmdLink_Click or Relink. cmdLink_Click and cmdExit_Click reset it
	''' to -1, while Relink and cmdReboot_Click reset it to 0. Timer2_Tick uses it only when it is
	''' positive, and the relink loops in cmdLdFlash_Click treat any nonzero value as linked.
	''' </summary>
	Public budlink As Integer
	''' <summary>
	''' Second link handle, with the same reset values as budlink. Timer2_Tick locks and unlocks it
	''' in preference to budlink when it is positive.
	''' </summary>
	Public udlink As Integer
	Public pad As Short
	Public sad As Short
	Public bud As Short
	Public ud As Short
    ''' <summary>
    ''' Carriage return plus line feed, joining the lines of txtResults and txtSvrResp;
    ''' MainForm_Load assigns the same value again.
    ''' </summary>
    Public NewLine As String = Chr(13) & Chr(10)
    Public CurRev As String
    Public Instring As String
    ''' <summary>
    ''' WriteRevision sets this to 1 so the first Exit press warns and sets it to 2, letting a
    ''' second press quit; cmdReboot_Click clears it to 0 after saving.
    ''' </summary>
    Public ConfigChangedFlag As Short
    Public RevChgFlg As Short
    ''' <summary>
    ''' Set to 1 after any successful exchange with the unit. Timer2_Tick sends its keep-alive only
    ''' when the flag is still 0 and then clears it, so the link is exercised only after a full tick
    ''' with no other traffic.
    ''' </summary>
    Public MsgSentFlg As Short
    ''' <summary>
    ''' Result of the latest library call, 0 for success. cmdLdFlash_Click reads it after
    ''' cmdReboot_Click and FindSrvrs return, so those steps report back through this field rather
    ''' than through a return value.
    ''' </summary>
    Public ErrorCode As Short
    Private Const winPictureBox As Integer = 2016002
    Private Const winCommandButton As Integer = 2007557
	
    ''' <summary>
    ''' ID string as first read by cmdLink_Click, before any parsing shortens Instring.
    ''' </summary>
    Public OldIDN As String
    ''' <summary>
    ''' ID string read back by WriteRevision after the revision, serial number and MAC are written;
    ''' the final check in cmdLdFlash_Click must read the same text after the second reboot.
    ''' </summary>
    Public NewIDN As String
    ''' <summary>
    ''' Eight of the eleven slots are filled in MainForm_Load; the page loaders take their file
    ''' names from html_list.txt instead.
    ''' </summary>
    Private HTMLFiles(10) As String
    Private HFileCnt As Short
    ''' <summary>
    ''' Values reached in order: 0 idle or restarted, 1 ID parsed by cmdLink_Click, 2 images
    ''' flashed, 3 pages loaded or skipped, 4 revision and identity written, 5 saved settings
    ''' restored.
    ''' </summary>
    Public UpdateState As Short 'Keep track of the flash update state
    Public ThisModel As String
    Public SerNumStr As String
    ''' <summary>
    ''' Read during linking, cut at the first Chr(0) and required to be exactly 12 characters;
    ''' WriteRevision writes it back and the final check compares a fresh read against it.
    ''' </summary>
    Public macaddr As String
    Public userIDN As String
    Public userIDNFlg As Object
	Public Lockstate As Short
	Public FlashCnt As Integer
	Public CtlrFlg As String
	
	Public Company As String
	Public SerNum As String
	Public OldSerNum As String
    ''' <summary>
    ''' Number parsed by Val from the text after the fourth comma of the ID string; text with no
    ''' leading digits gives 0.
    ''' </summary>
    Public CurDate As Integer
    ''' <summary>
    ''' Fixed code compared with CurDate to decide between offering an update, a reload, or
    ''' refusing.
    ''' </summary>
    Public NewDate As Integer
    ''' <summary>
    ''' 0 when the unit's code is older than NewDate, 1 when it is equal or newer.
    ''' </summary>
    Public TestStateFlg As Integer
    Public RebootFlg As Integer
	Public FoundAddr As Integer
    Public addrlist(32) As Short
    Public FirmwareRevision As String = "Revised N13 10-24-2016"
    ''' <summary>
    ''' 0 when the link to device 32 succeeded, 1 when only device 33 answered; activate8055
    ''' receives it after flashing so the unit returns to the addressing mode it had.
    ''' </summary>
    Public Mode55 As Integer
    ''' <summary>
    ''' Number of servers found by the latest FindSrvrs scan, or -1 on a scan error.
    ''' </summary>
    Public Servercnt As Integer
    ''' <summary>
    ''' Set from the question in MainForm_Load; selects which page folder cmdLdFlash_Click loads.
    ''' </summary>
    Public RendalorFlg As Integer

    'Added new revision methods and adjustments to the UUT IP address IN code version 1.0.4
    'Added Mode55 flag to set up the gpib addressing mode
    'Added user selected Rendalor UUT flag (RendalorFlg) to modify the html file locations and names in version 1.0.5
    'Add save of SPC 9055 variables.  Also code to restart antire updating HTML files loaded. Version 1.0.6

    Public oldpad1 As Integer
    ''' <summary>
    ''' Blank-filled buffer that receives the interface name during linking; it is not trimmed and
    ''' is written back unchanged.
    ''' </summary>
    Public Oldname As String
    Public Oldaddr8055 As Short
    ''' <summary>
    ''' Address table read into the array from its first element during linking and written back the
    ''' same way; MainForm_Load zeroes elements 0 to 15.
    ''' </summary>
    Public OldAddrlist(16) As Short
    Public NOADDR As Short = -1

    Private Property Rendalor_9055_Pages As String

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Scans for servers and lists them. The first call, with index 0, returns the count (or -1 on
    ''' error) and the first name; each later index fetches one more name into the same buffer. With
    ''' 3 servers: i = 1 adds the first name and fetches index 1, i = 2 adds it and fetches index 2,
    ''' and i = 3 adds the third and stops. A single server is selected at once; several need a
    ''' choice by hand.
    ''' </summary>
    Private Sub cmdFindSrvrs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindSrvrs.Click
        Dim srvrcnt As Short

        txtError.Visible = False
        lblLinkErr.Visible = False
        lblLinkErr.Refresh()
        txtError.Refresh()

        combSrvrs.Items.Clear()
        combSrvrs.Text = ""
        combSrvrs.Refresh()

        txtResults.Text = "FindServers: Wait while looking for VXI-11 Interfaces"
        txtResults.Refresh()

        ' Blank 100-character buffer the library fills with a server name.
        server = SPACE100S

        'First time call is handed 0 to tell findVXIserver method to start scanning for servers
        srvrcnt = findVXIserver(0, server)
        ' -1 is a scan error and 0 means nothing answered; both leave the list empty and the Link
        ' button unchanged.
        If srvrcnt = -1 Then
            txtError.Text = "Find Server Error" & Str(ErrorCode) & " - Retry"
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        ElseIf srvrcnt = 0 Then
            txtError.Text = "No Servers found"
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        Else
            Dim i As Short
            For i = 1 To srvrcnt
                ' Inserting at i - 1 appends, so the list keeps the order the library returned.
                combSrvrs.Items.Insert(i - 1, server)
                If i = srvrcnt Then
                    If srvrcnt = 1 Then
                        txtResults.Text = "FindServers: " & Str(srvrcnt) & " server found"
                        combSrvrs.Text = CStr(combSrvrs.Items(0))
                    Else
                        txtResults.Text = "FindServers: " & Str(srvrcnt) & " servers found"
                        txtResults.Text = txtResults.Text & NewLine & "Disconnect or turn off all servers not being updated"
                        System.Console.Beep()
                    End If
                    txtResults.Text = txtResults.Text & NewLine & "Select a server and press Create Link"
                    Exit For
                Else
                    ' The fetch result goes into ErrorCode, so after the loop ErrorCode reflects
                    ' the last fetch, not the scan.
                    ErrorCode = findVXIserver(i, server)
                    If ErrorCode = -1 Then
                        txtError.Text = "Find Server Fetch Error" & Str(ErrorCode) & " - Call Pat"
                        txtError.Visible = True
                        System.Console.Beep()
                    End If
                End If
            Next i
        End If

        'Enable the cmdLink button while disabling the rest of the buttons
        cmdLink.Enabled = True
        cmdLdFlash.Enabled = False
        cmdReboot.Enabled = False
    End Sub


    ''' <summary>
    ''' Runs the whole update in a fixed order and stops at the first failed step: flash images,
    ''' load or skip pages, set addressing mode, reboot, find and relink, write revision and
    ''' identity, restore saved settings, reboot, find and relink again, then check ID and MAC.
    ''' Every step depends on values that cmdLink_Click read from the unit, so a link must come
    ''' first.
    ''' </summary>
    Private Sub cmdLdFlash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLdFlash.Click
        Dim MsgRsp As Short
        Dim inst1 As Integer
        Dim prmyaddr As Long
        Dim nulpos As Short
        Dim macread As String
        Dim Htmlflg As Integer

        ' Cancel here leaves the unit untouched; nothing is written before this answer.
        MsgRsp = MsgBox("This process will replace all 9055 program files.  Any interruption or power failure during the process may damage your unit", MsgBoxStyle.OkCancel, "WARNING!")
        If MsgRsp = MsgBoxResult.Cancel Then
            Exit Sub 'Quit the flash load program
        End If

        MsgRsp = MsgBox("Reload HTML pages", MsgBoxStyle.YesNo, "Reload HTML pages")
        If MsgRsp = MsgBoxResult.Yes Then
            Htmlflg = 1
        Else
            Htmlflg = 0
        End If

        txtResults.Text = "Warning - Do not Exit this program until told to do so"
        txtResults.Refresh()

        ' Reset to 0 so only a successful LdFlash, which sets 2, lets the sequence continue.
        UpdateState = 0
        LdFlash()

        If UpdateState <> 2 Then
            txtResults.Text = txtResults.Text & NewLine & "Flash update failed, exiting update routine."
            Exit Sub
        Else
            txtResults.Text = txtResults.Text & NewLine & "Flash_file Loaded"
            txtResults.Refresh()
            ' Answering No to the page reload sets 3 directly, so the page step is skipped without
            ' failing the check below.
            If Htmlflg = 1 And RendalorFlg = 0 Then
                LoadHtmlPages()
            ElseIf Htmlflg = 1 And RendalorFlg = 1 Then
                LoadRendalorHtmlPages()
            Else
                UpdateState = 3
            End If
        End If

        If UpdateState <> 3 Then
            txtResults.Text = txtResults.Text & NewLine & "HTML page load failed, exiting update routine."
            Exit Sub
        End If

        inst1 = 1 'Load address into the self address parameter
        prmyaddr = Mode55 'Load the GPIB addressing mode
        ' The first argument 1 is the same one used by the write calls in Restore9055Variables;
        ' Mode55 restores the addressing mode that cmdLink_Click found working.
        ErrorCode = activate8055(inst1, prmyaddr) ' VXI-11 call to activate the above 9065/55 mode setting
        If ErrorCode <> 0 Then
            txtError.Text = "Device failed to accept 9065/55 mode setting, Error" & Str(ErrorCode)
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        Else
            txtResults.Text = txtResults.Text & NewLine & "Device mode reset"
            txtResults.Refresh()

            ' Pause before saving and rebooting.
            Call Tdelay(2)

            ' Called directly, so success is read from ErrorCode. On success it has saved the
            ' configuration, rebooted, dropped the links to 0 and cleared the combo box, which the
            ' server search below must refill.
            cmdReboot_Click(cmdReboot, New System.EventArgs())
            If ErrorCode <> 0 Then
                txtResults.Text = txtResults.Text & NewLine & "Reboot failed, exiting update routine."
                Exit Sub
            End If
            txtResults.Text = txtResults.Text & NewLine & "Waiting for the unit to reboot"
            txtResults.Refresh()
            ' Blocks here until the modal Progress_frm closes; the form's own timing is not in
            ' this method.
            Progress_frm.ShowDialog()

            'Search for the UUT server and provide a default 192.168.0.254
            Dim FrmSearch As Short
            ' Up to five searches 0.5 s apart. FindSrvrs sets the combo text only when exactly one
            ' server answers, so two or more servers also count as not found. When no search
            ' succeeds the loop ends with FrmSearch = 6, which the test below detects.
            For FrmSearch = 1 To 5
                Call FindSrvrs()
                If ErrorCode = 0 And combSrvrs.Text <> "" Then
                    Exit For
                Else
                    Call Tdelay(0.5)
                End If
            Next
            If FrmSearch > 5 Then
                txtResults.Text = txtResults.Text & NewLine & "Unable to AutoFind the UUT, trying the default IP " & Str(FrmSearch)
                txtResults.Refresh()
                ' Falls back to the fixed address that cmdLink_Click and Relink require.
                combSrvrs.Text = "192.168.0.254"
                Call Tdelay(2)
            End If

            'Relink to the UUT server
            For FrmSearch = 1 To 5
                txtResults.Text = txtResults.Text & NewLine & "Relinking " & Str(FrmSearch)
                txtResults.Refresh()
                Call Relink()
                If budlink <> 0 Then
                    Exit For
                Else
                    Call Tdelay(0.5)
                End If
            Next
            If FrmSearch > 5 Then
                txtResults.Text = txtResults.Text & NewLine & "Unable to relink with the UUT, exiting update routine." & Str(FrmSearch) & " trys."
                Exit Sub
            Else
                txtResults.Text = txtResults.Text & NewLine & "UUT relinked - Updating revisions and saved values " & Str(FrmSearch)
                txtResults.Refresh()
                Call Tdelay(1)
            End If


            ' Writes the fixed revision plus the serial number and MAC saved during linking, and
            ' records NewIDN; success is UpdateState 4.
            Call WriteRevision()
            If UpdateState <> 4 Then
                txtResults.Text = txtResults.Text & NewLine & "Revision update failed, exiting update routine."
                Exit Sub
            End If
            'Restore 9055 variables
            Call Restore9055Variables()
            If UpdateState <> 5 Then
                txtResults.Text = txtResults.Text & NewLine & "9055 variable restoree failed, exiting update routine."
                Exit Sub
            End If

            ' Second save and reboot, so the written identity and restored settings are committed
            ' before verification.
            cmdReboot_Click(cmdReboot, New System.EventArgs())
            If ErrorCode <> 0 Then
                txtResults.Text = txtResults.Text & NewLine & "Reboot failed, exiting update routine."
                Exit Sub
            End If
            txtResults.Text = txtResults.Text & NewLine & "Waiting for the unit to reboot"
            txtResults.Refresh()
            Progress_frm.ShowDialog()


            'Search for the UUT server and provide a default 192.168.0.254
            For FrmSearch = 1 To 5
                Call FindSrvrs()
                If ErrorCode = 0 And combSrvrs.Text <> "" Then
                    Exit For
                Else
                    Call Tdelay(0.5)
                End If
            Next
            If FrmSearch > 5 Then
                txtResults.Text = txtResults.Text & NewLine & "Unable to AutoFind the UUT, trying the default IP " & Str(FrmSearch)
                txtResults.Refresh()
                combSrvrs.Text = "192.168.0.254"
                Call Tdelay(2)
            End If


            'Relink to the UUT server
            For FrmSearch = 1 To 5
                txtResults.Text = txtResults.Text & NewLine & "Relinking " & Str(FrmSearch)
                txtResults.Refresh()
                Call Relink()
                If budlink <> 0 Then
                    Exit For
                Else
                    Call Tdelay(0.5)
                End If
            Next
            If FrmSearch > 5 Then
                txtResults.Text = txtResults.Text & NewLine & "Unable to relink with the UUT, exiting update routine." & Str(FrmSearch) & " trys."
                Exit Sub
            Else
                txtResults.Text = txtResults.Text & NewLine & "UUT relinked - Checking ID String" & Str(FrmSearch)
                txtResults.Refresh()
                Call Tdelay(1)
            End If


            ' Cleared so the unit must be linked again before another flash run.
            UpdateState = 0
            Instring = SPACE100S
            ErrorCode = idnReply(Instring)
            If ErrorCode <> 0 Then
                txtError.Text = "Read ID string error" & Str(ErrorCode) & " - Retry or Relink"
                txtError.Visible = True
                System.Console.Beep()
                Exit Sub
            End If

            ' Cuts the reply at its first Chr(0); "ABC" followed by Chr(0) gives nulpos 4 and
            ' "ABC". With no Chr(0), or one in the first position, the whole buffer is kept and
            ' will not match NewIDN.
            nulpos = InStr(Instring, Chr(0))
            If nulpos > 1 Then Instring = Strings.Left(Instring, nulpos - 1)
            txtResults.Text = txtResults.Text & NewLine & "ID String = " & Instring
            ' Comparing with the ID read in WriteRevision before the second reboot shows the
            ' written values survived the restart.
            If Instring <> NewIDN Then
                txtError.Text = "ID String not correct"
                txtError.Visible = True
                System.Console.Beep()
                txtResults.Text = "NewIDN$ = " & NewIDN
                txtResults.Text = txtResults.Text & NewLine & "Instring$= " & Instring
                Exit Sub
            Else
                txtSvrResp.Text = Instring
            End If

            'Check the MAC address to veryfy the serial number
            macread = "             " 'Empty value prior to call of MAC number
            ' Read side of mac_address (first argument 0); the trimmed reply must equal the
            ' 12-character value saved during linking.
            ErrorCode = mac_address(0, macread)
            nulpos = InStr(macread, Chr(0))
            If nulpos > 1 Then macread = Strings.Left(macread, nulpos - 1)
            If macread <> macaddr Then
                txtError.Text = "MAC Address not correct"
                txtError.Visible = True
                System.Console.Beep()
                txtResults.Text = "macaddr$ = " & macaddr
                txtResults.Text = txtResults.Text & NewLine & "Instring$= " & Instring
                Exit Sub
            Else
                txtSvrResp.Text = txtSvrResp.Text & NewLine & "Mac Address = " & macaddr
                txtSvrResp.Refresh()

                txtResults.Text = txtResults.Text & NewLine & "The unit has been reprogrammed and " & NewLine & "the ID String has been updated and verified."
                txtResults.Text = txtResults.Text & NewLine & "You may now exit this program."
            End If
        End If

    End Sub


    ''' <summary>
    ''' Drops any old links, accepts only the fixed default address, links to device 32 or else 33,
    ''' and reads the ID string. When the ID has the required prefix and model, it saves the unit's
    ''' identity and settings for later write-back. It then enables Prgm Flash if the unit's code is
    ''' the same as NewDate or older.
    ''' </summary>
    Private Sub cmdLink_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLink.Click
        Dim i1 As Short
        Dim nextspc As Integer
        Dim inst As Integer
        Dim thislen As Integer
        Dim MsgRtn As Short


        txtError.Visible = False
        lblLinkErr.Visible = False
        lblLinkErr.Refresh()

        cmdLdFlash.Enabled = False
        cmdReboot.Enabled = False

        txtResults.Text = "Please wait for link"
        txtResults.Refresh()

        UpdateState = 0

        If udlink <> -1 Then
            destroy_link(udlink)
            udlink = -1
        End If
        If budlink <> -1 Then
            destroy_link(budlink)
            budlink = -1
        End If

        ' Called after both handles are destroyed so the library holds no stale link.
        disconnectEth488()

        ' With nothing typed, the first listed server is used.
        If combSrvrs.Text = "" AndAlso combSrvrs.Items.Count > 0 Then
            combSrvrs.Text = CStr(combSrvrs.Items(0))
        End If

        server = combSrvrs.Text

        If server = "" Then
            txtError.Text = "No server selected - Select server and Retry"
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        ElseIf server <> "192.168.0.254" Then
            txtError.Text = "Wrong server selected - Correct server IP address or disconnect second server and Retry"
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        Else
            'Try to connect to the UUT in either the 9065 or 9055 GPIB address mode, but connect to the 9055 device instance
            ErrorCode = create_link(server, 32, 0, 0, Linknum)
            If ErrorCode = 0 Then
                Mode55 = 0
            Else
                ErrorCode = create_link(server, 33, 0, 0, Linknum)
                If ErrorCode = 0 Then
                    Mode55 = 1
                Else
                    txtError.Text = "Create server interface link error" & Str(ErrorCode) & " - Retry"
                    txtError.Visible = True
                    System.Console.Beep()
                    Exit Sub
                End If
            End If

            ' Only budlink is set here; udlink stays -1 from the reset above.
            budlink = Linknum
            lblLinkErr.Visible = False
            txtResults.Text = "Link created to server " & server

            'Read the ID string
            Instring = SPACE100S
            ErrorCode = idnReply(Instring)
            If ErrorCode <> 0 Then
                txtError.Text = "Read ID string error" & Str(ErrorCode) & " - Retry or Relink"
                txtError.Visible = True
                System.Console.Beep()
                Exit Sub
            End If

            ' The reply must hold a Chr(0); the text before it becomes the ID string.
            i1 = InStr(Instring, Chr(0))
            Instring = Strings.Left(Instring, i1 - 1)
            txtSvrResp.Text = Instring
            txtSvrResp.Refresh()


            ' UpdateState was just set to 0, so every link parses the ID string and reads the unit's
            ' settings again, and Prgm Flash is enabled again when the unit may be updated.
            If UpdateState = 0 Then
                ' Instring is consumed by the parse below, so OldIDN is the only copy of the full
                ' ID string.
                UpdateState = 1
                OldIDN = Instring
                Company = ""
                ThisModel = ""
                SerNumStr = ""
                CurRev = ""
                ' The ID must begin with the required prefix and contain the model number; either
                ' test failing stops here with Prgm Flash still disabled.
                If InStr(Instring, "ICS") = 1 Then
                    If InStr(Instring, "9055") <> 0 Then
                        ' Takes up to four fields, each ending at a comma followed by one
                        ' character; the rest after the fourth is the code number. Example "co,
                        ' mdl9055, 42, r2, 777": Company "co", ThisModel "mdl9055", SerNumStr
                        ' "42", CurRev "r2", leaving "777". A missing comma leaves that field
                        ' empty and the string unchanged.
                        For i1 = 1 To 4
                            thislen = Len(Instring) 'Examine the entire remaining string
                            nextspc = InStr(Instring, ",")
                            If nextspc <> 0 Then
                                If i1 = 1 Then Company = Strings.Left(Instring, nextspc - 1)
                                If i1 = 2 Then ThisModel = Strings.Left(Instring, nextspc - 1)
                                If i1 = 3 Then SerNumStr = Strings.Left(Instring, nextspc - 1)
                                If i1 = 4 Then CurRev = Strings.Left(Instring, nextspc - 1)

                                ' Starts two characters past the comma, skipping the comma and the
                                ' space after it; a length longer than what remains is clipped by
                                ' Mid.
                                Instring = Mid(Instring, nextspc + 2, thislen - nextspc + 1) 'Prep to look for the next space
                            End If
                        Next i1

                        ' Val reads the leading digits, so "777" gives 777 and text without digits
                        ' gives 0, which is treated as older than NewDate.
                        CurDate = Val(Instring)
                        NewDate = 161014
                        'See if the UUT ID string matches 9055
                        If InStr(ThisModel, "9055") = 0 Then 'Not a Model 9050 class instrument
                            txtResults.Text = "Attempting to update the wrong model number. Quitting update."
                            txtResults.Text = txtResults.Text & NewLine & "Download the correct update for your model number"
                            Exit Sub
                        End If
                        ' An empty serial field also gives 0 and raises this warning; OK continues
                        ' the link.
                        If Val(SerNumStr) = 0 Then
                            MsgRtn = MsgBox("Internal serial number and MAC number appears to be lost.  Contact Contoso for help restoring the serial number.  Press Cancel to quit ", MsgBoxStyle.OkCancel, "Serial Number appeears to be all zeros")
                            If MsgRtn = MsgBoxResult.Cancel Then
                                Exit Sub
                            End If
                        End If

                        inst = 0 'The self instance number
                        ' Read side: with inst 0 the call returns the current address in oldpad1.
                        oldpad1 = 0 'This value needs to be filled before calling the function
                        ErrorCode = gpib_address(inst, oldpad1) ' VXI-11 call to read the instruments GPIB address
                        If ErrorCode <> 0 Then
                            txtError.Text = "Device failed to read own GPIB address, Error" & Str(ErrorCode)
                            txtError.Visible = True
                            System.Console.Beep()
                            Exit Sub
                        End If

                        ' The blank buffer sets how much name text the read can return.
                        Oldname = "           "
                        ErrorCode = interface_name(inst, Oldname) ' VXI-11 call to name String
                        If ErrorCode <> 0 Then
                            txtError.Text = "Device failed to read VXI-11 interface name, Error" & Str(ErrorCode)
                            txtError.Visible = True
                            System.Console.Beep()
                            Exit Sub
                        End If

                        ' Read into the array from its first element, for Restore9055Variables to
                        ' write back later.
                        ErrorCode = addresses8055(inst, OldAddrlist(0)) ' VXI-11 call to read the instrument address table
                        If ErrorCode <> 0 Then
                            txtError.Text = "Device failed to read its GPIB address table, Error" & Str(ErrorCode)
                            txtError.Visible = True
                            System.Console.Beep()
                            Exit Sub
                        End If

                        'See if the UUT has been updated with the ethernet address which contains the serial number
                        macaddr = "            "
                        ErrorCode = mac_address(0, macaddr)
                        If ErrorCode <> 0 Then
                            txtResults.Text = ""
                            txtError.Text = "Mac_Address Reply error" & Str(ErrorCode) & " - Retry"
                            txtError.Visible = True
                            System.Console.Beep()
                            Exit Sub
                        End If

                        thislen = InStr(macaddr, Chr(0))
                        If thislen > 0 Then macaddr = Strings.Left(macaddr, thislen - 1)
                        ' Exactly 12 characters must remain, because this value is written back to
                        ' the unit and checked again at the end.
                        If Len(macaddr) <> 12 Then
                            txtError.Text = "Mac_Address length error, S/B 12, is " & macaddr
                            txtError.Visible = True
                            System.Console.Beep()
                            Exit Sub
                        End If

                        txtSvrResp.Text = txtSvrResp.Text & NewLine & "Mac Address = " & macaddr
                        txtSvrResp.Refresh()

                        ' Example: CurDate 777 is below NewDate, so an update is offered. Equal
                        ' values allow a reload. A larger CurDate refuses, leaving Prgm Flash
                        ' disabled as it was set at the top of this handler.
                        If NewDate > CurDate Then
                            TestStateFlg = 0 'See if it is already at the new revision date
                            txtResults.Text = "Current firmware needs updating"
                            txtResults.Text = txtResults.Text & NewLine & "Press Prgm Flash Button to update your unit"
                            lblNeedsUpdate.Visible = True
                            cmdLdFlash.Enabled = True
                        ElseIf NewDate = CurDate Then
                            TestStateFlg = 1
                            txtResults.Text = "Current firmware is already at date code " & Str(NewDate)
                            txtResults.Text = txtResults.Text & NewLine & "Press Prgam Flash button to reload firmware and HTML pages or exit"
                            lblCurrent.Visible = True
                            cmdLdFlash.Enabled = True
                        Else
                            TestStateFlg = 1
                            txtResults.Text = "Current firmware is newer than date code " & Str(NewDate)
                            txtResults.Text = txtResults.Text & NewLine & "Check with Contoso Engineering for latest firmware"
                            System.Console.Beep()
                            Exit Sub
                        End If
                    Else
                        txtResults.Text = "This does not appear to be a Model 9055"
                        Exit Sub
                    End If
                Else
                    txtResults.Text = "This does not appear to be a Contoso unit"
                    Exit Sub
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the configuration before rebooting, so values written since the last reboot take
    ''' effect after the restart. On success it leaves ErrorCode 0, drops the links to 0 and
    ''' disables every button except Exit; cmdLdFlash_Click relies on all of this.
    ''' </summary>
    Private Sub cmdReboot_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReboot.Click

        txtError.Visible = False
        ErrorCode = commit_config() 'Save the configuration to eeprom
        If ErrorCode <> 0 Then
            txtError.Text = "Device failed to save changes, Error" & Str(ErrorCode)
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        End If

        txtResults.Text = "Changes saved"
        txtResults.Refresh()

        ' Skipped when the save fails, so the unit is never rebooted with unsaved changes from
        ' this path.
        ErrorCode = VXI11lib.reboot()
        If ErrorCode <> 0 Then
            txtError.Text = "Device failed to reboot, Error" & Str(ErrorCode)
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        End If

        txtResults.Text = "Changes saved"
        txtResults.Text = txtResults.Text & NewLine & "Rebooting the unit now. Wait for the LAN LED to come back on"
        txtResults.Text = txtResults.Text & NewLine & "DO NOT EXIT THIS PROGRAM UNTIL TOLD TO DO SO"
        txtResults.Refresh()

        ' The unit is restarting, so the library's connection is closed here instead of waiting
        ' for a failure.
        disconnectEth488()
        ConfigChangedFlag = 0
        cmdLink.Enabled = False
        cmdLdFlash.Enabled = False
        cmdReboot.Enabled = False
        cmdExit.Enabled = True

        ' When the box held text, clearing it raises combSrvrs_TextChanged, which turns cmdLink
        ' back on after the line above turned it off.
        combSrvrs.Text = "" 'Restart with no server selected
        udlink = 0
        budlink = 0

    End Sub

    ''' <summary>
    ''' Runs for every text change, including assignments made in code by FindSrvrs, cmdLink_Click
    ''' and cmdReboot_Click.
    ''' </summary>
    Private Sub combSrvrs_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles combSrvrs.TextChanged
        'Enable the cmdLink button while disabling the rest of the buttons
        cmdLink.Enabled = True
    End Sub

    Private Sub Tdelay(ByRef delaytime As Object)
        Dim reftime As Double

        ' Timer starts again from 0 at midnight, so the time passed is taken modulo a day.
        ' The loop blocks the UI thread and handles no events for the whole wait.
        reftime = DateAndTime.Timer
        ' Example: start 86399.5 and now 0.3 give (0.3 - 86399.5 + 86400) Mod 86400 = 0.8 seconds.
        ' The comparison with the Object parameter is late bound under Option Strict Off.
        Do While (DateAndTime.Timer - reftime + 86400) Mod 86400 < delaytime
        Loop
    End Sub

    ''' <summary>
    ''' The first press after WriteRevision only warns and moves the flag from 1 to 2; any later
    ''' press closes the links and ends the program.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        If ConfigChangedFlag = 1 Then
            txtResults.Text = "UUT Configuration changed.  Press REBOOT to save changes"
            txtResults.Text = txtResults.Text & NewLine & "Press EXIT again to exit without saving changes"
            txtResults.Refresh()
            ConfigChangedFlag = 2
            Exit Sub
        End If
        txtError.Visible = False
        If udlink <> -1 Then
            destroy_link(udlink)
            udlink = -1
        End If
        If budlink <> -1 Then
            destroy_link(budlink)
            budlink = -1
        End If
        ' End stops the process at once, after the links and the connection are released.
        disconnectEth488()
        End
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim temppath As String
        Dim i As Short
        Dim Myprog As String
        Dim sep As String = System.IO.Path.DirectorySeparatorChar

        temppath = System.Windows.Forms.Application.StartupPath
        ' When the program starts from within a folder named "bin", the path is cut to the folder
        ' above the last one, so "X\bin\Debug" becomes "X". A name that only holds "bin" is passed over.
        If InStr(temppath & sep, sep & "bin" & sep) <> 0 Then
            i = InStrRev(temppath & sep, sep & "bin" & sep)
            temppath = Mid(temppath, 1, i - 1)
        End If
        ' The help file is looked up in a Help folder under the path worked out above.
        Myprog = temppath & "\Help\VXI-11_AUpdate_Help.chm"
        System.Diagnostics.Process.Start(Myprog)

    End Sub

    ''' <summary>
    ''' Asks which page set to use, disables every action except Exit until a server is chosen, and
    ''' prepares the shared buffers and display texts.
    ''' </summary>
    Private Sub MainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        HTMLFiles(0) = "404.html"
        HTMLFiles(1) = "501.html"
        HTMLFiles(2) = "index.html"
        HTMLFiles(3) = "config.html"
        HTMLFiles(4) = "confirm.html"
        HTMLFiles(5) = "control.html"
        HTMLFiles(6) = "reboot.html"
        HTMLFiles(7) = "ICS-Logo.gif"
        ' LoadHtmlPages and LoadRendalorHtmlPages overwrite HFileCnt with the count from
        ' html_list.txt.
        HFileCnt = 8

        Dim i As Integer
        ' Yes sets RendalorFlg to 1, so the Rendalor_9055_Pages folder is loaded later instead of
        ' Model_9055_Pages.
        Dim msgValue As Short = MsgBox("Are you updating an Rendalor instrument?", MsgBoxStyle.YesNo, "Rendalor Instrument check")
        If msgValue = MsgBoxResult.Yes Then
            RendalorFlg = 1
        Else
            RendalorFlg = 0
        End If

        OldIDN = ""
        SerNumStr = ""
        cmdLink.Enabled = False
        cmdLdFlash.Enabled = False
        cmdReboot.Enabled = False
        cmdExit.Enabled = True
        lblLinkErr.Visible = False

        ' SPACE100S holds 100 spaces and fills reply strings before library calls. Each reply is
        ' then cut at its first Chr(0).
        SPACE100S = Space(100)

        NewLine = Chr(13) & Chr(10)

        txtModel.Text = "Firmware Update for Contoso Model " & Str(9055)
        txtRev.Text = FirmwareRevision
        txtError.Text = ""
        txtResults.Text = ""
        UpdateState = 0
        ' Elements 0 to 15 are cleared; the table is read from the unit during linking.
        For i = 0 To 15
            OldAddrlist(i) = 0
        Next i
    End Sub

    ''' <summary>
    ''' Keep-alive for an idle link. It runs only when MsgSentFlg shows no traffic since the last
    ''' tick, and the flag is cleared on every tick. Ticks run on the UI thread, so none fire inside
    ''' Tdelay's loop. They can fire during Progress_frm.ShowDialog, but both handles are 0 after
    ''' cmdReboot_Click, so those ticks only clear the flag.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer2.Tick
        '12/21/07 Change timer from 5 minutes to 64 seconds to allow testing
        Dim lock As Integer
        If MsgSentFlg = 0 Then 'See if a message has been recently sent

            ' Handles of 0 and -1 mark no link, so only a positive handle is exercised.
            If udlink > 0 Then
                ' Locking and then unlocking exercises udlink without sending a command; the
                ' unlock runs only if the lock succeeded.
                ErrorCode = device_lock(udlink, 1, 3000)
                If ErrorCode = 0 Then
                    ErrorCode = device_unlock(udlink)
                End If
            ElseIf budlink > 0 Then
                ' The lock state returned here is not used; the call only keeps budlink active.
                ErrorCode = queryBusStatus(budlink, 1, lock)
            End If
        End If
        MsgSentFlg = 0 'Clear the Message sent flag so it can be set if a communication back occured
    End Sub

    ''' <summary>
    ''' Sends one command line and, for a query, reads the reply into Instring. The udlink parameter
    ''' hides the field of the same name, so the caller chooses the link. Example: "*IDN?" is sent
    ''' with a line feed, and a reply with trailing blanks is right-trimmed, then cut at its first
    ''' line feed.
    ''' </summary>
    Private Sub Tout(ByRef udlink As Integer, ByRef Outstring As String)
        'Subrouting to output commands to GPIB equipment and detect errors word to equipment
        Dim inst As Integer
        Dim thislen As Integer
        Dim l1 As Short
        Dim emergency As Short
        Dim cmdline As String

        txtError.Visible = False

        ' A line feed ends every command.
        cmdline = Outstring & Chr(10)
        inst = 8
        ErrorCode = device_write(udlink, inst, cmdline)
        If ErrorCode <> 0 Then
            txtError.Text = "device Write Error" & Str(ErrorCode) & " CmdStr$= " & Outstring
            txtError.Visible = True
            System.Console.Beep()
        Else
            txtError.Visible = False
            MsgSentFlg = 1

            ' InStr returns the position of "?", and any nonzero position counts as True, so any
            ' command containing a question mark is treated as a query.
            If InStr(Outstring, "?") Then
                emergency = 10
                inst = &H80 'Set bit 7 in the flag to 1 for the GPIB addressing on LAN
                Instring = SPACE100S
                thislen = Len(Instring)

                ' Reads at most the 100 characters of the blank buffer.
                ErrorCode = device_read(udlink, inst, Instring, thislen, CByte(emergency))
                If ErrorCode <> 0 Then
                    txtError.Text = "Device Read Error" & Str(ErrorCode) & " CmdStr$= " & Outstring
                    txtError.Visible = True
                    System.Console.Beep()
                Else
                    MsgSentFlg = 1
                    Instring = RTrim(Instring) 'Throw away trailing blanks
                    l1 = InStr(Instring, Chr(10))
                    If l1 <> 0 Then
                        Instring = Strings.Left(Instring, l1 - 1)
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Writes the boot image and then the code image. The code image is tried only after the boot
    ''' image succeeds, and UpdateState becomes 2 only when both succeed. Error codes 5, 6 and 17
    ''' get their own messages; any other code is reported as undetermined.
    ''' </summary>
    Private Sub LdFlash()
        CtlrFlg = "LAN" 'Initialize for the LAN port only
        txtResults.Text = "Programming Boot Sector"
        txtResults.Refresh()
        txtError.Visible = False
        txtError.Refresh()

        txtResults.Text = "Programming Factory Boot Sector with M9099BootRelx0.bin"
        txtResults.Refresh()

        ErrorCode = flash_file_internal("M9099BootRelx0.bin") 'Load boot sector in factory area
        If ErrorCode <> 0 Then
            Select Case ErrorCode
                Case 5
                    txtError.Text = "Boot Block Program Error" & Str(ErrorCode) & ".  M9099BootRelx0.bin missing or not found"
                Case 6
                    txtError.Text = "Boot Block Program Error" & Str(ErrorCode) & ".  M9099BootRelx0.bin no connection"
                Case 17
                    txtError.Text = "Boot Block Program Error" & Str(ErrorCode) & ".  M9099BootRelx0.bin Flash verify error, flash failure or wrong flash chip"
                Case Else
                    txtError.Text = "Boot Block Program Error" & Str(ErrorCode) & ".  M9099BootRelx0.bin undetermined error"
            End Select
            txtError.Visible = True
            System.Console.Beep()

        Else

            ' Marks recent traffic so Timer2_Tick does not add a keep-alive during the flash work.
            MsgSentFlg = 1

            'Now load the code program memory space
            'Pause for a short delay
            Call Tdelay(0.2)

            txtResults.Text = "Programming Factory Code Sector with M9065Rel08.bin"
            txtResults.Refresh()
            ErrorCode = flash_file(201, "M9065Rel08.bin")
            If ErrorCode <> 0 Then
                Select Case ErrorCode
                    Case 5
                        txtError.Text = "Program space 0 Program Error" & Str(ErrorCode) & ".  M9065Rel08.bin missing or not found"
                    Case 6
                        txtError.Text = "Program space 0 Program Error" & Str(ErrorCode) & ".  M9065Rel08.bin no connection"
                    Case 17
                        txtError.Text = "Program space 0 Program Error" & Str(ErrorCode) & ".  M9065Rel08.bin Flash verify error, flash failure or wrong flash chip"
                    Case Else
                        txtError.Text = "Program space 0 Program Error" & Str(ErrorCode) & ".  M9065Rel08.bin undetermined error"
                End Select
                txtError.Visible = True
                System.Console.Beep()

            Else
                MsgSentFlg = 1
                txtResults.Text = "UUT new firmware sucessfully uploaded"
                txtResults.Refresh()

                UpdateState = 2

            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the revision, then the serial number and MAC saved by cmdLink_Click, waiting 1 s
    ''' after each later write. It then reads the ID string back into NewIDN. Every write uses first
    ''' argument 1. UpdateState becomes 4 only when all the steps succeed, and any error stops the
    ''' remaining writes.
    ''' </summary>
    Public Sub WriteRevision()
        Dim j As Integer

        txtResults.Text = "Updating revision and restoring saved variables"
        txtResults.Refresh()

        'Now write the revision number to the device
        Dim temprev1 As String = "01.08"
        If temprev1 <> "01.08" Then
            txtResults.Text = "WARNING - Check hardware revision, expected 01.08 but have " & temprev1
            txtResults.Refresh()
            System.Console.Beep()
        End If
        ErrorCode = fw_revision(1, temprev1)
        If ErrorCode <> 0 Then
            txtError.Text = "FW_Revision failed read, Error" & Str(ErrorCode)
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        Else
            txtResults.Text = "Revision " & temprev1 & " sucessfully written to UUT"
            ' SerNumStr comes from the third field of the ID parsed during linking, so a flash run
            ' without a fresh link would write an empty serial number.
            ErrorCode = serial_number(1, SerNumStr)
            If ErrorCode <> 0 Then
                txtError.Text = "Device serial number write Error" & Str(ErrorCode)
                txtError.Visible = True
                System.Console.Beep()
                Exit Sub
            Else
                txtResults.Text = txtResults.Text & NewLine & "Serial number " & SerNumStr & " sucessfully written to UUT"
                txtResults.Refresh()

                Call Tdelay(1)

                ErrorCode = mac_address(1, macaddr)
                If ErrorCode <> 0 Then
                    txtError.Text = "Device mac number write Error" & Str(ErrorCode)
                    txtError.Visible = True
                    System.Console.Beep()
                    Exit Sub
                Else
                    txtResults.Text = txtResults.Text & NewLine & "Mac Address " & macaddr & " sucessfully written to UUT"
                    txtResults.Refresh()

                    Call Tdelay(1)

                    Instring = SPACE100S
                    ErrorCode = idnReply(Instring)
                    If ErrorCode <> 0 Then
                        txtError.Text = "Read ID string error" & Str(ErrorCode) & " - Retry or Relink"
                        txtError.Visible = True
                        System.Console.Beep()
                        Exit Sub
                    End If
                    j = InStr(Instring, Chr(0))
                    ' As in cmdLink_Click, the reply must contain a Chr(0); the text before it
                    ' becomes NewIDN.
                    Instring = Strings.Left(Instring, j - 1)
                    txtSvrResp.Text = Instring
                    NewIDN = Instring
                    ' Makes the first Exit press warn that changes are unsaved until a reboot.
                    ConfigChangedFlag = 1

                    txtSvrResp.Refresh()
                    RevChgFlg = 1
                    Call Tdelay(2)
                    UpdateState = 4
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Loads the page files named in Model_9055_Pages\html_list.txt. Its first line is the count
    ''' and each later line a file name. The names are joined with colons and ended with Chr(0) for
    ''' one flash_9k_webservice call. Example: "3", "a", "b", "c" gives HFileCnt 3 and the list
    ''' "a:b:c" plus Chr(0). UpdateState becomes 3 on success and 0 on failure.
    ''' </summary>
    Public Sub LoadHtmlPages()
        Dim filelist As String
        Dim I1 As Integer
        Dim l1 As Short
        Dim HTMLFile As System.IO.StreamReader
        Dim templine As String

        txtResults.Text = "UUT Firmware sucessfully programmed - starting HTML file load."
        txtResults.Refresh()

        Call Tdelay(1)

        CtlrFlg = "LAN" 'Initialize for the LAN port
        txtError.Visible = False
        txtResults.Text = "Please wait - Loading factory HTML pages into flash"
        txtResults.Refresh()

        'Change to the Pages subdirectory
        ChDir("Model_9055_Pages")

        'Open the list of files and get a list of file names to upload into the 9055 flash memory
        filelist = "html_list.txt"
        HTMLFile = New System.IO.StreamReader(filelist)
        templine = ""
        Dim HTMLList As String
        HTMLList = HTMLFile.ReadLine
        HFileCnt = Val(HTMLList)
        ' The loop stops after the name with index HFileCnt - 1, so exactly HFileCnt names are
        ' read and no colon follows the last one.
        For I1 = 0 To HFileCnt
            HTMLList = HTMLFile.ReadLine()

            'strip off the extranious <cr> or <nl> characters
            l1 = InStr(HTMLList, Chr(13))
            If l1 <> 0 Then
                HTMLList = Mid(HTMLList, 1, l1 - 1)
            End If
            l1 = InStr(HTMLList, Chr(10))
            If l1 <> 0 Then
                HTMLList = Mid(HTMLList, 1, l1 - 1)
            End If
            templine = templine & HTMLList
            If I1 = HFileCnt - 1 Then Exit For
            templine = templine & ":"
        Next
        HTMLFile.Close()
        ' The Chr(0) marks the end of the list for the library call.
        templine = templine & Chr(0)


        'Send the list of files to flash
        ErrorCode = flash_9k_webservice(templine)
        If ErrorCode <> 0 Then
            txtResults.Text = ""
            txtError.Text = "Webservice flash save error" & Str(ErrorCode) & " - Retry"
            txtError.Visible = True
            System.Console.Beep()
            UpdateState = 0
            cmdReboot.Enabled = False
        Else
            txtResults.Text = "Factory HTML pages sucessfully loaded into flash."
            txtResults.Refresh()

            Call Tdelay(1)
            UpdateState = 3
        End If

        ChDir("..")

    End Sub

    ''' <summary>
    ''' Works the same way as LoadHtmlPages, but reads html_list.txt from Rendalor_9055_Pages and
    ''' shows its own messages; the result is reported through UpdateState in the same way.
    ''' </summary>
    Public Sub LoadRendalorHtmlPages()
        Dim filelist As String
        Dim I1 As Integer
        Dim l1 As Short
        Dim HTMLFile As System.IO.StreamReader
        Dim templine As String

        txtResults.Text = "UUT Firmware sucessfully programmed - starting Rendalor HTML file load."
        txtResults.Refresh()

        Call Tdelay(1)

        CtlrFlg = "LAN" 'Initialize for the LAN port
        txtError.Visible = False
        txtResults.Text = "Please wait - Loading Rendalor HTML pages into flash"
        txtResults.Refresh()

        'Change to the Pages subdirectory
        ChDir("Rendalor_9055_Pages")

        'Open the list of files and get a list of file names to upload into the 9055 flash memory
        filelist = "html_list.txt"
        HTMLFile = New System.IO.StreamReader(filelist)
        templine = ""
        Dim HTMLList As String
        HTMLList = HTMLFile.ReadLine
        HFileCnt = Val(HTMLList)
        For I1 = 0 To HFileCnt
            HTMLList = HTMLFile.ReadLine()

            'strip off the extranious <cr> or <nl> characters
            l1 = InStr(HTMLList, Chr(13))
            If l1 <> 0 Then
                HTMLList = Mid(HTMLList, 1, l1 - 1)
            End If
            l1 = InStr(HTMLList, Chr(10))
            If l1 <> 0 Then
                HTMLList = Mid(HTMLList, 1, l1 - 1)
            End If
            templine = templine & HTMLList
            If I1 = HFileCnt - 1 Then Exit For
            templine = templine & ":"
        Next
        HTMLFile.Close()
        templine = templine & Chr(0)


        'Send the list of files to flash
        ErrorCode = flash_9k_webservice(templine)
        If ErrorCode <> 0 Then
            txtResults.Text = ""
            txtError.Text = "Webservice flash save error" & Str(ErrorCode) & " - Retry"
            txtError.Visible = True
            System.Console.Beep()
            UpdateState = 0
            cmdReboot.Enabled = False
        Else
            txtResults.Text = "Rendalor HTML pages sucessfully loaded into flash."
            txtResults.Refresh()

            Call Tdelay(1)
            UpdateState = 3
        End If

        ChDir("..")

    End Sub
    ''' <summary>
    ''' Makes a new link after a reboot. It drops both handles to 0, pauses around disconnectEth488,
    ''' and links to the combo box address using the same device 32 then 33 order as cmdLink_Click,
    ''' which also resets Mode55. Any failure leaves budlink at 0, which the retry loops in
    ''' cmdLdFlash_Click read as no link.
    ''' </summary>
    Public Sub Relink()
        Dim MsgRtn As Short
        Dim linkserver As String

        txtError.Visible = False

        txtSvrResp.Text = ""

        If udlink <> 0 Then
            destroy_link(udlink)
            udlink = 0
        End If
        If budlink <> 0 Then
            destroy_link(budlink)
            budlink = 0
        End If

        Call Tdelay(0.5)

        disconnectEth488()

        Call Tdelay(0.5)

        linkserver = combSrvrs.Text

        If linkserver = "" Then
            txtError.Text = "No server IP in combSrvrs.text"
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        ElseIf linkserver <> "192.168.0.254" Then
            ' Each failed attempt in the retry loops shows this box again.
            MsgRtn = MsgBox("Server IP does not match 192.168.0.254.  Check UUT or setup for multiple devices.  Exiting update", MsgBoxStyle.OkOnly, "Wrong IP address")
            System.Console.Beep()
            Exit Sub
        Else
            'Try to connect to the UUT in either the 9065 or 9055 GPIB address mode, but connect to the 9055 device instance
            ErrorCode = create_link(linkserver, 32, 0, 0, Linknum)
            If ErrorCode = 0 Then
                Mode55 = 0
            Else
                ErrorCode = create_link(linkserver, 33, 0, 0, Linknum)
                If ErrorCode = 0 Then
                    Mode55 = 1
                Else
                    txtError.Text = "Create server interface link error" & Str(ErrorCode) & " - Retry"
                    txtError.Visible = True
                    System.Console.Beep()
                    Exit Sub
                End If
            End If

            budlink = Linknum
        End If
    End Sub

    ''' <summary>
    ''' Silent version of cmdFindSrvrs_Click used during the update. The combo text is set only when
    ''' exactly one server answers. ErrorCode changes only when two or more servers are fetched, so
    ''' after a single find it keeps its earlier value. Servercnt records the count, or -1 on error.
    ''' </summary>
    Public Sub FindSrvrs()
        Dim srvrcnt As Short

        txtError.Visible = False
        lblLinkErr.Visible = False
        lblLinkErr.Refresh()
        lblNeedsUpdate.Visible = False
        lblCurrent.Visible = False
        txtError.Refresh()

        combSrvrs.Items.Clear()
        combSrvrs.Text = ""
        combSrvrs.Refresh()

        txtResults.Text = "FindServers: Wait while looking for VXI-11 Interfaces"
        txtResults.Refresh()

        server = SPACE100S

        'First time call is handed 0 to tell findVXIserver method to start scanning for servers
        srvrcnt = findVXIserver(0, server)
        If srvrcnt = -1 Then
            'Server search error
        ElseIf srvrcnt = 0 Then
            'No servers found
        Else
            Dim i As Short
            For i = 1 To srvrcnt
                combSrvrs.Items.Insert(i - 1, server)
                If i = srvrcnt Then
                    If srvrcnt = 1 Then
                        combSrvrs.Text = CStr(combSrvrs.Items(0))
                    End If
                    Exit For
                Else
                    ErrorCode = findVXIserver(i, server)
                End If
            Next i
        End If

        Servercnt = srvrcnt
    End Sub

    ''' <summary>
    ''' Writes back, in order, the GPIB address, the interface name and the address table read
    ''' during linking, pausing 1 s after each. inst 1 selects the write side of each call.
    ''' UpdateState becomes 5 only when all three writes succeed, and the first failure stops the
    ''' rest.
    ''' </summary>
    Public Sub Restore9055Variables()
        Dim inst As Integer

        txtResults.Text = "Restoring 9055 variables"
        txtResults.Refresh()

        inst = 1 'Change the self GPIB address to 9055
        ErrorCode = gpib_address(inst, oldpad1) ' VXI-11 call to write the instruments GPIB address
        If ErrorCode <> 0 Then
            txtError.Text = "Device failed to write own GPIB address, Error" & Str(ErrorCode)
            txtError.Visible = True
            System.Console.Beep()
            Exit Sub
        Else
            txtResults.Text = txtResults.Text & NewLine & "Restored 9055 self GPIB address " & Str(oldpad1)
            txtResults.Refresh()
            Call Tdelay(1)

            ErrorCode = interface_name(inst, Oldname) ' VXI-11 call to name String
            If ErrorCode <> 0 Then
                txtError.Text = "Device failed to write VXI-11 interface name, Error" & Str(ErrorCode)
                txtError.Visible = True
                System.Console.Beep()
                Exit Sub
            Else
                txtResults.Text = txtResults.Text & NewLine & "Restored 9055 VXI-11 name " & Oldname
                txtResults.Refresh()
                Call Tdelay(1)

                ErrorCode = addresses8055(inst, OldAddrlist(0)) ' VXI-11 call to write the instrument address table
                If ErrorCode <> 0 Then
                    txtError.Text = "Device failed to read its GPIB address table, Error" & Str(ErrorCode)
                    txtError.Visible = True
                    System.Console.Beep()
                    Exit Sub
                Else
                    txtResults.Text = txtResults.Text & NewLine & "Restored 9055 GPIB Address Table, Inst#1= " & Str(OldAddrlist(0))
                    txtResults.Refresh()
                    Call Tdelay(1)

                    Call Tdelay(1)
                    UpdateState = 5
                    Exit Sub

                End If
            End If
        End If


    End Sub
End Class
