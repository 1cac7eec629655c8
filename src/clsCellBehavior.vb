' Handles mouse events on cells of the statistics form's grid as a SourceGrid2 behavior model. A
' right-button press shows a French help message. A double-click passes the clicked cell's Tag to
' the main form's tree lookup and then calls its matière activation routine. Both forms are
' supplied at construction and kept for these handlers, and every other event handler does
' nothing.
#Region " Imports "
Imports SourceGrid2
Imports [Interface] = SourceGrid2.BehaviorModels.IBehaviorModel
#End Region

Public Class clsCellBehavior : Implements SourceGrid2.BehaviorModels.IBehaviorModel

#Region " Place-holders "
    ''' <summary>
    ''' Main form whose tree is searched and whose activation routine runs on double-click.
    ''' </summary>
    Private VmMain As frmMain
    ''' <summary>
    ''' Statistics form; the double-clicked cell is read from its grdGlobal grid.
    ''' </summary>
    Private VmOwner As frmStats
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Neither argument is checked here, so a Nothing form only surfaces when a double-click
    ''' dereferences it.
    ''' </summary>
    Public Sub New(ByVal VpOwner As frmStats, ByVal VpMain As frmMain)
        VmOwner = VpOwner
        VmMain = VpMain
    End Sub
#End Region

#Region " Unused Behaviors "
    Public Sub OnClick(ByVal e As PositionEventArgs) Implements [Interface].OnClick

    End Sub
    Public Sub OnMouseDown(ByVal e As PositionMouseEventArgs) Implements [Interface].OnMouseDown

        ' Only the right button shows the hint; presses of any other button leave this handler
        ' without doing anything.
        If e.MouseEventArgs.Button = MouseButtons.Right Then
            ShowInformation("Vous pouvez double-cliquer sur une matière pour l'atteindre dans l'arborescence du formulaire principal" & _
                            ControlChars.NewLine & _
                            "ou bien double-cliquer sur une valeur quelconque de la grille pour la modifier...")
        End If

    End Sub
    Public Sub OnMouseUp(ByVal e As PositionMouseEventArgs) Implements [Interface].OnMouseUp

    End Sub
    Public Sub OnKeyDown(ByVal e As PositionKeyEventArgs) Implements [Interface].OnKeyDown

    End Sub
    Public Sub OnKeyUp(ByVal e As PositionKeyEventArgs) Implements [Interface].OnKeyUp

    End Sub
    Public Sub OnMouseEnter(ByVal e As PositionEventArgs) Implements [Interface].OnMouseEnter

    End Sub
    Public Sub OnMouseMove(ByVal e As PositionMouseEventArgs) Implements [Interface].OnMouseMove

    End Sub
    Public Sub OnContextMenuPopUp(ByVal e As PositionContextMenuEventArgs) Implements [Interface].OnContextMenuPopUp

    End Sub
    Public Sub OnValueChanged(ByVal e As PositionEventArgs) Implements [Interface].OnValueChanged

    End Sub
    Public Sub OnMouseLeave(ByVal e As PositionEventArgs) Implements [Interface].OnMouseLeave

    End Sub
#End Region

#Region " Handled Behaviors "
    Public Sub OnDoubleClick(ByVal e As PositionEventArgs) Implements [Interface].OnDoubleClick

        'Get the matiere object from this cell Tag
        Dim GridCell As SourceGrid2.Cells.Real.Cell = VmOwner.grdGlobal.GetCell(e.Position)
        ' The Tag is passed as it is, together with the Matiere tree type, so the grid's cells
        ' must carry a Tag that the main form's lookup can match.
        VmMain.GetNodeByTag(GridCell.Tag, clsModule.EgTreeTypes.Matiere, True, Nothing)
        ' Called like an event handler, with Nothing for both sender and arguments, immediately
        ' after the lookup.
        VmMain.BtMatActivate(Nothing, Nothing)

    End Sub
    Public Sub OnKeyPress(ByVal e As PositionKeyPressEventArgs) Implements [Interface].OnKeyPress

    End Sub
    Public Sub OnFocusEntering(ByVal e As PositionCancelEventArgs) Implements [Interface].OnFocusEntering

    End Sub
    Public Sub OnFocusEntered(ByVal e As PositionEventArgs) Implements [Interface].OnFocusEntered

    End Sub
    Public Sub OnFocusLeaving(ByVal e As PositionCancelEventArgs) Implements [Interface].OnFocusLeaving

    End Sub
    Public Sub OnFocusLeft(ByVal e As PositionEventArgs) Implements [Interface].OnFocusLeft

    End Sub
    Public Sub OnEditStarting(ByVal e As PositionCancelEventArgs) Implements [Interface].OnEditStarting

    End Sub
    Public Sub OnEditEnded(ByVal e As PositionCancelEventArgs) Implements [Interface].OnEditEnded

    End Sub
#End Region

#Region " CanReceiveFocus "
    Public ReadOnly Property CanReceiveFocus() As Boolean Implements [Interface].CanReceiveFocus
        Get
            ' Returning True lets the grid move focus onto cells that use this behavior.
            Return True
        End Get
    End Property
#End Region

End Class
