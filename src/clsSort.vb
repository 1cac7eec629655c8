' Orders objects by their BlocName member, ignoring case, using late-bound access through the
' IComparer interface.
Option Explicit On

Public Class clsSort
    Implements IComparer

    Public Function Compare(ByVal VpX As Object, ByVal VpY As Object) As Integer Implements IComparer.Compare
        Dim VtComparer As New CaseInsensitiveComparer()
        Return VtComparer.Compare(VpX.BlocName, VpY.BlocName)
    End Function
End Class
