''' <summary>
''' Drives the command bars of the main, options and search windows by calling their non-public
''' mouse handlers through reflection at computed points. The tests then check a panel's visibility,
''' the settings file written on close, or that the window was disposed.
''' </summary>
Public Class BarTests
    Inherits FormTest

    ''' <summary>
    ''' Presses and releases the left button at that point of a bar, as the mouse does.
    ''' </summary>
    Private Shared Sub ClickBar(ByVal VpBar As Control, ByVal VpPoint As Point)
        ' One left click with a wheel delta of 0. The same arguments go to down, up and click in
        ' the order a real click raises them.
        Dim VpArgs As New MouseEventArgs(MouseButtons.Left, 1, VpPoint.X, VpPoint.Y, 0)
        CallPrivate(VpBar, "OnMouseDown", VpArgs)
        CallPrivate(VpBar, "OnMouseUp", VpArgs)
        CallPrivate(VpBar, "OnMouseClick", VpArgs)
    End Sub

    Private Shared Sub ClickCloseBox(ByVal VpBar As Control)
        ' CloseBox is a non-public instance property holding the box's rectangle. A point 2 pixels
        ' in from its top-left corner lies inside any box at least 3 pixels wide.
        Dim VpBox As Rectangle = VpBar.GetType().GetProperty("CloseBox", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(VpBar)
        ClickBar(VpBar, New Point(VpBox.X + 2, VpBox.Y + 2))
    End Sub

    <Fact>
    Public Sub AClickOnAnEnabledBarButtonRunsItsHandler()
        Dim VpMain As frmMain = OpenMain(SampleDatabase({{"Maths", 1, 0}}, {{1, 12, 1}}))
        VpMain.tvwUnite.SelectedNode = VpMain.GetNodeByTag(1, clsModule.EgTreeTypes.Matiere, True, Nothing)
        Dim VpBar As Control = Field(VpMain, "cbarDetails")
        ' ButtonBounds gives one rectangle per bar button. Index 1 is the button whose panel,
        ' grpNote, the test watches.
        Dim VpNote As Rectangle = CType(CallPrivate(VpBar, "ButtonBounds"), Rectangle())(1)
        Dim VpPanel As GroupBox = Field(VpMain, "grpNote")
        ' With no mark selected, the click must leave grpNote hidden. After a mark is selected and
        ' the list's selection handler has run, the same click must show it.
        ClickBar(VpBar, New Point(VpNote.X + 4, VpNote.Y + 4))
        Assert.False(VpPanel.Visible)
        VpMain.lvwEpreuves.Items(0).Selected = True
        Raise(VpMain, "LvwEpreuvesSelectedIndexChanged")
        ClickBar(VpBar, New Point(VpNote.X + 4, VpNote.Y + 4))
        Assert.True(VpPanel.Visible)
    End Sub

    <Fact>
    Public Sub TheOptionsCloseBoxSavesTheSettingsAndClosesTheWindow()
        Dim VpMain As New frmMain
        VpMain.Show()
        ' The answer runs on the modal options window: it sets the name, then closes the window
        ' through its close box. The settings file must hold the name once PerformClick returns.
        Using New ModalAnswer(VpOther:=Sub(VpForm)
                                           frmOptions.VgSettings.MonNom = "Marie Curie"
                                           ClickCloseBox(Field(VpForm, "cbarOptions"))
                                       End Sub)
            CType(Field(VpMain, "mnuOptions"), ToolStripMenuItem).PerformClick()
        End Using
        Assert.Contains("MonNom = Marie Curie", IO.File.ReadAllText(StartupFile("MDN.ini")))
    End Sub

    <Fact>
    Public Sub TheSearchCloseBoxClosesTheWindow()
        Dim VpMain As frmMain = OpenMain(NewDatabase())
        CType(Field(VpMain, "mnuFind"), ToolStripMenuItem).PerformClick()
        Dim VpSearch As frmSearch = Application.OpenForms.OfType(Of frmSearch).Single()
        ClickCloseBox(Field(VpSearch, "cbarSearch"))
        Assert.True(VpSearch.IsDisposed)
    End Sub
End Class
