Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub MainWarnsWhenAFileIsMissing()
        IO.File.Move(StartupFile("MDN.ini"), StartupFile("MDN.ini.bak"))
        Try
            Using VpAnswer As New ModalAnswer
                frmMain.Main()
                Assert.Equal({"Des fichiers nécessaires à l'exécution sont manquants..."}, VpAnswer.Messages)
            End Using
        Finally
            IO.File.Move(StartupFile("MDN.ini.bak"), StartupFile("MDN.ini"))
        End Try
    End Sub

    <Fact>
    Public Sub MainOpensTheWindowWithTheRecentFilesAndSettings()
        IO.File.WriteAllText(StartupFile("MDN.ini"), "[Recents]" & vbLf & "1=/tmp/notes.mdb" & vbLf & "[Properties]" & vbLf & "MonNom=Jean Dupont" & vbLf)
        Dim VpSeen As String = Nothing
        Dim VpTimer As New Timer With {.Interval = 200}
        AddHandler VpTimer.Tick, Sub()
                                     VpTimer.Stop()
                                     Dim VpMain As frmMain = Application.OpenForms.OfType(Of frmMain).Single()
                                     Dim VpMenu As MenuStrip = Field(VpMain, "mnuMain")
                                     VpSeen = VpMain.Text & ";" & String.Join(",", VpMenu.Items.Cast(Of ToolStripItem).Select(Function(VpItem) VpItem.Text)) & ";" &
                                              CType(VpMenu.Items(0), ToolStripMenuItem).DropDownItems(2).Text & ";" & VpMain.statusItem.Text
                                     VpMain.Close()
                                 End Sub
        VpTimer.Start()
        frmMain.Main()
        Assert.Equal("Moyenne des Notes 2005;Fichier,Edition,Outils,?;1 /tmp/notes.mdb;Prêt", VpSeen)
        Assert.Equal("Jean Dupont", frmOptions.VgSettings.MonNom)
    End Sub
End Class
