' Carries one TreeNode and one Boolean flag as public fields, with no logic.
Option Explicit On

Public Class clsClipBoard
    Public VmNode As TreeNode
    Public VmCut As Boolean

End Class
