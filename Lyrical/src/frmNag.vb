''' <summary>
''' Keeps the main window's menus and panels locked until a countdown ends or registration succeeds,
''' then unlocks them and closes. Load and each timer tick show TimeToWait minus CurTime, and the
''' tick then advances CurTime. Registering pauses the countdown while frmReg is shown modally.
''' </summary>
Public Class frmNag
    Public TimeToWait As Integer
    Public CurTime

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmNag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblNag.Text = "The application will be avaialble in " & TimeToWait - CurTime & " seconds."
    End Sub

    Sub ReEnable()
        modLyrical.Lyrical.mnuImport.Enabled = True
        modLyrical.Lyrical.mnuOpenProjection.Enabled = True
        modLyrical.Lyrical.mnuResetPos.Enabled = True
        modLyrical.Lyrical.pnlSearch.Enabled = True
        modLyrical.Lyrical.pnlPlaylist.Enabled = True
        modLyrical.Lyrical.pnlPView.Enabled = True
        modLyrical.Lyrical.pnlTimeline.Enabled = True
        modLyrical.Lyrical.pnlBackground.Enabled = True
        Me.Close()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The text is built before the increment: with TimeToWait 10 and CurTime 9 it shows 1,
        ' then CurTime becomes 10 and ReEnable runs.
        Me.lblNag.Text = "The application will be available in " & TimeToWait - CurTime & " seconds."
        CurTime = CurTime + 1
        If CurTime >= TimeToWait Then ReEnable()
    End Sub

    Private Sub btnReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReg.Click
        Dim tmp As frmReg
        tmp = New frmReg

        ' Stopping the timer keeps the countdown from unlocking and closing this form while the
        ' dialog is open.
        Timer1.Enabled = False
        tmp.TopMost = True
        Me.Visible = False
        tmp.ShowDialog()
        If tmp.DialogResult = DialogResult.OK Then
            ReEnable()
        Else
            ' On cancel, the countdown resumes from where it stopped.
            Timer1.Enabled = True
            Me.Visible = True
        End If
    End Sub
End Class
