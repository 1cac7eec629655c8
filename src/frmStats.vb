' Shows statistics for a list of subject records taken from the main form. It loads them into a
' four-column grid (name, coefficient, average, type), works out the general average, standard
' deviation, median and interquartile range from that grid, and draws one of three charts. After
' loading, the grid rather than the records drives every figure: a validated cell edit reruns Calc
' and then LoadGraphs. The calls must run in the order LoadGrid, Calc, LoadGraphs, because
' LoadGraphs parses the general average back out of txtGenerale.
Imports SoftwareFX.ChartFX.Lite
Imports SourceGrid2
Imports SourceGrid2.DataModels

Partial Public Class frmStats

#Region " Declarations "

	''' <summary>
	''' Records returned by clsModule.Fill, replaced on each LoadGrid; each grid row's name cell
	''' carries the matching Id in its Tag.
	''' </summary>
	Private VmGlobal As ArrayList
	Private VmMain As frmMain

#End Region

#Region " Constructeur "

	Public Sub New(ByVal VpMain As frmMain)

		VmMain = VpMain
		InitializeComponent()

	End Sub

#End Region

#Region " Méthodes "

	''' <summary>
	''' Linear search by Id; returns Nothing when no record carries that Id.
	''' </summary>
	Private Function GetMatFromId(ByVal VpId As Integer) As clsMatiere

		Dim Lmat As clsMatiere
		For Each Lmat In VmGlobal
			If Lmat.Id = VpId Then
				Return Lmat
			End If
		Next
		Return Nothing
	End Function

	''' <summary>
	''' VpPoints and VpCoeffs are added to, never reset, so callers pass them at zero. VpExcludeRow
	''' is the grid row left out; the default -1 leaves every row in.
	''' </summary>
	Private Sub MoyGen(ByRef VpPoints As Single, ByRef VpCoeffs As Single, ByRef VpGen As Single, Optional ByVal VpExcludeRow As Integer = -1)

		Dim Li As Integer
		Dim LpMatSuppl As Single = 0
		Dim LmatType As Object
		' Standard rows add coeff*avg to points and coeff to coeffs; BonusSup rows add only
		' coeff*(avg-10), to points alone; BonusAbs is added after dividing. Example: Standard (2,
		' 12) and (1, 9) give 33/3; BonusSup (1, 14) makes 37/3 = 12.33; BonusAbs (0.5, 2) adds 1,
		' giving 13.33.
		For Li = 1 To grdGlobal.RowsCount - 1
			If Li <> VpExcludeRow Then
				LmatType = grdGlobal.Item(Li, 3).Value
				If LmatType = clsModule.CgMatTypes(clsModule.EgMatTypes.Standard) Then
					VpPoints += grdGlobal.Item(Li, 1).Value * grdGlobal.Item(Li, 2).Value
					VpCoeffs += grdGlobal.Item(Li, 1).Value
				ElseIf LmatType = clsModule.CgMatTypes(clsModule.EgMatTypes.BonusSup) Then
					If grdGlobal.Item(Li, 2).Value > 10 Then
						VpPoints += grdGlobal.Item(Li, 1).Value * (grdGlobal.Item(Li, 2).Value - 10)
					End If
				ElseIf LmatType = clsModule.CgMatTypes(clsModule.EgMatTypes.BonusAbs) Then
					LpMatSuppl += grdGlobal.Item(Li, 1).Value * grdGlobal.Item(Li, 2).Value
				End If
			End If
		Next
		' With no Standard row, coeffs is zero and Single division gives Infinity or NaN rather
		' than an exception.
		VpGen = VpPoints / VpCoeffs + LpMatSuppl

	End Sub

	Private Sub Calc()

		Dim LpCoeffs, LpGen As Single
		LpCoeffs = 0
		' A literal passed ByRef goes through a temporary, so only the coefficients and the
		' average come back here.
		MoyGen(0, LpCoeffs, LpGen)
		Dim LpSigma As Single = 0
		Dim Li As Integer
		Dim LpList As New ArrayList

		For Li = 1 To grdGlobal.RowsCount - 1
			If grdGlobal.Item(Li, 3).Value <> clsModule.CgMatTypes(clsModule.EgMatTypes.BonusAbs) Then
				' Spread is measured around the weighted general average, not the plain mean, over
				' every row except BonusAbs.
				LpSigma += (LpGen - grdGlobal.Item(Li, 2).Value) ^ 2
				LpList.Add(CType(grdGlobal.Item(Li, 2).Value, Single))
			End If
		Next
		' Division by the count gives the population variance; its square root is taken only for
		' display.
		LpSigma /= LpList.Count
		LpList.Sort()

		Dim LpQ(2) As Single
		' With 4 values [8, 10, 12, 14], the median is 0.5*(10+12) = 11.
		If LpList.Count Mod 2 = 0 Then
			LpQ(0) = 0.5 * (LpList.Item(LpList.Count / 2 - 1) + LpList.Item(LpList.Count / 2))
		Else
			LpQ(0) = LpList.Item(LpList.Count \ 2)
		End If

		' Quartiles average two neighbours only when the count divides by 4. Otherwise integer
		' division picks one index: with 5 values, indices 1 and 3.
		If LpList.Count Mod 4 = 0 Then
			LpQ(1) = 0.5 * (LpList.Item(LpList.Count / 4 - 1) + LpList.Item(LpList.Count / 4))
			LpQ(2) = 0.5 * (LpList.Item(3 * LpList.Count / 4 - 1) + LpList.Item(3 * LpList.Count / 4))
		Else
			LpQ(1) = LpList.Item(LpList.Count \ 4)
			LpQ(2) = LpList.Item(3 * LpList.Count \ 4)
		End If

		txtGenerale.Text = String.Format("{0:0.00}", LpGen)
		txtSigma.Text = String.Format("{0:0.000}", LpSigma ^ 0.5)
		txtMediane.Text = String.Format("{0:0.00}", LpQ(0))
		txtDI.Text = String.Format("{0:0.00}", LpQ(2) - LpQ(1))

	End Sub

	Private Sub LoadGrid()

		' One data model is shared by the coefficient and average cells, so any edit to either
		' raises CellValidated.
		Dim VpNumValidator As IDataModel = SourceGrid2.Utility.CreateDataModel(GetType(System.Single))
		Dim VpComboBoxType As New EditorComboBox(GetType(String)) 'Conteneur de l'editeur "ComboBox"

		Dim VpTotalTime As Integer = 0
		Dim VpNtotal As Integer = 0
		Dim VpNtime As Integer = 0
		Dim VpTauxRendues As Single = 0
		Dim VpNRendues As Integer = 0
		Dim VpCellBeh As New clsCellBehavior(Me, Me.VmMain)
		VpNumValidator.EditableMode = EditableMode.DoubleClick Or EditableMode.Focus Or EditableMode.AnyKey
		VpComboBoxType.EditableMode = EditableMode.SingleClick

		VpComboBoxType.StandardValues = clsModule.CgMatTypes
		VpComboBoxType.StandardValuesExclusive = True

		AddHandler VpNumValidator.Validated, AddressOf CellValidated
		AddHandler VpComboBoxType.Validated, AddressOf CellValidated

		' An empty result throws after the warning; FrmStatsLoad catches it and closes the form.
		VmGlobal = clsModule.Fill(VmMain, VmMain.mnuCheckShow.Checked)
		If VmGlobal.Count = 0 Then
			clsModule.ShowWarning("Aucune donnée à traiter...")
			Throw New Exception
		End If

		With grdGlobal
			' Clearing first lets ChkNomCodeClick rebuild the grid from scratch.
			If .Rows.Count > 0 Then
				.Rows.RemoveRange(0, .Rows.Count)
			End If
			.ColumnsCount = 4
			.FixedRows = 1
			.Rows.Insert(0) 'en-tête
			grdGlobal(0, 0) = New SourceGrid2.Cells.Real.ColumnHeader("Matière")
			grdGlobal(0, 1) = New SourceGrid2.Cells.Real.ColumnHeader("Coefficient")
			grdGlobal(0, 2) = New SourceGrid2.Cells.Real.ColumnHeader("Moyenne obtenue")
			grdGlobal(0, 3) = New SourceGrid2.Cells.Real.ColumnHeader("Type matière")

			Dim VpMat As clsMatiere
			Dim VpName As String
			For Each VpMat In VmGlobal
				.Rows.Insert(.RowsCount)
				If chkNomCode.Checked Then
					VpName = VpMat.CodeMat
				Else
					VpName = VpMat.Name
				End If
				Dim VpCell As New SourceGrid2.Cells.Real.Cell(VpName)
				' LoadGraphs uses this Id to write each row's contribution back to its record.
				VpCell.Tag = VpMat.Id
				grdGlobal(.RowsCount - 1, 0) = VpCell
				grdGlobal(.RowsCount - 1, 1) = New SourceGrid2.Cells.Real.Cell(VpMat.Coeff)
				grdGlobal(.RowsCount - 1, 2) = New SourceGrid2.Cells.Real.Cell(VpMat.MoyMat)
				grdGlobal(.RowsCount - 1, 3) = New SourceGrid2.Cells.Real.ComboBox(clsModule.CgMatTypes(VpMat.TypeMat), VpComboBoxType.ValueType, VpComboBoxType.StandardValues, VpComboBoxType.StandardValuesExclusive)
				VpCell.Behaviors.Add(VpCellBeh)
				CType(grdGlobal(.RowsCount - 1, 1), Cells.ICellVirtual).DataModel = VpNumValidator
				CType(grdGlobal(.RowsCount - 1, 2), Cells.ICellVirtual).DataModel = VpNumValidator
				CType(grdGlobal(.RowsCount - 1, 3), Cells.ICellVirtual).DataModel = VpComboBoxType
				' A value of -1 marks missing data, and such a record is left out of both the sum
				' and the divisor.
				If VpMat.TempsCorrec <> -1 Then
					VpTotalTime += VpMat.TempsCorrec
					VpNtime += VpMat.NEpreuves
				End If
				VpNtotal += VpMat.NEpreuvesTot
				If VpMat.TauxRendues <> -1 Then
					VpTauxRendues += VpMat.TauxRendues
					VpNRendues += VpMat.NEpreuves
				End If
			Next
			.AutoSize()
		End With

		txtNCopies.Text = VpNtotal.ToString
		If VpNtime <> 0 Then
			' Integer division truncates: 25 days over 4 tests shows 6.
			txtTimeCorr.Text = CStr(VpTotalTime \ VpNtime) & " jours"
		End If
		If VpNRendues <> 0 Then
			txtTauxRendues.Text = String.Format("{0:0.0}", 100 * (VpTauxRendues / VpNRendues)) & " %"
		End If

	End Sub

	Private Sub LoadGraphs(Optional ByVal VpType As Integer = 0)

		' Relies on Calc having written the current average in a form that converts back under the
		' current culture.
		Dim VpGen As Single = CType(txtGenerale.Text, Single)
		With chartCoeffs
			.ClearData(CType(7, ClearDataFlag))
			' With one data row or none, the chart stays cleared.
			If grdGlobal.RowsCount > 2 Then
				Select Case VpType
					Case clsModule.EgGraphType.Apport
						.OpenData(COD.Values, grdGlobal.RowsCount - 1, 1)
						For Li As Integer = 1 To grdGlobal.RowsCount - 1
							Dim VpMoytemp, VpPointstemp As Single
							VpPointstemp = 0
							VpMoytemp = 0
							' The general average is recomputed without row Li, and the
							' contribution is 100*(1 - without/with). Example: 12 overall and 11.4
							' without gives 5 %. VpMoytemp first collects the coefficients and
							' then is overwritten by the average.
							MoyGen(VpPointstemp, VpMoytemp, VpMoytemp, Li)
							.Value(Li - 1, 0) = 100 * (1 - VpMoytemp / VpGen)
							GetMatFromId(grdGlobal.Item(Li, 0).Tag).Apport = .Value(Li - 1, 0)
							Dim VpCell As SourceGrid2.Cells.Real.Cell = grdGlobal.Item(Li, 0)

							' Yellow marks a row whose removal would raise the average.
							If VpMoytemp > VpGen Then
								VpCell.BackColor = Color.Yellow
							Else
								VpCell.BackColor = Color.White
							End If

							.SerLeg(Li - 1) = grdGlobal.Item(Li, 0).Value
							.SerLegBox = True
						Next
						.AxisY.Title.Text = "Apport en %"
						.Chart3D = True
						.Gallery = Gallery.Bar

					Case clsModule.EgGraphType.Coeffs
						' One series, with one slice per row sized by coefficient.
						.OpenData(COD.Values, 1, grdGlobal.RowsCount - 1)
						For Li As Integer = 1 To grdGlobal.RowsCount - 1
							.Value(0, Li - 1) = grdGlobal.Item(Li, 1).Value
						Next
						.SerLegBox = True
						.Chart3D = True
						.Gallery = Gallery.Pie

					Case clsModule.EgGraphType.Evolution
						' Capacity is sized for every note, but BonusAbs subjects and rounded
						' notes are skipped, so NValues trims the series to what was filled. Order
						' and type come from the records, not from the grid.
						Dim VpNnotes As Integer = 0
						Dim Lmat As clsMatiere
						For Each Lmat In VmGlobal
							VpNnotes += Lmat.Notes.Count
						Next
						Dim LpX As Integer = 0
						.OpenData(COD.Values, 1, VpNnotes)
						For Each Lmat In VmGlobal
							If Lmat.TypeMat <> clsModule.EgMatTypes.BonusAbs Then
								Dim VpNote As clsNote
								For Each VpNote In Lmat.Notes
									If Not VpNote.Arrondi Then
										.Value(0, LpX) = VpNote.Value
										LpX += 1
									End If
								Next
							End If
						Next
						.NValues = LpX
						.AxisY.Title.Text = "Note obtenue"
						.Chart3D = False
						.Gallery = Gallery.Lines
						.MarkerShape = MarkerShape.None
						.SerLegBox = False
				End Select
			End If
			' Runs in every branch, including when no data was opened.
			.CloseData(COD.Values)
		End With

	End Sub

#End Region

#Region " Events "

	''' <summary>
	''' Grid, statistics and chart must load in this order; a failed load closes the form before any
	''' calculation.
	''' </summary>
	Private Sub FrmStatsLoad(ByVal sender As Object, ByVal e As System.EventArgs)

		Try
			LoadGrid()
		Catch
			Me.Close()
			Exit Sub
		End Try
		Calc()
		LoadGraphs()
		clsModule.ShowStatus(VmMain.statusItem, "")
	End Sub

	Private Sub CellValidated(ByVal sender As Object, ByVal e As CellEventArgs)

		Calc()
		' Redraws whichever chart type the combo currently selects.
		LoadGraphs(cboGraphType.SelectedIndex)

	End Sub

	Public Sub ChkNomCodeClick(ByVal sender As Object, ByVal e As EventArgs)
		' Rows are rebuilt from the records returned by Fill, so values typed into the grid are
		' replaced.
		LoadGrid()
		Calc()
		LoadGraphs(cboGraphType.SelectedIndex)
	End Sub

	Private Sub SplitHSplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
		Me.chartCoeffs.Height = Me.pnlGraphs.Height - 43
	End Sub

	Private Sub FrmStatsResize(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.chartCoeffs.Width = Me.Width - 40
	End Sub

	Private Sub CboGraphTypeSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

		LoadGraphs(cboGraphType.SelectedIndex)

	End Sub

	Private Sub BtGenCommentClick(ByVal sender As Object, ByVal e As System.EventArgs)
		' Passes the displayed, already formatted average and deviation strings.
		clsModule.GenComment(VmGlobal, txtGenerale.Text, txtSigma.Text, True)
	End Sub

#End Region

End Class
