Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Private mnuAddItem As System.Windows.Forms.ToolStripMenuItem
    Private grpMat As System.Windows.Forms.GroupBox
    Private mnuFind As System.Windows.Forms.ToolStripMenuItem
    Private cmdCal2 As System.Windows.Forms.Button
    Private dlgSave As System.Windows.Forms.SaveFileDialog
    Private mnuRename2 As System.Windows.Forms.ToolStripMenuItem
    Private mnuRecent1 As System.Windows.Forms.ToolStripMenuItem
    Private grpNote As System.Windows.Forms.GroupBox
    Private mnuExit As System.Windows.Forms.ToolStripMenuItem
    Private txtComments As System.Windows.Forms.TextBox
    Private txtValue As System.Windows.Forms.TextBox
    Private cboType As System.Windows.Forms.ComboBox
    Private mnuMain As System.Windows.Forms.MenuStrip
    Private colLst As System.Windows.Forms.ColumnHeader
    Private txtMoy As System.Windows.Forms.TextBox
    Private mnuDB As System.Windows.Forms.ToolStripMenuItem
    Private mnuFile As System.Windows.Forms.ToolStripMenuItem
    Public lvwEpreuves As System.Windows.Forms.ListView
    Private txtDateR As System.Windows.Forms.TextBox
    Private chkCopie As System.Windows.Forms.CheckBox
    Private btUpdate As TD.SandBar.ButtonItem
    Private mnuStats As System.Windows.Forms.ToolStripMenuItem
    Private txtCoeffNote As System.Windows.Forms.TextBox
    Private btNote As TD.SandBar.ButtonItem
    Private colDate As System.Windows.Forms.ColumnHeader
    Private imgLvLst As System.Windows.Forms.ImageList
    Private btMat As TD.SandBar.ButtonItem
    Private mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Private mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Private pnlListe As TD.SandBar.ContainerBarClientPanel
    Private colValue As System.Windows.Forms.ColumnHeader
    Private mnuRecent2 As System.Windows.Forms.ToolStripMenuItem
    Public tvwUnite As System.Windows.Forms.TreeView
    Private mnuRecent4 As System.Windows.Forms.ToolStripMenuItem
    Private pnlDetails As TD.SandBar.ContainerBarClientPanel
    Private cbarListe As TD.SandBar.ContainerBar
    Private cboTypeMat As System.Windows.Forms.ComboBox
    Private mnuNew As System.Windows.Forms.ToolStripMenuItem
    Private mnuRemoveNode As System.Windows.Forms.ToolStripMenuItem
    Private lbl7 As System.Windows.Forms.Label
    Private lbl6 As System.Windows.Forms.Label
    Private lbl5 As System.Windows.Forms.Label
    Private lbl4 As System.Windows.Forms.Label
    Private lbl3 As System.Windows.Forms.Label
    Private lbl2 As System.Windows.Forms.Label
    Private mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Private mnuRecent3 As System.Windows.Forms.ToolStripMenuItem
    Private cmnuLvw As System.Windows.Forms.ContextMenuStrip
    Private mnuAddBloc As System.Windows.Forms.ToolStripMenuItem
    Private txtCoeffMat As System.Windows.Forms.TextBox
    Private lbl9 As System.Windows.Forms.Label
    Public mnuCheckShow As System.Windows.Forms.ToolStripMenuItem
    Private chkArrondi As System.Windows.Forms.CheckBox
    Private mnuAddPeriode As System.Windows.Forms.ToolStripMenuItem
    Private mnuAddYear As System.Windows.Forms.ToolStripMenuItem
    Private cmdCal As System.Windows.Forms.Button
    Private mnuLoad As System.Windows.Forms.ToolStripMenuItem
    Private lbl1 As System.Windows.Forms.Label
    Private splitH As System.Windows.Forms.Splitter
    Private mnuQuestion As System.Windows.Forms.ToolStripMenuItem
    Private mnuImport As System.Windows.Forms.ToolStripMenuItem
    Private mnuRemoveItem As System.Windows.Forms.ToolStripMenuItem
    Private cbarDetails As TD.SandBar.ContainerBar
    Private txtDate As System.Windows.Forms.TextBox
    Private chkCorrige As System.Windows.Forms.CheckBox
    Private dlgOpen As System.Windows.Forms.OpenFileDialog
    Private splitV As System.Windows.Forms.Splitter
    Private mnuTools As System.Windows.Forms.ToolStripMenuItem
    Private cmnuTvw As System.Windows.Forms.ContextMenuStrip
    Private lbl10 As System.Windows.Forms.Label
    Private mnuRename As System.Windows.Forms.ToolStripMenuItem
    Private mnuAddMat As System.Windows.Forms.ToolStripMenuItem
    Private lbl8 As System.Windows.Forms.Label
    Private txtCode As System.Windows.Forms.TextBox
    Private cmnuRemoveNode As System.Windows.Forms.ToolStripMenuItem
    Private cmnuPaste As System.Windows.Forms.ToolStripMenuItem
    Private cmnuCut As System.Windows.Forms.ToolStripMenuItem
    Private cmnuCopy As System.Windows.Forms.ToolStripMenuItem
    Private cmnuRename As System.Windows.Forms.ToolStripMenuItem
    Private mnuSeparator8 As System.Windows.Forms.ToolStripSeparator
    Private cmnuExplore As System.Windows.Forms.ToolStripMenuItem
    Private mnuSeparator7 As System.Windows.Forms.ToolStripSeparator
    Private cmnuAddMat As System.Windows.Forms.ToolStripMenuItem
    Private cmnuAddBloc As System.Windows.Forms.ToolStripMenuItem
    Private cmnuAddPeriode As System.Windows.Forms.ToolStripMenuItem
    Private cmnuAddYear As System.Windows.Forms.ToolStripMenuItem
    Private mnuEdition As System.Windows.Forms.ToolStripMenuItem
    Private mnuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private mnuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private mnuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private mnuSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private mnuSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private mnuSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private statusGlobal As TD.SandBar.StatusBar
    Public statusItem As TD.SandBar.StatusBarItem
    Private mnuAgenda As System.Windows.Forms.ToolStripMenuItem
    Private mnuExcelGen As System.Windows.Forms.ToolStripMenuItem
    Private txtFolder As System.Windows.Forms.TextBox
    Private lbl11 As System.Windows.Forms.Label
    Private cmdBrowse As System.Windows.Forms.Button
    Private mnuExplore As System.Windows.Forms.ToolStripMenuItem
    Private cbarArbo As TD.SandBar.ContainerBar
    Private containerBarClientPanel1 As TD.SandBar.ContainerBarClientPanel
    Private mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Private mnuCut As System.Windows.Forms.ToolStripMenuItem
    Private mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Private lnkForce As System.Windows.Forms.LinkLabel
    Private imgLst As System.Windows.Forms.ImageList

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle est modifiable à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.statusGlobal = New TD.SandBar.StatusBar
        Me.statusItem = New TD.SandBar.StatusBarItem
        Me.cbarDetails = New TD.SandBar.ContainerBar
        Me.pnlDetails = New TD.SandBar.ContainerBarClientPanel
        Me.grpNote = New System.Windows.Forms.GroupBox
        Me.chkCorrige = New System.Windows.Forms.CheckBox
        Me.chkCopie = New System.Windows.Forms.CheckBox
        Me.lbl8 = New System.Windows.Forms.Label
        Me.cboType = New System.Windows.Forms.ComboBox
        Me.txtCoeffNote = New System.Windows.Forms.TextBox
        Me.lbl7 = New System.Windows.Forms.Label
        Me.lbl5 = New System.Windows.Forms.Label
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.lbl3 = New System.Windows.Forms.Label
        Me.chkArrondi = New System.Windows.Forms.CheckBox
        Me.lbl2 = New System.Windows.Forms.Label
        Me.cmdCal2 = New System.Windows.Forms.Button
        Me.txtDateR = New System.Windows.Forms.TextBox
        Me.lbl1 = New System.Windows.Forms.Label
        Me.cmdCal = New System.Windows.Forms.Button
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.grpMat = New System.Windows.Forms.GroupBox
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.lbl11 = New System.Windows.Forms.Label
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.lnkForce = New System.Windows.Forms.LinkLabel
        Me.lbl10 = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.cboTypeMat = New System.Windows.Forms.ComboBox
        Me.lbl9 = New System.Windows.Forms.Label
        Me.lbl6 = New System.Windows.Forms.Label
        Me.txtMoy = New System.Windows.Forms.TextBox
        Me.lbl4 = New System.Windows.Forms.Label
        Me.txtCoeffMat = New System.Windows.Forms.TextBox
        Me.btMat = New TD.SandBar.ButtonItem
        Me.btNote = New TD.SandBar.ButtonItem
        Me.btUpdate = New TD.SandBar.ButtonItem
        Me.splitH = New System.Windows.Forms.Splitter
        Me.lvwEpreuves = New System.Windows.Forms.ListView
        Me.colLst = New System.Windows.Forms.ColumnHeader
        Me.colValue = New System.Windows.Forms.ColumnHeader
        Me.colDate = New System.Windows.Forms.ColumnHeader
        Me.imgLvLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cbarListe = New TD.SandBar.ContainerBar
        Me.pnlListe = New TD.SandBar.ContainerBarClientPanel
        Me.splitV = New System.Windows.Forms.Splitter
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.tvwUnite = New System.Windows.Forms.TreeView
        Me.imgLst = New System.Windows.Forms.ImageList(Me.components)
        Me.cbarArbo = New TD.SandBar.ContainerBar
        Me.containerBarClientPanel1 = New TD.SandBar.ContainerBarClientPanel
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRecent1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecent2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecent3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRecent4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdition = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddYear = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddPeriode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddBloc = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddMat = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExplore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveNode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStats = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCheckShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExcelGen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAgenda = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuestion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuLvw = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAddItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRename2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuTvw = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuAddYear = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuAddPeriode = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuAddBloc = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuAddMat = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuExplore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuRename = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuRemoveNode = New System.Windows.Forms.ToolStripMenuItem
        Me.cbarDetails.SuspendLayout()
        Me.pnlDetails.SuspendLayout()
        Me.grpNote.SuspendLayout()
        Me.grpMat.SuspendLayout()
        Me.cbarListe.SuspendLayout()
        Me.pnlListe.SuspendLayout()
        Me.cbarArbo.SuspendLayout()
        Me.containerBarClientPanel1.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.cmnuLvw.SuspendLayout()
        Me.cmnuTvw.SuspendLayout()
        Me.SuspendLayout()
        '
        'statusGlobal
        '
        Me.statusGlobal.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.statusGlobal.Guid = New System.Guid("4201721b-92a5-4922-8e61-0d5b0451e4a8")
        Me.statusGlobal.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.statusItem})
        Me.statusGlobal.Location = New System.Drawing.Point(0, 530)
        Me.statusGlobal.Name = "statusGlobal"
        Me.statusGlobal.OwnerForm = Me
        Me.statusGlobal.Size = New System.Drawing.Size(758, 19)
        Me.statusGlobal.StretchItem = Me.statusItem
        Me.statusGlobal.TabIndex = 0
        Me.statusGlobal.Text = "statusBar1"
        '
        'statusItem
        '
        Me.statusItem.Text = "Prêt"
        '
        'cbarDetails
        '
        Me.cbarDetails.AddRemoveButtonsVisible = False
        Me.cbarDetails.Closable = False
        Me.cbarDetails.Controls.Add(Me.pnlDetails)
        Me.cbarDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbarDetails.DrawActionsButton = False
        Me.cbarDetails.Flow = CType(0, TD.SandBar.ToolBarLayout)
        Me.cbarDetails.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.cbarDetails.Guid = New System.Guid("d85256d6-e3f1-4de0-a743-aed6f76361d5")
        Me.cbarDetails.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btMat, Me.btNote, Me.btUpdate})
        Me.cbarDetails.Location = New System.Drawing.Point(325, 213)
        Me.cbarDetails.Movable = False
        Me.cbarDetails.Name = "cbarDetails"
        Me.cbarDetails.Resizable = False
        Me.cbarDetails.Size = New System.Drawing.Size(433, 317)
        Me.cbarDetails.TabIndex = 20
        Me.cbarDetails.TabStop = False
        Me.cbarDetails.Tearable = False
        Me.cbarDetails.Text = "Détails"
        '
        'pnlDetails
        '
        Me.pnlDetails.Controls.Add(Me.grpNote)
        Me.pnlDetails.Controls.Add(Me.grpMat)
        Me.pnlDetails.Location = New System.Drawing.Point(2, 49)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(429, 266)
        Me.pnlDetails.TabIndex = 0
        '
        'grpNote
        '
        Me.grpNote.BackColor = System.Drawing.Color.Transparent
        Me.grpNote.Controls.Add(Me.chkCorrige)
        Me.grpNote.Controls.Add(Me.chkCopie)
        Me.grpNote.Controls.Add(Me.lbl8)
        Me.grpNote.Controls.Add(Me.cboType)
        Me.grpNote.Controls.Add(Me.txtCoeffNote)
        Me.grpNote.Controls.Add(Me.lbl7)
        Me.grpNote.Controls.Add(Me.lbl5)
        Me.grpNote.Controls.Add(Me.txtValue)
        Me.grpNote.Controls.Add(Me.txtComments)
        Me.grpNote.Controls.Add(Me.lbl3)
        Me.grpNote.Controls.Add(Me.chkArrondi)
        Me.grpNote.Controls.Add(Me.lbl2)
        Me.grpNote.Controls.Add(Me.cmdCal2)
        Me.grpNote.Controls.Add(Me.txtDateR)
        Me.grpNote.Controls.Add(Me.lbl1)
        Me.grpNote.Controls.Add(Me.cmdCal)
        Me.grpNote.Controls.Add(Me.txtDate)
        Me.grpNote.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpNote.Location = New System.Drawing.Point(0, 0)
        Me.grpNote.Name = "grpNote"
        Me.grpNote.Size = New System.Drawing.Size(429, 266)
        Me.grpNote.TabIndex = 0
        Me.grpNote.TabStop = False
        Me.grpNote.UseCompatibleTextRendering = True
        Me.grpNote.Visible = False
        '
        'chkCorrige
        '
        Me.chkCorrige.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCorrige.Location = New System.Drawing.Point(248, 134)
        Me.chkCorrige.Name = "chkCorrige"
        Me.chkCorrige.Size = New System.Drawing.Size(88, 18)
        Me.chkCorrige.TabIndex = 20
        Me.chkCorrige.Text = "avec corrigé"
        Me.chkCorrige.UseCompatibleTextRendering = True
        '
        'chkCopie
        '
        Me.chkCopie.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCopie.Location = New System.Drawing.Point(248, 111)
        Me.chkCopie.Name = "chkCopie"
        Me.chkCopie.Size = New System.Drawing.Size(88, 19)
        Me.chkCopie.TabIndex = 19
        Me.chkCopie.Text = "avec copie"
        Me.chkCopie.UseCompatibleTextRendering = True
        '
        'lbl8
        '
        Me.lbl8.AutoSize = True
        Me.lbl8.Location = New System.Drawing.Point(248, 28)
        Me.lbl8.Name = "lbl8"
        Me.lbl8.Size = New System.Drawing.Size(36, 18)
        Me.lbl8.TabIndex = 18
        Me.lbl8.Text = "sur un"
        Me.lbl8.UseCompatibleTextRendering = True
        '
        'cboType
        '
        Me.cboType.Items.AddRange(New Object() {"Test", "Partiel", "Final", "TP"})
        Me.cboType.Location = New System.Drawing.Point(290, 25)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(80, 21)
        Me.cboType.TabIndex = 17
        '
        'txtCoeffNote
        '
        Me.txtCoeffNote.Location = New System.Drawing.Point(144, 52)
        Me.txtCoeffNote.MaxLength = 10
        Me.txtCoeffNote.Name = "txtCoeffNote"
        Me.txtCoeffNote.Size = New System.Drawing.Size(64, 21)
        Me.txtCoeffNote.TabIndex = 10
        Me.txtCoeffNote.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.txtCoeffNote.Validated, AddressOf Me.NumericActivate
        '
        'lbl7
        '
        Me.lbl7.AutoSize = True
        Me.lbl7.Location = New System.Drawing.Point(21, 55)
        Me.lbl7.Name = "lbl7"
        Me.lbl7.Size = New System.Drawing.Size(57, 18)
        Me.lbl7.TabIndex = 11
        Me.lbl7.Text = "Coefficient"
        Me.lbl7.UseCompatibleTextRendering = True
        '
        'lbl5
        '
        Me.lbl5.AutoSize = True
        Me.lbl5.Location = New System.Drawing.Point(23, 28)
        Me.lbl5.Name = "lbl5"
        Me.lbl5.Size = New System.Drawing.Size(72, 18)
        Me.lbl5.TabIndex = 10
        Me.lbl5.Text = "Note obtenue"
        Me.lbl5.UseCompatibleTextRendering = True
        '
        'txtValue
        '
        Me.txtValue.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.txtValue.Location = New System.Drawing.Point(144, 25)
        Me.txtValue.MaxLength = 10
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(64, 21)
        Me.txtValue.TabIndex = 9
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.txtValue.Validated, AddressOf Me.NumericActivate
        '
        'txtComments
        '
        Me.txtComments.Location = New System.Drawing.Point(36, 201)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(360, 65)
        Me.txtComments.TabIndex = 16
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.Location = New System.Drawing.Point(23, 180)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(78, 18)
        Me.lbl3.TabIndex = 7
        Me.lbl3.Text = "Commentaire :"
        Me.lbl3.UseCompatibleTextRendering = True
        '
        'chkArrondi
        '
        Me.chkArrondi.Location = New System.Drawing.Point(21, 151)
        Me.chkArrondi.Name = "chkArrondi"
        Me.chkArrondi.Size = New System.Drawing.Size(272, 17)
        Me.chkArrondi.TabIndex = 15
        Me.chkArrondi.Text = "Epreuve virtuelle (pour arrondi)"
        Me.chkArrondi.UseCompatibleTextRendering = True
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Location = New System.Drawing.Point(21, 109)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(54, 18)
        Me.lbl2.TabIndex = 5
        Me.lbl2.Text = "Rendue le"
        Me.lbl2.UseCompatibleTextRendering = True
        '
        'cmdCal2
        '
        Me.cmdCal2.Location = New System.Drawing.Point(214, 112)
        Me.cmdCal2.Name = "cmdCal2"
        Me.cmdCal2.Size = New System.Drawing.Size(15, 15)
        Me.cmdCal2.TabIndex = 14
        Me.cmdCal2.UseCompatibleTextRendering = True
        AddHandler Me.cmdCal2.Click, AddressOf Me.CmdCalClick
        '
        'txtDateR
        '
        Me.txtDateR.Location = New System.Drawing.Point(144, 107)
        Me.txtDateR.MaxLength = 10
        Me.txtDateR.Name = "txtDateR"
        Me.txtDateR.Size = New System.Drawing.Size(64, 21)
        Me.txtDateR.TabIndex = 13
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(21, 81)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(50, 18)
        Me.lbl1.TabIndex = 2
        Me.lbl1.Text = "Passée le"
        Me.lbl1.UseCompatibleTextRendering = True
        '
        'cmdCal
        '
        Me.cmdCal.Location = New System.Drawing.Point(214, 84)
        Me.cmdCal.Name = "cmdCal"
        Me.cmdCal.Size = New System.Drawing.Size(15, 15)
        Me.cmdCal.TabIndex = 12
        Me.cmdCal.UseCompatibleTextRendering = True
        AddHandler Me.cmdCal.Click, AddressOf Me.CmdCalClick
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(144, 80)
        Me.txtDate.MaxLength = 10
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(64, 21)
        Me.txtDate.TabIndex = 11
        '
        'grpMat
        '
        Me.grpMat.BackColor = System.Drawing.Color.Transparent
        Me.grpMat.Controls.Add(Me.cmdBrowse)
        Me.grpMat.Controls.Add(Me.lbl11)
        Me.grpMat.Controls.Add(Me.txtFolder)
        Me.grpMat.Controls.Add(Me.lnkForce)
        Me.grpMat.Controls.Add(Me.lbl10)
        Me.grpMat.Controls.Add(Me.txtCode)
        Me.grpMat.Controls.Add(Me.cboTypeMat)
        Me.grpMat.Controls.Add(Me.lbl9)
        Me.grpMat.Controls.Add(Me.lbl6)
        Me.grpMat.Controls.Add(Me.txtMoy)
        Me.grpMat.Controls.Add(Me.lbl4)
        Me.grpMat.Controls.Add(Me.txtCoeffMat)
        Me.grpMat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMat.Location = New System.Drawing.Point(0, 0)
        Me.grpMat.Name = "grpMat"
        Me.grpMat.Size = New System.Drawing.Size(429, 266)
        Me.grpMat.TabIndex = 9
        Me.grpMat.TabStop = False
        Me.grpMat.UseCompatibleTextRendering = True
        Me.grpMat.Visible = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(318, 210)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(15, 15)
        Me.cmdBrowse.TabIndex = 15
        Me.cmdBrowse.UseCompatibleTextRendering = True
        AddHandler Me.cmdBrowse.Click, AddressOf Me.CmdBrowseClick
        '
        'lbl11
        '
        Me.lbl11.AutoSize = True
        Me.lbl11.Location = New System.Drawing.Point(23, 211)
        Me.lbl11.Name = "lbl11"
        Me.lbl11.Size = New System.Drawing.Size(80, 18)
        Me.lbl11.TabIndex = 14
        Me.lbl11.Text = "Dossier associé"
        Me.lbl11.UseCompatibleTextRendering = True
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(144, 208)
        Me.txtFolder.MaxLength = 255
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.ReadOnly = True
        Me.txtFolder.Size = New System.Drawing.Size(168, 21)
        Me.txtFolder.TabIndex = 13
        '
        'lnkForce
        '
        Me.lnkForce.Location = New System.Drawing.Point(231, 131)
        Me.lnkForce.Name = "lnkForce"
        Me.lnkForce.Size = New System.Drawing.Size(105, 17)
        Me.lnkForce.TabIndex = 12
        Me.lnkForce.TabStop = True
        Me.lnkForce.Text = "Forcer"
        Me.lnkForce.Visible = False
        AddHandler Me.lnkForce.Click, AddressOf Me.LnkForceClick
        '
        'lbl10
        '
        Me.lbl10.AutoSize = True
        Me.lbl10.Location = New System.Drawing.Point(21, 94)
        Me.lbl10.Name = "lbl10"
        Me.lbl10.Size = New System.Drawing.Size(71, 18)
        Me.lbl10.TabIndex = 11
        Me.lbl10.Text = "Code matière"
        Me.lbl10.UseCompatibleTextRendering = True
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(144, 91)
        Me.txtCode.MaxLength = 10
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(64, 21)
        Me.txtCode.TabIndex = 10
        AddHandler Me.txtCode.TextChanged, AddressOf Me.TxtCodeTextChanged
        '
        'cboTypeMat
        '
        Me.cboTypeMat.Items.AddRange(New Object() {"Standard", "Bonus points", "Bonus absolu"})
        Me.cboTypeMat.Location = New System.Drawing.Point(144, 57)
        Me.cboTypeMat.Name = "cboTypeMat"
        Me.cboTypeMat.Size = New System.Drawing.Size(96, 21)
        Me.cboTypeMat.TabIndex = 9
        Me.cboTypeMat.Text = "Standard"
        AddHandler Me.cboTypeMat.SelectedIndexChanged, AddressOf Me.CboTypeMatSelectedIndexChanged
        '
        'lbl9
        '
        Me.lbl9.AutoSize = True
        Me.lbl9.Location = New System.Drawing.Point(21, 59)
        Me.lbl9.Name = "lbl9"
        Me.lbl9.Size = New System.Drawing.Size(70, 18)
        Me.lbl9.TabIndex = 8
        Me.lbl9.Text = "Type matière"
        Me.lbl9.UseCompatibleTextRendering = True
        '
        'lbl6
        '
        Me.lbl6.AutoSize = True
        Me.lbl6.Location = New System.Drawing.Point(21, 131)
        Me.lbl6.Name = "lbl6"
        Me.lbl6.Size = New System.Drawing.Size(49, 18)
        Me.lbl6.TabIndex = 6
        Me.lbl6.Text = "Moyenne"
        Me.lbl6.UseCompatibleTextRendering = True
        '
        'txtMoy
        '
        Me.txtMoy.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.txtMoy.Location = New System.Drawing.Point(144, 128)
        Me.txtMoy.MaxLength = 10
        Me.txtMoy.Name = "txtMoy"
        Me.txtMoy.Size = New System.Drawing.Size(64, 21)
        Me.txtMoy.TabIndex = 5
        Me.txtMoy.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.txtMoy.Validated, AddressOf Me.NumericActivate
        AddHandler Me.txtMoy.Enter, AddressOf Me.TxtMoyEnter
        '
        'lbl4
        '
        Me.lbl4.AutoSize = True
        Me.lbl4.Location = New System.Drawing.Point(23, 171)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(57, 18)
        Me.lbl4.TabIndex = 4
        Me.lbl4.Text = "Coefficient"
        Me.lbl4.UseCompatibleTextRendering = True
        '
        'txtCoeffMat
        '
        Me.txtCoeffMat.Location = New System.Drawing.Point(144, 168)
        Me.txtCoeffMat.MaxLength = 10
        Me.txtCoeffMat.Name = "txtCoeffMat"
        Me.txtCoeffMat.Size = New System.Drawing.Size(64, 21)
        Me.txtCoeffMat.TabIndex = 3
        Me.txtCoeffMat.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        AddHandler Me.txtCoeffMat.TextChanged, AddressOf Me.TxtCoeffMatTextChanged
        AddHandler Me.txtCoeffMat.Validated, AddressOf Me.NumericActivate
        '
        'btMat
        '
        Me.btMat.Enabled = False
        Me.btMat.Icon = CType(resources.GetObject("btMat.Icon"), System.Drawing.Icon)
        Me.btMat.Text = "Matière"
        AddHandler Me.btMat.Activate, AddressOf Me.BtMatActivate
        '
        'btNote
        '
        Me.btNote.Enabled = False
        Me.btNote.Icon = CType(resources.GetObject("btNote.Icon"), System.Drawing.Icon)
        Me.btNote.Text = "Note"
        AddHandler Me.btNote.Activate, AddressOf Me.BtNoteActivate
        '
        'btUpdate
        '
        Me.btUpdate.BeginGroup = True
        Me.btUpdate.Enabled = False
        Me.btUpdate.Text = "Mettre à jour"
        AddHandler Me.btUpdate.Activate, AddressOf Me.BtUpdateActivate
        '
        'splitH
        '
        Me.splitH.Dock = System.Windows.Forms.DockStyle.Top
        Me.splitH.Location = New System.Drawing.Point(325, 210)
        Me.splitH.Name = "splitH"
        Me.splitH.Size = New System.Drawing.Size(433, 3)
        Me.splitH.TabIndex = 19
        Me.splitH.TabStop = False
        '
        'lvwEpreuves
        '
        Me.lvwEpreuves.AllowColumnReorder = True
        Me.lvwEpreuves.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colLst, Me.colValue, Me.colDate})
        Me.lvwEpreuves.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwEpreuves.FullRowSelect = True
        Me.lvwEpreuves.LabelEdit = True
        Me.lvwEpreuves.Location = New System.Drawing.Point(0, 0)
        Me.lvwEpreuves.MultiSelect = False
        Me.lvwEpreuves.Name = "lvwEpreuves"
        Me.lvwEpreuves.Size = New System.Drawing.Size(429, 157)
        Me.lvwEpreuves.SmallImageList = Me.imgLvLst
        Me.lvwEpreuves.TabIndex = 5
        Me.lvwEpreuves.UseCompatibleStateImageBehavior = False
        Me.lvwEpreuves.View = System.Windows.Forms.View.Details
        AddHandler Me.lvwEpreuves.MouseClick, AddressOf Me.LvwEpreuvesMouseClick
        AddHandler Me.lvwEpreuves.AfterLabelEdit, AddressOf Me.LvwEpreuvesAfterLabelEdit
        AddHandler Me.lvwEpreuves.SelectedIndexChanged, AddressOf Me.LvwEpreuvesSelectedIndexChanged
        AddHandler Me.lvwEpreuves.MouseDown, AddressOf Me.LvwEpreuvesMouseDown
        '
        'colLst
        '
        Me.colLst.Text = "Epreuves"
        Me.colLst.Width = 219
        '
        'colValue
        '
        Me.colValue.Text = "Résultats"
        Me.colValue.Width = 86
        '
        'colDate
        '
        Me.colDate.Text = "Dates"
        Me.colDate.Width = 93
        '
        'imgLvLst
        '
        Me.imgLvLst.ImageStream = CType(resources.GetObject("imgLvLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLvLst.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLvLst.Images.SetKeyName(0, "Bronze.gif")
        Me.imgLvLst.Images.SetKeyName(1, "Argent.gif")
        Me.imgLvLst.Images.SetKeyName(2, "Or.gif")
        '
        'cbarListe
        '
        Me.cbarListe.AddRemoveButtonsVisible = False
        Me.cbarListe.Closable = False
        Me.cbarListe.Controls.Add(Me.pnlListe)
        Me.cbarListe.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbarListe.DrawActionsButton = False
        Me.cbarListe.Enabled = False
        Me.cbarListe.Flow = CType(0, TD.SandBar.ToolBarLayout)
        Me.cbarListe.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World, CType(0, Byte))
        Me.cbarListe.Guid = New System.Guid("704a93a9-5a54-4733-a455-001458d6f2b8")
        Me.cbarListe.Location = New System.Drawing.Point(325, 24)
        Me.cbarListe.Movable = False
        Me.cbarListe.Name = "cbarListe"
        Me.cbarListe.Resizable = False
        Me.cbarListe.Size = New System.Drawing.Size(433, 186)
        Me.cbarListe.TabIndex = 18
        Me.cbarListe.TabStop = False
        Me.cbarListe.Tearable = False
        Me.cbarListe.Text = "Contenu"
        '
        'pnlListe
        '
        Me.pnlListe.Controls.Add(Me.lvwEpreuves)
        Me.pnlListe.Location = New System.Drawing.Point(2, 27)
        Me.pnlListe.Name = "pnlListe"
        Me.pnlListe.Size = New System.Drawing.Size(429, 157)
        Me.pnlListe.TabIndex = 0
        '
        'splitV
        '
        Me.splitV.Location = New System.Drawing.Point(315, 24)
        Me.splitV.Name = "splitV"
        Me.splitV.Size = New System.Drawing.Size(10, 506)
        Me.splitV.TabIndex = 17
        Me.splitV.TabStop = False
        '
        'dlgOpen
        '
        Me.dlgOpen.DefaultExt = "mdb"
        Me.dlgOpen.Filter = "Access Database (*.mdb) | *.mdb"
        Me.dlgOpen.Multiselect = True
        Me.dlgOpen.Title = "Sélection d'une base de données"
        '
        'tvwUnite
        '
        Me.tvwUnite.AllowDrop = True
        Me.tvwUnite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwUnite.Enabled = False
        Me.tvwUnite.HideSelection = False
        Me.tvwUnite.ImageIndex = 0
        Me.tvwUnite.ImageList = Me.imgLst
        Me.tvwUnite.LabelEdit = True
        Me.tvwUnite.Location = New System.Drawing.Point(0, 0)
        Me.tvwUnite.Name = "tvwUnite"
        Me.tvwUnite.SelectedImageIndex = 0
        Me.tvwUnite.Size = New System.Drawing.Size(311, 477)
        Me.tvwUnite.TabIndex = 3
        AddHandler Me.tvwUnite.AfterCheck, AddressOf Me.TvwUniteAfterCheck
        AddHandler Me.tvwUnite.GiveFeedback, AddressOf Me.TvwUniteGiveFeedback
        AddHandler Me.tvwUnite.AfterLabelEdit, AddressOf Me.TvwUniteAfterLabelEdit
        AddHandler Me.tvwUnite.MouseUp, AddressOf Me.TvwUniteMouseUp
        AddHandler Me.tvwUnite.DragDrop, AddressOf Me.TvwUniteDragDrop
        AddHandler Me.tvwUnite.AfterSelect, AddressOf Me.TvwUniteAfterSelect
        AddHandler Me.tvwUnite.DragEnter, AddressOf Me.TvwUniteDragEnter
        AddHandler Me.tvwUnite.ItemDrag, AddressOf Me.TvwUniteItemDrag
        AddHandler Me.tvwUnite.DragOver, AddressOf Me.TvwUniteDragOver
        '
        'imgLst
        '
        Me.imgLst.ImageStream = CType(resources.GetObject("imgLst.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLst.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLst.Images.SetKeyName(0, "MDN.ico")
        Me.imgLst.Images.SetKeyName(1, "Year.ico")
        Me.imgLst.Images.SetKeyName(2, "Periode.ico")
        Me.imgLst.Images.SetKeyName(3, "Bloc.ico")
        Me.imgLst.Images.SetKeyName(4, "Mat.ico")
        Me.imgLst.Images.SetKeyName(5, "Del.ico")
        '
        'cbarArbo
        '
        Me.cbarArbo.AddRemoveButtonsVisible = False
        Me.cbarArbo.Closable = False
        Me.cbarArbo.Controls.Add(Me.containerBarClientPanel1)
        Me.cbarArbo.Dock = System.Windows.Forms.DockStyle.Left
        Me.cbarArbo.DrawActionsButton = False
        Me.cbarArbo.Flow = CType(0, TD.SandBar.ToolBarLayout)
        Me.cbarArbo.Guid = New System.Guid("7d29ebe4-7c93-4ff5-92ab-6ef2598778ab")
        Me.cbarArbo.Location = New System.Drawing.Point(0, 24)
        Me.cbarArbo.Movable = False
        Me.cbarArbo.Name = "cbarArbo"
        Me.cbarArbo.Size = New System.Drawing.Size(315, 506)
        Me.cbarArbo.TabIndex = 16
        Me.cbarArbo.Text = "Arborescence"
        '
        'containerBarClientPanel1
        '
        Me.containerBarClientPanel1.Controls.Add(Me.tvwUnite)
        Me.containerBarClientPanel1.Location = New System.Drawing.Point(2, 27)
        Me.containerBarClientPanel1.Name = "containerBarClientPanel1"
        Me.containerBarClientPanel1.Size = New System.Drawing.Size(311, 477)
        Me.containerBarClientPanel1.TabIndex = 0
        '
        'dlgSave
        '
        Me.dlgSave.DefaultExt = "mdb"
        Me.dlgSave.Filter = "Access Database (*.mdb) | *.mdb"
        Me.dlgSave.Title = "Sélection d'une base de données"
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdition, Me.mnuTools, Me.mnuQuestion})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(758, 24)
        Me.mnuMain.TabIndex = 21
        Me.mnuMain.Text = "menuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDB, Me.mnuSeparator1, Me.mnuRecent1, Me.mnuRecent2, Me.mnuRecent3, Me.mnuRecent4, Me.mnuSeparator2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(54, 20)
        Me.mnuFile.Text = "Fichier"
        '
        'mnuDB
        '
        Me.mnuDB.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoad, Me.mnuNew, Me.mnuImport})
        Me.mnuDB.Image = CType(resources.GetObject("mnuDB.Image"), System.Drawing.Image)
        Me.mnuDB.Name = "mnuDB"
        Me.mnuDB.Size = New System.Drawing.Size(162, 22)
        Me.mnuDB.Text = "Base de données"
        '
        'mnuLoad
        '
        Me.mnuLoad.Image = CType(resources.GetObject("mnuLoad.Image"), System.Drawing.Image)
        Me.mnuLoad.Name = "mnuLoad"
        Me.mnuLoad.Size = New System.Drawing.Size(130, 22)
        Me.mnuLoad.Text = "Charger..."
        AddHandler Me.mnuLoad.Click, AddressOf Me.MnuLoadActivate
        '
        'mnuNew
        '
        Me.mnuNew.Image = CType(resources.GetObject("mnuNew.Image"), System.Drawing.Image)
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(130, 22)
        Me.mnuNew.Text = "Nouvelle..."
        AddHandler Me.mnuNew.Click, AddressOf Me.MnuNewActivate
        '
        'mnuImport
        '
        Me.mnuImport.Image = CType(resources.GetObject("mnuImport.Image"), System.Drawing.Image)
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(130, 22)
        Me.mnuImport.Text = "Importer..."
        AddHandler Me.mnuImport.Click, AddressOf Me.MnuImportActivate
        '
        'mnuSeparator1
        '
        Me.mnuSeparator1.Name = "mnuSeparator1"
        Me.mnuSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'mnuRecent1
        '
        Me.mnuRecent1.Name = "mnuRecent1"
        Me.mnuRecent1.Size = New System.Drawing.Size(162, 22)
        Me.mnuRecent1.Text = "1"
        AddHandler Me.mnuRecent1.Click, AddressOf Me.MnuLoadRecentsActivate
        '
        'mnuRecent2
        '
        Me.mnuRecent2.Name = "mnuRecent2"
        Me.mnuRecent2.Size = New System.Drawing.Size(162, 22)
        Me.mnuRecent2.Text = "2"
        AddHandler Me.mnuRecent2.Click, AddressOf Me.MnuLoadRecentsActivate
        '
        'mnuRecent3
        '
        Me.mnuRecent3.Name = "mnuRecent3"
        Me.mnuRecent3.Size = New System.Drawing.Size(162, 22)
        Me.mnuRecent3.Text = "3"
        AddHandler Me.mnuRecent3.Click, AddressOf Me.MnuLoadRecentsActivate
        '
        'mnuRecent4
        '
        Me.mnuRecent4.Name = "mnuRecent4"
        Me.mnuRecent4.Size = New System.Drawing.Size(162, 22)
        Me.mnuRecent4.Text = "4"
        AddHandler Me.mnuRecent4.Click, AddressOf Me.MnuLoadRecentsActivate
        '
        'mnuSeparator2
        '
        Me.mnuSeparator2.Name = "mnuSeparator2"
        Me.mnuSeparator2.Size = New System.Drawing.Size(159, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Image = CType(resources.GetObject("mnuExit.Image"), System.Drawing.Image)
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(162, 22)
        Me.mnuExit.Text = "Quitter"
        AddHandler Me.mnuExit.Click, AddressOf Me.MnuExitActivate
        '
        'mnuEdition
        '
        Me.mnuEdition.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddYear, Me.mnuAddPeriode, Me.mnuAddBloc, Me.mnuAddMat, Me.mnuSeparator3, Me.mnuExplore, Me.mnuSeparator4, Me.mnuRename, Me.mnuCopy, Me.mnuCut, Me.mnuPaste, Me.mnuRemoveNode})
        Me.mnuEdition.Name = "mnuEdition"
        Me.mnuEdition.Size = New System.Drawing.Size(56, 20)
        Me.mnuEdition.Text = "Edition"
        '
        'mnuAddYear
        '
        Me.mnuAddYear.Enabled = False
        Me.mnuAddYear.Image = CType(resources.GetObject("mnuAddYear.Image"), System.Drawing.Image)
        Me.mnuAddYear.Name = "mnuAddYear"
        Me.mnuAddYear.Size = New System.Drawing.Size(164, 22)
        Me.mnuAddYear.Text = "Nouvelle année"
        AddHandler Me.mnuAddYear.Click, AddressOf Me.MnuAddYearActivate
        '
        'mnuAddPeriode
        '
        Me.mnuAddPeriode.Enabled = False
        Me.mnuAddPeriode.Image = CType(resources.GetObject("mnuAddPeriode.Image"), System.Drawing.Image)
        Me.mnuAddPeriode.Name = "mnuAddPeriode"
        Me.mnuAddPeriode.Size = New System.Drawing.Size(164, 22)
        Me.mnuAddPeriode.Text = "Nouvelle période"
        AddHandler Me.mnuAddPeriode.Click, AddressOf Me.MnuAddPeriodeActivate
        '
        'mnuAddBloc
        '
        Me.mnuAddBloc.Enabled = False
        Me.mnuAddBloc.Image = CType(resources.GetObject("mnuAddBloc.Image"), System.Drawing.Image)
        Me.mnuAddBloc.Name = "mnuAddBloc"
        Me.mnuAddBloc.Size = New System.Drawing.Size(164, 22)
        Me.mnuAddBloc.Text = "Nouveau bloc"
        AddHandler Me.mnuAddBloc.Click, AddressOf Me.MnuAddBlocActivate
        '
        'mnuAddMat
        '
        Me.mnuAddMat.Enabled = False
        Me.mnuAddMat.Image = CType(resources.GetObject("mnuAddMat.Image"), System.Drawing.Image)
        Me.mnuAddMat.Name = "mnuAddMat"
        Me.mnuAddMat.Size = New System.Drawing.Size(164, 22)
        Me.mnuAddMat.Text = "Nouvelle matière"
        AddHandler Me.mnuAddMat.Click, AddressOf Me.MnuAddMatActivate
        '
        'mnuSeparator3
        '
        Me.mnuSeparator3.Name = "mnuSeparator3"
        Me.mnuSeparator3.Size = New System.Drawing.Size(161, 6)
        '
        'mnuExplore
        '
        Me.mnuExplore.Enabled = False
        Me.mnuExplore.Name = "mnuExplore"
        Me.mnuExplore.Size = New System.Drawing.Size(164, 22)
        Me.mnuExplore.Text = "Dossier associé"
        AddHandler Me.mnuExplore.Click, AddressOf Me.MnuExploreActivate
        '
        'mnuSeparator4
        '
        Me.mnuSeparator4.Name = "mnuSeparator4"
        Me.mnuSeparator4.Size = New System.Drawing.Size(161, 6)
        '
        'mnuRename
        '
        Me.mnuRename.Enabled = False
        Me.mnuRename.Name = "mnuRename"
        Me.mnuRename.Size = New System.Drawing.Size(164, 22)
        Me.mnuRename.Text = "Renommer"
        AddHandler Me.mnuRename.Click, AddressOf Me.MnuRenameActivate
        '
        'mnuCopy
        '
        Me.mnuCopy.Enabled = False
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(164, 22)
        Me.mnuCopy.Text = "Copier"
        AddHandler Me.mnuCopy.Click, AddressOf Me.MnuCopyActivate
        '
        'mnuCut
        '
        Me.mnuCut.Enabled = False
        Me.mnuCut.Image = CType(resources.GetObject("mnuCut.Image"), System.Drawing.Image)
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Size = New System.Drawing.Size(164, 22)
        Me.mnuCut.Text = "Couper"
        AddHandler Me.mnuCut.Click, AddressOf Me.MnuCutActivate
        '
        'mnuPaste
        '
        Me.mnuPaste.Enabled = False
        Me.mnuPaste.Image = CType(resources.GetObject("mnuPaste.Image"), System.Drawing.Image)
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Size = New System.Drawing.Size(164, 22)
        Me.mnuPaste.Text = "Coller"
        AddHandler Me.mnuPaste.Click, AddressOf Me.MnuPasteActivate
        '
        'mnuRemoveNode
        '
        Me.mnuRemoveNode.Enabled = False
        Me.mnuRemoveNode.Image = CType(resources.GetObject("mnuRemoveNode.Image"), System.Drawing.Image)
        Me.mnuRemoveNode.Name = "mnuRemoveNode"
        Me.mnuRemoveNode.Size = New System.Drawing.Size(164, 22)
        Me.mnuRemoveNode.Text = "Supprimer"
        AddHandler Me.mnuRemoveNode.Click, AddressOf Me.MnuRemoveNodeActivate
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStats, Me.mnuCheckShow, Me.mnuSeparator5, Me.mnuExcelGen, Me.mnuFind, Me.mnuAgenda, Me.mnuSeparator6, Me.mnuOptions})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(50, 20)
        Me.mnuTools.Text = "Outils"
        '
        'mnuStats
        '
        Me.mnuStats.Enabled = False
        Me.mnuStats.Image = CType(resources.GetObject("mnuStats.Image"), System.Drawing.Image)
        Me.mnuStats.Name = "mnuStats"
        Me.mnuStats.Size = New System.Drawing.Size(204, 22)
        Me.mnuStats.Text = "Statistiques graphiques"
        AddHandler Me.mnuStats.Click, AddressOf Me.MnuStatsActivate
        '
        'mnuCheckShow
        '
        Me.mnuCheckShow.Name = "mnuCheckShow"
        Me.mnuCheckShow.Size = New System.Drawing.Size(204, 22)
        Me.mnuCheckShow.Text = "Sélection avancée"
        AddHandler Me.mnuCheckShow.Click, AddressOf Me.MnuCheckShowActivate
        '
        'mnuSeparator5
        '
        Me.mnuSeparator5.Name = "mnuSeparator5"
        Me.mnuSeparator5.Size = New System.Drawing.Size(201, 6)
        '
        'mnuExcelGen
        '
        Me.mnuExcelGen.Enabled = False
        Me.mnuExcelGen.Image = CType(resources.GetObject("mnuExcelGen.Image"), System.Drawing.Image)
        Me.mnuExcelGen.Name = "mnuExcelGen"
        Me.mnuExcelGen.Size = New System.Drawing.Size(204, 22)
        Me.mnuExcelGen.Text = "Génération bulletin Excel"
        AddHandler Me.mnuExcelGen.Click, AddressOf Me.MnuExcelGenActivate
        '
        'mnuFind
        '
        Me.mnuFind.Enabled = False
        Me.mnuFind.Image = CType(resources.GetObject("mnuFind.Image"), System.Drawing.Image)
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Size = New System.Drawing.Size(204, 22)
        Me.mnuFind.Text = "Rechercher..."
        AddHandler Me.mnuFind.Click, AddressOf Me.MnuFindActivate
        '
        'mnuAgenda
        '
        Me.mnuAgenda.Image = CType(resources.GetObject("mnuAgenda.Image"), System.Drawing.Image)
        Me.mnuAgenda.Name = "mnuAgenda"
        Me.mnuAgenda.Size = New System.Drawing.Size(204, 22)
        Me.mnuAgenda.Text = "Agenda"
        AddHandler Me.mnuAgenda.Click, AddressOf Me.MnuAgendaActivate
        '
        'mnuSeparator6
        '
        Me.mnuSeparator6.Name = "mnuSeparator6"
        Me.mnuSeparator6.Size = New System.Drawing.Size(201, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Image = CType(resources.GetObject("mnuOptions.Image"), System.Drawing.Image)
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(204, 22)
        Me.mnuOptions.Text = "Options"
        AddHandler Me.mnuOptions.Click, AddressOf Me.MnuOptionsActivate
        '
        'mnuQuestion
        '
        Me.mnuQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.mnuAbout})
        Me.mnuQuestion.Name = "mnuQuestion"
        Me.mnuQuestion.Size = New System.Drawing.Size(24, 20)
        Me.mnuQuestion.Text = "?"
        '
        'mnuHelp
        '
        Me.mnuHelp.Image = CType(resources.GetObject("mnuHelp.Image"), System.Drawing.Image)
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(122, 22)
        Me.mnuHelp.Text = "Aide"
        AddHandler Me.mnuHelp.Click, AddressOf Me.MnuHelpActivate
        '
        'mnuAbout
        '
        Me.mnuAbout.Image = CType(resources.GetObject("mnuAbout.Image"), System.Drawing.Image)
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(122, 22)
        Me.mnuAbout.Text = "A propos"
        AddHandler Me.mnuAbout.Click, AddressOf Me.MnuAboutActivate
        '
        'cmnuLvw
        '
        Me.cmnuLvw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddItem, Me.mnuRename2, Me.mnuRemoveItem})
        Me.cmnuLvw.Name = "contextMenuStrip1"
        Me.cmnuLvw.Size = New System.Drawing.Size(182, 70)
        '
        'mnuAddItem
        '
        Me.mnuAddItem.Image = CType(resources.GetObject("mnuAddItem.Image"), System.Drawing.Image)
        Me.mnuAddItem.Name = "mnuAddItem"
        Me.mnuAddItem.Size = New System.Drawing.Size(181, 22)
        Me.mnuAddItem.Text = "Ajouter une épreuve"
        AddHandler Me.mnuAddItem.Click, AddressOf Me.MnuAddItemActivate
        '
        'mnuRename2
        '
        Me.mnuRename2.Name = "mnuRename2"
        Me.mnuRename2.Size = New System.Drawing.Size(181, 22)
        Me.mnuRename2.Text = "Renommer"
        AddHandler Me.mnuRename2.Click, AddressOf Me.MnuRename2Activate
        '
        'mnuRemoveItem
        '
        Me.mnuRemoveItem.Image = CType(resources.GetObject("mnuRemoveItem.Image"), System.Drawing.Image)
        Me.mnuRemoveItem.Name = "mnuRemoveItem"
        Me.mnuRemoveItem.Size = New System.Drawing.Size(181, 22)
        Me.mnuRemoveItem.Text = "Supprimer"
        AddHandler Me.mnuRemoveItem.Click, AddressOf Me.MnuRemoveItemActivate
        '
        'cmnuTvw
        '
        Me.cmnuTvw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuAddYear, Me.cmnuAddPeriode, Me.cmnuAddBloc, Me.cmnuAddMat, Me.mnuSeparator7, Me.cmnuExplore, Me.mnuSeparator8, Me.cmnuRename, Me.cmnuCopy, Me.cmnuCut, Me.cmnuPaste, Me.cmnuRemoveNode})
        Me.cmnuTvw.Name = "cmnuTvw"
        Me.cmnuTvw.Size = New System.Drawing.Size(165, 258)
        '
        'cmnuAddYear
        '
        Me.cmnuAddYear.Enabled = False
        Me.cmnuAddYear.Image = CType(resources.GetObject("cmnuAddYear.Image"), System.Drawing.Image)
        Me.cmnuAddYear.Name = "cmnuAddYear"
        Me.cmnuAddYear.Size = New System.Drawing.Size(164, 22)
        Me.cmnuAddYear.Text = "Nouvelle année"
        AddHandler Me.cmnuAddYear.Click, AddressOf Me.MnuAddYearActivate
        '
        'cmnuAddPeriode
        '
        Me.cmnuAddPeriode.Enabled = False
        Me.cmnuAddPeriode.Image = CType(resources.GetObject("cmnuAddPeriode.Image"), System.Drawing.Image)
        Me.cmnuAddPeriode.Name = "cmnuAddPeriode"
        Me.cmnuAddPeriode.Size = New System.Drawing.Size(164, 22)
        Me.cmnuAddPeriode.Text = "Nouvelle période"
        AddHandler Me.cmnuAddPeriode.Click, AddressOf Me.MnuAddPeriodeActivate
        '
        'cmnuAddBloc
        '
        Me.cmnuAddBloc.Enabled = False
        Me.cmnuAddBloc.Image = CType(resources.GetObject("cmnuAddBloc.Image"), System.Drawing.Image)
        Me.cmnuAddBloc.Name = "cmnuAddBloc"
        Me.cmnuAddBloc.Size = New System.Drawing.Size(164, 22)
        Me.cmnuAddBloc.Text = "Nouveau bloc"
        AddHandler Me.cmnuAddBloc.Click, AddressOf Me.MnuAddBlocActivate
        '
        'cmnuAddMat
        '
        Me.cmnuAddMat.Enabled = False
        Me.cmnuAddMat.Image = CType(resources.GetObject("cmnuAddMat.Image"), System.Drawing.Image)
        Me.cmnuAddMat.Name = "cmnuAddMat"
        Me.cmnuAddMat.Size = New System.Drawing.Size(164, 22)
        Me.cmnuAddMat.Text = "Nouvelle matière"
        AddHandler Me.cmnuAddMat.Click, AddressOf Me.MnuAddMatActivate
        '
        'mnuSeparator7
        '
        Me.mnuSeparator7.Name = "mnuSeparator7"
        Me.mnuSeparator7.Size = New System.Drawing.Size(161, 6)
        '
        'cmnuExplore
        '
        Me.cmnuExplore.Enabled = False
        Me.cmnuExplore.Name = "cmnuExplore"
        Me.cmnuExplore.Size = New System.Drawing.Size(164, 22)
        Me.cmnuExplore.Text = "Dossier associé"
        AddHandler Me.cmnuExplore.Click, AddressOf Me.MnuExploreActivate
        '
        'mnuSeparator8
        '
        Me.mnuSeparator8.Name = "mnuSeparator8"
        Me.mnuSeparator8.Size = New System.Drawing.Size(161, 6)
        '
        'cmnuRename
        '
        Me.cmnuRename.Enabled = False
        Me.cmnuRename.Name = "cmnuRename"
        Me.cmnuRename.Size = New System.Drawing.Size(164, 22)
        Me.cmnuRename.Text = "Renommer"
        AddHandler Me.cmnuRename.Click, AddressOf Me.MnuRenameActivate
        '
        'cmnuCopy
        '
        Me.cmnuCopy.Enabled = False
        Me.cmnuCopy.Image = CType(resources.GetObject("cmnuCopy.Image"), System.Drawing.Image)
        Me.cmnuCopy.Name = "cmnuCopy"
        Me.cmnuCopy.Size = New System.Drawing.Size(164, 22)
        Me.cmnuCopy.Text = "Copier"
        AddHandler Me.cmnuCopy.Click, AddressOf Me.MnuCopyActivate
        '
        'cmnuCut
        '
        Me.cmnuCut.Enabled = False
        Me.cmnuCut.Image = CType(resources.GetObject("cmnuCut.Image"), System.Drawing.Image)
        Me.cmnuCut.Name = "cmnuCut"
        Me.cmnuCut.Size = New System.Drawing.Size(164, 22)
        Me.cmnuCut.Text = "Couper"
        AddHandler Me.cmnuCut.Click, AddressOf Me.MnuCutActivate
        '
        'cmnuPaste
        '
        Me.cmnuPaste.Enabled = False
        Me.cmnuPaste.Image = CType(resources.GetObject("cmnuPaste.Image"), System.Drawing.Image)
        Me.cmnuPaste.Name = "cmnuPaste"
        Me.cmnuPaste.Size = New System.Drawing.Size(164, 22)
        Me.cmnuPaste.Text = "Coller"
        AddHandler Me.cmnuPaste.Click, AddressOf Me.MnuPasteActivate
        '
        'cmnuRemoveNode
        '
        Me.cmnuRemoveNode.Enabled = False
        Me.cmnuRemoveNode.Image = CType(resources.GetObject("cmnuRemoveNode.Image"), System.Drawing.Image)
        Me.cmnuRemoveNode.Name = "cmnuRemoveNode"
        Me.cmnuRemoveNode.Size = New System.Drawing.Size(164, 22)
        Me.cmnuRemoveNode.Text = "Supprimer"
        AddHandler Me.cmnuRemoveNode.Click, AddressOf Me.MnuRemoveNodeActivate
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(758, 549)
        Me.Controls.Add(Me.cbarDetails)
        Me.Controls.Add(Me.splitH)
        Me.Controls.Add(Me.cbarListe)
        Me.Controls.Add(Me.splitV)
        Me.Controls.Add(Me.cbarArbo)
        Me.Controls.Add(Me.statusGlobal)
        Me.Controls.Add(Me.mnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Moyenne des Notes 2005"
        AddHandler Me.Load, AddressOf Me.FrmMainLoad
        AddHandler Me.Closed, AddressOf Me.FrmMainClosed
        Me.cbarDetails.ResumeLayout(False)
        Me.pnlDetails.ResumeLayout(False)
        Me.grpNote.ResumeLayout(False)
        Me.grpNote.PerformLayout()
        Me.grpMat.ResumeLayout(False)
        Me.grpMat.PerformLayout()
        Me.cbarListe.ResumeLayout(False)
        Me.pnlListe.ResumeLayout(False)
        Me.cbarArbo.ResumeLayout(False)
        Me.containerBarClientPanel1.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.cmnuLvw.ResumeLayout(False)
        Me.cmnuTvw.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
