<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DMsgBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.IconPB = New System.Windows.Forms.PictureBox
        Me.ButCont = New System.Windows.Forms.Button
        Me.ButYes = New System.Windows.Forms.Button
        Me.ButSaveCont = New System.Windows.Forms.Button
        Me.Message = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.IconPB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Message)
        Me.Panel1.Controls.Add(Me.IconPB)
        Me.Panel1.Location = New System.Drawing.Point(3, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(574, 205)
        Me.Panel1.TabIndex = 0
        '
        'IconPB
        '
        Me.IconPB.Image = Global.Eval623Stepper.My.Resources.Resources.Exclamation
        Me.IconPB.InitialImage = Global.Eval623Stepper.My.Resources.Resources.Exclamation
        Me.IconPB.Location = New System.Drawing.Point(52, 50)
        Me.IconPB.Name = "IconPB"
        Me.IconPB.Size = New System.Drawing.Size(42, 40)
        Me.IconPB.TabIndex = 0
        Me.IconPB.TabStop = False
        '
        'ButCont
        '
        Me.ButCont.Location = New System.Drawing.Point(35, 232)
        Me.ButCont.Name = "ButCont"
        Me.ButCont.Size = New System.Drawing.Size(128, 48)
        Me.ButCont.TabIndex = 1
        Me.ButCont.Text = "Continue"
        Me.ButCont.UseVisualStyleBackColor = True
        '
        'ButYes
        '
        Me.ButYes.Location = New System.Drawing.Point(217, 232)
        Me.ButYes.Name = "ButYes"
        Me.ButYes.Size = New System.Drawing.Size(111, 48)
        Me.ButYes.TabIndex = 2
        Me.ButYes.Text = "Yes"
        Me.ButYes.UseVisualStyleBackColor = True
        '
        'ButSaveCont
        '
        Me.ButSaveCont.Location = New System.Drawing.Point(357, 232)
        Me.ButSaveCont.Name = "ButSaveCont"
        Me.ButSaveCont.Size = New System.Drawing.Size(188, 48)
        Me.ButSaveCont.TabIndex = 3
        Me.ButSaveCont.Text = "Save And Continue"
        Me.ButSaveCont.UseVisualStyleBackColor = True
        '
        'Message
        '
        Me.Message.AutoSize = True
        Me.Message.Location = New System.Drawing.Point(123, 69)
        Me.Message.Name = "Message"
        Me.Message.Size = New System.Drawing.Size(51, 17)
        Me.Message.TabIndex = 1
        Me.Message.Text = "Label1"
        '
        'DMsgBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 307)
        Me.Controls.Add(Me.ButSaveCont)
        Me.Controls.Add(Me.ButYes)
        Me.Controls.Add(Me.ButCont)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "DMsgBox"
        Me.Text = "DMsgBox"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.IconPB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButCont As System.Windows.Forms.Button
    Friend WithEvents ButYes As System.Windows.Forms.Button
    Friend WithEvents ButSaveCont As System.Windows.Forms.Button
    Friend WithEvents IconPB As System.Windows.Forms.PictureBox
    Friend WithEvents Message As System.Windows.Forms.Label
End Class
