' Runs the main window of a marks manager kept in an Access-style database that is reached through
' OleDb. A four-level tree of years, periods, blocs and subjects mirrors four tables; each node's
' ImageIndex gives its level, and so its table through CgTreeTypes, and its Tag holds the row Id.
' Selecting a subject fills its detail panel and the list of its marks. From there the user can
' edit, add, delete, copy, cut, drag and paste rows, and each change runs SQL on the shared
' command VgDBCommand before the tree or list is updated. Most handlers reuse VgDBCommand and
' VgDBReader, so a reader must be closed before the next query runs on that command. The window
' also imports older database files, keeps four recent files in an INI file, and can write a
' report card to Excel through late binding.
Imports System.Data.OleDb

Public Class frmMain
    Inherits Form
    ''' <summary>
    ''' Holds the node last copied or cut, and whether it was cut. It stores the node itself, so a
    ''' paste reads the node's text and children as they are when the paste runs.
    ''' </summary>
    Private VmClipBoard As New clsClipBoard

    Public Sub New()
        InitializeComponent()
        ' Each calendar button keeps its date box in Tag. CmdCalClick reads and writes
        ' sender.Tag.Text, so one handler can serve both buttons.
        cmdCal.Tag = txtDate
        cmdCal2.Tag = txtDateR
        mnuExcelGen.Enabled = False
    End Sub

    <System.STAThread()> _
    Public Shared Sub Main()
        ' The empty-database template and the INI file must both be in the startup folder. If
        ' either is missing, the program warns and stops before the main window is built.
        If Not IO.File.Exists(Application.StartupPath & CgNewDBFile) Or Not IO.File.Exists(Application.StartupPath & CgINIFile) Then
            ShowWarning("Des fichiers nécessaires à l'exécution sont manquants...")
            Application.Exit()
            Exit Sub
        End If
        Application.Run(New frmMain)
    End Sub

#Region " Routines Liées à la Base de Donnée "

    Private Sub ChargeDB(ByVal VpPath As String)
        ' DBConnection opens the file into the shared VgDB and VgDBCommand, and it reports the
        ' format version that decides which branch runs next.
        VgRunInfo = DBConnection(VpPath, VgDB, VgDBCommand, False)
        ' A 2005 base is upgraded first and then loaded the same way as a 2005b base. After the
        ' load, every detail panel is hidden and the buttons that need a selection are off until a
        ' node is picked.
        If VgRunInfo.Version = EgVersion.MDN_2005 Or VgRunInfo.Version = EgVersion.MDN_2005b Then 'base MDN 2005(b)...
            If VgRunInfo.Version = EgVersion.MDN_2005 Then 'Modification d'une BDD 2005 vers 2005b
                'Ajout du champs HDDPath
                VgDBCommand.CommandText = "Alter Table Matieres Add HDDPath Char(255);"
                ' Adds the HDDPath column that TvwUniteAfterSelect, BtUpdateActivate and
                ' MnuExploreActivate read. Without it, those queries fail on a 2005 file.
                VgDBCommand.ExecuteNonQuery()
                ShowInformation("La base de données spécifiée a été automatiquement mise à jour vers le format MDN2005b.")
            End If
            LoadTvw()
            grpMat.Visible = False
            grpNote.Visible = False
            btUpdate.Enabled = False
            btNote.Enabled = False
            btMat.Enabled = False
            mnuStats.Enabled = True
            mnuFind.Enabled = True
            mnuExcelGen.Enabled = True
        ElseIf VgRunInfo.Version = EgVersion.Unknown Then 'Echec ouverture...
            ShowWarning("Impossible d'ouvrir la base de données sélectionnée...")
        Else 'base MDN plus ancienne...
            ' Older formats are not opened here. MnuImportActivate is the way to bring them in.
            ShowWarning("La base spécifiée est d'un ancien format Moyenne des Notes. Essayez une importation à partir du menu..." & Chr(13) & "BDD version : MDN" & VgRunInfo.Version)
        End If
    End Sub

#End Region

#Region " Routines Diverses "

    ''' <summary>
    ''' Reads the recent-file entries from the INI file, under keys "1" to "4", into File menu items
    ''' 2 to 5. Tag gets the full path and the text gets "n name". An empty entry leaves its menu
    ''' item unchanged.
    ''' </summary>
    Private Sub ShowRecents()
        'lecture du fichier MDN.ini
        Dim VpPath As New System.Text.StringBuilder(512)
        For VpI As Integer = 2 To 5
            GetPrivateProfileString("Recents", _
                                    (VpI - 1).ToString, _
                                    "", _
                                    VpPath, _
                                    VpPath.Capacity, _
                                    Application.StartupPath & CgINIFile)
            If VpPath.ToString <> "" Then
                mnuFile.DropDownItems.Item(VpI).Text = (VpI - 1).ToString & " " & VpPath.ToString.Substring(VpPath.ToString.LastIndexOf("\") + 1)
                mnuFile.DropDownItems.Item(VpI).Tag = VpPath.ToString
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes back only the menu items that have a path in Tag, so an empty slot never overwrites
    ''' an INI entry.
    ''' </summary>
    Private Sub SaveRecents()
        For VpI As Integer = 2 To 5
            If mnuFile.DropDownItems.Item(VpI).Tag IsNot Nothing Then
                WritePrivateProfileString("Recents", _
                                          (VpI - 1).ToString, _
                                          mnuFile.DropDownItems.Item(VpI).Tag, _
                                          Application.StartupPath & CgINIFile)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves a node under the selected node. The new parent's Id is written into RefId in the moved
    ''' node's table, a clone is added under the target, and the original is removed. Callers must
    ''' first check that the target is exactly one level above the moved node.
    ''' </summary>
    Private Sub Deplace(ByVal VpNode As TreeNode)
        VgDBCommand.CommandText = "Update " & CgTreeTypes(VpNode.ImageIndex) & " Set RefId = " & tvwUnite.SelectedNode.Tag & " Where Id = " & VpNode.Tag
        VgDBCommand.ExecuteNonQuery()
        tvwUnite.SelectedNode.Nodes.Add(VpNode.Clone)
        VpNode.Remove()
    End Sub

    ''' <summary>
    ''' Copies a node and its subtree under VpParent. A subject is copied together with its marks
    ''' through PasteMarks, or skipped when VpCopyMat is False. Any other node gets a new row and a
    ''' new tree node, and its children follow under that new node. For example, a period holding
    ''' one bloc with two subjects, copied with VpCopyMat False, gives a new period and a new bloc
    ''' with no subjects.
    ''' </summary>
    Private Sub RecurPaste(ByVal VpNode As TreeNode, ByVal VpParent As TreeNode, ByVal VpCopyMat As Boolean)
        If VpNode.ImageIndex = EgTreeTypes.Matiere And VpCopyMat = False Then Exit Sub
        If VpNode.ImageIndex = EgTreeTypes.Matiere Then
            PasteMarks(VpNode, VpParent)
        Else
            VgDBCommand.CommandText = "Insert Into " & CgTreeTypes(VpNode.ImageIndex) & " (RefId, Label) Values (" & VpParent.Tag & ", '" & VpNode.Text.Replace("'", "''") & "')"
            VgDBCommand.ExecuteNonQuery()
            ' GetLastId gives the Id of the row just inserted, so the insert must come right
            ' before this call on the same command.
            Dim VpNewNode As TreeNode = AjouteNoeud(VpNode.Text, VpNode.ImageIndex, GetLastId(CgTreeTypes(VpNode.ImageIndex), VgDBCommand), VpParent)
            For Each VpChild As TreeNode In VpNode.Nodes
                RecurPaste(VpChild, VpNewNode, VpCopyMat)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies one subject and all its marks under VpNewParent. The subject row is inserted first,
    ''' its new Id is read, and every mark of the source subject is then inserted again with that Id
    ''' as RefId. It uses its own command on VgDB rather than the shared one.
    ''' </summary>
    Private Sub PasteMarks(ByVal VpNode As TreeNode, ByVal VpNewParent As TreeNode)
        ' Built from the source subject's Id. Its CodeMat, Coeff and TypeMat supply the values for
        ' the copy.
        Dim VpMat As New clsMatiere(VpNode.Tag, -1, -1, "")
        Dim VpDBCommand As OleDbCommand
        Dim VpDBReader As OleDbDataReader
        Dim VpRows As New ArrayList
        Dim VpCells() As Object

        VpDBCommand = VgDB.CreateCommand
        VpDBCommand.CommandType = CommandType.Text
        ' Decimal commas become points because the SQL text needs a point as decimal separator: a
        ' coefficient shown as 1,5 is written as 1.5.
        VpDBCommand.CommandText = "Insert Into Matieres (RefId, Label, Code, Coeff, Type) Values (" & VpNewParent.Tag & ", '" & VpNode.Text.Replace("'", "''") & "', '" & Replace(VpMat.CodeMat, "'", "''") & "', " & VpMat.Coeff.ToString.Replace(",", ".") & ", " & VpMat.TypeMat & ")" 'copie de la matière
        VpDBCommand.ExecuteNonQuery()
        Dim VpMatId As Integer = GetLastId("Matieres", VpDBCommand) 'nouvel Id de la matière copiée...
        AjouteNoeud(VpNode.Text, EgTreeTypes.Matiere, VpMatId, VpNewParent) 'ajout du noeud à l'arborescence
        VpDBCommand.CommandText = "Select * From Notes Where RefId = " & VpMat.Id 'ajout éventuel des notes...
        VpDBReader = VpDBCommand.ExecuteReader
        With VpDBReader
            ' The buffer is sized to the column count of Select * on Notes, so the indexes 2 to 11
            ' used below depend on that table's column order.
            ReDim VpCells(.FieldCount - 1)
            Do While .Read
                .GetValues(VpCells)
                VpRows.Add(VpCells.Clone) 'passage par une arraylist sinon le dbreader écrase les données si on utilise une même variable pour chaque
            Loop
            .Close()
        End With
        ' All rows are read and the reader closed before any insert, because the same command
        ' VpDBCommand runs the inserts below.
        For Each VpCells In VpRows
            ' Columns are taken by position from Select *. Text values have their quotes doubled,
            ' numbers have their commas turned into points, and the boolean fields are written as
            ' their text form.
            VpDBCommand.CommandText = "Insert Into Notes (RefId, Label, [Type], [Value], Coeff, [Date], DateR, Arrondi, Commentaire, Corrige, Copie) Values (" & VpMatId & ", '" & VpCells(2).ToString.Replace("'", "''") & "', " & VpCells(3) & ", " & VpCells(4).ToString.Replace(",", ".") & ", " & VpCells(5).ToString.Replace(",", ".") & ", '" & VpCells(6).ToString.Replace("'", "''") & "', '" & VpCells(7).ToString.Replace("'", "''") & "', " & VpCells(8) & ", '" & VpCells(9).ToString.Replace("'", "''") & "', " & VpCells(10) & ", " & VpCells(11) & ")"
            VpDBCommand.ExecuteNonQuery()
        Next
    End Sub

    ''' <summary>
    ''' Adds a tree node whose image index is the level type. The rest of the form reads this index
    ''' to find the node's table and its allowed children.
    ''' </summary>
    Private Function AjouteNoeud(ByVal VpLabel As String, ByVal VpType As Integer, ByVal VpId As Integer, ByVal VpParent As TreeNode) As TreeNode
        Dim VpNode As New TreeNode(VpLabel, VpType, VpType)

        'Paramétrage du nouveau noeud
        VpNode.Tag = VpId
        ' New nodes start checked, so anything just added is part of the checkbox selection used
        ' by ExcelGen.
        VpNode.Checked = True

        VpParent.Nodes.Add(VpNode)
        Return VpNode
    End Function

    ''' <summary>
    ''' Searches the tree depth-first from the children of VpNode, or of the root when VpNode is
    ''' Nothing. It returns the first node whose Tag and level both match, because each table
    ''' numbers its Ids separately and the same Id can occur at different levels. The start node
    ''' itself is never tested. When VpSelect is True the match is also scrolled into view and
    ''' selected.
    ''' </summary>
    Public Function GetNodeByTag(ByVal VpTag As Object, Optional ByVal VpType As EgTreeTypes = EgTreeTypes.Matiere, Optional ByVal VpSelect As Boolean = True, Optional ByVal VpNode As TreeNode = Nothing) As TreeNode
        'Recherche récursive d'un noeud donné dans l'arborescence
        'VpType peut prendre les valeurs suivantes : matiere , bloc, periode, annee
        If VpNode Is Nothing Then VpNode = tvwUnite.Nodes(0)
        For Each VpChild As TreeNode In VpNode.Nodes
            If VpChild.Tag = VpTag And VpChild.ImageIndex = VpType Then
                If VpSelect = True Then 'on sélectionne le noeud à la volée
                    VpChild.EnsureVisible()
                    tvwUnite.SelectedNode = VpChild
                End If
                Return VpChild
            Else
                Dim VpTN As TreeNode = GetNodeByTag(VpTag, VpType, VpSelect, VpChild) 'récursivité...
                If VpTN IsNot Nothing Then
                    Return VpTN
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the whole tree from the database under a root node "Tout" with Tag 0. Only years
    ''' can be added at the root, so only the year menu items are turned on.
    ''' </summary>
    Private Sub LoadTvw()
        'Déclaration
        Dim VpNode As New TreeNode("Tout", EgTreeTypes.Racine, EgTreeTypes.Racine)

        VpNode.Tag = 0

        'Initialisation
        Disp_RAZ()

        'Initialisation du treeview
        tvwUnite.Nodes.Add(VpNode)
        LoadChildren(VpNode, EgTreeTypes.Annee)
        VpNode.Checked = True
        VpNode.Expand()
        GestCMenu(True, False, False, False, False, False)
        tvwUnite.SelectedNode = VpNode
    End Sub

    ''' <summary>
    ''' Loads one level under VpNode and then, node by node, the level below it. Recursion stops
    ''' once VpType reaches the last entry of CgTreeTypes. Years are read with no RefId filter, and
    ''' every lower level is filtered by the parent's Id.
    ''' </summary>
    Private Sub LoadChildren(ByVal VpNode As TreeNode, ByVal VpType As Integer)
        'Type peut prendre les valeurs 1 à 4 (annee,periode,bloc,matiere)
        If VpType < CgTreeTypes.Length - 1 Then
            Dim VpTable(,) As String
            Dim VpI As Integer

            Dim VpSql As String = "Select Label, Id From " & CgTreeTypes(VpType)
            ' Only levels from Periode down have a parent row.
            If VpType >= EgTreeTypes.Periode Then VpSql &= " Where " & CgTreeTypes(VpType) & ".RefId = " & VpNode.Tag
            VpSql &= " Order By Label"

            VgDBCommand.CommandText = VpSql
            VgDBReader = VgDBCommand.ExecuteReader
            ' All rows are copied into the array and the shared reader is closed before any
            ' recursion, because each recursive call runs its own query on VgDBCommand.
            ReDim VpTable(1, 0)
            With VgDBReader
                Do While .Read
                    VpTable(0, VpTable.GetUpperBound(1)) = .GetString(0)
                    VpTable(1, VpTable.GetUpperBound(1)) = .GetInt32(1)
                    ' The array always keeps one empty slot at its end. Two rows leave upper bound
                    ' 2, with slots 0 and 1 filled, and the trim below cuts it back to 1.
                    ReDim Preserve VpTable(1, VpTable.GetUpperBound(1) + 1)
                Loop
                .Close()
            End With

            ' When no rows came back, the bound drops from 0 to -1 and the loop below runs zero
            ' times.
            ReDim Preserve VpTable(1, VpTable.GetUpperBound(1) - 1)

            For VpI = 0 To VpTable.GetUpperBound(1)
                LoadChildren(AjouteNoeud(VpTable(0, VpI), VpType, CType(VpTable(1, VpI), Integer), VpNode), VpType + 1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the marks list for the selected subject. The item text is the label, the image is the
    ''' mark type, Tag is the Id, sub-item 1 is the value and sub-item 2 is the date.
    ''' BtUpdateActivate and MnuRemoveItemActivate depend on this layout.
    ''' </summary>
    Private Sub LoadLvw()
        Dim VpItem As ListViewItem
        Dim VpNode As TreeNode = tvwUnite.SelectedNode 'matière active

        lvwEpreuves.Items.Clear()
        lvwEpreuves.View = View.Details

        'selection des notes
        VgDBCommand.CommandText = "Select Id, Label, Type, [Date], Value From Notes Where Notes.RefId = " & VpNode.Tag
        VgDBReader = VgDBCommand.ExecuteReader
        With VgDBReader
            Do While .Read
                VpItem = New ListViewItem(.GetString(1))
                VpItem.ImageIndex = .GetInt16(2)
                VpItem.Tag = .GetInt32(0)
                VpItem.SubItems.Add(CStr(.GetFloat(4)))
                VpItem.SubItems.Add(.GetString(3))
                lvwEpreuves.Items.Add(VpItem)
            Loop
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Writes a report card for the single checked year into a new Excel workbook. It lists each
    ''' subject by bloc, then the overall average, then the appraisal text. VpRow first counts the
    ''' checked years and is then reused as the row offset: each row is written at VpRow + 14.
    ''' </summary>
    Private Sub ExcelGen()
        Dim VpCurrentBloc As String = ""
        Dim VpExcel As Object
        Dim VpRow As Integer = 0
        Dim VpMoy As Single
        Dim VpList As ArrayList

        For Each VpNode As TreeNode In tvwUnite.Nodes(0).Nodes
            If VpNode.Checked Then
                VpRow += 1
            End If
        Next

        ' Goes on only when checkbox mode is on and at most one year is checked.
        If VpRow > 1 Or mnuCheckShow.Checked = False Then 'génération d'un bulletin multiple...
            ShowWarning("Vous ne pouvez générer un bulletin que sur une seule année scolaire..." & vbCrLf & "Passez en mode 'Sélection avancée' dans le menu 'Outils' et cochez une année unique.")
        Else
            ' The subjects come back from Fill and are sorted with clsSort. A bloc header is
            ' written only when BlocName changes, so subjects of one bloc must be next to each
            ' other. For example, the order A, A, B gives a header A, two subjects, a header B and
            ' one subject.
            VpList = Fill(Me, True)
            VpList.Sort(New clsSort)

            'Inutile de congeler l'interface : le process va assez vite.

            'Initialisation d'Excel
            Try
                ' Excel is reached through late binding on Object. If the COM class cannot be
                ' created, the warning is shown and nothing is written.
                VpExcel = CreateObject("Excel.Application")
            Catch
                ShowWarning("Aucune installation de Microsoft Excel n'a été détectée sur votre système." & ControlChars.NewLine & "Impossible de continuer...")
                Exit Sub
            End Try

            'ajout d'un classeur temporaire
            VpExcel.Workbooks.Add()

            VpExcel.Visible = True 'Affichage

            'Placement du logo s'il existe
            If frmOptions.VgSettings.SchoolLogo <> "" Then
                Dim VpPicture As Object

                VpPicture = VpExcel.ActiveSheet.Pictures.Insert(frmOptions.VgSettings.SchoolLogo)
                VpPicture.Top = VpExcel.Cells(1, 1).Top
                VpPicture.Left = VpExcel.Cells(1, 1).Left
                ' The logo is shrunk to 70 % of its size, keeping its proportions.
                VpPicture.Width = VpPicture.Width * 0.7F
                VpPicture.Height = VpPicture.Height * 0.7F
            End If


            'Remplissage de l'école et du nom
            VpExcel.Cells(3, 3) = frmOptions.VgSettings.School
            VpExcel.Cells(3, 3).Font.Bold = True

            VpExcel.Cells(7, 3) = frmOptions.VgSettings.MonNom

            For Each VpMat As clsMatiere In VpList
                If VpMat.BlocName <> VpCurrentBloc Then 'gestion du bloc
                    VpCurrentBloc = VpMat.BlocName
                    VpExcel.Cells(VpRow + 14, 1) = VpCurrentBloc
                    VpExcel.Cells(VpRow + 14, 1).Font.Bold = True
                    VpRow += 1
                End If
                ' Column 2 holds the subject name, column 4 the coefficient and column 5 the
                ' average as text with two decimals.
                VpExcel.Cells(VpRow + 14, 2) = VpMat.Name
                VpExcel.Cells(VpRow + 14, 4) = VpMat.Coeff
                VpExcel.Cells(VpRow + 14, 5) = String.Format("{0:0.00}", VpMat.MoyMat)
                VpRow += 1
            Next

            VpRow += 1

            'calcul de la moyenne générale
            VpMoy = MoyGen(VpList, -1)

            VpExcel.Cells(VpRow + 14, 1) = "Moyenne générale"
            VpExcel.Cells(VpRow + 14, 1).Font.Bold = True
            VpExcel.Cells(VpRow + 14, 5) = String.Format("{0:0.00}", VpMoy)
            VpExcel.Cells(VpRow + 14, 5).Font.Bold = True
            VpExcel.Columns(2).EntireColumn.AutoFit()

            VpRow += 2


            'Commentaire
            VpExcel.Cells(VpRow + 14, 1) = "Appréciation"
            VpExcel.Cells(VpRow + 14, 1).Font.Bold = True
            ' Runs on the list and the average before the appraisal text is generated from them.
            Apport(VpList, VpMoy)

            'Ajout du commentaire
            For Each VpLigneC As String In GenComment(VpList, VpMoy, Sigma(VpList, VpMoy), False).Replace(". ", "." & vbCrLf).Split(vbCrLf)
                VpRow = VpRow + 1
                VpExcel.Cells(VpRow + 14, 2) = VpLigneC.Trim
            Next
        End If
    End Sub
#End Region

#Region " Gestion des events "

    ''' <summary>
    ''' Loads the recent files and the options before the first use. frmOptions.VgSettings is read
    ''' later by ExcelGen.
    ''' </summary>
    Private Sub FrmMainLoad(ByVal sender As Object, ByVal e As EventArgs)
        'Init de l'affichage
        ShowRecents()
        frmOptions.LoadSettings()
        tvwUnite.Select()
    End Sub

    Private Sub MnuExitActivate(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Closes the connection and then writes the recent list back to the INI file.
    ''' </summary>
    Private Sub FrmMainClosed(ByVal sender As Object, ByVal e As EventArgs)
        CloseConnection(VgDB, VgDBCommand)
        SaveRecents()
    End Sub

    ''' <summary>
    ''' Shared by the recent-file menu items. The path comes from the item's Tag, and items that
    ''' were never filled have no Tag and do nothing.
    ''' </summary>
    Private Sub MnuLoadRecentsActivate(ByVal sender As Object, ByVal e As EventArgs)
        If sender.Tag IsNot Nothing Then
            Dim VpPath As String = sender.Tag.ToString

            If IO.File.Exists(VpPath) Then
                ShowStatus(statusItem, "Chargement de " & VpPath & "...")
                ChargeDB(VpPath)
                ShowStatus(statusItem, "")
            Else
                ShowWarning("Impossible de trouver le fichier '" & VpPath & "'" & vbCr & "Vérifier son emplacement avant de continuer...")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a chosen file and puts it at the top of the recent list when it is not already there.
    ''' </summary>
    Private Sub MnuLoadActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpAlready As Boolean = False
        If dlgOpen.ShowDialog() <> DialogResult.OK Then Exit Sub
        If dlgOpen.FileName <> "" Then
            ShowStatus(statusItem, "Chargement de " & dlgOpen.FileName & "...")
            For VpI As Integer = 2 To 5
                If mnuFile.DropDownItems(VpI).Tag = dlgOpen.FileName Then
                    VpAlready = True
                    Exit For
                End If
            Next
            If VpAlready = False Then
                ' Shifts the list down one slot, and the oldest entry in slot 5 falls off. Each
                ' text is renumbered and its old "n " prefix dropped with Substring(2). For
                ' example, "1 a.mdb" in slot 2 becomes "2 a.mdb" in slot 3.
                For VpI As Integer = 5 To 3 Step -1
                    mnuFile.DropDownItems(VpI).Tag = mnuFile.DropDownItems(VpI - 1).Tag
                    mnuFile.DropDownItems(VpI).Text = (VpI - 1).ToString & " "
                    ' A slot that was never filled can have text too short to hold a name, so only
                    ' the number is written.
                    If mnuFile.DropDownItems(VpI - 1).Text.Length > 1 Then
                        mnuFile.DropDownItems(VpI).Text &= mnuFile.DropDownItems(VpI - 1).Text.Substring(2)
                    End If
                Next
                mnuFile.DropDownItems(2).Tag = dlgOpen.FileName
                mnuFile.DropDownItems(2).Text = "1 " & dlgOpen.FileName.Substring(dlgOpen.FileName.LastIndexOf("\") + 1)
            End If
            ChargeDB(dlgOpen.FileName)
            ShowStatus(statusItem, "")
        End If
    End Sub

    Private Sub MnuNewActivate(ByVal sender As Object, ByVal e As EventArgs)
        If dlgSave.ShowDialog() <> DialogResult.OK Then Exit Sub
        If dlgSave.FileName <> "" Then
            ' The target is overwritten with a copy of the empty template, which is then loaded
            ' like any other database.
            IO.File.Copy(Application.StartupPath & CgNewDBFile, dlgSave.FileName, True)
            ChargeDB(dlgSave.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Imports older database files under the selected year. Each file becomes one period named
    ''' after the file, holding one bloc. Every distinct subject of the file becomes a subject row
    ''' with its marks. The tree is rebuilt once at the end.
    ''' </summary>
    Private Sub MnuImportActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpDBSec As OleDbConnection = Nothing
        Dim VpDBCommandSec As New OleDbCommand
        Dim VpDBReader As OleDbDataReader
        Dim VpMatiere() As String
        Dim VpMatId As Integer

        If tvwUnite.SelectedNode Is Nothing Then
            ShowWarning("Aucun item sélectionné.")
            Exit Sub
        ElseIf tvwUnite.SelectedNode.ImageIndex <> EgTreeTypes.Annee Then
            ShowWarning("Vous ne pouvez effectuer des importations que sous une année.")
            Exit Sub
        End If

        If dlgOpen.ShowDialog() <> DialogResult.OK Then Exit Sub

        For Each VpFile As String In dlgOpen.FileNames
            Dim VpInfos As clsRunInfo

            ' Each file is opened on the secondary connection and command, which stay apart from
            ' the open database's VgDBCommand.
            VpInfos = DBConnection(CgStrConn & VpFile, VpDBSec, VpDBCommandSec, True)

            'Verification de la validité...
            If VpInfos.Version = EgVersion.Unknown Or VpInfos.Version = EgVersion.MDN_2005 Or VpInfos.Version = EgVersion.MDN_2005b Then
                ShowWarning("Format non adapté à l'importation.")
                CloseConnection(VpDBSec, VpDBCommandSec)
                Exit For
            End If

            'Création d'une période
            VgDBCommand.CommandText = "Insert Into Periodes (RefId, Label) Values (" & tvwUnite.SelectedNode.Tag & ",'" & VpFile.Substring(dlgOpen.FileName.LastIndexOf("\") + 1).Replace("'", "''") & "')"
            VgDBCommand.ExecuteNonQuery()
            'Création d'un bloc
            VgDBCommand.CommandText = "Insert Into Blocs (RefId, Label) Values (" & GetLastId("Periodes", VgDBCommand) & ", '*Nouveau Bloc*')"
            VgDBCommand.ExecuteNonQuery()

            Dim VpBlocId As Integer = GetLastId("Blocs", VgDBCommand) 'Id du dernier bloc crée

            VpDBCommandSec.CommandText = "Select Distinct Matieres, Coefficient From Donnees"
            'Création des matieres s'il y a lieu

            VpDBReader = VpDBCommandSec.ExecuteReader

            ' As in LoadChildren, the name array grows with one spare slot that is cut off after
            ' the loop. Three subjects give length 4, and the ReDim below turns that into upper
            ' bound 2.
            ReDim VpMatiere(0)

            With VpDBReader
                Do While .Read
                    Try 'Ajout d'une nouvelle matière
                        ' The coefficient is copied as read from the source file, with a decimal
                        ' point as in the other inserts. If this insert fails, the Catch inserts
                        ' the subject with coefficient 1 and Type 1 instead.
                        VgDBCommand.CommandText = "Insert Into Matieres (RefId, Label, Code, Coeff) Values (" & VpBlocId & ", '" & .GetString(0).Replace("'", "''") & "', '', " & .GetValue(1).ToString.Replace(",", ".") & ")"
                        VgDBCommand.ExecuteNonQuery()
                    Catch
                        'Ajout d'une nouvelle matiere avec les infos "D.U."
                        VgDBCommand.CommandText = "Insert Into Matieres (RefId, Label, Code, Coeff, Type) Values (" & VpBlocId & ", '" & .GetString(0).Replace("'", "''") & "', '', 1, 1)"
                        VgDBCommand.ExecuteNonQuery()
                    Finally
                        ' The name is recorded in Finally, so the marks loop below visits it
                        ' whichever insert stored the subject.
                        VpMatiere(VpMatiere.Length - 1) = .GetString(0)
                        ReDim Preserve VpMatiere(VpMatiere.Length)
                    End Try
                Loop
                .Close()
            End With

            ReDim Preserve VpMatiere(VpMatiere.Length - 2)
            'Ajout des notes pour chaque matiere
            For Each VpMat As String In VpMatiere

                ' Finds the new subject's Id by bloc and label. ExecuteScalar returns the first
                ' matching row.
                VgDBCommand.CommandText = "Select Id From Matieres Where Matieres.RefId = " & VpBlocId & " And Matieres.Label = '" & VpMat.Replace("'", "''") & "'"

                VpMatId = VgDBCommand.ExecuteScalar

                'Sélection des notes
                If VpInfos.Version = EgVersion.MDN_1 Then
                    VpDBCommandSec.CommandText = "Select Note, CoeffNote From Donnees Where Matieres = '" & VpMat.Replace("'", "''") & "'"
                Else
                    VpDBCommandSec.CommandText = "Select Note, CoeffNote, Arrondi, Commentaire, Date From Donnees Where Matieres = '" & VpMat.Replace("'", "''") & "'"
                End If

                VpDBReader = VpDBCommandSec.ExecuteReader

                'Insertion de la note dans la bdd
                With VpDBReader
                    Do While .Read
                        If VpInfos.Version = EgVersion.MDN_1 Then
                            VgDBCommand.CommandText = "Insert Into Notes (RefId, Label, Type, [Value], Coeff, [Date], DateR, Arrondi, Commentaire) Values (" & VpMatId & ", 'Epreuve', 0, " & CStr(.GetFloat(0)).Replace(",", ".") & ", " & CStr(.GetFloat(1)).Replace(",", ".") & ", '', '', False, '')"
                        Else
                            ' The rounding flag is read as a number, turned into a Boolean and
                            ' written as its text form. Every imported mark gets the label
                            ' "Epreuve" and type 0.
                            VgDBCommand.CommandText = "Insert Into Notes (RefId, Label, Type, [Value], Coeff, [Date], DateR, Arrondi, Commentaire) Values (" & VpMatId & ", 'Epreuve', 0, " & CStr(.GetFloat(0)).Replace(",", ".") & ", " & CStr(.GetFloat(1)).Replace(",", ".") & ", '" & .GetString(4).Replace("'", "''") & "', '', " & CBool(.GetInt16(2)) & ", '" & .GetString(3).ToString.Replace("'", "''") & "')"
                        End If
                        VgDBCommand.ExecuteNonQuery()
                    Loop

                    .Close()
                End With

            Next

            CloseConnection(VpDBSec, VpDBCommandSec)

        Next

        'Chargement du treeview
        LoadTvw()
    End Sub

    ''' <summary>
    ''' A right-click with nothing selected opens the list menu with the remove and rename items
    ''' off. LvwEpreuvesMouseClick turns them back on.
    ''' </summary>
    Private Sub LvwEpreuvesMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right And lvwEpreuves.SelectedItems.Count = 0 Then
            mnuRemoveItem.Enabled = False
            mnuRename2.Enabled = False
            cmnuLvw.Show(CType(sender, Control), New Point(e.X, e.Y))
        End If
    End Sub

    Private Sub LvwEpreuvesMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            mnuRemoveItem.Enabled = True
            mnuRename2.Enabled = True
            cmnuLvw.Show(CType(sender, Control), New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Updates the menus for the node under the cursor, selects it, and on a right-click shows the
    ''' context menu. Each level enables adding only its own child level. Calls with four arguments
    ''' keep GestCMenu's defaults, so remove and rename stay on and explore stays off. Explore is
    ''' turned on only for subjects.
    ''' </summary>
    Private Sub TvwUniteMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        'gestion du clic droit
        Dim VpNode As TreeNode = tvwUnite.GetNodeAt(e.X, e.Y)

        ' A click on a blank area turns off every tree action, the clipboard ones included.
        If VpNode Is Nothing Then
            GestCMenu(False, False, False, False, False)
            mnuCut.Enabled = False
            mnuCopy.Enabled = False
            mnuPaste.Enabled = False
            cmnuCut.Enabled = False
            cmnuCopy.Enabled = False
            cmnuPaste.Enabled = False
        Else
            Select Case VpNode.ImageIndex
                Case EgTreeTypes.Annee
                    GestCMenu(False, True, False, False)
                Case EgTreeTypes.Periode
                    GestCMenu(False, False, True, False)
                Case EgTreeTypes.Bloc
                    GestCMenu(False, False, False, True)
                Case EgTreeTypes.Matiere
                    GestCMenu(False, False, False, False, True, True)
                Case EgTreeTypes.Racine
                    GestCMenu(True, False, False, False, False)
                Case Else
                    GestCMenu(False, False, False, False, False)
            End Select
            tvwUnite.SelectedNode = VpNode
        End If
        If e.Button = MouseButtons.Right Then
            cmnuTvw.Show(CType(sender, Control), New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Shows the subject fields and marks when a subject is selected, and clears the list for any
    ''' other level. The mark editor and the update and mark buttons are always reset, so a new
    ''' selection starts with nothing being edited.
    ''' </summary>
    Private Sub TvwUniteAfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        If e.Node IsNot Nothing Then
            'remplissage du formulaire contenu si necessaire...
            If e.Node.ImageIndex = EgTreeTypes.Matiere Then
                VgDBCommand.CommandText = "Select Coeff, Type, Code, HDDPath From Matieres Where Matieres.Id = " & tvwUnite.SelectedNode.Tag
                VgDBReader = VgDBCommand.ExecuteReader
                With VgDBReader
                    .Read()
                    'données classiques
                    txtCoeffMat.Text = .GetFloat(0)
                    cboTypeMat.SelectedIndex = .GetInt16(1)
                    If Not .IsDBNull(2) Then txtCode.Text = .GetString(2) Else txtCode.Text = ""
                    ' HDDPath is a Char(255) column and comes back padded with spaces, hence the
                    ' Trim.
                    If Not .IsDBNull(3) Then txtFolder.Text = .GetString(3).Trim Else txtFolder.Text = ""
                    .Close()
                End With
                txtMoy.Text = MoyFromIdMat(tvwUnite.SelectedNode.Tag)
                LoadLvw()
                cbarListe.Enabled = True
                btMat.Enabled = True
            Else
                lvwEpreuves.Items.Clear()
                cbarListe.Enabled = False
                btMat.Enabled = False
                grpMat.Visible = False
            End If
            grpNote.Visible = False
            btUpdate.Enabled = False
            btNote.Enabled = False

            'statut du menu couper/coller
            mnuCopy.Enabled = True
            mnuCut.Enabled = True
            cmnuCopy.Enabled = True
            cmnuCut.Enabled = True
        End If
        If VmClipBoard.VmNode IsNot Nothing Then
            ' Paste is allowed only when the clipboard node sits exactly one level below the
            ' selected node. For example, a subject can be pasted only onto a bloc.
            mnuPaste.Enabled = VmClipBoard.VmNode.ImageIndex - 1 = e.Node.ImageIndex 'gestion du collage si pas vide...
            cmnuPaste.Enabled = mnuPaste.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected mark into the editor fields. The type number is used as an index into
    ''' cboType's items, so their order must match the stored codes.
    ''' </summary>
    Private Sub LvwEpreuvesSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If lvwEpreuves.SelectedItems.Count > 0 Then
            VgDBCommand.CommandText = "Select Date, Commentaire, Arrondi, [Value], Coeff, Type, DateR, Copie, Corrige From Notes Where Notes.Id = " & lvwEpreuves.SelectedItems(0).Tag
            VgDBReader = VgDBCommand.ExecuteReader
            With VgDBReader
                .Read()
                txtDate.Text = .GetString(0)
                txtDateR.Text = .GetString(6)
                txtComments.Text = .GetString(1)
                chkArrondi.Checked = .GetBoolean(2)
                chkCopie.Checked = .GetBoolean(7)
                chkCorrige.Checked = .GetBoolean(8)
                txtValue.Text = .GetFloat(3)
                txtCoeffNote.Text = .GetFloat(4)
                cboType.Text = cboType.Items.Item(.GetInt16(5))
                .Close()
            End With
            btNote.Enabled = True
        Else
            btNote.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The add handlers insert a row under the selected node's Id, read the new Id with GetLastId,
    ''' and add the matching node. GestCMenu enables each one only when the selected level is the
    ''' right parent.
    ''' </summary>
    Private Sub MnuAddYearActivate(ByVal sender As Object, ByVal e As EventArgs)
        'Ajout d'une nouvelle année
        VgDBCommand.CommandText = "Insert Into Annees (Label) Values ('*" & Date.Now.Year.ToString & "*')"
        VgDBCommand.ExecuteNonQuery()
        AjouteNoeud("*" & Date.Now.Year.ToString & "*", EgTreeTypes.Annee, GetLastId("Annees", VgDBCommand), tvwUnite.SelectedNode)
        tvwUnite.SelectedNode.Expand()
    End Sub

    Private Sub MnuAddPeriodeActivate(ByVal sender As Object, ByVal e As EventArgs)
        'ajout d'une période...
        VgDBCommand.CommandText = "Insert Into Periodes (RefId, Label) Values (" & tvwUnite.SelectedNode.Tag & ", '*Nouvelle Période*')"
        VgDBCommand.ExecuteNonQuery()
        AjouteNoeud("*Nouvelle Période*", EgTreeTypes.Periode, GetLastId("Periodes", VgDBCommand), tvwUnite.SelectedNode)
        tvwUnite.SelectedNode.Expand()
    End Sub

    Private Sub MnuAddBlocActivate(ByVal sender As Object, ByVal e As EventArgs) 'ajout d'un bloc...
        VgDBCommand.CommandText = "Insert Into Blocs (RefId, Label) Values (" & tvwUnite.SelectedNode.Tag & ", '*Nouveau Bloc*')"
        VgDBCommand.ExecuteNonQuery()
        AjouteNoeud("*Nouveau Bloc*", EgTreeTypes.Bloc, GetLastId("Blocs", VgDBCommand), tvwUnite.SelectedNode)
        tvwUnite.SelectedNode.Expand()
    End Sub

    Private Sub MnuAddMatActivate(ByVal sender As Object, ByVal e As EventArgs) 'ajout d'une matière...
        VgDBCommand.CommandText = "Insert Into Matieres (RefId, Label, Coeff, Code) Values (" & tvwUnite.SelectedNode.Tag & ", '*Nouvelle Matière*', 1, '')"
        VgDBCommand.ExecuteNonQuery()
        AjouteNoeud("*Nouvelle Matière*", EgTreeTypes.Matiere, GetLastId("Matieres", VgDBCommand), tvwUnite.SelectedNode)
        tvwUnite.SelectedNode.Expand()
    End Sub

    ''' <summary>
    ''' Deletes the selected mark, reloads the list and recomputes the subject's average shown in
    ''' txtMoy.
    ''' </summary>
    Private Sub MnuRemoveItemActivate(ByVal sender As Object, ByVal e As EventArgs)
        VgDBCommand.CommandText = "Delete * From Notes Where Notes.Id = " & lvwEpreuves.SelectedItems(0).Tag
        VgDBCommand.ExecuteNonQuery()
        LoadLvw()
        grpNote.Visible = False
        btNote.Enabled = False
        txtMoy.Text = MoyFromIdMat(tvwUnite.SelectedNode.Tag)
    End Sub

    Private Sub MnuAddItemActivate(ByVal sender As Object, ByVal e As EventArgs) 'ajout d'une note (si une matière est sélectionnée)
        Dim VpNode As TreeNode = tvwUnite.SelectedNode

        If VpNode IsNot Nothing Then
            If VpNode.ImageIndex <> EgTreeTypes.Matiere Then
                ShowWarning("Veuillez sélectionner dans l'arborescence la matière dans laquelle vous souhaitez ajouter une épreuve...")
            Else
                ' A new mark starts with value 10 and coefficient 1, with today's short date as
                ' text in both Date and DateR.
                VgDBCommand.CommandText = "Insert Into Notes (RefId, Label, Type, [Value], Coeff, [Date], Arrondi, Commentaire, DateR) Values (" & tvwUnite.SelectedNode.Tag & ", '*Nouvelle épreuve*', 0, 10, 1, '" & DateTime.Now.ToShortDateString & "', False, 'Entrer ici un commentaire','" & System.DateTime.Now.ToShortDateString & "')"
                VgDBCommand.ExecuteNonQuery()
                LoadLvw()
                txtMoy.Text = MoyFromIdMat(tvwUnite.SelectedNode.Tag)
            End If
        End If
    End Sub

    Private Sub MnuRemoveNodeActivate(ByVal sender As Object, ByVal e As EventArgs) 'suppression d'un noeud (+récursivité au niveau de la bdd et du treeview)...
        Dim VpNode As TreeNode = tvwUnite.SelectedNode
        If MessageBox.Show("Êtes-vous sûr de vouloir supprimer l'élément '" & VpNode.Text & "' et tous ceux qui en découlent ?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ' Deletes only the row in the node's own table. The tree node goes with its whole
            ' subtree.
            VgDBCommand.CommandText = "Delete * From " & CgTreeTypes(VpNode.ImageIndex) & " Where Id = " & VpNode.Tag
            VgDBCommand.ExecuteNonQuery()
            VpNode.Remove()
            grpMat.Visible = False
            grpNote.Visible = False
            btUpdate.Enabled = False
            btNote.Enabled = False
            btMat.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A cancelled edit gives a Label of Nothing, which VB compares equal to "", so cancelled and
    ''' empty edits both leave the database unchanged.
    ''' </summary>
    Private Sub TvwUniteAfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs)
        If e.Label <> "" Then
            VgDBCommand.CommandText = "Update " & CgTreeTypes(e.Node.ImageIndex) & " Set Label = '" & e.Label.Replace("'", "''") & "' Where Id = " & e.Node.Tag
            VgDBCommand.ExecuteNonQuery()
        End If
    End Sub

    Private Sub LvwEpreuvesAfterLabelEdit(ByVal sender As Object, ByVal e As LabelEditEventArgs)
        If e.Label <> "" Then
            VgDBCommand.CommandText = "Update Notes Set Label = '" & e.Label.Replace("'", "''") & "' Where Notes.Id = " & lvwEpreuves.SelectedItems(0).Tag
            VgDBCommand.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' The visible panel decides what is saved: the mark editor updates the selected mark and its
    ''' list item, and otherwise the subject fields update the selected subject. Booleans are
    ''' written as their text form and decimal commas become points.
    ''' </summary>
    Private Sub BtUpdateActivate(ByVal sender As Object, ByVal e As EventArgs) 'Appui sur le bouton effectuer la mise à jour de la BDD...
        If grpNote.Visible Then
            VgDBCommand.CommandText = "Update Notes Set Commentaire = '" & txtComments.Text.Replace("'", "''") & "', " & "Arrondi = " & chkArrondi.Checked & ", " & "Copie = " & chkCopie.Checked & ", " & "Corrige = " & chkCorrige.Checked & ", " & "[Date] = '" & txtDate.Text.Replace("'", "''") & "', " & "DateR = '" & txtDateR.Text.Replace("'", "''") & "', " & "Coeff = " & txtCoeffNote.Text.Replace(",", ".") & ", " & "[Value] = " & txtValue.Text.Replace(",", ".") & ", " & "Type = " & cboType.SelectedIndex & " Where Notes.Id = " & lvwEpreuves.SelectedItems(0).Tag
            VgDBCommand.ExecuteNonQuery()
            With lvwEpreuves
                .SelectedItems(0).SubItems(1).Text = txtValue.Text
                .SelectedItems(0).SubItems(2).Text = txtDate.Text
                .SelectedItems(0).ImageIndex = cboType.SelectedIndex
            End With
            txtMoy.Text = MoyFromIdMat(tvwUnite.SelectedNode.Tag)
        Else
            VgDBCommand.CommandText = "Update Matieres Set Coeff = " & txtCoeffMat.Text.Replace(",", ".") & ", " & _
                                      "Type = " & cboTypeMat.SelectedIndex & ", " & _
                                      "Code = '" & txtCode.Text.Replace("'", "''") & "', " & _
                                      "HDDPath = '" & txtFolder.Text.Replace("'", "''") & "' " & _
                                      "Where Matieres.Id = " & tvwUnite.SelectedNode.Tag
            VgDBCommand.ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>
    ''' Adds a mark with coefficient 1 that brings the subject's weighted average to the value typed
    ''' in txtMoy. The value is the target times the total coefficient plus one, less the current
    ''' weighted sum. For example, marks 12 (coefficient 2) and 8 (coefficient 1) give a sum of 32
    ''' over 3. A target of 11 gives 11 × 4 − 32 = 12, and (32 + 12) / 4 = 11.
    ''' </summary>
    Private Sub LnkForceClick(ByVal sender As Object, ByVal e As EventArgs)
        'action sur le lien pour forcer une moyenne...
        Dim VpMat As New clsMatiere(tvwUnite.SelectedNode.Tag, -1, -1, "")
        Dim VpTotal As Single = 0
        Dim VpCoef As Single = 0

        VpMat.GetNotesFromDB()

        For Each VpNote As clsNote In VpMat.Notes
            VpCoef = VpCoef + VpNote.Coeff
            VpTotal = VpTotal + (VpNote.Value * VpNote.Coeff)
        Next

        ' CType throws if txtMoy does not hold a number.
        VpTotal = (CType(txtMoy.Text, Single) * (VpCoef + 1)) - VpTotal

        'ajout d'une épreuve avec la valeur adéquate
        VgDBCommand.CommandText = "Insert Into Notes (RefId, Label, Type, [Value], Coeff, [Date], Arrondi, Commentaire, DateR) Values (" & tvwUnite.SelectedNode.Tag & ", '*Nouvelle épreuve*', 0, " & CStr(VpTotal).Replace(",", ".") & ", 1, '" & DateTime.Now.ToShortDateString & "', True, '','" & System.DateTime.Now.ToShortDateString & "')"
        VgDBCommand.ExecuteNonQuery()

        ShowInformation("Une épreuve virtuelle à " & VpTotal.ToString & " a été ajoutée afin d'obtenir la moyenne désirée...")

        LoadLvw()
    End Sub

    ''' <summary>
    ''' Shared validation handler for the numeric boxes.
    ''' </summary>
    Private Sub NumericActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpText As TextBox = sender

        ' Mono validates every text box when a form closes, hidden ones included: only a box that
        ' the user can see is checked.
        If VpText.Visible AndAlso IsNumeric(VpText.Text) = False Then
            ShowWarning("Valeur numérique requise...")
            ' Focus goes back to the box with its whole text selected, ready to be typed over.
            VpText.Select()
            VpText.SelectionStart = 0
            VpText.SelectionLength = VpText.Text.Length
        End If
    End Sub
#End Region

#Region " Gestion du drag & drop "

    ''' <summary>
    ''' Tree nodes are always dragged as a move. TvwUniteDragDrop turns the drop into a Deplace.
    ''' </summary>
    Private Sub TvwUniteItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs)
        tvwUnite.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
    Private Sub TvwUniteDragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        e.Effect = DragDropEffects.Move
    End Sub
    Private Sub TvwUniteDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim VpTargetPoint As Point = tvwUnite.PointToClient(New Point(e.X, e.Y))
        ' The node under the cursor becomes the selected node while dragging, so the user sees the
        ' drop target and DragDrop reads it from SelectedNode.
        tvwUnite.SelectedNode = tvwUnite.GetNodeAt(VpTargetPoint.X, VpTargetPoint.Y)
    End Sub
    Private Sub TvwUniteGiveFeedback(ByVal sender As Object, ByVal e As GiveFeedbackEventArgs)
    End Sub
    Private Sub TvwUniteDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        ' The first data format is the TreeNode type name, which contains "TreeNode" after its
        ' namespace, so IndexOf returns a position above 0.
        If e.Data.GetFormats(False)(0).IndexOf("TreeNode") > 0 Then
            Dim VpSource As TreeNode
            VpSource = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            ' Same one-level rule as paste. DragOver has already made the node under the cursor
            ' the selected node, Nothing over a blank area.
            If tvwUnite.SelectedNode Is Nothing OrElse VpSource.ImageIndex - 1 <> tvwUnite.SelectedNode.ImageIndex Then
                ShowWarning("Ce type de déplacement est impossible !")
            Else
                Deplace(VpSource)
            End If
        End If
    End Sub
#End Region

#Region " Gestion du Calendrier associé "

    ''' <summary>
    ''' Opens the calendar on the date in the button's text box, or on today when that text does not
    ''' parse, and writes the chosen date back as a short date string.
    ''' </summary>
    Private Sub CmdCalClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpFrmCal As frmCalendar

        Try
            VpFrmCal = New frmCalendar(DateFromStr(sender.Tag.Text))
        Catch
            VpFrmCal = New frmCalendar(DateTime.Now)
        End Try

        If VpFrmCal.ShowDialog() = DialogResult.OK Then
            sender.Tag.Text = VpFrmCal.cal.SelectionStart.ToShortDateString
        End If
    End Sub
#End Region

#Region " Gestion du Presse-Papier "

    Private Sub MnuRenameActivate(ByVal sender As Object, ByVal e As EventArgs)
        tvwUnite.SelectedNode.BeginEdit()
    End Sub

    Private Sub MnuRename2Activate(ByVal sender As Object, ByVal e As EventArgs)
        lvwEpreuves.SelectedItems(0).BeginEdit()
    End Sub

    Private Sub MnuExcelGenActivate(ByVal sender As Object, ByVal e As EventArgs) 'Génération bulletin Excel...
        ExcelGen()
    End Sub

    ''' <summary>
    ''' Copy and cut only record the selected node and the mode. Nothing is written to the database
    ''' until a paste.
    ''' </summary>
    Private Sub MnuCopyActivate(ByVal sender As Object, ByVal e As EventArgs) 'copie...
        VmClipBoard.VmCut = False
        VmClipBoard.VmNode = tvwUnite.SelectedNode
    End Sub

    Private Sub MnuCutActivate(ByVal sender As Object, ByVal e As EventArgs)
        VmClipBoard.VmCut = True
        VmClipBoard.VmNode = tvwUnite.SelectedNode
    End Sub

    ''' <summary>
    ''' A cut is carried out as a move with Deplace. A copied subject is duplicated with its marks
    ''' right away. For any other level, the user chooses whether subjects and marks are copied too,
    ''' and the default answer is No.
    ''' </summary>
    Private Sub MnuPasteActivate(ByVal sender As Object, ByVal e As EventArgs)
        If VmClipBoard.VmCut = True Then
            Deplace(VmClipBoard.VmNode)
            ' A cut node is pasted once: the clipboard is emptied and paste disabled.
            VmClipBoard.VmNode = Nothing
            mnuPaste.Enabled = False
            cmnuPaste.Enabled = False
        Else
            If VmClipBoard.VmNode.ImageIndex = EgTreeTypes.Matiere Then
                PasteMarks(VmClipBoard.VmNode, tvwUnite.SelectedNode)
            Else
                Dim VpCopyMat As Boolean = MessageBox.Show("Voulez-vous inclure aussi l'ensemble des matières et de leurs notes dans la copie ?", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes
                RecurPaste(VmClipBoard.VmNode, tvwUnite.SelectedNode, VpCopyMat)
            End If
        End If
    End Sub
#End Region

#Region " Routines d'affichage "

    ''' <summary>
    ''' Clears the tree and list before a reload.
    ''' </summary>
    Private Sub Disp_RAZ()
        tvwUnite.Nodes.Clear()
        lvwEpreuves.Items.Clear()
        tvwUnite.Enabled = True
    End Sub

    ''' <summary>
    ''' Keeps the main menu and the tree context menu in step. Rename always follows the remove
    ''' flag.
    ''' </summary>
    Private Sub GestCMenu(Optional ByVal VpYear As Boolean = True, Optional ByVal VpPeriode As Boolean = True, Optional ByVal VpBloc As Boolean = True, Optional ByVal VpMat As Boolean = True, Optional ByVal VpRemove As Boolean = True, Optional ByVal VpExplore As Boolean = False)
        mnuAddYear.Enabled = VpYear
        mnuAddPeriode.Enabled = VpPeriode
        mnuAddBloc.Enabled = VpBloc
        mnuAddMat.Enabled = VpMat
        mnuRemoveNode.Enabled = VpRemove
        mnuRename.Enabled = VpRemove
        mnuExplore.Enabled = VpExplore

        cmnuAddYear.Enabled = VpYear
        cmnuAddPeriode.Enabled = VpPeriode
        cmnuAddBloc.Enabled = VpBloc
        cmnuAddMat.Enabled = VpMat
        cmnuRemoveNode.Enabled = VpRemove
        cmnuRename.Enabled = VpRemove
        cmnuExplore.Enabled = VpExplore
    End Sub
#End Region

#Region " Gestion de la ToolBar "

    ''' <summary>
    ''' The two panels are shown one at a time. BtUpdateActivate checks which one is visible to
    ''' decide what to save.
    ''' </summary>
    Public Sub BtNoteActivate(ByVal sender As Object, ByVal e As EventArgs)
        grpMat.Visible = False
        grpNote.Visible = True
        btUpdate.Enabled = True
    End Sub

    Public Sub BtMatActivate(ByVal sender As Object, ByVal e As EventArgs)
        grpNote.Visible = False
        grpMat.Visible = True
        btUpdate.Enabled = True
    End Sub
#End Region

#Region " Gestion des outils "

    Private Sub MnuStatsActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpFrm As New frmStats(Me)

        ShowStatus(statusItem, "Calcul des statistiques en cours...")

        VpFrm.Show()
    End Sub

    ''' <summary>
    ''' Only checks made by the user are handled. Changes made by code come with
    ''' TreeViewAction.Unknown, so the cascade below does not set off this handler again.
    ''' </summary>
    Private Sub TvwUniteAfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        If e.Action <> TreeViewAction.Unknown Then
            RecurChildCheck(e.Node)
            If e.Node.Parent IsNot Nothing Then
                ' Starts from the first sibling so that the parent's state is worked out from all
                ' its children.
                RecurSiblingCheck(e.Node.Parent.FirstNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives every descendant the node's check state. It is Public and also used by
    ''' MnuCheckShowActivate.
    ''' </summary>
    Public Sub RecurChildCheck(ByVal VpNode As TreeNode)
        Dim VpChild As TreeNode
        'changement de l'etat pour chaque noeud enfant
        For Each VpChild In VpNode.Nodes
            VpChild.Checked = VpNode.Checked
            'récursivité...
            RecurChildCheck(VpChild)
        Next
    End Sub

    ''' <summary>
    ''' A parent is checked only if every child is checked. Unchecking one of three periods unchecks
    ''' their year, and the same rule then runs one level up on the year and its siblings, as far as
    ''' the root.
    ''' </summary>
    Private Sub RecurSiblingCheck(ByVal VpNode As TreeNode)
        'coche ou décoche le noeud parent (ou grand parent...) en fonction des frères...
        Dim VpBool As Boolean = VpNode.Checked
        Dim VpTN As TreeNode = VpNode.NextNode

        'Parcours des noeuds frères dans l'arborescence...
        Do While VpTN IsNot Nothing
            If Not VpTN.Checked Then
                VpBool = False
                Exit Do
            End If
            VpTN = VpTN.NextNode
        Loop

        'changement de l'état du noeud parent...
        If VpNode.Parent IsNot Nothing Then
            VpNode.Parent.Checked = VpBool

            'Reccurence sur le noeud parent direct...
            If VpNode.Parent.Parent IsNot Nothing Then
                ' The first child of the grandparent is the first sibling of the parent, so the
                ' next step tests the parent's level.
                RecurSiblingCheck(VpNode.Parent.Parent.FirstNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches checkbox mode and resets the whole tree to checked, so a new selection always
    ''' starts from everything.
    ''' </summary>
    Private Sub MnuCheckShowActivate(ByVal sender As Object, ByVal e As EventArgs)
        mnuCheckShow.Checked = Not mnuCheckShow.Checked
        tvwUnite.CheckBoxes = mnuCheckShow.Checked
        If tvwUnite.Nodes.Count > 0 Then
            tvwUnite.Nodes.Item(0).Checked = True
            RecurChildCheck(tvwUnite.Nodes.Item(0))
        End If
    End Sub

    Private Sub MnuAboutActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpFrm As New frmAbout

        VpFrm.ShowDialog()
    End Sub

    Private Sub MnuFindActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpForm As New frmSearch(Me)
        VpForm.Show()
    End Sub

    Private Sub MnuOptionsActivate(ByVal sender As Object, ByVal e As EventArgs)
        Dim VpForm As New frmOptions
        VpForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' The link that adds a mark for a chosen average appears only once the average box has been
    ''' entered.
    ''' </summary>
    Private Sub TxtMoyEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        lnkForce.Visible = True
    End Sub

    ''' <summary>
    ''' Lets the user pick a subject's folder through the Shell folder dialog and enables saving.
    ''' When no folder comes back, reading Self fails and the exception is ignored, so the box keeps
    ''' its text.
    ''' </summary>
    Private Sub CmdBrowseClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim VpFolder As Shell32.FolderItem = CObj(VgShell.BrowseForFolder(Me.Handle, "Sélectionner un dossier", 0)).Self
            txtFolder.Text = VpFolder.Path
            btUpdate.Enabled = True
        Catch
        End Try
    End Sub

    Private Sub MnuExploreActivate(ByVal sender As Object, ByVal e As EventArgs) 'Lance l'annuaire de la matière courante
        Dim VpPath As Object

        ' Reads the stored folder rather than the text box, so only a saved path is opened. The
        ' value is trimmed because the column pads with spaces.
        VgDBCommand.CommandText = "Select HDDPath From Matieres Where Id = " & tvwUnite.SelectedNode.Tag & ";"
        VpPath = VgDBCommand.ExecuteScalar

        If VpPath.ToString.Trim = "" Then 'Aucun dossier associé...
            ShowInformation("Aucun dossier n'est associé à cette matière..." & vbCrLf _
                            & "Pour en associer un, sélectionner l'onglet 'Matière' et remplissez la zone 'Dossier associé'")
        Else 'Dossier trouvé
            VgShell.Explore(VpPath)
        End If
    End Sub

    ''' <summary>
    ''' These handlers enable saving as soon as a subject field changes.
    ''' </summary>
    Private Sub TxtCoeffMatTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        btUpdate.Enabled = True
    End Sub
    Private Sub TxtCodeTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        btUpdate.Enabled = True
    End Sub
    Private Sub CboTypeMatSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        btUpdate.Enabled = True
    End Sub
#End Region

#Region " Gestion 'Aide' & Questions "

    Private Sub MnuHelpActivate(ByVal sender As Object, ByVal e As EventArgs) 'Lance l'aide
        ShowInformation("L'aide est encore en cours de rédaction...")
    End Sub
    Private Sub MnuAgendaActivate(ByVal sender As Object, ByVal e As EventArgs)
        ShowInformation("Cette fonctionnalité est encore en cours de développement...")
    End Sub
#End Region

End Class
