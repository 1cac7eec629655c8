' Searches notes for a text in a chosen column and lists the matching comments. Search fills the
' list and a parallel id array in the same order, so a list index leads to the note's Id and
' RefId. A double-click then uses those ids to open that note in the owning main form. Optionally,
' the matching Matiere nodes in the owner's tree are also checked. The bar drags and closes the
' form as in frmOptions.
Imports System.Windows.Forms.Cursors
Imports System.Data.OleDb.OleDbDataReader

Public Class frmSearch
	Inherits System.Windows.Forms.Form

	Dim VmOwner As frmMain
	Dim VmFormMove As Boolean = False
	Dim VmMousePos As Point
	Dim VmCanClose As Boolean = False
	''' <summary>
	''' Row 0 holds each result's note Id and row 1 its RefId; column n belongs to list item n.
	''' </summary>
	Dim VmIds(,) As Integer

	Public Sub New(VpOwner As frmMain)
		MyBase.New()

		'The Me.InitializeComponent call is required for Windows Forms designer support.
		Me.InitializeComponent()

		VmOwner = VpOwner
	End Sub
	
	Private Sub Search()
		Dim VpResultCount As Integer = 0
		Dim VpNoeudsSelect As New ArrayList
		If cboSearchType.SelectedIndex <> -1 Then
			If chkSelectMat.Checked Then
				VmOwner.tvwUnite.CheckBoxes = True
				VmOwner.mnuCheckShow.Checked = True
				' Clearing happens only when selecting: the root is unchecked and handed to
				' RecurChildCheck before any new node is checked.
				If chkClearBefore.Checked Then
					VmOwner.tvwUnite.Nodes(0).Checked = False
					VmOwner.RecurChildCheck(VmOwner.tvwUnite.Nodes(0))
				End If
			End If
			lstResult.Items.Clear()
			' Starts with one empty column. Each row read fills the last column and then adds one
			' more, so n results leave n+1 columns, the last one unused.
			ReDim VmIds(1, 0)
			' The column expression is picked from CgSearchType by list index and placed into the
			' SQL, while the search text is passed as the ? parameter. Both sides are uppercased,
			' so InStr gives a case-insensitive substring match. The right join keeps notes with
			' no matching Matieres row.
			VgDBCommand.CommandText = "Select Notes.Commentaire, Notes.Id, Notes.RefId From Matieres Right Join Notes On Matieres.Id = Notes.RefId Where InStr(UCase(CStr(" & CgSearchType(cboSearchType.SelectedIndex) & ")), ?) > 0"
			' The command object is shared, so parameters are cleared before and after this query
			' to keep them from carrying over.
			VgDBCommand.Parameters.Clear()
			VgDBCommand.Parameters.AddWithValue("@Find", txtFind.Text.ToUpper)
			VgDBReader = VgDBCommand.ExecuteReader()
			With VgDBReader
				Try
					Do While .Read
						lstResult.Items.Add(.GetString(0))
						VmIds(0, VpResultCount) = .GetInt32(1)
						VmIds(1, VpResultCount) = .GetInt32(2)
						ReDim Preserve VmIds(1, VmIds.GetUpperBound(1) + 1)
						if chkSelectMat.Checked then VpNoeudsSelect.Add(VmOwner.GetNodeByTag(VmIds(1, VpResultCount), EgTreeTypes.Matiere, false, Nothing))
						VpResultCount += 1
					Loop
				Finally
					' Closing in Finally releases the reader even when a read throws, so the
					' shared command can run again.
					.Close()
				End Try
			End With
			VgDBCommand.Parameters.Clear()
			If VpResultCount = 0 Then
				ShowWarning("Aucun résultat ne correspond au critère de recherche !")
			End If
			' Nodes are checked only after the reader is closed and all results are gathered.
			If chkSelectMat.Checked Then
				Dim VpNode As TreeNode
					For Each VpNode In VpNoeudsSelect
						VpNode.Checked = True
						VpNode.EnsureVisible()
					Next
			End If
		Else
			ShowWarning("Mauvais critère de recherche...")
		End If
	End Sub

	Private Sub ShowInMain(VpRefId As Integer, VpId As Integer)
		VmOwner.GetNodeByTag(VpRefId, EgTreeTypes.Matiere, true, Nothing)
		Dim VpItem As ListViewItem
		For Each VpItem in VmOwner.lvwEpreuves.Items
			' Tag is compared late-bound with the note Id. Only the first match is selected and
			' activated; with no match, nothing in the list changes.
			If VpItem.Tag = VpId Then
				VpItem.Selected = true
				VmOwner.BtNoteActivate(Nothing, Nothing)
				return
			End If
		Next
	End Sub

	Private Sub CmdGoClick(sender As Object, e As EventArgs)
		Search()
	End Sub
	
	Private Sub LstResultDoubleClick(sender As Object, e As EventArgs)
		' The selected index is also the column index into VmIds, so RefId and Id come from the
		' same result.
		if lstResult.Items.Count > 0 AndAlso lstResult.SelectedIndex <> -1 Then
			ShowInMain(VmIds(1, lstResult.SelectedIndex), VmIds(0, lstResult.SelectedIndex))
		End If
	End Sub
	
	Private Sub CbarSearchMouseDown(sender As Object, e As MouseEventArgs)
		' Same as in frmOptions: starts the move and arms the close box.
		VmFormMove = True
		VmMousePos = New Point(MousePosition.X - Me.Location.X, MousePosition.Y - Me.Location.Y)
		VmCanClose = True
	End Sub

	Private Sub CbarSearchMouseMove(sender As Object, e As MouseEventArgs)
		If VmFormMove Then
			Me.Location = New Point(MousePosition.X - VmMousePos.X, MousePosition.Y - VmMousePos.Y)
		End If
	End Sub

	Private Sub CbarSearchMouseUp(sender As Object, e As MouseEventArgs)
		VmFormMove = false
	End Sub
	
	Private Sub CbarSearchVisibleChanged(sender As Object, e As EventArgs)
		' Closes directly; unlike frmOptions, nothing is saved first.
		If VmCanClose Then Close()
	End Sub
	
	Private Sub ChkSelectMatCheckedChanged(sender As Object, e As EventArgs)
		' Clearing earlier checks matters only when results will be checked.
		chkClearBefore.Enabled = chkSelectMat.Checked
	End Sub
End Class
