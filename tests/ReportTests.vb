''' <summary>
''' Checks the Excel report-card generation and the subject-folder feature. The report tests open a
''' year with two blocks plus an empty second year, switch on the advanced selection, and capture
''' what the generation writes to standard output, rewritten as row,column,value entries joined by
''' "|". A report is produced for a single checked year only; in every other case a message appears
''' and nothing is printed. The folder test takes one subject through exploring with no folder,
''' browsing (cancelled, then accepted), saving, and exploring again.
''' </summary>
Public Class ReportTests
    Inherits FormTest

    Private VmMain As frmMain

    ''' <summary>
    ''' Opens year 2026 > T1 with block Sciences (A coefficient 2: marks 12 and 14; B coefficient 3:
    ''' 9) and block Lettres (C coefficient 1: 16), and a second year 2027, in the advanced selection.
    ''' </summary>
    Private Sub OpenYears()
        ' The subject rows read as label, coefficient, type. The note rows read as subject id,
        ' value, coefficient, which gives A the marks 12 and 14 and gives B the mark 9.
        Dim VpPath As String = SampleDatabase({{"A", 2, 0}, {"B", 3, 0}}, {{1, 12, 1}, {1, 14, 1}, {2, 9, 1}})
        ' Ids follow insertion order, so Lettres becomes block 2, C becomes subject 3, and the
        ' note with RefId 3 belongs to C.
        RunSql(VpPath, "Insert Into Blocs (RefId, Label) Values (1, 'Lettres')", "Insert Into Matieres (RefId, Label, Code, Coeff) Values (2, 'C', '', 1)",
               "Insert Into Notes (RefId, Label, Value, Coeff, Date, DateR) Values (3, 'E', 16, 1, '', '')", "Insert Into Annees (Label) Values ('2027')")
        VmMain = OpenMain(VpPath)
        ' This click turns on the advanced selection, which gives the tree the checkboxes the
        ' tests then toggle.
        CType(Field(VmMain, "mnuCheckShow"), ToolStripMenuItem).PerformClick()
    End Sub

    ''' <summary>
    ''' Runs the action and returns what it printed to standard output.
    ''' </summary>
    Private Shared Function Printed(ByVal VpAction As Action) As String
        Dim VpOut As New IO.StringWriter
        ' The previous writer is kept so the Finally block can restore it even if the action
        ' throws; otherwise later output would keep going into this StringWriter.
        Dim VpConsole As IO.TextWriter = Console.Out
        Console.SetOut(VpOut)
        Try
            VpAction()
        Finally
            Console.SetOut(VpConsole)
        End Try
        Return VpOut.ToString()
    End Function

    ''' <summary>
    ''' Runs Outils > Génération bulletin Excel and returns what the Excel stand-in printed.
    ''' </summary>
    Private Function Report() As String
        ' Tabs become commas and both CRLF and LF become "|", so a printed line
        ' "16<tab>5<tab>16,00" reads "16,5,16,00". The decimal comma stays inside the value.
        Return Printed(Sub() CType(Field(VmMain, "mnuExcelGen"), ToolStripMenuItem).PerformClick()).Replace(vbTab, ",").Replace(vbCrLf, "|").Replace(vbLf, "|")
    End Function

    <Fact>
    Public Sub TheReportCardListsTheCheckedYear()
        OpenYears()
        frmOptions.VgSettings.MonNom = "Marie Curie"
        ' Unchecking the second year (2027) leaves only 2026 checked, which is the one case in
        ' which a report is printed.
        VmMain.tvwUnite.Nodes(0).Nodes(1).Checked = False
        ' Worked numbers: A averages (12+14)/2 = 13, B is 9 and C is 16. The general average
        ' weights these by coefficient: (13×2 + 9×3 + 16×1)/6 = 69/6 = 11,50. The Lettres block is
        ' printed before Sciences.
        Assert.Equal("3,3,Ecole|7,3,Marie Curie|15,1,Lettres|16,2,C|16,4,1|16,5,16,00|17,1,Sciences|18,2,A|18,4,2|18,5,13,00|19,2,B|19,4,3|19,5,9,00|" &
                     "21,1,Moyenne générale|21,5,11,50|23,1,Appréciation|" &
                     "24,2,Les résultats de Marie Curie sont moyens dans l'ensemble.|25,2,Les notes sont plutôt disparates, ce qui prouve que le travail fourni est inhomogène.|" &
                     "26,2,Les meilleures notes sont obtenues en C et les moins bonnes en B.|27,2,Des progrès en B et en A sont nécessaires.|28,2,Il faut également faire attention en C.|29,2,Bon courage pour la suite !|", Report())
    End Sub

    <Fact>
    Public Sub TheReportCardNeedsOneCheckedYear()
        OpenYears()
        Using VpAnswer As New ModalAnswer
            ' With both years still checked, nothing is printed and one message is shown.
            Assert.Equal("", Report())
            ' This second click turns the advanced selection off again, and the report is still
            ' refused, which makes the two messages counted below.
            CType(Field(VmMain, "mnuCheckShow"), ToolStripMenuItem).PerformClick()
            Assert.Equal("", Report())
            Assert.Equal(2, VpAnswer.Messages.Count)
            Assert.All(VpAnswer.Messages, Sub(VpText) Assert.StartsWith("Vous ne pouvez générer un bulletin que sur une seule année scolaire...", VpText))
        End Using
    End Sub

    <Fact>
    Public Sub TheSubjectFolderIsChosenSavedAndOpened()
        VmMain = OpenMain(SampleDatabase({{"A", 2, 0}}, {{1, 12, 1}}))
        VmMain.tvwUnite.SelectedNode = VmMain.GetNodeByTag(1, clsModule.EgTreeTypes.Matiere, True, Nothing)
        Raise(VmMain, "BtMatActivate")
        Using VpAnswer As New ModalAnswer
            ' Before a folder is stored for the subject, exploring only shows a message.
            Raise(VmMain, "MnuExploreActivate")
            Assert.StartsWith("Aucun dossier n'est associé à cette matière...", VpAnswer.Messages.Single())
        End Using
        ' The Cancel pass must leave the folder box empty; the OK pass must copy the chosen path
        ' into it.
        For Each VpAnswer As DialogResult In {DialogResult.Cancel, DialogResult.OK}
            Using New ModalAnswer(VpOther:=Sub(VpForm)
                                               ' The form that ModalAnswer hands over keeps its
                                               ' FolderBrowserDialog in the field owner, so the
                                               ' path is set there before the result is given.
                                               CType(Field(VpForm, "owner"), FolderBrowserDialog).SelectedPath = "/tmp/dossier-maths"
                                               VpForm.DialogResult = VpAnswer
                                           End Sub)
                CType(Field(VmMain, "cmdBrowse"), Button).PerformClick()
            End Using
            Assert.Equal(If(VpAnswer = DialogResult.OK, "/tmp/dossier-maths", ""), CType(Field(VmMain, "txtFolder"), TextBox).Text)
        Next
        ' The folder is saved first; only after that does exploring print the path instead of
        ' showing the message.
        Raise(VmMain, "BtUpdateActivate")
        Assert.Equal("Explore /tmp/dossier-maths", Printed(Sub() Raise(VmMain, "MnuExploreActivate")).Trim())
    End Sub
End Class
