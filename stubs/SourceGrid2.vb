' Small working replacement for the SourceGrid2 grid, which no registry serves, built on Windows
' Forms with only the members that the statistics window uses: a grid that draws its cells, edits
' them through their data model and hands mouse-down and double-click to the cells' behaviours.
Imports System.Collections.Generic

Namespace Global.SourceGrid2

    Public Enum ContextMenuStyle
        None
    End Enum

    <Flags()> Public Enum GridSpecialKeys
        None
    End Enum

    ''' <summary>
    ''' How a data model starts editing its cell: Focus and SingleClick on a click, DoubleClick on
    ''' a double-click, AnyKey on a key typed in the focused cell.
    ''' </summary>
    <Flags()> Public Enum EditableMode
        None = 0
        Focus = 1
        SingleClick = 2
        DoubleClick = 4
        AnyKey = 8
    End Enum

    Public Class Position
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer

        Public Sub New(ByVal VpRow As Integer, ByVal VpColumn As Integer)
            Row = VpRow
            Column = VpColumn
        End Sub
    End Class

    Public Class PositionEventArgs
        Inherits EventArgs
        Public ReadOnly Position As Position

        Public Sub New(ByVal VpPosition As Position)
            Position = VpPosition
        End Sub
    End Class

    Public Class PositionMouseEventArgs
        Inherits PositionEventArgs
        Public ReadOnly MouseEventArgs As MouseEventArgs

        Public Sub New(ByVal VpPosition As Position, ByVal VpMouse As MouseEventArgs)
            MyBase.New(VpPosition)
            MouseEventArgs = VpMouse
        End Sub
    End Class

    Public Class PositionKeyEventArgs
        Inherits PositionEventArgs
        Public Sub New(ByVal VpPosition As Position)
            MyBase.New(VpPosition)
        End Sub
    End Class

    Public Class PositionKeyPressEventArgs
        Inherits PositionEventArgs
        Public Sub New(ByVal VpPosition As Position)
            MyBase.New(VpPosition)
        End Sub
    End Class

    Public Class PositionContextMenuEventArgs
        Inherits PositionEventArgs
        Public Sub New(ByVal VpPosition As Position)
            MyBase.New(VpPosition)
        End Sub
    End Class

    Public Class PositionCancelEventArgs
        Inherits PositionEventArgs
        Public Sub New(ByVal VpPosition As Position)
            MyBase.New(VpPosition)
        End Sub
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
    End Class

    Public Class Utility
        Public Shared Function CreateDataModel(ByVal VpType As Type) As DataModels.IDataModel
            Return New DataModels.EditorTextBox(VpType)
        End Function
    End Class

    Namespace BehaviorModels
        Public Interface IBehaviorModel
            Sub OnClick(ByVal e As PositionEventArgs)
            Sub OnMouseDown(ByVal e As PositionMouseEventArgs)
            Sub OnMouseUp(ByVal e As PositionMouseEventArgs)
            Sub OnKeyDown(ByVal e As PositionKeyEventArgs)
            Sub OnKeyUp(ByVal e As PositionKeyEventArgs)
            Sub OnMouseEnter(ByVal e As PositionEventArgs)
            Sub OnMouseMove(ByVal e As PositionMouseEventArgs)
            Sub OnContextMenuPopUp(ByVal e As PositionContextMenuEventArgs)
            Sub OnValueChanged(ByVal e As PositionEventArgs)
            Sub OnMouseLeave(ByVal e As PositionEventArgs)
            Sub OnDoubleClick(ByVal e As PositionEventArgs)
            Sub OnKeyPress(ByVal e As PositionKeyPressEventArgs)
            Sub OnFocusEntering(ByVal e As PositionCancelEventArgs)
            Sub OnFocusEntered(ByVal e As PositionEventArgs)
            Sub OnFocusLeaving(ByVal e As PositionCancelEventArgs)
            Sub OnFocusLeft(ByVal e As PositionEventArgs)
            Sub OnEditStarting(ByVal e As PositionCancelEventArgs)
            Sub OnEditEnded(ByVal e As PositionCancelEventArgs)
            ReadOnly Property CanReceiveFocus() As Boolean
        End Interface
    End Namespace

    Namespace DataModels
        Public Interface IDataModel
            Property EditableMode() As EditableMode
            Event Validated(ByVal sender As Object, ByVal e As CellEventArgs)
        End Interface

        ''' <summary>
        ''' Edits a cell in a text box and takes only a text that converts to ValueType.
        ''' </summary>
        Public Class EditorTextBox
            Implements IDataModel
            Public ReadOnly ValueType As Type
            Public Property EditableMode() As EditableMode Implements IDataModel.EditableMode
            Public Event Validated(ByVal sender As Object, ByVal e As CellEventArgs) Implements IDataModel.Validated

            Public Sub New(ByVal VpType As Type)
                ValueType = VpType
            End Sub

            Friend Overridable Function CreateEditor(ByVal VpValue As Object) As Control
                Return New TextBox With {.Text = Convert.ToString(VpValue)}
            End Function

            ''' <summary>
            ''' Throws when the text is not a value of ValueType.
            ''' </summary>
            Friend Overridable Function ParseValue(ByVal VpEditor As Control) As Object
                Return Convert.ChangeType(VpEditor.Text, ValueType)
            End Function

            Friend Sub OnValidated()
                RaiseEvent Validated(Me, New CellEventArgs)
            End Sub
        End Class

        ''' <summary>
        ''' Edits a cell in a combo box of StandardValues, a drop-down list when StandardValuesExclusive.
        ''' </summary>
        Public Class EditorComboBox
            Inherits EditorTextBox
            Public StandardValues As ICollection
            Public StandardValuesExclusive As Boolean

            Public Sub New(ByVal VpType As Type)
                MyBase.New(VpType)
            End Sub

            Friend Overrides Function CreateEditor(ByVal VpValue As Object) As Control
                Dim VpCombo As New Windows.Forms.ComboBox
                If StandardValuesExclusive Then VpCombo.DropDownStyle = ComboBoxStyle.DropDownList
                For Each VpItem As Object In StandardValues
                    VpCombo.Items.Add(VpItem)
                Next
                VpCombo.Text = Convert.ToString(VpValue)
                If StandardValuesExclusive Then VpCombo.SelectedItem = VpValue
                AddHandler VpCombo.SelectionChangeCommitted, Sub(VpSender, VpE) VpCombo.Parent.Focus()
                Return VpCombo
            End Function

            Friend Overrides Function ParseValue(ByVal VpEditor As Control) As Object
                If StandardValuesExclusive Then Return CType(VpEditor, Windows.Forms.ComboBox).SelectedItem
                Return MyBase.ParseValue(VpEditor)
            End Function
        End Class
    End Namespace

    Namespace Cells
        Public Interface ICellVirtual
            Property DataModel() As DataModels.IDataModel
        End Interface

        Namespace Real
            Public Class Cell
                Implements ICellVirtual
                Public Value As Object
                Public Tag As Object
                Public BackColor As Color = Color.White
                Public ReadOnly Behaviors As New List(Of BehaviorModels.IBehaviorModel)
                Public Property DataModel() As DataModels.IDataModel Implements ICellVirtual.DataModel

                Public Sub New(ByVal VpValue As Object)
                    Value = VpValue
                End Sub
            End Class

            Public Class ColumnHeader
                Inherits Cell
                Public Sub New(ByVal VpValue As Object)
                    MyBase.New(VpValue)
                    BackColor = SystemColors.Control
                End Sub
            End Class

            Public Class ComboBox
                Inherits Cell
                ''' <summary>
                ''' This stub's combo box cell ignores the type, standard values and exclusive flag
                ''' and sets no data model, so the grid never edits it. The SourceGrid2 cell builds
                ''' an EditorComboBox from those arguments.
                ''' </summary>
                Public Sub New(ByVal VpValue As Object, ByVal VpType As Type, ByVal VpStandardValues As ICollection, ByVal VpExclusive As Boolean)
                    MyBase.New(VpValue)
                End Sub
            End Class
        End Namespace
    End Namespace

    Public Class RowsCollection
        Private VmGrid As Grid

        Friend Sub New(ByVal VpGrid As Grid)
            VmGrid = VpGrid
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return VmGrid.VmRows.Count
            End Get
        End Property

        Public Sub Insert(ByVal VpIndex As Integer)
            VmGrid.VmRows.Insert(VpIndex, New Cells.Real.Cell(VmGrid.ColumnsCount - 1) {})
            VmGrid.Invalidate()
        End Sub

        Public Sub RemoveRange(ByVal VpStart As Integer, ByVal VpCount As Integer)
            VmGrid.VmRows.RemoveRange(VpStart, VpCount)
            VmGrid.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' Draws its cells row by row, the FixedRows at the top staying in place when the grid scrolls.
    ''' </summary>
    Public Class Grid
        Inherits ScrollableControl
        Public AutoSizeMinHeight As Integer = 10
        Public AutoSizeMinWidth As Integer = 10
        Public AutoStretchColumnsToFitWidth As Boolean
        Public AutoStretchRowsToFitHeight As Boolean
        Public ContextMenuStyle As ContextMenuStyle
        Public CustomSort As Boolean
        Public GridToolTipActive As Boolean
        Public SpecialKeys As GridSpecialKeys
        Public FixedRows As Integer
        Public ReadOnly Rows As RowsCollection
        Friend VmRows As New List(Of Cells.Real.Cell())
        Private VmColumnsCount As Integer
        Private VmWidths As Integer() = {}
        Private VmRowHeight As Integer
        Private VmFocus As Position
        Private VmEditor As Control
        Private VmEditedCell As Cells.Real.Cell

        Public Sub New()
            Rows = New RowsCollection(Me)
            VmRowHeight = FontHeight + 6
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.Selectable Or ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint, True)
            AutoScroll = True
        End Sub

        Public ReadOnly Property RowsCount() As Integer
            Get
                Return VmRows.Count
            End Get
        End Property

        Public Property ColumnsCount() As Integer
            Get
                Return VmColumnsCount
            End Get
            Set(ByVal Value As Integer)
                VmColumnsCount = Value
                For VpI As Integer = 0 To VmRows.Count - 1
                    Dim VpRow As Cells.Real.Cell() = VmRows(VpI)
                    ReDim Preserve VpRow(Value - 1)
                    VmRows(VpI) = VpRow
                Next
                ReDim Preserve VmWidths(Value - 1)
                For VpI As Integer = 0 To Value - 1
                    If VmWidths(VpI) = 0 Then VmWidths(VpI) = 80
                Next
                Invalidate()
            End Set
        End Property

        Default Public Property Item(ByVal VpRow As Integer, ByVal VpColumn As Integer) As Cells.Real.Cell
            Get
                Return VmRows(VpRow)(VpColumn)
            End Get
            Set(ByVal Value As Cells.Real.Cell)
                VmRows(VpRow)(VpColumn) = Value
                Invalidate()
            End Set
        End Property

        Public Function GetCell(ByVal VpPosition As Position) As Cells.Real.Cell
            Return Item(VpPosition.Row, VpPosition.Column)
        End Function

        ''' <summary>
        ''' Sizes each column to its widest text and each row to the font.
        ''' </summary>
        Public Shadows Sub AutoSize()
            VmRowHeight = Math.Max(FontHeight + 6, AutoSizeMinHeight)
            For VpC As Integer = 0 To VmColumnsCount - 1
                VmWidths(VpC) = AutoSizeMinWidth
                For Each VpRow As Cells.Real.Cell() In VmRows
                    If VpRow(VpC) IsNot Nothing Then VmWidths(VpC) = Math.Max(VmWidths(VpC), TextRenderer.MeasureText(Convert.ToString(VpRow(VpC).Value), Font).Width + 10)
                Next
            Next
            Dim VpWidth As Integer = 0
            For Each VpW As Integer In VmWidths
                VpWidth += VpW
            Next
            AutoScrollMinSize = New Size(VpWidth + 1, VmRowHeight * VmRows.Count + 1)
            Invalidate()
        End Sub

        Private Function CellRectangle(ByVal VpRow As Integer, ByVal VpColumn As Integer) As Rectangle
            Dim VpX As Integer = AutoScrollPosition.X
            For VpC As Integer = 0 To VpColumn - 1
                VpX += VmWidths(VpC)
            Next
            Dim VpY As Integer = VpRow * VmRowHeight
            If VpRow >= FixedRows Then VpY += AutoScrollPosition.Y
            Return New Rectangle(VpX, VpY, VmWidths(VpColumn), VmRowHeight)
        End Function

        Private Function HitTest(ByVal VpPoint As Point) As Position
            For VpR As Integer = 0 To VmRows.Count - 1
                For VpC As Integer = 0 To VmColumnsCount - 1
                    If VmRows(VpR)(VpC) IsNot Nothing AndAlso CellRectangle(VpR, VpC).Contains(VpPoint) Then Return New Position(VpR, VpC)
                Next
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' The fixed rows are drawn last, so that scrolled rows pass under them.
            For VpPass As Integer = 0 To 1
                For VpR As Integer = 0 To VmRows.Count - 1
                    If (VpR < FixedRows) <> (VpPass = 1) Then Continue For
                    For VpC As Integer = 0 To VmColumnsCount - 1
                        Dim VpCell As Cells.Real.Cell = VmRows(VpR)(VpC)
                        If VpCell Is Nothing Then Continue For
                        Dim VpRect As Rectangle = CellRectangle(VpR, VpC)
                        Using VpBrush As New SolidBrush(VpCell.BackColor)
                            e.Graphics.FillRectangle(VpBrush, VpRect)
                        End Using
                        e.Graphics.DrawRectangle(SystemPens.ControlDark, VpRect)
                        TextRenderer.DrawText(e.Graphics, Convert.ToString(VpCell.Value), Font, VpRect, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
                    Next
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            VmFocus = HitTest(e.Location)
            If VmFocus Is Nothing Then Exit Sub
            For Each VpBehavior As BehaviorModels.IBehaviorModel In GetCell(VmFocus).Behaviors.ToArray()
                VpBehavior.OnMouseDown(New PositionMouseEventArgs(VmFocus, e))
            Next
            If e.Button = MouseButtons.Left Then StartEdit(VmFocus, EditableMode.SingleClick Or EditableMode.Focus, Nothing)
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            ' A double-click is on the cell of the mouse-down that started it.
            Dim VpPosition As Position = VmFocus
            If VpPosition Is Nothing Then Exit Sub
            For Each VpBehavior As BehaviorModels.IBehaviorModel In GetCell(VpPosition).Behaviors.ToArray()
                VpBehavior.OnDoubleClick(New PositionEventArgs(VpPosition))
            Next
            StartEdit(VpPosition, EditableMode.DoubleClick, Nothing)
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If VmFocus IsNot Nothing AndAlso Not Char.IsControl(e.KeyChar) Then StartEdit(VmFocus, EditableMode.AnyKey, e.KeyChar.ToString)
        End Sub

        ''' <summary>
        ''' Opens the cell's editor over it when its data model's EditableMode holds one of VpModes;
        ''' VpText, when given, replaces the value shown.
        ''' </summary>
        Friend Sub StartEdit(ByVal VpPosition As Position, ByVal VpModes As EditableMode, ByVal VpText As String)
            Dim VpCell As Cells.Real.Cell = GetCell(VpPosition)
            Dim VpModel As DataModels.EditorTextBox = TryCast(VpCell.DataModel, DataModels.EditorTextBox)
            If VmEditor IsNot Nothing OrElse VpModel Is Nothing OrElse (VpModel.EditableMode And VpModes) = 0 Then Exit Sub
            VmEditedCell = VpCell
            VmEditor = VpModel.CreateEditor(VpCell.Value)
            If VpText IsNot Nothing AndAlso TypeOf VmEditor Is TextBox Then
                VmEditor.Text = VpText
                CType(VmEditor, TextBox).SelectionStart = VpText.Length
            End If
            VmEditor.Bounds = CellRectangle(VpPosition.Row, VpPosition.Column)
            AddHandler VmEditor.Leave, Sub(VpSender, VpE) EndEdit(True)
            AddHandler VmEditor.KeyDown, AddressOf EditorKeyDown
            Controls.Add(VmEditor)
            VmEditor.Focus()
        End Sub

        Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then EndEdit(True)
            If e.KeyCode = Keys.Escape Then EndEdit(False)
        End Sub

        ''' <summary>
        ''' Closes the editor. When VpCommit and the model takes the text, the cell gets the new value
        ''' and the model raises Validated; a refused text leaves the cell as it was.
        ''' </summary>
        Friend Sub EndEdit(ByVal VpCommit As Boolean)
            Dim VpEditor As Control = VmEditor
            If VpEditor Is Nothing Then Exit Sub
            VmEditor = Nothing
            Dim VpModel As DataModels.EditorTextBox = VmEditedCell.DataModel
            Dim VpValid As Boolean = False
            If VpCommit Then
                Try
                    VmEditedCell.Value = VpModel.ParseValue(VpEditor)
                    VpValid = True
                Catch VpEx As Exception When TypeOf VpEx Is FormatException OrElse TypeOf VpEx Is InvalidCastException OrElse TypeOf VpEx Is OverflowException
                End Try
            End If
            Controls.Remove(VpEditor)
            VpEditor.Dispose()
            Focus()
            If VpValid Then VpModel.OnValidated()
            Invalidate()
        End Sub
    End Class

End Namespace
