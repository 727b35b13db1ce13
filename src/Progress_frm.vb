Option Strict Off
Option Explicit On
''' <summary>
''' Shown modally by cmdLdFlash_Click while the unit reboots. It fills its progress bar over
''' RebootWait seconds and then closes itself, so each ShowDialog returns once the unit is back
''' on the LAN.
''' </summary>
Friend Class Progress_frm
    Inherits System.Windows.Forms.Form

    Public Const RebootWait As Integer = 20 'Seconds for the unit to reboot and come back on the LAN

    ' The same instance is shown twice in one update, so each showing starts the wait afresh.
    Private Sub Progress_frm_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then ProgressBar1.Value = 0
        Timer1.Enabled = Visible
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ProgressBar1.Value = ProgressBar1.Value + 1
        If ProgressBar1.Value >= RebootWait Then
            Timer1.Enabled = False
            Me.Close()
        End If
    End Sub
End Class
