' Small working replacement for ChartFX Lite, which no registry serves, built on Windows Forms with
' only the members that the statistics window uses: a chart that holds series of values and draws
' them plainly as bars, a pie or lines, with the series legends and the Y axis title.
Imports System.Collections.Generic

Namespace Global.SoftwareFX.ChartFX.Lite

    Public Enum Gallery
        Lines
        Bar
        Pie
    End Enum

    Public Enum MarkerShape
        None
    End Enum

    Public Enum COD
        Values = 1
    End Enum

    <Flags()> Public Enum ClearDataFlag
        Values = 1
    End Enum

    Public Class Title
        Public Text As String = ""
    End Class

    Public Class Axis
        Public ReadOnly Title As New Title
    End Class

    Public Class Chart
        Inherits Control
        ''' <summary>
        ''' Chart3D is kept but never read by OnPaint, so this stub always draws a flat chart,
        ''' unlike ChartFX, which draws a 3D view when Chart3D is set.
        ''' </summary>
        Public Chart3D As Boolean
        Public NSeries As Integer
        Public MarkerShape As MarkerShape
        Public SerLegBox As Boolean
        Public Gallery As Gallery = Gallery.Bar
        Public NValues As Integer
        Public ReadOnly AxisY As New Axis
        Private VmValues(-1, -1) As Double
        Private VmLegends As New Dictionary(Of Integer, String)
        Private Shared VmColors As Color() = {Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Chocolate, Color.CadetBlue, Color.OliveDrab}

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub

        Public Sub ClearData(ByVal VpFlags As ClearDataFlag)
            ReDim VmValues(-1, -1)
            VmLegends.Clear()
            NValues = 0
            Invalidate()
        End Sub

        Public Sub OpenData(ByVal VpCod As COD, ByVal VpSeries As Integer, ByVal VpPoints As Integer)
            ReDim VmValues(VpSeries - 1, VpPoints - 1)
            NSeries = VpSeries
            NValues = VpPoints
        End Sub

        Public Sub CloseData(ByVal VpCod As COD)
            Invalidate()
        End Sub

        Public Property Value(ByVal VpSeries As Integer, ByVal VpPoint As Integer) As Double
            Get
                Return VmValues(VpSeries, VpPoint)
            End Get
            Set(ByVal Value As Double)
                VmValues(VpSeries, VpPoint) = Value
            End Set
        End Property

        Public Property SerLeg(ByVal VpSeries As Integer) As String
            Get
                Return If(VmLegends.ContainsKey(VpSeries), VmLegends(VpSeries), "")
            End Get
            Set(ByVal Value As String)
                VmLegends(VpSeries) = Value
            End Set
        End Property

        ''' <summary>
        ''' A value that is NaN or infinite is left out of the scale and of the pie, and not drawn.
        ''' </summary>
        Private Shared Function IsFinite(ByVal VpValue As Double) As Boolean
            Return Not Double.IsNaN(VpValue) And Not Double.IsInfinity(VpValue)
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim VpSeries As Integer = VmValues.GetLength(0)
            Dim VpPoints As Integer = Math.Min(NValues, VmValues.GetLength(1))
            If VpSeries = 0 Or VpPoints <= 0 Then Exit Sub
            Dim VpG As Graphics = e.Graphics
            Dim VpArea As New Rectangle(40, 16, Width - 50, Height - 26)
            If SerLegBox And VmLegends.Count > 0 Then
                ' The legend box lists each series' colour and legend on the right.
                VpArea.Width -= 130
                For VpS As Integer = 0 To VpSeries - 1
                    Dim VpY As Integer = 16 + VpS * (Font.Height + 2)
                    Using VpBrush As New SolidBrush(VmColors(VpS Mod VmColors.Length))
                        VpG.FillRectangle(VpBrush, VpArea.Right + 10, VpY + 2, 8, 8)
                    End Using
                    VpG.DrawString(SerLeg(VpS), Font, Brushes.Black, VpArea.Right + 22, VpY)
                Next
            End If
            If VpArea.Width <= 0 Or VpArea.Height <= 0 Then Exit Sub

            Select Case Gallery
                Case Gallery.Pie
                    ' A slice per value of the first series, in proportion to the total.
                    Dim VpTotal As Double = 0
                    For VpP As Integer = 0 To VpPoints - 1
                        If IsFinite(VmValues(0, VpP)) Then VpTotal += Math.Abs(VmValues(0, VpP))
                    Next
                    If VpTotal = 0 Then Exit Sub
                    Dim VpSide As Integer = Math.Min(VpArea.Width, VpArea.Height)
                    Dim VpPie As New Rectangle(VpArea.X + (VpArea.Width - VpSide) \ 2, VpArea.Y, VpSide, VpSide)
                    Dim VpStart As Single = -90
                    For VpP As Integer = 0 To VpPoints - 1
                        If Not IsFinite(VmValues(0, VpP)) Then Continue For
                        Dim VpSweep As Single = CSng(360 * Math.Abs(VmValues(0, VpP)) / VpTotal)
                        Using VpBrush As New SolidBrush(VmColors(VpP Mod VmColors.Length))
                            VpG.FillPie(VpBrush, VpPie, VpStart, VpSweep)
                        End Using
                        VpG.DrawPie(Pens.White, VpPie, VpStart, VpSweep)
                        VpStart += VpSweep
                    Next
                Case Else
                    ' Bars and lines share a vertical scale that always holds zero.
                    VpG.DrawString(AxisY.Title.Text, Font, Brushes.Black, 2, 2)
                    Dim VpMin As Double = 0, VpMax As Double = 0
                    For Each VpV As Double In VmValues
                        If Not IsFinite(VpV) Then Continue For
                        VpMin = Math.Min(VpMin, VpV)
                        VpMax = Math.Max(VpMax, VpV)
                    Next
                    If VpMax = VpMin Then VpMax = VpMin + 1
                    Dim VpScale As Double = VpArea.Height / (VpMax - VpMin)
                    Dim VpZero As Integer = VpArea.Bottom - CInt((0 - VpMin) * VpScale)
                    VpG.DrawLine(Pens.Gray, VpArea.Left, VpZero, VpArea.Right, VpZero)
                    VpG.DrawLine(Pens.Gray, VpArea.Left, VpArea.Top, VpArea.Left, VpArea.Bottom)
                    VpG.DrawString(VpMax.ToString("0.##"), Font, Brushes.Black, 2, VpArea.Top)
                    VpG.DrawString(VpMin.ToString("0.##"), Font, Brushes.Black, 2, VpArea.Bottom - Font.Height)
                    If Gallery = Gallery.Bar Then
                        ' A bar per value, series after series, each series in its colour.
                        Dim VpWidth As Single = CSng(VpArea.Width / (VpSeries * VpPoints))
                        For VpS As Integer = 0 To VpSeries - 1
                            For VpP As Integer = 0 To VpPoints - 1
                                If Not IsFinite(VmValues(VpS, VpP)) Then Continue For
                                Dim VpTop As Integer = VpArea.Bottom - CInt((Math.Max(VmValues(VpS, VpP), 0) - VpMin) * VpScale)
                                Dim VpBottom As Integer = VpArea.Bottom - CInt((Math.Min(VmValues(VpS, VpP), 0) - VpMin) * VpScale)
                                Using VpBrush As New SolidBrush(VmColors(VpS Mod VmColors.Length))
                                    VpG.FillRectangle(VpBrush, VpArea.Left + (VpS * VpPoints + VpP) * VpWidth + 2, VpTop, Math.Max(VpWidth - 4, 1), Math.Max(VpBottom - VpTop, 1))
                                End Using
                            Next
                        Next
                    Else
                        ' A line through the finite values of each series.
                        If VpPoints < 2 Then Exit Sub
                        For VpS As Integer = 0 To VpSeries - 1
                            Dim VpLine As New List(Of PointF)
                            For VpP As Integer = 0 To VpPoints - 1
                                If Not IsFinite(VmValues(VpS, VpP)) Then Continue For
                                VpLine.Add(New PointF(CSng(VpArea.Left + VpP * VpArea.Width / (VpPoints - 1)), CSng(VpArea.Bottom - (VmValues(VpS, VpP) - VpMin) * VpScale)))
                            Next
                            If VpLine.Count < 2 Then Continue For
                            Using VpPen As New Pen(VmColors(VpS Mod VmColors.Length), 2)
                                VpG.DrawLines(VpPen, VpLine.ToArray())
                            End Using
                        Next
                    End If
            End Select
        End Sub
    End Class

End Namespace
