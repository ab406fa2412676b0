' Dialog whose icon, button labels and sound are switched by SetCritical or SetQuestion, which
' must run before showing it so the load handler finds the sound; each button handler ends the
' process with exit code 1.
Imports Eval623Stepper.My.Resources

Public Class DMsgBox

    'Any button press exits the application.

    Private _sound As System.Media.SystemSound

    Public WriteOnly Property Sound() As System.Media.SystemSound
        Set(ByVal value As System.Media.SystemSound)
            _sound = value
        End Set
    End Property

    Private Sub ButCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCont.Click
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        ' Exiting here ends the process at once, so a caller blocked in ShowDialog never reads the
        ' DialogResult set above.
        Environment.Exit(1)
    End Sub

    Private Sub ButYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButYes.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Environment.Exit(1)
    End Sub

    Private Sub ButSaveCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSaveCont.Click
        Me.DialogResult = Windows.Forms.DialogResult.None
        Environment.Exit(1)
    End Sub

    'Play sound.
    Private Sub DMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load, Me.Click
        ' With no sound set it stays silent; clicks on the form itself also run this and replay
        ' the sound.
        If _sound IsNot Nothing Then
            My.Computer.Audio.PlaySystemSound(_sound)
        End If
    End Sub

    'Change form control elements for Critical message.
    Public Sub SetCritical()
        Me.IconPB.Image = Critical
        Me.ButYes.Visible = False
        Me.ButCont.Visible = False
        ' Of the three buttons only this relabelled one stays visible, and pressing it still
        ' exits.
        Me.ButSaveCont.Text = "OK"

        Me.Sound = System.Media.SystemSounds.Hand
    End Sub

    'Change form control elements for Question message.
    Public Sub SetQuestion()
        Me.IconPB.Image = Exclamation
        Me.ButYes.Text = "Cancel"
        Me.ButSaveCont.Text = "Save And Continue"

        ' Reverses the hiding done by SetCritical.
        Me.ButYes.Visible = True
        Me.ButCont.Visible = True

        Me.Sound = System.Media.SystemSounds.Exclamation
    End Sub
End Class
