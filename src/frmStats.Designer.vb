Partial Public Class frmStats
	Inherits System.Windows.Forms.Form

	Private lbl4 As System.Windows.Forms.Label
	Private lbl3 As System.Windows.Forms.Label
	Private lbl2 As System.Windows.Forms.Label
	Private lbl1 As System.Windows.Forms.Label
	Private chartCoeffs As SoftwareFX.ChartFX.Lite.Chart
	Private cbarGraphs As TD.SandBar.ContainerBar
	Private pnlGraphs As TD.SandBar.ContainerBarClientPanel
	Private cbarAdv As TD.SandBar.ContainerBar
	Private txtSigma As System.Windows.Forms.TextBox
	Private pnlResults As TD.SandBar.ContainerBarClientPanel
	Private txtGenerale As System.Windows.Forms.TextBox
	Private txtTimeCorr As System.Windows.Forms.TextBox
	Private splitH As System.Windows.Forms.Splitter
	Private txtDI As System.Windows.Forms.TextBox
	Private cbarCalc As TD.SandBar.ContainerBar
	Private splitV As System.Windows.Forms.Splitter
	Private pnlAdv As TD.SandBar.ContainerBarClientPanel
	Public grdGlobal As SourceGrid2.Grid
	Private cboGraphType As System.Windows.Forms.ComboBox
	Private txtMediane As System.Windows.Forms.TextBox
	Private btGenComment As System.Windows.Forms.Button
	Private txtNCopies As System.Windows.Forms.TextBox
	Private lbl7 As System.Windows.Forms.Label
	Private lbl6 As System.Windows.Forms.Label
	Private txtTauxRendues As System.Windows.Forms.TextBox
	Private lbl5 As System.Windows.Forms.Label
	Private chkNomCode As System.Windows.Forms.CheckBox

	Private Sub InitializeComponent()
		Me.txtMediane = New System.Windows.Forms.TextBox
		Me.cboGraphType = New System.Windows.Forms.ComboBox
		Me.grdGlobal = New SourceGrid2.Grid
		Me.pnlAdv = New TD.SandBar.ContainerBarClientPanel
		Me.splitV = New System.Windows.Forms.Splitter
		Me.cbarCalc = New TD.SandBar.ContainerBar
		Me.pnlResults = New TD.SandBar.ContainerBarClientPanel
		Me.btGenComment = New System.Windows.Forms.Button
		Me.txtTauxRendues = New System.Windows.Forms.TextBox
		Me.lbl7 = New System.Windows.Forms.Label
		Me.txtNCopies = New System.Windows.Forms.TextBox
		Me.lbl6 = New System.Windows.Forms.Label
		Me.txtTimeCorr = New System.Windows.Forms.TextBox
		Me.lbl5 = New System.Windows.Forms.Label
		Me.txtDI = New System.Windows.Forms.TextBox
		Me.lbl4 = New System.Windows.Forms.Label
		Me.lbl3 = New System.Windows.Forms.Label
		Me.txtSigma = New System.Windows.Forms.TextBox
		Me.lbl2 = New System.Windows.Forms.Label
		Me.txtGenerale = New System.Windows.Forms.TextBox
		Me.lbl1 = New System.Windows.Forms.Label
		Me.splitH = New System.Windows.Forms.Splitter
		Me.cbarAdv = New TD.SandBar.ContainerBar
		Me.pnlGraphs = New TD.SandBar.ContainerBarClientPanel
		Me.chkNomCode = New System.Windows.Forms.CheckBox
		Me.chartCoeffs = New SoftwareFX.ChartFX.Lite.Chart
		Me.cbarGraphs = New TD.SandBar.ContainerBar
		Me.pnlAdv.SuspendLayout()
		Me.cbarCalc.SuspendLayout()
		Me.pnlResults.SuspendLayout()
		Me.cbarAdv.SuspendLayout()
		Me.pnlGraphs.SuspendLayout()
		Me.cbarGraphs.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtMediane
		'
		Me.txtMediane.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMediane.Location = New System.Drawing.Point(184, 87)
		Me.txtMediane.Name = "txtMediane"
		Me.txtMediane.ReadOnly = True
		Me.txtMediane.Size = New System.Drawing.Size(72, 21)
		Me.txtMediane.TabIndex = 5
		Me.txtMediane.TabStop = False
		Me.txtMediane.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'cboGraphType
		'
		Me.cboGraphType.Items.AddRange(New Object() {"Apport des matières", "Répartition des coefficients", "Evolution des notes"})
		Me.cboGraphType.Location = New System.Drawing.Point(16, 9)
		Me.cboGraphType.Name = "cboGraphType"
		Me.cboGraphType.Size = New System.Drawing.Size(208, 21)
		Me.cboGraphType.TabIndex = 1
		Me.cboGraphType.Text = "Apport des matières"
		AddHandler Me.cboGraphType.SelectedIndexChanged, AddressOf Me.CboGraphTypeSelectedIndexChanged
		'
		'grdGlobal
		'
		Me.grdGlobal.AutoSizeMinHeight = 10
		Me.grdGlobal.AutoSizeMinWidth = 10
		Me.grdGlobal.AutoStretchColumnsToFitWidth = False
		Me.grdGlobal.AutoStretchRowsToFitHeight = False
		Me.grdGlobal.BackColor = System.Drawing.Color.Transparent
		Me.grdGlobal.ContextMenuStyle = SourceGrid2.ContextMenuStyle.None
		Me.grdGlobal.CustomSort = False
		Me.grdGlobal.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grdGlobal.GridToolTipActive = True
		Me.grdGlobal.Location = New System.Drawing.Point(0, 0)
		Me.grdGlobal.Name = "grdGlobal"
		Me.grdGlobal.Size = New System.Drawing.Size(426, 238)
		Me.grdGlobal.SpecialKeys = CType(2047, SourceGrid2.GridSpecialKeys)
		Me.grdGlobal.TabIndex = 0
		'
		'pnlAdv
		'
		Me.pnlAdv.Controls.Add(Me.grdGlobal)
		Me.pnlAdv.Location = New System.Drawing.Point(2, 27)
		Me.pnlAdv.Name = "pnlAdv"
		Me.pnlAdv.Size = New System.Drawing.Size(426, 238)
		Me.pnlAdv.TabIndex = 0
		'
		'splitV
		'
		Me.splitV.Dock = System.Windows.Forms.DockStyle.Right
		Me.splitV.Location = New System.Drawing.Point(298, 0)
		Me.splitV.Name = "splitV"
		Me.splitV.Size = New System.Drawing.Size(8, 267)
		Me.splitV.TabIndex = 6
		Me.splitV.TabStop = False
		'
		'cbarCalc
		'
		Me.cbarCalc.AddRemoveButtonsVisible = False
		Me.cbarCalc.Closable = False
		Me.cbarCalc.Controls.Add(Me.pnlResults)
		Me.cbarCalc.Dock = System.Windows.Forms.DockStyle.Fill
		Me.cbarCalc.DrawActionsButton = False
		Me.cbarCalc.Flow = TD.SandBar.ToolBarLayout.Horizontal
		Me.cbarCalc.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbarCalc.Guid = New System.Guid("94c71461-c382-44d2-aee1-72fb56dfa1af")
		Me.cbarCalc.Location = New System.Drawing.Point(0, 0)
		Me.cbarCalc.Movable = False
		Me.cbarCalc.Name = "cbarCalc"
		Me.cbarCalc.Size = New System.Drawing.Size(736, 512)
		Me.cbarCalc.TabIndex = 0
		Me.cbarCalc.Text = "Résultats"
		'
		'pnlResults
		'
		Me.pnlResults.Controls.Add(Me.btGenComment)
		Me.pnlResults.Controls.Add(Me.txtTauxRendues)
		Me.pnlResults.Controls.Add(Me.lbl7)
		Me.pnlResults.Controls.Add(Me.txtNCopies)
		Me.pnlResults.Controls.Add(Me.lbl6)
		Me.pnlResults.Controls.Add(Me.txtTimeCorr)
		Me.pnlResults.Controls.Add(Me.lbl5)
		Me.pnlResults.Controls.Add(Me.txtDI)
		Me.pnlResults.Controls.Add(Me.lbl4)
		Me.pnlResults.Controls.Add(Me.txtMediane)
		Me.pnlResults.Controls.Add(Me.lbl3)
		Me.pnlResults.Controls.Add(Me.txtSigma)
		Me.pnlResults.Controls.Add(Me.lbl2)
		Me.pnlResults.Controls.Add(Me.txtGenerale)
		Me.pnlResults.Controls.Add(Me.lbl1)
		Me.pnlResults.Location = New System.Drawing.Point(2, 27)
		Me.pnlResults.Name = "pnlResults"
		Me.pnlResults.Size = New System.Drawing.Size(732, 483)
		Me.pnlResults.TabIndex = 0
		'
		'btGenComment
		'
		Me.btGenComment.Location = New System.Drawing.Point(10, 215)
		Me.btGenComment.Name = "btGenComment"
		Me.btGenComment.Size = New System.Drawing.Size(145, 19)
		Me.btGenComment.TabIndex = 13
		Me.btGenComment.Text = "Commentaire..."
		Me.btGenComment.UseVisualStyleBackColor = True
		AddHandler Me.btGenComment.Click, AddressOf Me.BtGenCommentClick
		'
		'txtTauxRendues
		'
		Me.txtTauxRendues.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTauxRendues.Location = New System.Drawing.Point(184, 187)
		Me.txtTauxRendues.Name = "txtTauxRendues"
		Me.txtTauxRendues.ReadOnly = True
		Me.txtTauxRendues.Size = New System.Drawing.Size(72, 21)
		Me.txtTauxRendues.TabIndex = 12
		Me.txtTauxRendues.TabStop = False
		Me.txtTauxRendues.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lbl7
		'
		Me.lbl7.AutoSize = True
		Me.lbl7.BackColor = System.Drawing.Color.Transparent
		Me.lbl7.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl7.Location = New System.Drawing.Point(16, 190)
		Me.lbl7.Name = "lbl7"
		Me.lbl7.Size = New System.Drawing.Size(121, 13)
		Me.lbl7.TabIndex = 11
		Me.lbl7.Text = "Taux de copies rendues"
		'
		'txtNCopies
		'
		Me.txtNCopies.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNCopies.Location = New System.Drawing.Point(184, 162)
		Me.txtNCopies.Name = "txtNCopies"
		Me.txtNCopies.ReadOnly = True
		Me.txtNCopies.Size = New System.Drawing.Size(72, 21)
		Me.txtNCopies.TabIndex = 10
		Me.txtNCopies.TabStop = False
		Me.txtNCopies.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lbl6
		'
		Me.lbl6.AutoSize = True
		Me.lbl6.BackColor = System.Drawing.Color.Transparent
		Me.lbl6.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl6.Location = New System.Drawing.Point(16, 165)
		Me.lbl6.Name = "lbl6"
		Me.lbl6.Size = New System.Drawing.Size(92, 13)
		Me.lbl6.TabIndex = 9
		Me.lbl6.Text = "Nombre de copies"
		'
		'txtTimeCorr
		'
		Me.txtTimeCorr.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTimeCorr.Location = New System.Drawing.Point(184, 137)
		Me.txtTimeCorr.Name = "txtTimeCorr"
		Me.txtTimeCorr.ReadOnly = True
		Me.txtTimeCorr.Size = New System.Drawing.Size(72, 21)
		Me.txtTimeCorr.TabIndex = 9
		Me.txtTimeCorr.TabStop = False
		Me.txtTimeCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lbl5
		'
		Me.lbl5.AutoSize = True
		Me.lbl5.BackColor = System.Drawing.Color.Transparent
		Me.lbl5.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl5.Location = New System.Drawing.Point(16, 140)
		Me.lbl5.Name = "lbl5"
		Me.lbl5.Size = New System.Drawing.Size(139, 13)
		Me.lbl5.TabIndex = 8
		Me.lbl5.Text = "Temps de correction moyen"
		'
		'txtDI
		'
		Me.txtDI.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDI.Location = New System.Drawing.Point(184, 112)
		Me.txtDI.Name = "txtDI"
		Me.txtDI.ReadOnly = True
		Me.txtDI.Size = New System.Drawing.Size(72, 21)
		Me.txtDI.TabIndex = 7
		Me.txtDI.TabStop = False
		Me.txtDI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lbl4
		'
		Me.lbl4.AutoSize = True
		Me.lbl4.BackColor = System.Drawing.Color.Transparent
		Me.lbl4.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl4.Location = New System.Drawing.Point(16, 115)
		Me.lbl4.Name = "lbl4"
		Me.lbl4.Size = New System.Drawing.Size(109, 13)
		Me.lbl4.TabIndex = 6
		Me.lbl4.Text = "Distance interquartile"
		'
		'lbl3
		'
		Me.lbl3.AutoSize = True
		Me.lbl3.BackColor = System.Drawing.Color.Transparent
		Me.lbl3.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl3.Location = New System.Drawing.Point(16, 90)
		Me.lbl3.Name = "lbl3"
		Me.lbl3.Size = New System.Drawing.Size(47, 13)
		Me.lbl3.TabIndex = 4
		Me.lbl3.Text = "Médiane"
		'
		'txtSigma
		'
		Me.txtSigma.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSigma.Location = New System.Drawing.Point(184, 62)
		Me.txtSigma.Name = "txtSigma"
		Me.txtSigma.ReadOnly = True
		Me.txtSigma.Size = New System.Drawing.Size(72, 21)
		Me.txtSigma.TabIndex = 3
		Me.txtSigma.TabStop = False
		Me.txtSigma.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lbl2
		'
		Me.lbl2.AutoSize = True
		Me.lbl2.BackColor = System.Drawing.Color.Transparent
		Me.lbl2.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl2.Location = New System.Drawing.Point(16, 65)
		Me.lbl2.Name = "lbl2"
		Me.lbl2.Size = New System.Drawing.Size(58, 13)
		Me.lbl2.TabIndex = 2
		Me.lbl2.Text = "Ecart-type"
		'
		'txtGenerale
		'
		Me.txtGenerale.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtGenerale.Location = New System.Drawing.Point(184, 19)
		Me.txtGenerale.Name = "txtGenerale"
		Me.txtGenerale.ReadOnly = True
		Me.txtGenerale.Size = New System.Drawing.Size(72, 21)
		Me.txtGenerale.TabIndex = 1
		Me.txtGenerale.TabStop = False
		Me.txtGenerale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'lbl1
		'
		Me.lbl1.AutoSize = True
		Me.lbl1.BackColor = System.Drawing.Color.Transparent
		Me.lbl1.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl1.Location = New System.Drawing.Point(16, 22)
		Me.lbl1.Name = "lbl1"
		Me.lbl1.Size = New System.Drawing.Size(112, 13)
		Me.lbl1.TabIndex = 0
		Me.lbl1.Text = "Moyenne générale"
		'
		'splitH
		'
		Me.splitH.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.splitH.Location = New System.Drawing.Point(0, 267)
		Me.splitH.Name = "splitH"
		Me.splitH.Size = New System.Drawing.Size(736, 4)
		Me.splitH.TabIndex = 3
		Me.splitH.TabStop = False
		AddHandler Me.splitH.SplitterMoved, AddressOf Me.SplitHSplitterMoved
		'
		'cbarAdv
		'
		Me.cbarAdv.AddRemoveButtonsVisible = False
		Me.cbarAdv.Closable = False
		Me.cbarAdv.Controls.Add(Me.pnlAdv)
		Me.cbarAdv.Dock = System.Windows.Forms.DockStyle.Right
		Me.cbarAdv.DrawActionsButton = False
		Me.cbarAdv.Flow = TD.SandBar.ToolBarLayout.Horizontal
		Me.cbarAdv.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbarAdv.Guid = New System.Guid("94c71461-c382-44d2-aee1-72fb56dfa1af")
		Me.cbarAdv.Location = New System.Drawing.Point(306, 0)
		Me.cbarAdv.Movable = False
		Me.cbarAdv.Name = "cbarAdv"
		Me.cbarAdv.Size = New System.Drawing.Size(430, 267)
		Me.cbarAdv.TabIndex = 5
		Me.cbarAdv.Text = "Détails"
		'
		'pnlGraphs
		'
		Me.pnlGraphs.Controls.Add(Me.chkNomCode)
		Me.pnlGraphs.Controls.Add(Me.cboGraphType)
		Me.pnlGraphs.Controls.Add(Me.chartCoeffs)
		Me.pnlGraphs.Location = New System.Drawing.Point(2, 27)
		Me.pnlGraphs.Name = "pnlGraphs"
		Me.pnlGraphs.Size = New System.Drawing.Size(732, 212)
		Me.pnlGraphs.TabIndex = 0
		'
		'chkNomCode
		'
		Me.chkNomCode.BackColor = System.Drawing.Color.Transparent
		Me.chkNomCode.Location = New System.Drawing.Point(269, 9)
		Me.chkNomCode.Name = "chkNomCode"
		Me.chkNomCode.Size = New System.Drawing.Size(157, 19)
		Me.chkNomCode.TabIndex = 2
		Me.chkNomCode.Text = "Affichage codes matières"
		Me.chkNomCode.UseVisualStyleBackColor = False
		AddHandler Me.chkNomCode.Click, AddressOf Me.ChkNomCodeClick
		'
		'chartCoeffs
		'
		Me.chartCoeffs.Chart3D = True
		Me.chartCoeffs.Font = New System.Drawing.Font("Arial", 7.0!)
		Me.chartCoeffs.Location = New System.Drawing.Point(16, 32)
		Me.chartCoeffs.Name = "chartCoeffs"
		Me.chartCoeffs.NSeries = 1
		Me.chartCoeffs.SerLegBox = True
		Me.chartCoeffs.Size = New System.Drawing.Size(696, 173)
		Me.chartCoeffs.TabIndex = 0
		'
		'cbarGraphs
		'
		Me.cbarGraphs.AddRemoveButtonsVisible = False
		Me.cbarGraphs.Closable = False
		Me.cbarGraphs.Controls.Add(Me.pnlGraphs)
		Me.cbarGraphs.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.cbarGraphs.DrawActionsButton = False
		Me.cbarGraphs.Flow = TD.SandBar.ToolBarLayout.Horizontal
		Me.cbarGraphs.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbarGraphs.Guid = New System.Guid("61b43e23-2660-45a6-b381-369f4b78a3e8")
		Me.cbarGraphs.Location = New System.Drawing.Point(0, 271)
		Me.cbarGraphs.Movable = False
		Me.cbarGraphs.Name = "cbarGraphs"
		Me.cbarGraphs.Size = New System.Drawing.Size(736, 241)
		Me.cbarGraphs.TabIndex = 1
		Me.cbarGraphs.Text = "Graphiques"
		'
		'frmStats
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(736, 512)
		Me.Controls.Add(Me.splitV)
		Me.Controls.Add(Me.cbarAdv)
		Me.Controls.Add(Me.splitH)
		Me.Controls.Add(Me.cbarGraphs)
		Me.Controls.Add(Me.cbarCalc)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.Name = "frmStats"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Statistiques générales"
		AddHandler Me.Resize, AddressOf Me.FrmStatsResize
		AddHandler Me.Load, AddressOf Me.FrmStatsLoad
		Me.pnlAdv.ResumeLayout(False)
		Me.cbarCalc.ResumeLayout(False)
		Me.pnlResults.ResumeLayout(False)
		Me.pnlResults.PerformLayout()
		Me.cbarAdv.ResumeLayout(False)
		Me.pnlGraphs.ResumeLayout(False)
		Me.cbarGraphs.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
