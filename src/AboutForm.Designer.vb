<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.ProgramNameLabel = New System.Windows.Forms.Label()
        Me.AuthorLabel = New System.Windows.Forms.Label()
        Me.ProgramLogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(197, 104)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        '
        'ProgramNameLabel
        '
        Me.ProgramNameLabel.Location = New System.Drawing.Point(84, 20)
        Me.ProgramNameLabel.Name = "ProgramNameLabel"
        Me.ProgramNameLabel.Size = New System.Drawing.Size(188, 23)
        Me.ProgramNameLabel.TabIndex = 1
        Me.ProgramNameLabel.Text = "Picture Flipper"
        '
        'AuthorLabel
        '
        Me.AuthorLabel.Location = New System.Drawing.Point(84, 52)
        Me.AuthorLabel.Name = "AuthorLabel"
        Me.AuthorLabel.Size = New System.Drawing.Size(188, 23)
        Me.AuthorLabel.TabIndex = 2
        Me.AuthorLabel.Text = "Author unknown"
        '
        'ProgramLogoPictureBox
        '
        Me.ProgramLogoPictureBox.Location = New System.Drawing.Point(12, 20)
        Me.ProgramLogoPictureBox.Name = "ProgramLogoPictureBox"
        Me.ProgramLogoPictureBox.Size = New System.Drawing.Size(64, 64)
        Me.ProgramLogoPictureBox.TabIndex = 3
        Me.ProgramLogoPictureBox.TabStop = False
        '
        'AboutForm
        '
        Me.ClientSize = New System.Drawing.Size(284, 139)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.OKButton, Me.ProgramNameLabel, Me.AuthorLabel, Me.ProgramLogoPictureBox})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Picture Flipper"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OKButton As System.Windows.Forms.Button

    Friend WithEvents ProgramNameLabel As System.Windows.Forms.Label

    Friend WithEvents AuthorLabel As System.Windows.Forms.Label

    Friend WithEvents ProgramLogoPictureBox As System.Windows.Forms.PictureBox

End Class
