''' <summary>
''' Checks the startup routine frmMain.Main. With MDN.ini moved away, Main warns that needed files
''' are missing. With an MDN.ini written by the test, Main opens the main window with its title,
''' menus, first recent file and status text, and loads the [Properties] values into the shared
''' settings.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub MainWarnsWhenAFileIsMissing()
        ' Moving the ini file away makes it look missing to Main; the Finally block moves it back
        ' so that later tests find it.
        IO.File.Move(StartupFile("MDN.ini"), StartupFile("MDN.ini.bak"))
        Try
            ' Main ends with Application.Exit, which leaves a quit message in its thread's queue: it
            ' runs on a thread of its own, so that no later test's dialog reads that message.
            Dim VpMessages As List(Of String) = Nothing
            Dim VpThread As New Threading.Thread(Sub()
                                                     Using VpAnswer As New ModalAnswer
                                                         frmMain.Main()
                                                         VpMessages = VpAnswer.Messages
                                                     End Using
                                                 End Sub)
            VpThread.Start()
            ' Join waits for Main to return, so VpMessages has been set before the assertion reads
            ' it.
            VpThread.Join()
            Assert.Equal({"Des fichiers nécessaires à l'exécution sont manquants..."}, VpMessages)
        Finally
            IO.File.Move(StartupFile("MDN.ini.bak"), StartupFile("MDN.ini"))
        End Try
    End Sub

    <Fact>
    Public Sub MainOpensTheWindowWithTheRecentFilesAndSettings()
        ' The file holds one recent entry and a name property, with LF line endings.
        IO.File.WriteAllText(StartupFile("MDN.ini"), "[Recents]" & vbLf & "1=/tmp/notes.mdb" & vbLf & "[Properties]" & vbLf & "MonNom=Jean Dupont" & vbLf)
        Dim VpSeen As String = Nothing
        ' Main blocks until its window closes, so a Tick on this timer is what inspects the window
        ' from inside Main's message loop.
        Dim VpTimer As New Timer With {.Interval = 200}
        AddHandler VpTimer.Tick, Sub()
                                     ' The timer is stopped first so that no second Tick fires
                                     ' while the window is being closed.
                                     VpTimer.Stop()
                                     Dim VpMain As frmMain = Application.OpenForms.OfType(Of frmMain).Single()
                                     Dim VpMenu As MenuStrip = Field(VpMain, "mnuMain")
                                     VpSeen = VpMain.Text & ";" & String.Join(",", VpMenu.Items.Cast(Of ToolStripItem).Select(Function(VpItem) VpItem.Text)) & ";" &
                                              CType(VpMenu.Items(0), ToolStripMenuItem).DropDownItems(2).Text & ";" & VpMain.statusItem.Text
                                     ' Closing the window ends Main's loop and lets the test go on
                                     ' to its assertions.
                                     VpMain.Close()
                                 End Sub
        VpTimer.Start()
        frmMain.Main()
        ' The window title, the four top menus, File's third item showing recent entry 1, and the
        ' status text "Prêt" are checked together.
        Assert.Equal("Moyenne des Notes 2005;Fichier,Edition,Outils,?;1 /tmp/notes.mdb;Prêt", VpSeen)
        ' Main loaded the name from the [Properties] section into the shared VgSettings.
        Assert.Equal("Jean Dupont", frmOptions.VgSettings.MonNom)
    End Sub
End Class
