Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    Private lblName As System.Windows.Forms.Label
    Private lblVersion As System.Windows.Forms.Label
    Private lblLines As System.Windows.Forms.Label
    Private cmdOK As System.Windows.Forms.Button

    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblLines = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblName.Location = New System.Drawing.Point(12, 12)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(256, 24)
        Me.lblName.Text = "Moyenne des Notes 2005"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(12, 44)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(256, 18)
        '
        'lblLines
        '
        Me.lblLines.Location = New System.Drawing.Point(12, 66)
        Me.lblLines.Name = "lblLines"
        Me.lblLines.Size = New System.Drawing.Size(256, 18)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(193, 96)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        AddHandler Me.cmdOK.Click, AddressOf Me.CmdOKClick
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(280, 131)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblLines)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "A propos"
        Me.ResumeLayout(False)
    End Sub
End Class
