''' <summary>
''' Builds small SQLite files from raw Create Table statements and checks how their layout is
''' classed as a version. It also drives the main window's New, Load and recent-file menus, checking
''' the tables, tree and messages that result. Dialogs are answered through ModalAnswer scopes, and
''' their messages are read back in order.
''' </summary>
Public Class DatabaseTests
    Inherits FormTest

    ''' <summary>
    ''' This 2005 Matieres layout has no HDDPath column, which the subject panel test reads from a
    ''' new database. Together with the other tables it is classed as MDN_2005 rather than
    ''' MDN_2005b.
    ''' </summary>
    Private Const VmOld2005 As String = "Create Table Matieres (Id Integer Primary Key, RefId Integer, Label Text, Code Text, Coeff Real, Type SmallInt Default 0)"
    ''' <summary>
    ''' These tables are shared by the old 2005 layout built here; only Matieres is swapped in.
    ''' </summary>
    Private Shared VmOtherTables As String() = {"Create Table Annees (Id Integer Primary Key, RefId Integer, Label Text)", "Create Table Blocs (Id Integer Primary Key, RefId Integer, Label Text)", "Create Table Notes (Id Integer Primary Key, RefId Integer, Label Text, Type SmallInt, Value Real, Coeff Real, Date Text, DateR Text, Arrondi Bit, Commentaire Text, Corrige Bit, Copie Bit)", "Create Table Periodes (Id Integer Primary Key, RefId Integer, Label Text)"}

    Private Shared Function Version(ByVal VpPath As String) As clsModule.EgVersion
        Return clsModule.DBConnection(VpPath, Nothing, Nothing).Version
    End Function

    <Fact>
    Public Sub RunInfoTellsTheVersionFromTheTables()
        ' A new database reads as 2005b, and the old Matieres with the shared tables as 2005. A
        ' lone four-column Donnees reads as MDN_1, and Param with Donnees as MDN_2. A Donnees
        ' without those columns beside another table, or an unrelated table, reads as Unknown.
        Assert.Equal(clsModule.EgVersion.MDN_2005b, Version(NewDatabase()))
        Assert.Equal(clsModule.EgVersion.MDN_2005, Version(NewFile(VmOtherTables.Concat({VmOld2005}).ToArray())))
        Assert.Equal(clsModule.EgVersion.MDN_1, Version(NewFile("Create Table Donnees (Matieres Text, Coefficient Real, Note Real, CoeffNote Real)")))
        Assert.Equal(clsModule.EgVersion.MDN_2, Version(NewFile("Create Table Param (X Text)", "Create Table Donnees (Matieres Text)")))
        Assert.Equal(clsModule.EgVersion.Unknown, Version(NewFile("Create Table Donnees (X Text)", "Create Table Autre (X Text)")))
        Assert.Equal(clsModule.EgVersion.Unknown, Version(NewFile("Create Table Eleves (X Text)")))
    End Sub

    <Fact>
    Public Sub NewCopiesTheEmptyDatabaseAndOpensIt()
        Dim VpMain As New frmMain
        VpMain.Show()
        ' A GUID name keeps each run's file apart from earlier ones in the temp folder.
        Dim VpPath As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        Field(VpMain, "dlgSave").FileName = VpPath
        Using New ModalAnswer
            Field(VpMain, "mnuNew").PerformClick()
        End Using
        ' sqlite_sequence is left out of the list. The subquery sorts by name so the joined list
        ' compares as one fixed string.
        Assert.Equal("Annees,Blocs,Matieres,Notes,Periodes", Query(VpPath, "Select group_concat(name) From (Select name From sqlite_master Where type = 'table' And name <> 'sqlite_sequence' Order By name)"))
        Assert.Equal("Tout", VpMain.tvwUnite.Nodes(0).Text)
        Assert.True(Field(VpMain, "mnuStats").Enabled And Field(VpMain, "mnuFind").Enabled And Field(VpMain, "mnuExcelGen").Enabled)
        ' Once the file holds a row, answering No to New must leave it untouched, so the count
        ' stays 1.
        RunSql(VpPath, "Insert Into Annees (Label) Values ('2026')")
        Using New ModalAnswer(DialogResult.No)
            Field(VpMain, "mnuNew").PerformClick()
        End Using
        Assert.Equal("1", Query(VpPath, "Select Count(*) From Annees"))
    End Sub

    <Fact>
    Public Sub LoadShowsTheTreeSortedByLabelAndListsTheFile()
        ' Rows go in out of order: year B gets id 1 and A id 2, and T2 comes before T1. Periodes
        ' RefId 2 puts both periods under A, Blocs RefId 2 puts Lettres under T1, and Matieres
        ' RefId 1 puts Latin under Lettres. The order checked below can therefore only come from
        ' sorting by label.
        Dim VpPath As String = NewDatabase("Insert Into Annees (Label) Values ('B')", "Insert Into Annees (Label) Values ('A')",
                                           "Insert Into Periodes (RefId, Label) Values (2, 'T2')", "Insert Into Periodes (RefId, Label) Values (2, 'T1')",
                                           "Insert Into Blocs (RefId, Label) Values (2, 'Lettres')", "Insert Into Matieres (RefId, Label, Code, Coeff) Values (1, 'Latin', '', 1)")
        Dim VpMain As New frmMain
        VpMain.Show()
        Field(VpMain, "dlgOpen").FileName = VpPath
        Using New ModalAnswer
            Field(VpMain, "mnuLoad").PerformClick()
        End Using
        Assert.Equal("A(T1(Lettres(Latin))|T2)|B", NodeTexts(VpMain.tvwUnite.Nodes(0)))
        ' The first recent entry's Tag holds the path just loaded.
        Assert.Equal(VpPath, Field(VpMain, "mnuRecent1").Tag)
        Field(VpMain, "dlgOpen").FileName = NewDatabase()
        ' Answering No when loading a second file must keep the first file's tree.
        Using New ModalAnswer(DialogResult.No)
            Field(VpMain, "mnuLoad").PerformClick()
        End Using
        Assert.Equal("A(T1(Lettres(Latin))|T2)|B", NodeTexts(VpMain.tvwUnite.Nodes(0)))
    End Sub

    <Fact>
    Public Sub LoadUpgradesA2005FileAndRefusesOthers()
        Dim VpOld As String = NewFile(VmOtherTables.Concat({VmOld2005, "Insert Into Annees (Label) Values ('2005')"}).ToArray())
        Dim VpMain As New frmMain
        VpMain.Show()
        Using VpAnswer As New ModalAnswer
            ' Three loads run in one scope, so the three messages below come in load order:
            ' upgrade, refusal of an unknown layout, and a pointer to import. A Donnees table with
            ' only a Matieres column is reported as MDN1.
            CallPrivate(VpMain, "ChargeDB", VpOld)
            CallPrivate(VpMain, "ChargeDB", NewFile("Create Table Eleves (X Text)"))
            CallPrivate(VpMain, "ChargeDB", NewFile("Create Table Donnees (Matieres Text)"))
            Assert.Equal({"La base de données spécifiée a été automatiquement mise à jour vers le format MDN2005b.",
                          "Impossible d'ouvrir la base de données sélectionnée...",
                          "La base spécifiée est d'un ancien format Moyenne des Notes. Essayez une importation à partir du menu..." & vbCr & "BDD version : MDN1"}, VpAnswer.Messages)
        End Using
        ' The upgrade rewrites the old file in place. The tree still shows its year because the
        ' two refused files replaced nothing.
        Assert.Equal(clsModule.EgVersion.MDN_2005b, Version(VpOld))
        Assert.Equal("2005", NodeTexts(VpMain.tvwUnite.Nodes(0)))
    End Sub

    <Fact>
    Public Sub RecentEntryReopensItsFileOrWarnsWhenItIsGone()
        Dim VpMain As New frmMain
        VpMain.Show()
        Dim VpRecent As ToolStripMenuItem = Field(VpMain, "mnuRecent2")
        ' The Tag is set directly, so clicking the entry opens that path without the recent-file
        ' list being filled first.
        VpRecent.Tag = NewDatabase("Insert Into Annees (Label) Values ('2026')")
        VpRecent.PerformClick()
        Assert.Equal("2026", NodeTexts(VpMain.tvwUnite.Nodes(0)))
        ' A path that does not exist gives a warning naming it, instead of a load.
        VpRecent.Tag = "/tmp/absent.mdb"
        Using VpAnswer As New ModalAnswer
            VpRecent.PerformClick()
            Assert.Equal({"Impossible de trouver le fichier '/tmp/absent.mdb'" & vbCr & "Vérifier son emplacement avant de continuer..."}, VpAnswer.Messages)
        End Using
    End Sub
End Class
