''' <summary>
''' Checks the search window. Each test opens two subjects with three marks, opens frmSearch from
''' the main menu, and then drives its criterion combo, text box and Go button, reading back the
''' result list. A search also ticks, in the main tree's advanced selection, the subjects of the
''' marks it finds, and Checked reads those ticks back. Double-clicking a result selects that mark
''' in the main window.
''' </summary>
Public Class SearchTests
    Inherits FormTest

    Private VmMain As frmMain
    Private VmSearch As frmSearch

    ''' <summary>
    ''' Opens the search window on subjects Maths (marks E1 of 12,5 "Remarque 1", E2 of 15
    ''' "Remarque 2") and Physique (E3 of 16 "Très bien, élève sérieux").
    ''' </summary>
    Private Sub OpenSearch()
        Dim VpPath As String = SampleDatabase({{"Maths", 1, 0}, {"Physique", 1, 0}}, {{1, 12.5, 1}, {1, 15, 1}, {2, 16, 1}})
        ' Only mark 3, which belongs to Physique, gets a new comment here; marks 1 and 2 keep
        ' Remarque 1 and Remarque 2.
        RunSql(VpPath, "Update Notes Set Commentaire = 'Très bien, élève sérieux' Where Id = 3")
        VmMain = OpenMain(VpPath)
        CType(Field(VmMain, "mnuFind"), ToolStripMenuItem).PerformClick()
        ' Single makes the test fail unless the menu opened exactly one search window.
        VmSearch = Application.OpenForms.OfType(Of frmSearch).Single()
    End Sub

    ''' <summary>
    ''' Chooses the criterion, types the text, presses "." and returns the results listed.
    ''' </summary>
    Private Function Search(ByVal VpCriterion As Integer, ByVal VpText As String) As String
        CType(Field(VmSearch, "cboSearchType"), ComboBox).SelectedIndex = VpCriterion
        CType(Field(VmSearch, "txtFind"), TextBox).Text = VpText
        CType(Field(VmSearch, "cmdGo"), Button).PerformClick()
        ' Joining the results with "|" lets a single assertion check both their order and their
        ' count.
        Return String.Join("|", CType(Field(VmSearch, "lstResult"), ListBox).Items.Cast(Of String))
    End Function

    Private Function Checked() As String
        ' The path goes four levels down from the first root node to the node that holds the
        ' subjects. Single by text fails if a subject is missing or appears twice.
        Return String.Join("|", From VpLabel In {"Maths", "Physique"} Select VpLabel & "=" & VmMain.tvwUnite.Nodes(0).Nodes(0).Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(VpNode) VpNode.Text = VpLabel).Checked)
    End Function

    <Fact>
    Public Sub ACommentSearchListsTheMarksAndChecksTheirSubjects()
        OpenSearch()
        ' The upper-case, accented query still finds the lower-case comment, so the comment search
        ' ignores case, including on accented letters.
        Assert.Equal("Très bien, élève sérieux", Search(3, "ÉLÈVE"))
        ' A search switches on the advanced selection and the tree's checkboxes by itself.
        Assert.True(VmMain.mnuCheckShow.Checked And VmMain.tvwUnite.CheckBoxes)
        Assert.Equal("Maths=False|Physique=True", Checked())
        ' With chkClearBefore left at its initial state, the new search clears the earlier ticks,
        ' so Physique goes back to False.
        Assert.Equal("Remarque 1|Remarque 2", Search(3, "remarque"))
        Assert.Equal("Maths=True|Physique=False", Checked())
        ' Once the box is cleared, earlier ticks are kept, and the "bien" search adds Physique
        ' next to Maths.
        CType(Field(VmSearch, "chkClearBefore"), CheckBox).Checked = False
        Search(3, "bien")
        Assert.Equal("Maths=True|Physique=True", Checked())
    End Sub

    <Fact>
    Public Sub ASubjectOrMarkValueSearchListsItsMarks()
        OpenSearch()
        ' Criterion 4 matches a subject by part of its name and lists the comments of that
        ' subject's marks.
        Assert.Equal("Très bien, élève sérieux", Search(4, "phys"))
        Using New ModalAnswer
            ' Criterion 1 matches a mark value written with a decimal comma.
            Assert.Equal("Remarque 1", Search(1, "12,5"))
            Assert.Equal("Maths=True|Physique=False", Checked())
            Assert.Equal("Remarque 2", Search(1, "15"))
        End Using
    End Sub

    <Fact>
    Public Sub NoMatchOrNoCriterionIsSaid()
        OpenSearch()
        Using VpAnswer As New ModalAnswer
            Search(3, "absent")
            ' Index -1 means no criterion is chosen, which gives the second message.
            Search(-1, "bien")
            ' The messages are checked in call order: the empty result first, then the missing
            ' criterion.
            Assert.Equal({"Aucun résultat ne correspond au critère de recherche !", "Mauvais critère de recherche..."}, VpAnswer.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub ADoubleClickShowsTheMarkInTheMainWindow()
        OpenSearch()
        ' The text "remarque 2" matches only mark E2, so the single result is that mark.
        Search(3, "remarque 2")
        Dim VpList As ListBox = Field(VmSearch, "lstResult")
        VpList.SelectedIndex = 0
        ' The double-click handler works from the selected result, so the index is set before the
        ' event is raised.
        Raise(VmSearch, "LstResultDoubleClick")
        Assert.Equal("Maths", VmMain.tvwUnite.SelectedNode.Text)
        Assert.Equal("E2", VmMain.lvwEpreuves.SelectedItems(0).Text)
        ' The main window ends up with the mark's subject selected, E2 selected in its list, and
        ' the mark group shown.
        Assert.True(CType(Field(VmMain, "grpNote"), GroupBox).Visible)
    End Sub
End Class
