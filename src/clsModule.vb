' Gathers shared constants, the shared OLE DB connection state and helper routines for a marks
' database. DBConnection opens a file through the Jet provider and returns a clsRunInfo. It hands
' the connection and a text command back through its ByRef parameters only for some versions or on
' import. Fill then uses the shared command to load subjects from the Matieres table, or walks the
' checked tree nodes, and loads each subject's marks. MoyGen, Sigma and Apport compute the general
' average, its spread and each subject's contribution from that list, and Apport takes MoyGen's
' result as input. GenComment turns these figures and orderings by subject properties into a
' French summary, so Apport values should be set before it sorts by them.
Option Explicit On
Imports System.Data.OleDb

Public Class clsModule
#Region "Constantes"
    ''' <summary>
    ''' The database file path is appended directly to this string to build the connection string
    ''' used by DBConnection.
    ''' </summary>
    Public Const CgStrConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;OLE DB Services=-1;Data Source="
    Public Const CgINIFile As String = "\MDN.ini"
    Public Const CgNewDBFile As String = "\Vide.dat"
    Public Const CgNbRecents As Integer = 4
    Public Const CgCodeLines As Integer = 4816
    Public Shared CgTreeTypes As String() = New String(5) {"Racine", "Annees", "Periodes", "Blocs", "Matieres", "Notes"}
    Public Shared CgMatTypes As String() = New String(2) {"Standard", "Bonus points", "Bonus absolu"}
    Public Shared CgSearchType As String() = New String(5) {"Notes.Label", "Notes.Value", "Notes.Date", "Notes.Commentaire", "Matieres.Label", "Matieres.Code"}
#End Region

#Region "Types, énumérations"

    ''' <summary>
    ''' RecurFill compares TreeNode.ImageIndex against these values, so a node's image index
    ''' identifies its level and the member order must match it.
    ''' </summary>
    Public Enum EgTreeTypes
        Racine
        Annee
        Periode
        Bloc
        Matiere
    End Enum

    ''' <summary>
    ''' Undefined is -1, so Standard, BonusSup and BonusAbs are 0, 1 and 2, the same positions as
    ''' the labels in CgMatTypes.
    ''' </summary>
    Public Enum EgMatTypes
        Undefined = -1
        Standard
        BonusSup
        BonusAbs
    End Enum

    Public Enum EgProperty
        Unavailable = -1
        Unknown
    End Enum

    Public Enum EgGraphType
        Apport
        Coeffs
        Evolution
    End Enum

    Public Enum EgVersion
        Unknown
        MDN_1
        MDN_2
        MDN_2005
        MDN_2005b
    End Enum

#End Region

#Region "Variables"
    ''' <summary>
    ''' The reader is shared and reused through VgDBCommand, so it must be closed before that
    ''' command executes another reader.
    ''' </summary>
    Public Shared VgDB As OleDbConnection
    Public Shared VgDBCommand As New OleDbCommand
    Public Shared VgDBReader As OleDbDataReader
    Public Shared VgRunInfo As clsRunInfo
    Public Shared VgShell As New Shell32.ShellClass

#End Region

#Region "Functions"

    ' Tout ce bazar à cause de VisualBasic qui connaît pas une fonction Erase(a To c)... pourquoi ? :(
    Public Shared Function Search(ByVal VpTab() As Integer, ByVal VpValue As Integer) As Boolean
        ' A Nothing array contains nothing. Otherwise a linear scan returns on the first equal
        ' element, so duplicates make no difference.
        If VpTab Is Nothing Then
            Return False
        End If
        For VtCpt As Integer = 0 To VpTab.Length - 1
            If VpTab(VtCpt) = VpValue Then
                Return True
            End If
        Next
        Return False
    End Function

    ' Retourne l'objet "RunInfo" depuis le fichier passé en argument. Met aussi à jour la connexion et la commande passées en référence (toujours si import).
    Public Shared Function DBConnection(ByVal VpFileName As String, ByRef VpDB As OleDbConnection, ByRef VpDBCommand As OleDbCommand, Optional ByVal VpImport As Boolean = False) As clsRunInfo

        ' The connection is opened before being passed to clsRunInfo, whose Version then decides
        ' whether the caller receives it.
        Dim VtOleConnection As New OleDbConnection(CgStrConn & VpFileName) : VtOleConnection.Open()
        DBConnection = New clsRunInfo(VtOleConnection)
        ' Or evaluates all three tests. With VpImport True the caller's connection and command are
        ' replaced whatever the version; otherwise they keep their previous values.
        If DBConnection.Version = EgVersion.MDN_2005 Or _
        DBConnection.Version = EgVersion.MDN_2005b Or VpImport Then
            VpDB = VtOleConnection
            ' A fresh command bound to the new connection replaces the caller's, so statements
            ' sent through it run against the file just opened.
            VpDBCommand = VpDB.CreateCommand
            VpDBCommand.CommandType = CommandType.Text
        End If
    End Function

    ' Ferme et dispose la connexion ouverte.
    Public Shared Sub CloseConnection(ByVal VpDB As OleDbConnection, ByVal VpDBCommand As OleDbCommand)
        ' AndAlso skips the State check when VpDB is Nothing. A connection that is already closed
        ' is left alone, and its command is not disposed.
        If VpDB IsNot Nothing AndAlso VpDB.State = ConnectionState.Open Then
            VpDB.Close()
            VpDB.Dispose()
            VpDBCommand.Dispose()
        End If
    End Sub

    ' Retourne (simplement et efficacement) l'id max pour la table "VpTable".
    Public Shared Function GetLastId(ByVal VpTable As String, ByVal VpDBCommand As OleDbCommand) As Integer
        ' VpTable is pasted into the SQL text, so it must be one of the program's own table names.
        ' An empty table has no maximum (a database null) and gives 0.
        VpDBCommand.CommandText = "Select Max(Id) From " & VpTable
        Dim VtMax As Object = VpDBCommand.ExecuteScalar()
        GetLastId = If(IsDBNull(VtMax), 0, CInt(VtMax))
    End Function

    ' Méthode de classe pour clsUnite
    Public Shared Function MoyFromIdMat(ByVal VpId As Integer) As Single
        ' Builds a temporary subject from its Id alone, with -1, -1 and an empty label as the
        ' other constructor arguments. It then loads its marks so that MoyMat reflects them.
        Dim VtMat As clsMatiere = New clsMatiere(VpId, -1, -1, "")
        VtMat.GetNotesFromDB()
        MoyFromIdMat = VtMat.MoyMat
    End Function

    ''' <summary>
    ''' When VpDisp is True the text is shown in a message box and an empty string is returned;
    ''' otherwise the text itself is returned. Any exception, for example fewer than three subjects
    ''' making VtTemp(2) out of range, shows a warning and returns an empty string.
    ''' </summary>
    Public Shared Function GenComment(ByVal VpGlobal As ArrayList, ByVal VpMoyGen As Integer, ByVal VpSigma As Single, Optional ByVal VpDisp As Boolean = True) As String
        Dim VtDico As String() = New String(7) {}
        Dim VtTemp As Integer()
        Dim VtComment As String

        Try
            ' The bands use strict greater-than on an integer average: 19 gives "excellents", 18
            ' gives "très bons", and 8 or less gives "nuls".
            Select Case VpMoyGen
                Case Is > 18
                    VtDico(0) = "excellents"
                Case Is > 15
                    VtDico(0) = "très bons"
                Case Is > 12
                    VtDico(0) = "bons"
                Case Is > 10
                    VtDico(0) = "moyens"
                Case Is > 8
                    VtDico(0) = "assez mauvais"
                Case Else
                    VtDico(0) = "nuls"
            End Select

            ' A spread below 2.5 reads as grouped and homogeneous; exactly 2.5 or more reads as
            ' scattered.
            If VpSigma < 2.5 Then
                VtDico(1) = "groupées"
                VtDico(2) = "homogène"
            Else
                VtDico(1) = "disparates"
                VtDico(2) = "inhomogène"
            End If

            ' Ascending by MoyMatI with leading -1 values dropped, so the last index names the
            ' best subject and the first the weakest remaining.
            VtTemp = SortFromCriterion("MoyMatI", VpGlobal, True)
            VtDico(3) = VpGlobal(VtTemp(VtTemp.Length - 1)).Name
            VtDico(4) = VpGlobal(VtTemp(0)).Name

            ' Ascending by Apport, so the three smallest contributions are named as needing
            ' progress.
            VtTemp = SortFromCriterion("Apport", VpGlobal)
            VtDico(5) = VpGlobal(VtTemp(0)).Name
            VtDico(6) = VpGlobal(VtTemp(1)).Name
            VtDico(7) = VpGlobal(VtTemp(2)).Name

            VtComment = "Les résultats de " & frmOptions.VgSettings.MonNom & " sont " & VtDico(0) & " dans l'ensemble. "
            VtComment &= "Les notes sont plutôt " & VtDico(1) & ", ce qui prouve que le travail fourni est " & VtDico(2) & "." & vbCrLf
            VtComment &= "Les meilleures notes sont obtenues en " & VtDico(3) & " et les moins bonnes en " & VtDico(4) & ". "
            VtComment &= "Des progrès en " & VtDico(5) & " et en " & VtDico(6) & " sont nécessaires. "
            VtComment &= "Il faut également faire attention en " & VtDico(7) & "." & vbCrLf
            VtComment &= "Bon courage pour la suite !"

            If VpDisp Then
                ShowInformation(VtComment)
                Return ""
            Else
                Return VtComment
            End If

        Catch
            ShowWarning("Impossible de générer le commentaire." & vbCrLf & _
            "Peut-être n'y a-t-il pas assez de matières dans la base de données...")
            Return ""
        End Try
    End Function

#Region "Fonctions locales au module"

    ''' <summary>
    ''' Reads the named clsMatiere property of each list item by reflection, sorts the values
    ''' ascending and returns the items' original positions in that order. Returns Nothing when
    ''' clsMatiere has no member with that name.
    ''' </summary>
    Private Shared Function SortFromCriterion(ByVal VpCriterion As String, ByVal VpGlobal As ArrayList, Optional ByVal VpIgnore As Boolean = False) As Integer()
        Dim VtCpt As Integer
        Dim VtProp As Reflection.MemberInfo
        Dim VtType As Type = GetType(clsMatiere)    ' Plus évolutif.
        Dim VtArray As Single() = New Single(VpGlobal.Count - 1) {}
        Dim VtIndexes As Integer() = New Integer(VpGlobal.Count - 1) {}
        Dim VtTemp As Integer()

        For Each VtProp In VtType.GetMembers
            If VtProp.Name = VpCriterion Then
                For VtCpt = 0 To VpGlobal.Count - 1
                    ' The property must be readable and convertible by CSng, otherwise
                    ' InvokeMember or the conversion throws.
                    VtArray(VtCpt) = CSng(VtType.InvokeMember(VtProp.Name, Reflection.BindingFlags.GetProperty, Nothing, VpGlobal(VtCpt), Nothing))
                    VtIndexes(VtCpt) = VtCpt
                Next
                ' Sorting with a keys array moves VtIndexes in step with VtArray: values {12, -1,
                ' 15} with indexes {0, 1, 2} become {-1, 12, 15} and {1, 0, 2}.
                Array.Sort(VtArray, VtIndexes)
                ' On élimine les pseudo-matières "virtuelles" (celles qui ont une note dans le bulletin effectuées
                ' aux autres cahiers de notes de l'année ; aucune note de la matière dans le groupe).
                If VpIgnore Then
                    ' Stops at the first value that is not -1, leaving VtCpt at its position, or
                    ' at Length when every value is -1.
                    For VtCpt = 0 To VtArray.Length - 1
                        If VtArray(VtCpt) <> -1 Then Exit For
                    Next
                    ' The upper bound Length - VtCpt gives one slot more than the copied count,
                    ' and that extra last slot gets the final index. With {1, 0, 2} and VtCpt = 1
                    ' the copy yields {0, 2}, and the result is {0, 2, 2}.
                    ReDim VtTemp(VtIndexes.Length - VtCpt)
                    Array.ConstrainedCopy(VtIndexes, VtCpt, VtTemp, 0, VtIndexes.Length - VtCpt)
                    VtTemp(VtTemp.Length - 1) = VtIndexes(VtIndexes.Length - 1) ' On ajoute le bonus si existant (kel qui gagne 0)
                    Return VtTemp
                Else
                    Return VtIndexes
                End If
            End If
        Next

        Return Nothing
    End Function
#End Region

#Region "Fonctions composite"
    ' Récupère toutes les matières de la base de données ou de l'arbre, selon les paramètres (robuste)
    Public Shared Function Fill(ByRef VpMain As frmMain, Optional ByVal VpRestriction As Boolean = False) As ArrayList
        Dim VtMatiere As clsMatiere
        Dim VtMatieresVides As New ArrayList
        Dim VtRes As New ArrayList

        ' Without restriction every Id in Matieres becomes a subject with -1 and empty details.
        ' With restriction only checked subject nodes below the first root node are taken.
        If Not VpRestriction Then
            VgDBCommand.CommandText = "Select Id From Matieres"
            ' VgDBCommand must already be bound to an open connection, as DBConnection sets up.
            VgDBReader = VgDBCommand.ExecuteReader
            With VgDBReader
                While .Read
                    VtRes.Add(New clsMatiere(.GetInt32(0), -1, -1, ""))
                End While
                .Close()
            End With
        Else
            RecurFill(VtRes, VpMain.tvwUnite.Nodes(0))
        End If

        ' Récupère la liste de matières en déterminant celles qui sont vides
        For Each VtMatiere In VtRes
            ' GetNotesFromDB both loads the marks and reports success, and False marks the subject
            ' as empty. Removal waits for a second loop because an ArrayList cannot change while
            ' For Each enumerates it.
            If Not VtMatiere.GetNotesFromDB Then
                VtMatieresVides.Add(VtMatiere)
            End If
        Next

        ' Supprime les matières vides si l'option est active
        If frmOptions.VgSettings.IgnoreVide Then
            For Each VtMatiere In VtMatieresVides
                VtRes.Remove(VtMatiere)
            Next
        End If

        Return VtRes
    End Function

    ' Alimente l'arraylist VpArray avec les matières contenue dans VpNode, récursivement (sous-fonction de Fill).
    Private Shared Sub RecurFill(ByRef VpArray As ArrayList, ByVal VpNode As TreeNode)
        Dim VtNode As TreeNode

        For Each VtNode In VpNode.Nodes
            ' And evaluates both sides. A subject's Tag is its Id, and its grandparent's Tag, its
            ' parent's Tag and its parent's Text fill the other constructor arguments.
            If VtNode.ImageIndex = EgTreeTypes.Matiere And VtNode.Checked Then
                VpArray.Add(New clsMatiere(VtNode.Tag, VtNode.Parent.Parent.Tag, VtNode.Parent.Tag, VtNode.Parent.Text))
            End If
            ' Recursion continues below every node, so checked subjects under unchecked parents
            ' are still collected.
            RecurFill(VpArray, VtNode)
        Next

    End Sub

    ' Retourne la moyenne générale de "VpGlobal", en excluant éventuellement la matière d'Id "VpExclude". Robuste.
    Public Shared Function MoyGen(ByVal VpGlobal As ArrayList, Optional ByVal VpExclude As Integer = -1) As Single
        Dim VtMatiere As clsMatiere
        Dim VtBonusStd As Single = 0
        Dim VtTotalCoeff As Single = 0
        Dim VtBonusAbs As Single = 0
        Dim VtTempSup As Single

        ' Standard subjects add MoyMat×Coeff to the sum and Coeff to the divisor. BonusSup adds
        ' Coeff×(MoyMat−10) only above 10, without changing the divisor. BonusAbs is added after
        ' the division. Example: standard 12 (coeff 2) and 8 (coeff 1), bonus sup 14 (coeff 0.5),
        ' bonus abs 0.5 (coeff 1) gives (24+8+2)/3 + 0.5 ≈ 11.83.
        For Each VtMatiere In VpGlobal
            ' With the default -1, every subject counts unless one has Id -1.
            If VtMatiere.Id <> VpExclude Then
                Select Case VtMatiere.TypeMat
                    Case EgMatTypes.Standard
                        VtBonusStd += VtMatiere.MoyMat * VtMatiere.Coeff
                        VtTotalCoeff += VtMatiere.Coeff
                    Case EgMatTypes.BonusSup
                        VtTempSup = VtMatiere.MoyMat
                        If VtTempSup > 10 Then
                            VtBonusStd += VtMatiere.Coeff * (VtTempSup - 10)
                        End If
                    Case EgMatTypes.BonusAbs
                        VtBonusAbs += VtMatiere.MoyMat * VtMatiere.Coeff
                End Select
            End If
        Next

        ' If no standard subject remains, the total coefficient is 0 and the Single division
        ' yields infinity or NaN instead of raising an error.
        Return VtBonusStd / VtTotalCoeff + VtBonusAbs
    End Function

    ' Retourne le sigma de la moyenne "VpGen" pour la liste de matières "VpGlobal". Robuste
    Public Shared Function Sigma(ByVal VpGlobal As ArrayList, ByVal VpGen As Single) As Single
        Dim VtMatiere As clsMatiere
        Dim VtSigma As Single = 0
        Dim VtCpt As Integer = 0

        ' Population standard deviation over standard subjects only, unweighted and divided by
        ' their count. Averages 10 and 14 around VpGen 12 give √((4+4)/2) = 2.
        For Each VtMatiere In VpGlobal
            If VtMatiere.TypeMat = EgMatTypes.Standard Then
                VtSigma += (VtMatiere.MoyMat - VpGen) ^ 2
                VtCpt += 1
            End If
        Next

        Return (VtSigma / VtCpt) ^ 0.5
    End Function

    ' Retourne la liste des apports de chaque matière de VpGlobal. VpGen doit être la moyenne générale de la liste. Robuste.
    Public Shared Sub Apport(ByVal VpGlobal As ArrayList, ByVal VpGen As Single)
        Dim VtMatiere As clsMatiere

        ' Each contribution is the percentage the general average would lose without that subject:
        ' 12 dropping to 11 gives 100×(1−11/12) ≈ 8.3. A negative value means removing the subject
        ' would raise the average.
        For Each VtMatiere In VpGlobal
            VtMatiere.Apport = 100 * (1 - MoyGen(VpGlobal, VtMatiere.Id) / VpGen)
        Next
    End Sub
#End Region

    Public Shared Function DateFromStr(ByVal VpDate As String) As Date
        ' Positions are fixed: day from characters 0–1, month from 3–4 and year from 6 to the end.
        ' Separators are not checked, and shorter strings make Substring throw.
        DateFromStr = New Date(CInt(VpDate.Substring(6)), CInt(VpDate.Substring(3, 2)), CInt(VpDate.Substring(0, 2)))
    End Function
#End Region

#Region "Messagerie"
    Public Shared Sub ShowWarning(ByVal VpStr As String)
        MessageBox.Show(VpStr, "Problème", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Sub ShowInformation(ByVal VpStr As String)
        MessageBox.Show(VpStr, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    Public Shared Function ShowQuestion(ByVal VpStr As String) As DialogResult
        ' Returns Yes or No, with Yes as the default button.
        ShowQuestion = MessageBox.Show(VpStr, "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
    End Function
#End Region

#Region "Ini (pas objet)"

#End Region

#Region "Traitement du statut"
    ''' <summary>
    ''' Only the exact, case-sensitive texts "True" and "False" become Booleans; anything else comes
    ''' back as the same string.
    ''' </summary>
    Public Shared Function Matching(ByVal VpStr As String) As Object
        Select Case VpStr
            Case "True"
                Return True
            Case "False"
                Return False
            Case Else
                Return VpStr
        End Select
    End Function

    Public Shared Sub ShowStatus(ByVal VpStatus As TD.SandBar.StatusBarItem, Optional ByVal VpStr As String = "")
        ' An empty text resets the item to "Prêt". DoEvents lets the new text appear even while
        ' the caller keeps the UI thread busy.
        If VpStr = "" Then
            VpStatus.Text = "Prêt"
        Else
            VpStatus.Text = VpStr
        End If
        Application.DoEvents()
    End Sub

#End Region

End Class
