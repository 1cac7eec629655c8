''' <summary>
''' Tests of the main window's date buttons and About box, each run with the files and teardown that
''' FormTest provides. OpenMark builds a database with one subject and one mark, selects both and
''' activates the mark panel so its date boxes are filled. Each test then clicks a button inside a
''' ModalAnswer whose VpOther callback reads the modal form and closes it, while the click waits on
''' that form. The assertions check what the form showed and what was written back.
''' </summary>
Public Class WindowTests
    Inherits FormTest

    ''' <summary>
    ''' Opens a mark's panel, whose date boxes hold the mark's dates.
    ''' </summary>
    Private Function OpenMark() As frmMain
        ' One subject (coefficient 1, type 0) and one mark of 12 on subject 1, which
        ' SampleDatabase dates 01/10/2026 and returns 05/10/2026.
        Dim VpMain As frmMain = OpenMain(SampleDatabase({{"Maths", 1, 0}}, {{1, 12, 1}}))
        VpMain.tvwUnite.SelectedNode = VpMain.GetNodeByTag(1, clsModule.EgTreeTypes.Matiere, True, Nothing)
        VpMain.lvwEpreuves.Items(0).Selected = True
        ' The selection handler runs before the panel is activated, the order a user's click
        ' gives.
        Raise(VpMain, "LvwEpreuvesSelectedIndexChanged")
        Raise(VpMain, "BtNoteActivate")
        Return VpMain
    End Function

    <Fact>
    Public Sub TheCalendarButtonWritesTheChosenDate()
        Dim VpMain As frmMain = OpenMark()
        Dim VpOpenedOn As Date
        Using New ModalAnswer(VpOther:=Sub(VpForm)
                                           Dim VpCalendar As frmCalendar = VpForm
                                           ' The start date is read before SetDate changes it.
                                           VpOpenedOn = VpCalendar.cal.SelectionStart
                                           VpCalendar.cal.SetDate(New Date(2026, 11, 20))
                                           VpForm.AcceptButton.PerformClick()
                                       End Sub)
            CType(Field(VpMain, "cmdCal"), Button).PerformClick()
        End Using
        ' 01/10/2026 is the mark's Date, read as day/month/year.
        Assert.Equal(New Date(2026, 10, 1), VpOpenedOn)
        Assert.Equal("20/11/2026", CType(Field(VpMain, "txtDate"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub ABoxWithNoReadableDateOpensTheCalendarOnToday()
        Dim VpMain As frmMain = OpenMark()
        ' Text that cannot be read as a date.
        CType(Field(VpMain, "txtDateR"), TextBox).Text = "bientôt"
        Dim VpOpenedOn As Date
        Using New ModalAnswer(VpOther:=Sub(VpForm)
                                           VpOpenedOn = CType(VpForm, frmCalendar).cal.SelectionStart
                                           VpForm.CancelButton.PerformClick()
                                       End Sub)
            CType(Field(VpMain, "cmdCal2"), Button).PerformClick()
        End Using
        Assert.Equal(Date.Today, VpOpenedOn)
        ' Cancelling leaves the box's text as it was typed.
        Assert.Equal("bientôt", CType(Field(VpMain, "txtDateR"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub AboutShowsTheNameVersionAndSize()
        Dim VpMain As New frmMain
        VpMain.Show()
        Dim VpTexts As String = Nothing
        Using New ModalAnswer(VpOther:=Sub(VpForm)
                                           VpTexts = String.Join("|", VpForm.Controls.OfType(Of Label).Select(Function(VpLabel) VpLabel.Text))
                                           VpForm.AcceptButton.PerformClick()
                                       End Sub)
            CType(Field(VpMain, "mnuAbout"), ToolStripMenuItem).PerformClick()
        End Using
        ' Labels are joined in the order of the form's Controls collection.
        Assert.Equal("Moyenne des Notes 2005|Version 1.0.0.0|4816 lignes de code", VpTexts)
    End Sub
End Class
