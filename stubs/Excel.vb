' Plain stand-in for Microsoft Excel, a host program that cannot be had here:
' CreateObject("Excel.Application") makes this class. It holds only the members that the report card
' reaches by late binding, and writes each value set into a cell to standard output as its row,
' column and value, separated by tabs, so that the report card can be read.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Global.Excel

    <ProgId("Excel.Application")> Public Class Application
        Public Visible As Boolean
        Public ReadOnly Workbooks As New Workbooks
        Public ReadOnly ActiveSheet As New Worksheet
        Private VmCells As New Dictionary(Of String, Range)

        Public Property Cells(ByVal VpRow As Integer, ByVal VpColumn As Integer) As Object
            Get
                Dim VpKey As String = VpRow & "," & VpColumn
                If Not VmCells.ContainsKey(VpKey) Then VmCells(VpKey) = New Range(VpRow, VpColumn)
                Return VmCells(VpKey)
            End Get
            Set(ByVal Value As Object)
                Cells(VpRow, VpColumn).Value = Value
                Console.WriteLine(VpRow & vbTab & VpColumn & vbTab & Convert.ToString(Value))
            End Set
        End Property

        Public Function Columns(ByVal VpColumn As Integer) As Range
            Return New Range(1, VpColumn)
        End Function
    End Class

    Public Class Workbooks
        Public Sub Add()
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly Pictures As New Pictures
    End Class

    Public Class Pictures
        Public Function Insert(ByVal VpFileName As String) As Picture
            Return New Picture
        End Function
    End Class

    Public Class Picture
        Public Top As Single
        Public Left As Single
        Public Width As Single
        Public Height As Single
    End Class

    Public Class Font
        Public Bold As Boolean
    End Class

    ''' <summary>
    ''' A cell, placed as on a sheet of 15-point rows and 48-point columns.
    ''' </summary>
    Public Class Range
        Public Value As Object
        Public ReadOnly Font As New Font
        Public ReadOnly Top As Single
        Public ReadOnly Left As Single

        Public Sub New(ByVal VpRow As Integer, ByVal VpColumn As Integer)
            Top = (VpRow - 1) * 15
            Left = (VpColumn - 1) * 48
        End Sub

        Public ReadOnly Property EntireColumn() As Range
            Get
                Return Me
            End Get
        End Property

        Public Sub AutoFit()
        End Sub
    End Class

End Namespace
