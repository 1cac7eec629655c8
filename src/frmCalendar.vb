''' <summary>
''' Date picker opened by the calendar buttons of the mark panel. OK returns DialogResult.OK with the
''' chosen date in cal.SelectionStart; Annuler returns Cancel.
''' </summary>
Public Class frmCalendar
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal VpDate As Date)
        MyBase.New()
        Me.InitializeComponent()
        cal.SetDate(VpDate)
    End Sub
End Class
