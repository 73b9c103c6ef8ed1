Imports System.Threading
Imports Norvovia

Public Class StartTests

    ''' <summary>
    ''' Each listed name may be a file or a folder, which is why both checks are tried: "imgs"
    ''' passes only by Directory.Exists, the xml files only by File.Exists. The name is the assert
    ''' message, so a failure says which one is missing.
    ''' </summary>
    <Fact> Public Sub FirstStartCreatesTheDataFolderAndBuildsThePanels()
        Launcher.Run(Sub()
                         For Each Name As String In {"datos.xml", "datos2.xml", "prog.xml", "languages.xml", "doublerun.txt", "imgs", "themes/themes.xml", "themes/7.jpg", "themes/01142013124210.jpg"}
                             Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, Name)) OrElse Directory.Exists(Path.Combine(Launcher.DataFolder, Name)), Name)
                         Next
                         ' Shown only walks the visible containers of Panel2, so tiles in hidden
                         ' containers are not counted here.
                         Dim Menus As List(Of _Button) = Shown(Launcher.Main.SplitContainerCenter.Panel2)
                         ' Filler tiles are dropped before the names are compared. The first
                         ' expected name is empty, and the next line checks that this first tile
                         ' is the home tile.
                         Assert.Equal({"", "Office", "Internet"}, Menus.Where(Function(t) TagOf(t).BtnType <> ModuleGeneral.BtnType.BtnFiller).Select(Function(t) TagOf(t).name))
                         Assert.Equal(ModuleGeneral.BtnType.BtnHome, TagOf(Menus(0)).BtnType)
                         Assert.True(ShownNav().Count > 0)
                         ' The count check above keeps this All from passing on an empty list,
                         ' where All is true by itself.
                         Assert.True(ShownNav().All(Function(t) TagOf(t).BtnType = ModuleGeneral.BtnType.BtnFillerNav))
                         Assert.Equal("Forrest", Launcher.Main.CurrentTheme.Name)
                     End Sub)
    End Sub

    ''' <summary>The program's processes on this machine, as the README's start runs them, that have
    ''' loaded the given file.</summary>
    Private Shared Function ProgramProcesses(Optional Loaded As String = "") As List(Of Integer)
        ' Each numeric folder under /proc is a process id, so the list holds ids that
        ' Process.GetProcessById can take.
        Dim Found As New List(Of Integer)
        For Each Folder In Directory.GetDirectories("/proc").Where(Function(d) IsNumeric(Path.GetFileName(d)))
            Try
                ' A process counts only if its command line names the program's exe and its memory
                ' map holds the given text. A process that ends between the folder listing and
                ' these reads makes the read throw, and it is skipped.
                If File.ReadAllText(Path.Combine(Folder, "cmdline")).Contains("Zenvirio 8.exe") AndAlso File.ReadAllText(Path.Combine(Folder, "maps")).Contains(Loaded) Then Found.Add(CInt(Path.GetFileName(Folder)))
            Catch ex As IOException
            End Try
        Next
        Return Found
    End Function

    Private Shared Function StartAsAUser(Home As String) As Process
        ' start.sh lies four folders above the test program's folder.
        Dim Script = Path.GetFullPath(Path.Combine(Launcher.ProgramFolder, "..", "..", "..", "..", "start.sh"))
        ' The script path is quoted so a space in it does not split the argument for bash.
        ' UseShellExecute must be False for EnvironmentVariables to be used.
        Dim Start As New ProcessStartInfo("bash", ChrW(34) & Script & ChrW(34)) With {.UseShellExecute = False}
        ' The program's data then goes under this home, which is where the test looks for
        ' Norvovia/doublerun.txt.
        Start.EnvironmentVariables("HOME") = Home
        Return Process.Start(Start)
    End Function

    <Fact> Public Sub SecondStartTouchesDoubleRunAndEnds()
        ' A new GUID-named home gives this run empty data, kept apart from the user's real home.
        Dim Home = Path.Combine(Path.GetTempPath(), "norvovia-home-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Home)
        Dim DoubleRun = Path.Combine(Home, "Norvovia", "doublerun.txt")
        Dim First = StartAsAUser(Home)
        Try
            ' The file appearing shows the first instance has got that far in its start. The wait
            ' is at most 60 seconds.
            Assert.True(SpinWait.SpinUntil(Function() File.Exists(DoubleRun), 60000))
            Thread.Sleep(3000)
            ' The access time is pushed far into the past, so finding Today afterwards can only
            ' come from the second start touching the file.
            File.SetLastAccessTime(DoubleRun, New Date(2001, 1, 1))
            Dim Second = StartAsAUser(Home)
            ' The second start must end by itself within 60 seconds, while the first keeps
            ' running.
            Assert.True(Second.WaitForExit(60000))
            Assert.False(First.HasExited)
            ' Equality with Today, which is midnight, means the touch writes the date with no time
            ' of day; the hidden-window test touches the file the same way.
            Assert.Equal(Today, File.GetLastAccessTime(DoubleRun))
        Finally
            ' In Finally, so a failed assert still ends the first instance.
            If Not First.HasExited Then First.Kill()
        End Try
    End Sub

    <Fact> Public Sub HiddenWindowShowsAgainWhenDoubleRunIsTouched()
        Launcher.Run(Sub()
                         Press(Launcher.Main.ButtonMin)
                         Assert.False(Launcher.Main.Visible)
                         ' This does by hand what a second start does to the file while the window
                         ' is hidden.
                         File.SetLastAccessTime(Path.Combine(Launcher.DataFolder, "doublerun.txt"), Today)
                         Assert.True(Launcher.Pump(Function() Launcher.Main.Visible, 10))
                     End Sub)
    End Sub

    <Fact> Public Sub OlderVersionDataIsImportedAndRenumbered()
        ' The queued True answers the import question that the start asks once it finds the older
        ' data.
        Launcher.Reply(True)
        Launcher.Run(Sub()
                         ' Numbering is per parent: Chess is 1 inside Games, while the top-level
                         ' Notes, Games and Empty get 1, 2 and 3, in a different order from the
                         ' saved file.
                         Assert.Equal({"1", "2", "1", "3"}, {"Notes", "Games", "Chess", "Empty"}.Select(Function(t) SavedItem(t).Attribute("index").Value))
                         Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, "imgs", "old.png")))
                         Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, "themes", "old.jpg")))
                         ' Games has a child, so it shows as a menu tile; Notes has a path, so it
                         ' shows among the nav tiles.
                         Assert.NotNull(MenuTile("Games"))
                         Assert.NotNull(NavTile("Notes"))
                     End Sub, Sub()
                                  ' This second action runs before the start and lays out the
                                  ' older data under the documents folder.
                                  Dim Light = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "ZenvirioLight")
                                  Directory.CreateDirectory(Path.Combine(Light, "imgs"))
                                  Directory.CreateDirectory(Path.Combine(Light, "themes"))
                                  File.WriteAllText(Path.Combine(Light, "imgs", "old.png"), "image")
                                  File.WriteAllText(Path.Combine(Light, "themes", "old.jpg"), "image")
                                  ' Games holds one program, Chess; Empty has neither a path nor
                                  ' children.
                                  Call New XElement("ROOT", New XElement("ITEM", New XAttribute("title", "Games"), New XElement("ITEM", New XAttribute("title", "Chess"), New XAttribute("path", "/usr/games/chess"))),
                                                    New XElement("ITEM", New XAttribute("title", "Notes"), New XAttribute("path", "/etc/hosts")),
                                                    New XElement("ITEM", New XAttribute("title", "Empty"))).Save(Path.Combine(Light, "datos.xml"))
                              End Sub)
    End Sub

    <Fact> Public Sub DecliningTheImportStartsWithTheDefaults()
        Launcher.Reply(False)
        Launcher.Run(Sub()
                         ' The older Games item is not imported, and the default Office menu is
                         ' written instead.
                         Assert.Null(SavedItem("Games"))
                         Assert.NotNull(SavedItem("Office"))
                     End Sub, Sub()
                                  Dim Old = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Zenvirio")
                                  Directory.CreateDirectory(Old)
                                  Call New XElement("ROOT", New XElement("ITEM", New XAttribute("title", "Games"))).Save(Path.Combine(Old, "datos.xml"))
                              End Sub)
    End Sub

    <Fact> Public Sub ADataErrorCanPutTheSecurityCopyBackAndStartAgain()
        ' The processes already running are noted so the restarted one can be told apart by
        ' Except.
        Dim Before = ProgramProcesses()
        Launcher.Answer(Of FormMsgBox)(Sub(Box)
                                           Assert.True(Box.CheckBoxUseSecurityCopy.Visible)
                                           Box.CheckBoxUseSecurityCopy.Checked = True
                                           Box.ButtonDefault.PerformClick()
                                       End Sub)
        Try
            ' No action is given for the window, since the start fails before it is usable.
            Launcher.Run(Nothing, Sub()
                                      Prepare(Item("Kept", "/etc/hosts"))
                                      ' The copy is made from the good file first, and then
                                      ' datos.xml is cut short so that loading it fails.
                                      File.Copy(Path.Combine(Launcher.DataFolder, "datos.xml"), Path.Combine(Launcher.DataFolder, "datos2.xml"))
                                      File.WriteAllText(Path.Combine(Launcher.DataFolder, "datos.xml"), "<ROOT><ITEM")
                                  End Sub)
        Catch ex As Exception When ex.Message.StartsWith("unexpected message")
            ' The failed load goes on to report what it could not build.
        End Try
        ' The security copy has been put back, so the item saved before the damage is there again.
        Assert.NotNull(SavedItem("Kept"))
        ' The new process has come as far as building FormMain, which needs the progress bar beside the exe.
        Assert.True(SpinWait.SpinUntil(Function() ProgramProcesses("MBGlassStyleProgressBar.dll").Except(Before).Any(), 20000))
        ' Only processes that appeared during this test are killed.
        For Each Restarted In ProgramProcesses().Except(Before)
            Process.GetProcessById(Restarted).Kill()
        Next
    End Sub

End Class
