Partial Class frmOptions
	Inherits System.Windows.Forms.Form

	Private grpImport As System.Windows.Forms.GroupBox
	Private propSettings As System.Windows.Forms.PropertyGrid
	Private cbarOptions As TD.SandBar.ContainerBar
	Private containerBarClientPanel1 As TD.SandBar.ContainerBarClientPanel

	Private Sub InitializeComponent()
		Me.grpImport = New System.Windows.Forms.GroupBox
		Me.propSettings = New System.Windows.Forms.PropertyGrid
		Me.containerBarClientPanel1 = New TD.SandBar.ContainerBarClientPanel
		Me.cbarOptions = New TD.SandBar.ContainerBar
		Me.grpImport.SuspendLayout()
		Me.containerBarClientPanel1.SuspendLayout()
		Me.cbarOptions.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpImport
		'
		Me.grpImport.BackColor = System.Drawing.Color.Transparent
		Me.grpImport.Controls.Add(Me.propSettings)
		Me.grpImport.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grpImport.Location = New System.Drawing.Point(0, 0)
		Me.grpImport.Name = "grpImport"
		Me.grpImport.Size = New System.Drawing.Size(364, 283)
		Me.grpImport.TabIndex = 0
		Me.grpImport.TabStop = False
		'
		'propSettings
		'
		Me.propSettings.Dock = System.Windows.Forms.DockStyle.Fill
		Me.propSettings.Location = New System.Drawing.Point(3, 17)
		Me.propSettings.Name = "propSettings"
		Me.propSettings.Size = New System.Drawing.Size(358, 263)
		Me.propSettings.TabIndex = 0
		'
		'containerBarClientPanel1
		'
		Me.containerBarClientPanel1.Controls.Add(Me.grpImport)
		Me.containerBarClientPanel1.Location = New System.Drawing.Point(2, 27)
		Me.containerBarClientPanel1.Name = "containerBarClientPanel1"
		Me.containerBarClientPanel1.Size = New System.Drawing.Size(364, 283)
		Me.containerBarClientPanel1.TabIndex = 0
		'
		'cbarOptions
		'
		Me.cbarOptions.AddRemoveButtonsVisible = False
		Me.cbarOptions.Controls.Add(Me.containerBarClientPanel1)
		Me.cbarOptions.Dock = System.Windows.Forms.DockStyle.Fill
		Me.cbarOptions.DrawActionsButton = False
		Me.cbarOptions.Flow = TD.SandBar.ToolBarLayout.Horizontal
		Me.cbarOptions.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
		Me.cbarOptions.Guid = New System.Guid("cd37b8d2-38f5-45f0-9958-fefd3fd8adc6")
		Me.cbarOptions.Location = New System.Drawing.Point(0, 0)
		Me.cbarOptions.Movable = False
		Me.cbarOptions.Name = "cbarOptions"
		Me.cbarOptions.Resizable = False
		Me.cbarOptions.Size = New System.Drawing.Size(368, 312)
		Me.cbarOptions.TabIndex = 0
		Me.cbarOptions.Tearable = False
		Me.cbarOptions.Text = "Options"
		AddHandler Me.cbarOptions.VisibleChanged, New System.EventHandler(AddressOf CbarOptionsVisibleChanged)
		AddHandler Me.cbarOptions.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf CbarOptionsMouseDown)
		AddHandler Me.cbarOptions.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf CbarOptionsMouseMove)
		AddHandler Me.cbarOptions.MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf CbarOptionsMouseUp)
		'
		'frmOptions
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(368, 312)
		Me.Controls.Add(Me.cbarOptions)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "frmOptions"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Options"
		AddHandler Load, New System.EventHandler(AddressOf FrmOptionsLoad)
		Me.grpImport.ResumeLayout(False)
		Me.containerBarClientPanel1.ResumeLayout(False)
		Me.cbarOptions.ResumeLayout(False)
		Me.ResumeLayout(False)
	End Sub
End Class
