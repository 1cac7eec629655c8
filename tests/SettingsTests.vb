''' <summary>
''' Checks that the recent-file list and the options survive a round trip through MDN.ini. One test
''' loads files through the File menu, closes the window and reopens it. The other saves the shared
''' settings through frmOptions and loads them back into a fresh object.
''' </summary>
Public Class SettingsTests
    Inherits FormTest

    <Fact>
    Public Sub RecentFilesGoThroughMDNIni()
        Dim VpFirst As String = NewDatabase()
        Dim VpSecond As String = NewDatabase()
        Dim VpMain As New frmMain
        VpMain.Show()
        Using New ModalAnswer
            ' Loading the first file again does not add a second entry for it; the list that
            ' results reads second file, then first file.
            For Each VpPath As String In {VpFirst, VpSecond, VpFirst}
                Field(VpMain, "dlgOpen").FileName = VpPath
                CType(Field(VpMain, "mnuLoad"), ToolStripMenuItem).PerformClick()
            Next
        End Using
        VpMain.Close()
        ' Closing the window writes the recent list to the ini file.
        Assert.Contains("2 = " & VpFirst, IO.File.ReadAllText(StartupFile("MDN.ini")))
        VpMain = New frmMain
        VpMain.Show()
        Dim VpFile As ToolStripMenuItem = Field(VpMain, "mnuFile")
        ' The first two File items come before the recent slots. There are four slots, and unused
        ' slots show only their number.
        Assert.Equal({"1 " & VpSecond, "2 " & VpFirst, "3", "4"}, VpFile.DropDownItems.Cast(Of ToolStripItem).Skip(2).Take(4).Select(Function(VpItem) VpItem.Text))
        ' Item 3 is the second recent slot, the first file. Loading it puts the root node "Tout"
        ' in the tree.
        VpFile.DropDownItems(3).PerformClick()
        Assert.Equal("Tout", VpMain.tvwUnite.Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedAndLoadedBack()
        frmOptions.VgSettings.MonNom = "Marie Curie"
        frmOptions.VgSettings.IgnoreVide = False
        ' SaveSettings is private and shared, so reflection is used to call it.
        GetType(frmOptions).GetMethod("SaveSettings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
        ' A new clsSettings ensures that the values checked below can only come from the saved
        ' file.
        frmOptions.VgSettings = New clsSettings
        frmOptions.LoadSettings()
        Assert.Equal("Marie Curie", frmOptions.VgSettings.MonNom)
        Assert.False(frmOptions.VgSettings.IgnoreVide)
        ' DemiMois, which this test never sets, comes back as True.
        Assert.True(frmOptions.VgSettings.DemiMois)
    End Sub
End Class
