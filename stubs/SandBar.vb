' Small working replacement for the TD.SandBar library, which no registry serves, built on Windows
' Forms with only the members that the program sets or calls: captioned container bars with a row
' of buttons and a close box, and a status bar.

Imports System.Collections.Generic

Namespace Global.TD.SandBar

    Public Enum ToolBarLayout
        Horizontal
    End Enum

    Public MustInherit Class ToolbarItemBase
        Friend VmOwner As Control
        Private VmText As String = ""

        Public Property Text() As String
            Get
                Return VmText
            End Get
            Set(ByVal Value As String)
                VmText = Value
                RefreshOwner()
            End Set
        End Property

        Protected Sub RefreshOwner()
            If VmOwner IsNot Nothing Then
                VmOwner.Invalidate()
                VmOwner.Update()
            End If
        End Sub
    End Class

    Public Class ToolbarItemCollection
        Inherits Collections.ObjectModel.Collection(Of ToolbarItemBase)
        Private VmOwner As Control

        Friend Sub New(ByVal VpOwner As Control)
            VmOwner = VpOwner
        End Sub

        Protected Overrides Sub InsertItem(ByVal VpIndex As Integer, ByVal VpItem As ToolbarItemBase)
            VpItem.VmOwner = VmOwner
            MyBase.InsertItem(VpIndex, VpItem)
            VmOwner.PerformLayout()
            VmOwner.Invalidate()
        End Sub

        Public Sub AddRange(ByVal VpItems As ToolbarItemBase())
            For Each VpItem As ToolbarItemBase In VpItems
                Add(VpItem)
            Next
        End Sub
    End Class

    Public Class ButtonItem
        Inherits ToolbarItemBase
        Public Icon As Icon
        Public BeginGroup As Boolean
        Private VmEnabled As Boolean = True
        Public Event Activate As EventHandler

        Public Property Enabled() As Boolean
            Get
                Return VmEnabled
            End Get
            Set(ByVal Value As Boolean)
                VmEnabled = Value
                RefreshOwner()
            End Set
        End Property

        Friend Sub PerformActivate()
            If VmEnabled Then RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class StatusBarItem
        Inherits ToolbarItemBase
    End Class

    Public Class ContainerBarClientPanel
        Inherits Panel
    End Class

    ''' <summary>
    ''' Draws its Text as a caption, its Items as a row of buttons under it and, when Closable, a
    ''' close box that hides the bar; its client panel fills the space left. All of these belong to
    ''' the bar, so pressing them raises the bar's own mouse events.
    ''' </summary>
    Public Class ContainerBar
        Inherits Control
        ''' <summary>
        ''' AddRemoveButtonsVisible, DrawActionsButton, Movable, Resizable and Tearable are kept but
        ''' never read, so in this stub the bar shows no actions button and cannot be dragged,
        ''' resized or torn off, whereas a SandBar bar offers these when they are set.
        ''' </summary>
        Public AddRemoveButtonsVisible As Boolean
        Public DrawActionsButton As Boolean
        Public Movable As Boolean
        Public Resizable As Boolean
        Public Tearable As Boolean
        Public Flow As ToolBarLayout
        Public Guid As System.Guid
        Public Closable As Boolean = True
        Public ReadOnly Items As ToolbarItemCollection

        Public Sub New()
            Items = New ToolbarItemCollection(Me)
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Private ReadOnly Property CaptionHeight() As Integer
            Get
                Return FontHeight + 10
            End Get
        End Property

        Private ReadOnly Property CloseBox() As Rectangle
            Get
                Return New Rectangle(Width - CaptionHeight + 2, 3, CaptionHeight - 6, CaptionHeight - 6)
            End Get
        End Property

        ''' <summary>
        ''' The buttons' rectangles, in the order of Items; a BeginGroup button leaves a gap before it.
        ''' </summary>
        Private Function ButtonBounds() As Rectangle()
            Dim VpBounds As New List(Of Rectangle)
            Dim VpX As Integer = 4
            For Each VpItem As ButtonItem In Items
                If VpItem.BeginGroup Then VpX += 8
                Dim VpWidth As Integer = TextRenderer.MeasureText(VpItem.Text, Font).Width + 12
                If VpItem.Icon IsNot Nothing Then VpWidth += 20
                VpBounds.Add(New Rectangle(VpX, CaptionHeight + 2, VpWidth, CaptionHeight - 2))
                VpX += VpWidth + 2
            Next
            Return VpBounds.ToArray()
        End Function

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim VpTop As Integer = CaptionHeight + If(Items.Count > 0, CaptionHeight + 2, 0) + 2
            For Each VpChild As Control In Controls
                If TypeOf VpChild Is ContainerBarClientPanel Then VpChild.SetBounds(2, VpTop, Math.Max(Width - 4, 0), Math.Max(Height - VpTop - 2, 0))
            Next
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim VpCaption As New Rectangle(0, 0, Width, CaptionHeight)
            e.Graphics.FillRectangle(SystemBrushes.ActiveCaption, VpCaption)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(6, 0, Width - 12, CaptionHeight), SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            If Closable Then
                Dim VpBox As Rectangle = CloseBox
                ControlPaint.DrawCaptionButton(e.Graphics, VpBox, CaptionButton.Close, ButtonState.Normal)
            End If
            Dim VpBounds As Rectangle() = ButtonBounds()
            For VpI As Integer = 0 To VpBounds.Length - 1
                Dim VpItem As ButtonItem = Items(VpI)
                Dim VpEnabled As Boolean = VpItem.Enabled And Enabled
                ControlPaint.DrawButton(e.Graphics, VpBounds(VpI), If(VpEnabled, ButtonState.Normal, ButtonState.Inactive))
                Dim VpText As Rectangle = VpBounds(VpI)
                If VpItem.Icon IsNot Nothing Then
                    e.Graphics.DrawIcon(VpItem.Icon, New Rectangle(VpText.X + 4, VpText.Y + (VpText.Height - 16) \ 2, 16, 16))
                    VpText = New Rectangle(VpText.X + 20, VpText.Y, VpText.Width - 20, VpText.Height)
                End If
                TextRenderer.DrawText(e.Graphics, VpItem.Text, Font, VpText, If(VpEnabled, SystemColors.ControlText, SystemColors.GrayText), TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter)
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.Button <> MouseButtons.Left Then Exit Sub
            If Closable AndAlso CloseBox.Contains(e.Location) Then
                Visible = False
                Exit Sub
            End If
            Dim VpBounds As Rectangle() = ButtonBounds()
            For VpI As Integer = 0 To VpBounds.Length - 1
                If VpBounds(VpI).Contains(e.Location) Then CType(Items(VpI), ButtonItem).PerformActivate()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Shows its items' Text from left to right; the StretchItem takes the width left over.
    ''' </summary>
    Public Class StatusBar
        Inherits Control
        Public Guid As System.Guid
        Public OwnerForm As Form
        Public StretchItem As ToolbarItemBase
        Public ReadOnly Items As ToolbarItemCollection

        Public Sub New()
            Items = New ToolbarItemCollection(Me)
            Dock = DockStyle.Bottom
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim VpWidths As New List(Of Integer)
            Dim VpFixed As Integer = 0
            For Each VpItem As ToolbarItemBase In Items
                VpWidths.Add(TextRenderer.MeasureText(VpItem.Text, Font).Width + 8)
                If VpItem IsNot StretchItem Then VpFixed += VpWidths(VpWidths.Count - 1)
            Next
            Dim VpX As Integer = 0
            For VpI As Integer = 0 To Items.Count - 1
                Dim VpWidth As Integer = If(Items(VpI) Is StretchItem, Math.Max(Width - VpFixed, VpWidths(VpI)), VpWidths(VpI))
                Dim VpBox As New Rectangle(VpX, 1, VpWidth - 2, Height - 2)
                ControlPaint.DrawBorder3D(e.Graphics, VpBox, Border3DStyle.SunkenOuter)
                TextRenderer.DrawText(e.Graphics, Items(VpI).Text, Font, VpBox, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
                VpX += VpWidth
            Next
        End Sub
    End Class

End Namespace
