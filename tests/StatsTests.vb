''' <summary>
''' Checks the statistics window. Each test opens a sample database, opens frmStats from the main
''' menu, and reads its figure boxes, its grid and its chart. Grid cells are driven through the
''' grid's private members (cell rectangle, mouse down, editor key down) the way a mouse and
''' keyboard would drive them. Other tests call the module's Fill, Apport, MoyGen and GenComment
''' functions directly to test the comment's wording bands, and cover editing, codes, navigation
''' back to the main window and the case with no subject.
''' </summary>
Public Class StatsTests
    Inherits FormTest

    Private VmMain As frmMain
    Private VmStats As frmStats
    Private VmPath As String

    ''' <summary>
    ''' Opens the statistics window on subjects A (coefficient 2, one mark of 12 with its copy
    ''' handed back) and B (coefficient 3, marks 13 and 15), each mark corrected in 4 days.
    ''' </summary>
    Private Sub OpenStats(ParamArray VpMore As String())
        VmPath = SampleDatabase({{"A", 2, 0}, {"B", 3, 0}}, {{1, 12, 1}, {2, 13, 1}, {2, 15, 1}})
        ' Only mark 1 is marked as handed back, so one copy in three are back, which shows as 33,3
        ' %.
        RunSql(VmPath, "Update Notes Set Copie = 1 Where Id = 1")
        ' The extra statements run before the window opens, so the window sees their rows.
        RunSql(VmPath, VpMore)
        VmMain = OpenMain(VmPath)
        ' ModalAnswer absorbs any message the window shows while opening, such as the one shown
        ' when there is no data.
        Using New ModalAnswer
            CType(Field(VmMain, "mnuStats"), ToolStripMenuItem).PerformClick()
        End Using
        ' SingleOrDefault leaves VmStats as Nothing if the window closed itself.
        VmStats = Application.OpenForms.OfType(Of frmStats).SingleOrDefault()
    End Sub

    Private Function Figures() As String
        ' The boxes are listed in a fixed order: general average, sigma, median, DI, correction
        ' time, number of copies, handed-back rate.
        Return String.Join("|", {"txtGenerale", "txtSigma", "txtMediane", "txtDI", "txtTimeCorr", "txtNCopies", "txtTauxRendues"}.Select(Function(VpBox) CType(Field(VmStats, VpBox), TextBox).Text))
    End Function

    Private Function Grid() As String
        Dim VpRows As New List(Of String)
        For VpRow As Integer = 0 To VmStats.grdGlobal.RowsCount - 1
            ' Four columns are read from every row, including the header row 0.
            VpRows.Add(String.Join(",", Enumerable.Range(0, 4).Select(Function(VpColumn) Convert.ToString(VmStats.grdGlobal(VpRow, VpColumn).Value))))
        Next
        Return String.Join("|", VpRows)
    End Function

    ''' <summary>
    ''' Presses the left button on a cell of the grid, as the mouse does.
    ''' </summary>
    Private Sub PressCell(ByVal VpRow As Integer, ByVal VpColumn As Integer, Optional ByVal VpButton As MouseButtons = MouseButtons.Left)
        Dim VpRect As Rectangle = CallPrivate(VmStats.grdGlobal, "CellRectangle", VpRow, VpColumn)
        ' The press lands 3 pixels inside the cell's top-left corner, so the grid's hit test finds
        ' that cell.
        CallPrivate(VmStats.grdGlobal, "OnMouseDown", New MouseEventArgs(VpButton, 1, VpRect.X + 3, VpRect.Y + 3, 0))
    End Sub

    ''' <summary>
    ''' Opens the cell's editor with a click, types the text and presses Enter.
    ''' </summary>
    Private Sub EditCell(ByVal VpRow As Integer, ByVal VpColumn As Integer, ByVal VpText As String)
        PressCell(VpRow, VpColumn)
        ' Single fails unless the click opened exactly one editor.
        Dim VpEditor As TextBox = VmStats.grdGlobal.Controls.OfType(Of TextBox).Single()
        VpEditor.Text = VpText
        ' Pressing Enter in the editor's key handler commits the typed text to the cell.
        CallPrivate(VmStats.grdGlobal, "EditorKeyDown", VpEditor, New KeyEventArgs(Keys.Enter))
    End Sub

    Private Function ChartValues(ByVal VpSeries As Integer, ByVal VpPoints As Integer) As String
        Dim VpChart As SoftwareFX.ChartFX.Lite.Chart = Field(VmStats, "chartCoeffs")
        ' Values are listed series by series, then point by point. They are formatted with the
        ' current culture, hence the decimal commas.
        Return String.Join(";", From VpS In Enumerable.Range(0, VpSeries) From VpP In Enumerable.Range(0, VpPoints) Select VpChart.Value(VpS, VpP).ToString("0.00"))
    End Function

    <Fact>
    Public Sub TheWindowShowsTheFiguresOfEverySubject()
        OpenStats()
        ' A's single mark gives 12, and B's marks give (13+15)/2 = 14.
        Assert.Equal("Matière,Coefficient,Moyenne obtenue,Type matière|A,2,12,Standard|B,3,14,Standard", Grid())
        ' Worked figures: the general average is (12×2 + 14×3)/5 = 66/5 = 13,20, the median of 12,
        ' 13 and 15 is 13,00, and one of 3 copies handed back gives 33,3 %.
        Assert.Equal("13,20|1,020|13,00|2,00|4 jours|3|33,3 %", Figures())
        Dim VpDetails As Control = Field(VmStats, "cbarAdv")
        ' After the window is widened, the details panel stays against the right edge and the
        ' splitter stays at the panel's width.
        VmStats.Width += 50
        Assert.Equal(VmStats.ClientSize.Width, VpDetails.Right)
        Assert.Equal(VpDetails.Width, CType(Field(VmStats, "splitV"), Splitter).SplitPosition)
    End Sub

    <Fact>
    Public Sub AnAbsoluteBonusIsLeftOutOfTheSpread()
        ' C is a type-2 subject with coefficient 0.5 and the mark 2. The average rises from 13,20
        ' by 2 × 0.5 to 14,20, while the median and DI stay at 13,00 and 2,00.
        OpenStats("Insert Into Matieres (RefId, Label, Code, Coeff, Type) Values (1, 'C', 'C3', 0.5, 2)", "Insert Into Notes (RefId, Label, Value, Coeff, Date, DateR) Values (3, 'E', 2, 1, '', '')")
        Assert.StartsWith("14,20|1,562|13,00|2,00|", Figures())
    End Sub

    <Fact>
    Public Sub WithTheAdvancedSelectionOnlyCheckedSubjectsCount()
        VmMain = OpenMain(SampleDatabase({{"A", 2, 0}, {"B", 3, 0}}, {{1, 12, 1}, {2, 14, 1}}))
        CType(Field(VmMain, "mnuCheckShow"), ToolStripMenuItem).PerformClick()
        ' With B unchecked, only A is sent to the window.
        VmMain.GetNodeByTag(2, clsModule.EgTreeTypes.Matiere, False, Nothing).Checked = False
        CType(Field(VmMain, "mnuStats"), ToolStripMenuItem).PerformClick()
        VmStats = Application.OpenForms.OfType(Of frmStats).Single()
        Assert.Equal("Matière,Coefficient,Moyenne obtenue,Type matière|A,2,12,Standard", Grid())
    End Sub

    <Fact>
    Public Sub EditingTheGridRecomputesAndRefusesAText()
        OpenStats()
        CType(Field(VmStats, "cboGraphType"), ComboBox).SelectedIndex = 1
        ' Worked trace: setting A's coefficient to 1 gives (12×1 + 14×3)/4 = 54/4 = 13,50, and the
        ' coefficient chart becomes 1 and 3.
        EditCell(1, 1, "1")
        Assert.Equal("13,50", CType(Field(VmStats, "txtGenerale"), TextBox).Text)
        Assert.Equal("1,00;3,00", ChartValues(1, 2))
        ' A text entry in B's average cell is refused; the cell keeps 14 and the general average
        ' does not change.
        EditCell(2, 2, "dix")
        Assert.Equal("14", Convert.ToString(VmStats.grdGlobal(2, 2).Value))
        Assert.Equal("13,50", CType(Field(VmStats, "txtGenerale"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub TheChartShowsContributionsCoefficientsAndMarks()
        OpenStats()
        Assert.Equal("-6,06;9,09", ChartValues(2, 1))
        ' Row 1 (A) and row 2 (B) get different background colours.
        Assert.Equal({Color.Yellow, Color.White}, {1, 2}.Select(Function(VpRow) VmStats.grdGlobal(VpRow, 0).BackColor))
        Dim VpCombo As ComboBox = Field(VmStats, "cboGraphType")
        VpCombo.SelectedIndex = 1
        ' Chart type 1 plots one series of coefficients; type 2 plots one series holding every
        ' mark.
        Assert.Equal("2,00;3,00", ChartValues(1, 2))
        VpCombo.SelectedIndex = 2
        Assert.Equal("12,00;13,00;15,00", ChartValues(1, 3))
    End Sub

    <Fact>
    Public Sub EachChartIsDrawnWhenAContributionIsNotANumber()
        ' Making B type 1 turns A's contribution into negative infinity, and each of the three
        ' chart types must still draw without throwing.
        OpenStats("Update Matieres Set Type = 1 Where Id = 2")
        Dim VpChart As SoftwareFX.ChartFX.Lite.Chart = Field(VmStats, "chartCoeffs")
        Assert.Equal("-Infinity", VpChart.Value(0, 0).ToString(Globalization.CultureInfo.InvariantCulture))
        For VpType As Integer = 0 To 2
            CType(Field(VmStats, "cboGraphType"), ComboBox).SelectedIndex = VpType
            Using VpBitmap As New Bitmap(VpChart.Width, VpChart.Height)
                VpChart.DrawToBitmap(VpBitmap, New Rectangle(Point.Empty, VpChart.Size))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub CodesReplaceNamesWhenAsked()
        OpenStats()
        Dim VpCheck As CheckBox = Field(VmStats, "chkNomCode")
        VpCheck.Checked = True
        ' Setting Checked does not raise the click handler, so the handler is called directly to
        ' switch names to codes.
        CallPrivate(VmStats, "ChkNomCodeClick", VpCheck, EventArgs.Empty)
        Assert.Equal({"C1", "C2"}, {1, 2}.Select(Function(VpRow) VmStats.grdGlobal(VpRow, 0).Value))
    End Sub

    <Fact>
    Public Sub ASubjectNameLeadsToTheMainWindow()
        OpenStats()
        PressCell(2, 0)
        ' The press on row 2 selects B first; the double-click then selects B in the main tree and
        ' shows the subject group.
        CallPrivate(VmStats.grdGlobal, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("B", VmMain.tvwUnite.SelectedNode.Text)
        Assert.True(CType(Field(VmMain, "grpMat"), GroupBox).Visible)
        Using VpAnswer As New ModalAnswer
            ' A right press on a subject name only shows a hint about double-clicking.
            PressCell(1, 0, MouseButtons.Right)
            Assert.StartsWith("Vous pouvez double-cliquer sur une matière", VpAnswer.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub TheCommentNeedsThreeSubjects()
        ' C has no mark yet, so only two subjects have marks and the comment is refused.
        OpenStats("Insert Into Matieres (RefId, Label, Code, Coeff) Values (1, 'C', 'C3', 1)")
        Using VpAnswer As New ModalAnswer
            Raise(VmStats, "BtGenCommentClick")
            Assert.StartsWith("Impossible de générer le commentaire.", VpAnswer.Messages.Single())
        End Using
        RunSql(VmPath, "Insert Into Notes (RefId, Label, Value, Coeff, Date, DateR) Values (3, 'E', 9, 1, '', '')")
        ' The window is closed and reopened so that it reads the mark just added for C.
        VmStats.Close()
        Using VpAnswer As New ModalAnswer
            CType(Field(VmMain, "mnuStats"), ToolStripMenuItem).PerformClick()
            Raise(Application.OpenForms.OfType(Of frmStats).Single(), "BtGenCommentClick")
            Assert.StartsWith("Les résultats de NOM Prénom sont moyens dans l'ensemble.", VpAnswer.Messages.Single())
        End Using
    End Sub

    <Fact>
    Public Sub TheCommentFollowsTheAverageAndSpreadBands()
        frmOptions.VgSettings.MonNom = "Marie Curie"
        OpenMain(SampleDatabase({{"A", 2, 0}, {"B", 3, 0}, {"C", 1, 0}}, {{1, 12, 1}, {2, 14, 1}, {3, 9, 1}}))
        ' Fill(Nothing) builds the subject list, and Apport fills in each contribution from the
        ' general average before GenComment reads them.
        Dim VpList As ArrayList = clsModule.Fill(Nothing)
        clsModule.Apport(VpList, clsModule.MoyGen(VpList))
        ' GenComment takes the average and sigma as arguments, so each band can be tested without
        ' matching data; its lines are split on CRLF.
        Dim VpLines As Func(Of Integer, Single, String()) = Function(VpMoy, VpSigma) clsModule.GenComment(VpList, VpMoy, VpSigma, False).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal({"Les résultats de Marie Curie sont excellents dans l'ensemble. Les notes sont plutôt groupées, ce qui prouve que le travail fourni est homogène.",
                      "Les meilleures notes sont obtenues en B et les moins bonnes en C. Des progrès en C et en A sont nécessaires. Il faut également faire attention en B.",
                      "Bon courage pour la suite !"}, VpLines(19, 2.4F))
        ' Worked bands: averages of 18, 13, 11, 10 and 8 give "très bons", "bons", "moyens",
        ' "assez mauvais" and "nuls"; the 19 above gives "excellents".
        Assert.Equal({"très bons", "bons", "moyens", "assez mauvais", "nuls"}, {18, 13, 11, 10, 8}.Select(Function(VpMoy) Text.RegularExpressions.Regex.Match(VpLines(VpMoy, 1)(0), "sont (.*) dans").Groups(1).Value))
        ' A sigma of 2.4 reads as grouped, as checked above, and 2.5 reads as disparate.
        Assert.EndsWith("plutôt disparates, ce qui prouve que le travail fourni est inhomogène.", VpLines(12, 2.5F)(0))
    End Sub

    <Fact>
    Public Sub WithNoSubjectTheWindowWarnsAndCloses()
        VmMain = OpenMain(NewDatabase())
        Using VpAnswer As New ModalAnswer
            CType(Field(VmMain, "mnuStats"), ToolStripMenuItem).PerformClick()
            Assert.Equal({"Aucune donnée à traiter..."}, VpAnswer.Messages)
        End Using
        ' With no subject, a message is shown, and no stats window is left open that has not been
        ' disposed.
        Assert.Empty(Application.OpenForms.OfType(Of frmStats).Where(Function(VpForm) Not VpForm.IsDisposed))
    End Sub
End Class
