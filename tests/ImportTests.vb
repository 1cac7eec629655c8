''' <summary>
''' Checks the main window's Import menu. Each test builds a database with year 2026, opens it,
''' points the open dialog at a generated file and clicks the menu under a chosen tree node, while
''' ModalAnswer collects any message boxes. Results are read back from the tree texts and from one
''' SQL query that flattens every subject with its notes. The tests cover the older file layout with
''' only a Donnees table, the layout that also has a Param table with extra columns, and the
''' refusals for a wrong node or an unusable file.
''' </summary>
Public Class ImportTests
    Inherits FormTest

    ''' <summary>
    ''' Imports the file under the node (the dialog cancelled when VpAnswer is No) and returns the
    ''' messages shown.
    ''' </summary>
    Private Shared Function Import(ByVal VpMain As frmMain, ByVal VpFile As String, ByVal VpNode As TreeNode, Optional ByVal VpAnswer As DialogResult = DialogResult.Yes) As List(Of String)
        ' The import handler works from the selected tree node, so the node must be chosen before
        ' the click.
        VpMain.tvwUnite.SelectedNode = VpNode
        ' The file name is set in advance so that, when ModalAnswer answers the open dialog, the
        ' handler reads this path.
        Field(VpMain, "dlgOpen").FileName = VpFile
        Using VpModal As New ModalAnswer(VpAnswer)
            CType(Field(VpMain, "mnuImport"), ToolStripMenuItem).PerformClick()
            ' Messages is read inside the Using block, so the list returned is the one this
            ' answerer gathered.
            Return VpModal.Messages
        End Using
    End Function

    ''' <summary>
    ''' Subjects come out joined by " ; " as Label:Coeff:Type:notes, and notes are joined by spaces
    ''' as Value/Coeff/Arrondi/Commentaire/Date. In SQLite, || gives null if any operand is null, so
    ''' an expected "12.0/1.0/0//" shows that the importer stores empty text, not null, for a
    ''' missing comment and date.
    ''' </summary>
    Private Const VmSubjects As String = "Select group_concat(Label || ':' || Coeff || ':' || Type || ':' || (Select group_concat(Value || '/' || Coeff || '/' || Arrondi || '/' || Commentaire || '/' || Date, ' ') From Notes Where RefId = Matieres.Id), ' ; ') From Matieres"

    <Fact>
    Public Sub AnMDN1FileBecomesAPeriodOfItsYear()
        Dim VpPath As String = NewDatabase("Insert Into Annees (Label) Values ('2026')")
        Dim VpMain As frmMain = OpenMain(VpPath)
        Dim VpFile As String = NewFile("Create Table Donnees (Matieres Text, Coefficient Real, Note Real, CoeffNote Real)",
                                       "Insert Into Donnees Values ('Maths', 1.5, 12, 1), ('Maths', 1.5, 14.5, 2), ('Anglais', 1, 9, 1)")
        ' The first import under the year's first child succeeds without showing any message.
        Assert.Empty(Import(VpMain, VpFile, VpMain.tvwUnite.Nodes(0).Nodes(0)))
        ' The second import of the same file is answered No, and the tree then still holds a
        ' single node for the file.
        Import(VpMain, VpFile, VpMain.tvwUnite.Nodes(0).Nodes(0), DialogResult.No)
        ' The imported period is named after the file path and gets one default block. The tree
        ' shows Anglais before Maths, while the query below keeps Maths first.
        Assert.Equal("2026(" & VpFile & "(*Nouveau Bloc*(Anglais|Maths)))", NodeTexts(VpMain.tvwUnite.Nodes(0)))
        ' Worked trace: the two Maths rows (12 with coefficient 1, and 14.5 with coefficient 2)
        ' become two notes of one subject, whose coefficient 1.5 comes from the Coefficient
        ' column. The old layout has no type or rounding, so both are stored as 0.
        Assert.Equal("Maths:1.5:0:12.0/1.0/0// 14.5/2.0/0// ; Anglais:1.0:0:9.0/1.0/0//", Query(VpPath, VmSubjects))
    End Sub

    <Fact>
    Public Sub AnMDN2FileBringsItsCommentsDatesAndRounding()
        Dim VpPath As String = NewDatabase("Insert Into Annees (Label) Values ('2026')")
        Dim VpMain As frmMain = OpenMain(VpPath)
        Dim VpFile As String = NewFile("Create Table Param (Nom Text)",
                                       "Create Table Donnees (Matieres Text, Coefficient Real, Note Real, CoeffNote Real, Arrondi SmallInt, Commentaire Text, Date Text)",
                                       "Insert Into Donnees Values ('Histoire', 2, 15, 1, 0, 'Bien', '03/02/2004'), ('Histoire', 2, 11, 1, 1, 'Arrondi', '10/02/2004')")
        Assert.Empty(Import(VpMain, VpFile, VpMain.tvwUnite.Nodes(0).Nodes(0)))
        ' Each row's Arrondi flag, comment and date are copied into its note, so the second mark
        ' keeps rounding 1; the subject coefficient 2 reads back as 2.0.
        Assert.Equal("Histoire:2.0:0:15.0/1.0/0/Bien/03/02/2004 11.0/1.0/1/Arrondi/10/02/2004", Query(VpPath, VmSubjects))
    End Sub

    <Fact>
    Public Sub OnlyAnOldFileUnderAYearIsImported()
        Dim VpPath As String = NewDatabase("Insert Into Annees (Label) Values ('2026')")
        Dim VpMain As frmMain = OpenMain(VpPath)
        Dim VpOld As String = NewFile("Create Table Donnees (Matieres Text, Coefficient Real, Note Real, CoeffNote Real)")
        ' Importing directly under the first tree node is refused with a message.
        Assert.Equal({"Vous ne pouvez effectuer des importations que sous une année."}, Import(VpMain, VpOld, VpMain.tvwUnite.Nodes(0)))
        ' A fresh database that has no Donnees table is rejected as an unsuitable format.
        Assert.Equal({"Format non adapté à l'importation."}, Import(VpMain, NewDatabase(), VpMain.tvwUnite.Nodes(0).Nodes(0)))
        ' A count of 0 shows that neither refused import created a period.
        Assert.Equal("0", Query(VpPath, "Select Count(*) From Periodes"))
    End Sub
End Class
