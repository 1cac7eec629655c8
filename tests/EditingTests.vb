''' <summary>
''' Opens sample databases in the main window and edits their year, period, block and subject tree
''' and the marks of a subject. The tests work through menu clicks, raised or reflected handlers,
''' and field text set directly. Each test then checks the tree texts, the list of marks, the
''' average shown and the rows in the file. OpenSample, or OpenMain on a new database, must run
''' first, because the helpers read VmMain and VmPath.
''' </summary>
Public Class EditingTests
    Inherits FormTest

    ''' <summary>
    ''' This is the window under test; Node, ClickNode, Menu, Text, Marks and SelectMark all read
    ''' it.
    ''' </summary>
    Private VmMain As frmMain
    Private VmPath As String

    ''' <summary>
    ''' Opens a database with one year > period > block, subjects Maths (marks 12 coeff 1 and 16
    ''' coeff 3) and Physique (8 coeff 1), and a second block Lettres with Latin (no mark).
    ''' </summary>
    Private Sub OpenSample()
        ' From the checks below, each subject row gives label, coefficient and type: Maths has
        ' coefficient 2 and type 0, with code C1. Each mark row gives subject id, value and
        ' coefficient. Subjects get ids 1 and 2, and marks ids 1 to 3.
        VmPath = SampleDatabase({{"Maths", 2, 0}, {"Physique", 3, 0}}, {{1, 12, 1}, {1, 16, 3}, {2, 8, 1}})
        ' Lettres gets block id 2 under period 1, so Latin becomes subject 3 under it. The next
        ' subject or mark added therefore takes id 4.
        RunSql(VmPath, "Insert Into Blocs (RefId, Label) Values (1, 'Lettres')", "Insert Into Matieres (RefId, Label, Code, Coeff) Values (2, 'Latin', 'LAT', 1)")
        VmMain = OpenMain(VmPath)
        VmMain.tvwUnite.ExpandAll()
    End Sub

    ''' <summary>
    ''' The path is relative to the root node and takes the first child whose text matches each
    ''' part. A missing part throws from First, and an empty path searches for a child named "", so
    ''' callers fetch the root themselves.
    ''' </summary>
    Private Function Node(ByVal VpPath As String) As TreeNode
        Dim VpNode As TreeNode = VmMain.tvwUnite.Nodes(0)
        For Each VpText As String In VpPath.Split("/"c)
            VpNode = VpNode.Nodes.Cast(Of TreeNode).First(Function(VpChild) VpChild.Text = VpText)
        Next
        Return VpNode
    End Function

    Private Sub ClickNode(ByVal VpNode As TreeNode, Optional ByVal VpButton As MouseButtons = MouseButtons.Left)
        VpNode.EnsureVisible()
        ' EnsureVisible comes first so that Bounds refers to a shown row. The mouse-up lands 2
        ' pixels inside the node.
        CallPrivate(VmMain, "TvwUniteMouseUp", VmMain.tvwUnite, New MouseEventArgs(VpButton, 1, VpNode.Bounds.X + 2, VpNode.Bounds.Y + 2, 0))
    End Sub

    Private Function Menu(ByVal VpName As String) As ToolStripMenuItem
        Return Field(VmMain, VpName)
    End Function

    Private Function Text(ByVal VpName As String) As String
        Return CType(Field(VmMain, VpName), Control).Text
    End Function

    Private Sub SetText(ByVal VpName As String, ByVal VpText As String)
        CType(Field(VmMain, VpName), Control).Text = VpText
    End Sub

    Private Function Marks() As String
        ' Each item's subitem texts are joined by commas, with its image index appended; items are
        ' joined by "|". A decimal comma splits a value across two fields, so 14,5 reads as "14,5"
        ' between commas.
        Return String.Join("|", VmMain.lvwEpreuves.Items.Cast(Of ListViewItem).Select(Function(VpItem) String.Join(",", VpItem.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(VpSub) VpSub.Text)) & "," & VpItem.ImageIndex))
    End Function

    Private Sub SelectMark(ByVal VpIndex As Integer)
        VmMain.lvwEpreuves.Items(VpIndex).Selected = True
        Raise(VmMain, "LvwEpreuvesSelectedIndexChanged")
    End Sub

    <Fact>
    Public Sub EachLevelAddsTheNextOne()
        VmPath = NewDatabase()
        VmMain = OpenMain(VmPath)
        ' A new database has no year row yet, so the last id is 0.
        Assert.Equal(0, clsModule.GetLastId("Annees", clsModule.VgDBCommand))
        Dim VpItems As String() = {"mnuAddYear", "mnuAddPeriode", "mnuAddBloc", "mnuAddMat"}
        Dim VpNode As TreeNode = VmMain.tvwUnite.Nodes(0)
        For Each VpItem As String In VpItems
            ClickNode(VpNode)
            ' At each level only the menu that adds the next level down may be enabled. The new
            ' child then becomes the node for the next pass.
            Assert.Equal(VpItems.Select(Function(VpName) VpName = VpItem), VpItems.Select(Function(VpName) Menu(VpName).Enabled))
            Menu(VpItem).PerformClick()
            VpNode = VpNode.Nodes(0)
        Next
        Assert.Equal("*" & Date.Now.Year & "*(*Nouvelle Période*(*Nouveau Bloc*(*Nouvelle Matière*)))", NodeTexts(VmMain.tvwUnite.Nodes(0)))
        ' A new subject starts with coefficient 1, an empty code and type 0.
        Assert.Equal("*Nouvelle Matière*,1,,0", Query(VmPath, "Select Matieres.Label, Coeff, Code, Type From Matieres Join Blocs On Blocs.Id = Matieres.RefId Join Periodes On Periodes.Id = Blocs.RefId Join Annees On Annees.Id = Periodes.RefId"))
    End Sub

    <Fact>
    Public Sub RenameAndDeleteANodeWithAllUnderIt()
        OpenSample()
        ' The rename goes straight to the label-edit handler. Only the Physique row changes in the
        ' file.
        CallPrivate(VmMain, "TvwUniteAfterLabelEdit", VmMain.tvwUnite, New NodeLabelEditEventArgs(Node("2026/T1/Sciences/Physique"), "Chimie"))
        Assert.Equal("Maths,Chimie,Latin", Query(VmPath, "Select group_concat(Label) From Matieres"))
        ClickNode(Node("2026/T1/Sciences"))
        ' Answering Yes removes Sciences with Maths, Physique and their three marks. That leaves 1
        ' block, 1 subject (Latin) and 0 marks.
        Using VpAnswer As New ModalAnswer(DialogResult.Yes)
            Menu("mnuRemoveNode").PerformClick()
            Assert.Equal({"Êtes-vous sûr de vouloir supprimer l'élément 'Sciences' et tous ceux qui en découlent ?"}, VpAnswer.Messages)
        End Using
        Assert.Equal("2026(T1(Lettres(Latin)))", NodeTexts(VmMain.tvwUnite.Nodes(0)))
        Assert.Equal("1,1,0", Query(VmPath, "Select (Select Count(*) From Blocs), (Select Count(*) From Matieres), (Select Count(*) From Notes)"))
    End Sub

    <Fact>
    Public Sub SelectingASubjectShowsItsDetailsAverageAndMarks()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Maths")
        ' The average is (12×1 + 16×3) / (1 + 3) = 60 / 4 = 15.
        Assert.Equal("2|C1|15", Text("txtCoeffMat") & "|" & Text("txtCode") & "|" & Text("txtMoy"))
        Assert.Equal("Standard", Text("cboTypeMat"))
        Assert.Equal("E1,12,01/10/2026,0|E2,16,01/10/2026,0", Marks())
    End Sub

    <Fact>
    Public Sub MarksAreAddedEditedRenamedAndDeleted()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Physique")
        Menu("mnuAddItem").PerformClick()
        ' The new mark on Physique starts at 10, dated today, with type 0. Its coefficient is 1,
        ' since (8×1 + 10×1) / 2 = 9.
        Assert.Equal("E3,8,01/10/2026,0|*Nouvelle épreuve*,10,"  & Date.Now.ToShortDateString & ",0", Marks())
        Assert.Equal("9", Text("txtMoy"))
        SelectMark(1)
        Assert.True(CType(Field(VmMain, "btNote"), TD.SandBar.ButtonItem).Enabled)
        Raise(VmMain, "BtNoteActivate")
        ' The text uses a decimal comma; the row below stores it as 14.5.
        SetText("txtValue", "14,5")
        SetText("txtCoeffNote", "3")
        SetText("txtComments", "Revoir l'énoncé")
        ' Index 2 is saved as Type 2 and shown as image index 2 in the list.
        CType(Field(VmMain, "cboType"), ComboBox).SelectedIndex = 2
        CType(Field(VmMain, "chkCopie"), CheckBox).Checked = True
        Raise(VmMain, "BtUpdateActivate")
        Assert.Equal("14.5,3,Revoir l'énoncé,2,True", Query(VmPath, "Select Value, Coeff, Commentaire, Type, Copie From Notes Where Id = 4"))
        Assert.Equal("E3,8,01/10/2026,0|*Nouvelle épreuve*,14,5," & Date.Now.ToShortDateString & ",2", Marks())
        ' The average is (8×1 + 14.5×3) / (1 + 3) = 51.5 / 4 = 12.875.
        Assert.Equal("12,875", Text("txtMoy"))
        ' Item 1 is the new mark, row 4, so the label edit renames that row.
        CallPrivate(VmMain, "LvwEpreuvesAfterLabelEdit", VmMain.lvwEpreuves, New LabelEditEventArgs(1, "Devoir"))
        Assert.Equal("Devoir", Query(VmPath, "Select Label From Notes Where Id = 4"))
        SelectMark(0)
        ' Removing E3 (8) leaves the one mark, so the average equals its 14,5.
        Menu("mnuRemoveItem").PerformClick()
        Assert.Equal("Devoir,14,5," & Date.Now.ToShortDateString & ",2", Marks())
        Assert.Equal("14,5", Text("txtMoy"))
    End Sub

    <Fact>
    Public Sub ATextThatIsNotANumberIsRefused()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Maths")
        Raise(VmMain, "BtMatActivate")
        Using VpAnswer As New ModalAnswer
            SetText("txtMoy", "douze")
            ' NumericActivate is called on txtMoy itself, so the check on "douze" gives the one
            ' message below.
            CallPrivate(VmMain, "NumericActivate", Field(VmMain, "txtMoy"), EventArgs.Empty)
            SetText("txtMoy", "12")
            Assert.Equal({"Valeur numérique requise..."}, VpAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub TheSubjectPanelSavesItsFields()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Maths")
        Raise(VmMain, "BtMatActivate")
        Assert.True(CType(Field(VmMain, "grpMat"), GroupBox).Visible)
        ' Coefficient "2,5" is stored as 2.5, index 1 as Type 1, and txtFolder as HDDPath.
        SetText("txtCoeffMat", "2,5")
        CType(Field(VmMain, "cboTypeMat"), ComboBox).SelectedIndex = 1
        SetText("txtCode", "MATH")
        SetText("txtFolder", "/tmp/maths")
        Assert.True(CType(Field(VmMain, "btUpdate"), TD.SandBar.ButtonItem).Enabled)
        Raise(VmMain, "BtUpdateActivate")
        Assert.Equal("2.5,1,MATH,/tmp/maths", Query(VmPath, "Select Coeff, Type, Code, HDDPath From Matieres Where Id = 1"))
    End Sub

    <Fact>
    Public Sub ForcerAddsTheMarkThatGivesTheTargetAverage()
        OpenSample()
        ' Both marks now have coefficient 1, giving an average of (12 + 8) / 2 = 10.
        RunSql(VmPath, "Update Notes Set Value = 12, Coeff = 1 Where Id = 1", "Update Notes Set Value = 8, Coeff = 1 Where Id = 2")
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Maths")
        Raise(VmMain, "BtMatActivate")
        ' Entering the average field is what shows the Forcer link checked next.
        Raise(VmMain, "TxtMoyEnter")
        Assert.True(CType(Field(VmMain, "lnkForce"), LinkLabel).Visible)
        SetText("txtMoy", "11")
        Using VpAnswer As New ModalAnswer
            Raise(VmMain, "LnkForceClick")
            ' The target is 11 over three marks of coefficient 1, so x = 11×3 − 12 − 8 = 13. The
            ' row below stores it with Arrondi set.
            Assert.Equal({"Une épreuve virtuelle à 13 a été ajoutée afin d'obtenir la moyenne désirée..."}, VpAnswer.Messages)
        End Using
        Assert.Equal("13,1,True", Query(VmPath, "Select Value, Coeff, Arrondi From Notes Where Id = 4"))
        Assert.Equal(11.0F, clsModule.MoyFromIdMat(1))
    End Sub

    <Fact>
    Public Sub CutThenPasteMovesANode()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Physique")
        Menu("mnuCut").PerformClick()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1")
        ' A subject cannot go straight under a period, so Paste stays disabled there. It turns on,
        ' in both menus, on a block.
        Assert.False(Menu("mnuPaste").Enabled)
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Lettres")
        Assert.True(Menu("mnuPaste").Enabled And Menu("cmnuPaste").Enabled)
        Menu("mnuPaste").PerformClick()
        Assert.Equal("2026(T1(Lettres(Latin|Physique)|Sciences(Maths)))", NodeTexts(VmMain.tvwUnite.Nodes(0)))
        ' The move only changes RefId, to Lettres' block id 2.
        Assert.Equal("2", Query(VmPath, "Select RefId From Matieres Where Label = 'Physique'"))
    End Sub

    <Fact>
    Public Sub CopyThenPasteCopiesASubjectWithItsMarks()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Sciences/Maths")
        Menu("mnuCopy").PerformClick()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1/Lettres")
        Menu("mnuPaste").PerformClick()
        Assert.Equal("2026(T1(Lettres(Latin|Maths)|Sciences(Maths|Physique)))", NodeTexts(VmMain.tvwUnite.Nodes(0)))
        ' The copy becomes subject 4 with the same label, code, coefficient and type. Both marks
        ' are copied under RefId 4.
        Assert.Equal("Maths,C1,2,0;E1,12,1;E2,16,3", Query(VmPath, "Select Label, Code, Coeff, Type From Matieres Where Id = 4") & ";" & Query(VmPath, "Select Label, Value, Coeff From Notes Where RefId = 4"))
    End Sub

    <Fact>
    Public Sub CopyThenPasteOfAPeriodCopiesItsSubjectsOnlyWhenAsked()
        OpenSample()
        VmMain.tvwUnite.SelectedNode = Node("2026/T1")
        Menu("mnuCopy").PerformClick()
        VmMain.tvwUnite.SelectedNode = Node("2026")
        ' The first paste, answered No, copies the period's blocks without subjects; the second,
        ' answered Yes, copies them with subjects and marks. That makes 6 blocks, 3 periods, 3 + 0
        ' + 3 subjects and 3 + 0 + 3 marks.
        For Each VpAnswer As DialogResult In {DialogResult.No, DialogResult.Yes}
            Using New ModalAnswer(VpAnswer)
                Menu("mnuPaste").PerformClick()
            End Using
        Next
        Assert.Equal("2026(T1(Lettres(Latin)|Sciences(Maths|Physique))|T1(Lettres|Sciences)|T1(Lettres(Latin)|Sciences(Maths|Physique)))", NodeTexts(VmMain.tvwUnite.Nodes(0)))
        Assert.Equal("6,3,6,6", Query(VmPath, "Select (Select Count(*) From Blocs), (Select Count(*) From Periodes), (Select Count(*) From Matieres), (Select Count(*) From Notes)"))
    End Sub

    ''' <summary>
    ''' Drags the node onto the target node, or onto the blank foot of the tree when it is Nothing.
    ''' </summary>
    Private Sub DragOnto(ByVal VpSource As TreeNode, ByVal VpTarget As TreeNode)
        ' The blank foot is 2 pixels up from the bottom-left of the client area. Both points go to
        ' screen coordinates because DragEventArgs carries screen positions.
        Dim VpPoint As Point = VmMain.tvwUnite.PointToScreen(If(VpTarget Is Nothing, New Point(2, VmMain.tvwUnite.ClientSize.Height - 2), New Point(VpTarget.Bounds.X + 2, VpTarget.Bounds.Y + 2)))
        ' A key state of 0 means no key is held. Move is both the allowed and the current effect.
        Dim VpArgs As New DragEventArgs(New DataObject(VpSource), 0, VpPoint.X, VpPoint.Y, DragDropEffects.Move, DragDropEffects.Move)
        ' DragOver runs before DragDrop with the same arguments, the order in which the tree
        ' raises them.
        CallPrivate(VmMain, "TvwUniteDragOver", VmMain.tvwUnite, VpArgs)
        CallPrivate(VmMain, "TvwUniteDragDrop", VmMain.tvwUnite, VpArgs)
    End Sub

    <Fact>
    Public Sub DroppingANodeOnTheLevelAboveMovesItElseWarns()
        OpenSample()
        DragOnto(Node("2026/T1/Sciences/Physique"), Node("2026/T1/Lettres"))
        Assert.Equal("2026(T1(Lettres(Latin|Physique)|Sciences(Maths)))", NodeTexts(VmMain.tvwUnite.Nodes(0)))
        Assert.Equal("2", Query(VmPath, "Select RefId From Matieres Where Label = 'Physique'"))
        Using VpAnswer As New ModalAnswer
            ' A subject dropped on a period or on the blank foot is refused with the same message
            ' and stays under block 1.
            DragOnto(Node("2026/T1/Sciences/Maths"), Node("2026/T1"))
            DragOnto(Node("2026/T1/Sciences/Maths"), Nothing)
            Assert.Equal({"Ce type de déplacement est impossible !", "Ce type de déplacement est impossible !"}, VpAnswer.Messages)
        End Using
        Assert.Equal("1", Query(VmPath, "Select RefId From Matieres Where Label = 'Maths'"))
    End Sub

    <Fact>
    Public Sub CheckingANodeChecksAllUnderItAndItsParentsFollow()
        OpenSample()
        Menu("mnuCheckShow").PerformClick()
        Assert.True(VmMain.tvwUnite.CheckBoxes)
        Dim VpMaths As TreeNode = Node("2026/T1/Sciences/Maths")
        ' The test sets Checked itself and then calls the handler as a mouse action. Every
        ' ancestor up to the root clears, while sibling block Lettres keeps its check.
        VpMaths.Checked = False
        CallPrivate(VmMain, "TvwUniteAfterCheck", VmMain.tvwUnite, New TreeViewEventArgs(VpMaths, TreeViewAction.ByMouse))
        Assert.Equal({False, False, False, False, True}, {"2026/T1/Sciences", "2026/T1", "2026", "", "2026/T1/Lettres"}.Select(Function(VpPath) If(VpPath = "", VmMain.tvwUnite.Nodes(0), Node(VpPath)).Checked))
        Dim VpSciences As TreeNode = Node("2026/T1/Sciences")
        ' Checking Sciences checks Maths under it. The root is checked again once nothing under it
        ' is unchecked.
        VpSciences.Checked = True
        CallPrivate(VmMain, "TvwUniteAfterCheck", VmMain.tvwUnite, New TreeViewEventArgs(VpSciences, TreeViewAction.ByMouse))
        Assert.True(VpMaths.Checked And VmMain.tvwUnite.Nodes(0).Checked)
    End Sub
End Class
