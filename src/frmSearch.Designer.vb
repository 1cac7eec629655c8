Partial Class frmSearch
	Inherits System.Windows.Forms.Form
	
	Private txtFind As System.Windows.Forms.TextBox
	Private cmdGo As System.Windows.Forms.Button
	Private cboSearchType As System.Windows.Forms.ComboBox
	Private lstResult As System.Windows.Forms.ListBox
	Private chkClearBefore As System.Windows.Forms.CheckBox
	Private containerBarClientPanel1 As TD.SandBar.ContainerBarClientPanel
	Private cbarSearch As TD.SandBar.ContainerBar
	Private chkSelectMat As System.Windows.Forms.CheckBox
	Private picSearch As System.Windows.Forms.PictureBox
	
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
		Me.cbarSearch = New TD.SandBar.ContainerBar
		Me.containerBarClientPanel1 = New TD.SandBar.ContainerBarClientPanel
		Me.chkClearBefore = New System.Windows.Forms.CheckBox
		Me.chkSelectMat = New System.Windows.Forms.CheckBox
		Me.cboSearchType = New System.Windows.Forms.ComboBox
		Me.cmdGo = New System.Windows.Forms.Button
		Me.lstResult = New System.Windows.Forms.ListBox
		Me.txtFind = New System.Windows.Forms.TextBox
		Me.picSearch = New System.Windows.Forms.PictureBox
		Me.cbarSearch.SuspendLayout()
		Me.containerBarClientPanel1.SuspendLayout()
		CType(Me.picSearch, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cbarSearch
		'
		Me.cbarSearch.AddRemoveButtonsVisible = False
		Me.cbarSearch.Controls.Add(Me.containerBarClientPanel1)
		Me.cbarSearch.Dock = System.Windows.Forms.DockStyle.Fill
		Me.cbarSearch.DrawActionsButton = False
		Me.cbarSearch.Flow = TD.SandBar.ToolBarLayout.Horizontal
		Me.cbarSearch.Guid = New System.Guid("e1afccf7-b082-451d-9dae-2142b22dc603")
		Me.cbarSearch.Location = New System.Drawing.Point(0, 0)
		Me.cbarSearch.Movable = False
		Me.cbarSearch.Name = "cbarSearch"
		Me.cbarSearch.Size = New System.Drawing.Size(379, 275)
		Me.cbarSearch.TabIndex = 6
		Me.cbarSearch.Text = "Recherche"
		AddHandler Me.cbarSearch.VisibleChanged, New System.EventHandler(AddressOf CbarSearchVisibleChanged)
		AddHandler Me.cbarSearch.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf CbarSearchMouseDown)
		AddHandler Me.cbarSearch.MouseMove, New System.Windows.Forms.MouseEventHandler(AddressOf CbarSearchMouseMove)
		AddHandler Me.cbarSearch.MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf CbarSearchMouseUp)
		'
		'containerBarClientPanel1
		'
		Me.containerBarClientPanel1.Controls.Add(Me.chkClearBefore)
		Me.containerBarClientPanel1.Controls.Add(Me.chkSelectMat)
		Me.containerBarClientPanel1.Controls.Add(Me.cboSearchType)
		Me.containerBarClientPanel1.Controls.Add(Me.cmdGo)
		Me.containerBarClientPanel1.Controls.Add(Me.lstResult)
		Me.containerBarClientPanel1.Controls.Add(Me.txtFind)
		Me.containerBarClientPanel1.Controls.Add(Me.picSearch)
		Me.containerBarClientPanel1.Location = New System.Drawing.Point(2, 27)
		Me.containerBarClientPanel1.Name = "containerBarClientPanel1"
		Me.containerBarClientPanel1.Size = New System.Drawing.Size(375, 246)
		Me.containerBarClientPanel1.TabIndex = 0
		'
		'chkClearBefore
		'
		Me.chkClearBefore.BackColor = System.Drawing.Color.Transparent
		Me.chkClearBefore.Checked = True
		Me.chkClearBefore.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkClearBefore.Location = New System.Drawing.Point(26, 97)
		Me.chkClearBefore.Name = "chkClearBefore"
		Me.chkClearBefore.Size = New System.Drawing.Size(346, 21)
		Me.chkClearBefore.TabIndex = 12
		Me.chkClearBefore.Text = "Effacer la sélection précédente"
		Me.chkClearBefore.UseVisualStyleBackColor = False
		'
		'chkSelectMat
		'
		Me.chkSelectMat.BackColor = System.Drawing.Color.Transparent
		Me.chkSelectMat.Checked = True
		Me.chkSelectMat.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSelectMat.Location = New System.Drawing.Point(26, 79)
		Me.chkSelectMat.Name = "chkSelectMat"
		Me.chkSelectMat.Size = New System.Drawing.Size(349, 21)
		Me.chkSelectMat.TabIndex = 8
		Me.chkSelectMat.Text = "Sélectionner les matières correspondant aux résultats trouvés"
		Me.chkSelectMat.UseVisualStyleBackColor = False
		AddHandler Me.chkSelectMat.CheckedChanged, New System.EventHandler(AddressOf ChkSelectMatCheckedChanged)
		'
		'cboSearchType
		'
		Me.cboSearchType.Items.AddRange(New Object() {"Titre", "Note obtenue", "Date de passage", "Commentaires", "Titre matière", "Code matière"})
		Me.cboSearchType.Location = New System.Drawing.Point(74, 38)
		Me.cboSearchType.Name = "cboSearchType"
		Me.cboSearchType.Size = New System.Drawing.Size(232, 21)
		Me.cboSearchType.TabIndex = 9
		Me.cboSearchType.Text = "Commentaires"
		'
		'cmdGo
		'
		Me.cmdGo.Location = New System.Drawing.Point(333, 38)
		Me.cmdGo.Name = "cmdGo"
		Me.cmdGo.Size = New System.Drawing.Size(21, 21)
		Me.cmdGo.TabIndex = 10
		Me.cmdGo.Text = "."
		Me.cmdGo.UseCompatibleTextRendering = True
		AddHandler Me.cmdGo.Click, New System.EventHandler(AddressOf CmdGoClick)
		'
		'lstResult
		'
		Me.lstResult.Location = New System.Drawing.Point(26, 133)
		Me.lstResult.Name = "lstResult"
		Me.lstResult.Size = New System.Drawing.Size(328, 95)
		Me.lstResult.TabIndex = 11
		AddHandler Me.lstResult.DoubleClick, New System.EventHandler(AddressOf LstResultDoubleClick)
		'
		'txtFind
		'
		Me.txtFind.Location = New System.Drawing.Point(74, 12)
		Me.txtFind.Name = "txtFind"
		Me.txtFind.Size = New System.Drawing.Size(232, 20)
		Me.txtFind.TabIndex = 7
		'
		'picSearch
		'
		Me.picSearch.BackColor = System.Drawing.Color.Transparent
		Me.picSearch.Image = CType(resources.GetObject("picSearch.Image"), System.Drawing.Image)
		Me.picSearch.Location = New System.Drawing.Point(10, 12)
		Me.picSearch.Name = "picSearch"
		Me.picSearch.Size = New System.Drawing.Size(32, 32)
		Me.picSearch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picSearch.TabIndex = 6
		Me.picSearch.TabStop = False
		'
		'frmSearch
		'
		Me.AcceptButton = Me.cmdGo
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(379, 275)
		Me.Controls.Add(Me.cbarSearch)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Name = "frmSearch"
		Me.Text = "Recherche"
		Me.cbarSearch.ResumeLayout(False)
		Me.containerBarClientPanel1.ResumeLayout(False)
		Me.containerBarClientPanel1.PerformLayout()
		CType(Me.picSearch, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
End Class
