Public Class DMsgBox
    Dim _sound As System.Media.SystemSound

    Public WriteOnly Property Sound() As System.Media.SystemSound
        Set(ByVal value As System.Media.SystemSound)
            _sound = value
        End Set
    End Property



    ''' <summary>
    ''' Every button sets DialogResult and then ends the whole process with exit code 1.
    ''' </summary>
    Private Sub ButCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCont.Click
        Me.DialogResult = DialogResult.Retry
        Environment.Exit(1)
    End Sub

    Private Sub ButYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButYes.Click
        Me.DialogResult = DialogResult.Yes
        Environment.Exit(1)
    End Sub

    Private Sub ButSaveCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSaveCont.Click
        Me.DialogResult = DialogResult.None
        Environment.Exit(1)
    End Sub

    Private Sub DMsgBox_Load(sender As Object, e As System.EventArgs) Handles MyBase.Click
        My.Computer.Audio.PlaySystemSound(_sound)
    End Sub

    ''' <summary>
    ''' Leaves only the third button, relabelled OK, and selects the Hand sound.
    ''' </summary>
    Public Sub SetCritical()
        IconPB.Image = My.Resources.Critical
        ButYes.Visible = False
        ButCont.Visible = False
        ButSaveCont.Text = "OK"
        Sound = System.Media.SystemSounds.Hand
    End Sub
    ''' <summary>
    ''' Shows the Yes and Continue buttons again, since SetCritical hides them. ButYes reads
    ''' "Cancel" here.
    ''' </summary>
    Public Sub SetQuestion()
        IconPB.Image = My.Resources.Exclamation
        ButYes.Text = "Cancel"
        ButSaveCont.Text = "Save And Continue"
        ButYes.Visible = True
        ButCont.Visible = True
        Sound = System.Media.SystemSounds.Exclamation
    End Sub

End Class
