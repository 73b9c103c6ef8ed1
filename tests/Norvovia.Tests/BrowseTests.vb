Imports Norvovia

''' <summary>Browsing the menus and launching a tile.</summary>
Public Class BrowseTests

    ''' <summary>
    ''' Tools holds the tile Editor and the submenu Sub with the tile Deep, and Web holds one tile;
    ''' in these trees the items given an empty path and children are the ones the tests reach as
    ''' menus.
    ''' </summary>
    Private Shared Function Tree() As XElement()
        Return {Item("Tools", "", Item("Editor", "/bin/true"), Item("Sub", "", Item("Deep", "/bin/echo"))), Item("Web", "", Item("Site", "http://127.0.0.1:9/"))}
    End Function

    ''' <summary>
    ''' Hovering Tools then Sub extends the route in LabelLocation from "Tools" to "Tools/Sub", the
    ''' menu area gains an up or down tile, and entering ButtonHome goes back to the top, where Deep
    ''' is gone and Web is a menu tile again.
    ''' </summary>
    <Fact> Public Sub HoveringMenusShowsTheirTilesAndRoute()
        Launcher.Run(Sub()
                         Hover(MenuTile("Tools"))
                         ' Pump's result is asserted true, so the test fails if the tile never
                         ' appears.
                         Assert.True(Launcher.Pump(Function() ShownNav().Any(Function(t) TagOf(t).name = "Editor")))
                         Assert.Equal("Tools", Launcher.Main.LabelLocation.Text)
                         Hover(MenuTile("Sub"))
                         Assert.True(Launcher.Pump(Function() ShownNav().Any(Function(t) TagOf(t).name = "Deep")))
                         Assert.Equal("Tools/Sub", Launcher.Main.LabelLocation.Text)
                         Assert.Contains(Shown(Launcher.Main.SplitContainerCenter.Panel2), Function(t) TagOf(t).BtnType = ModuleGeneral.BtnType.BtnUp OrElse TagOf(t).BtnType = ModuleGeneral.BtnType.BtnDown)
                         Raise(Launcher.Main.ButtonHome, "OnMouseEnter", EventArgs.Empty)
                         Assert.True(Launcher.Pump(Function() Not ShownNav().Any(Function(t) TagOf(t).name = "Deep") AndAlso MenuTile("Web") IsNot Nothing))
                     End Sub, Sub()
                                  ' A note written into the file by hand, and a menu with no path attribute.
                                  Prepare(Tree())
                                  ' Runs after Prepare has written datos.xml, so the edit lands on
                                  ' the file the launcher then loads.
                                  Dim Data = XDocument.Load(Path.Combine(Launcher.DataFolder, "datos.xml"))
                                  ' A comment node becomes the root's first child, so the loader
                                  ' meets a node that is not an ITEM before any menu.
                                  Data.Root.AddFirst(New XComment("menus"))
                                  Data.Root.Elements("ITEM").Last().Attribute("path").Remove()
                                  Data.Save(Path.Combine(Launcher.DataFolder, "datos.xml"))
                              End Sub)
    End Sub

    ''' <summary>
    ''' The shell writes its working directory into ran.txt, so the text "started in &lt;Folder&gt;"
    ''' proves the tile was started in its runin folder.
    ''' </summary>
    <Fact> Public Sub ClickingATileStartsItInItsFolderAndHidesTheWindow()
        ' Format "N" gives the Guid as 32 hex digits without hyphens, so each run gets its own
        ' folder.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "norvovia-run-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Launcher.Run(Sub()
                         Dim Tile = NavTile("Run")
                         Hover(Tile)
                         ClickOn(Tile)
                         ' The process finishes on its own time, so this waits for ran.txt instead
                         ' of reading it at once.
                         Assert.True(Launcher.Pump(Function() File.Exists(Path.Combine(Folder, "ran.txt"))))
                         Assert.False(Launcher.Main.Visible)
                         Assert.Equal("started in " & Folder, File.ReadAllText(Path.Combine(Folder, "ran.txt")).Trim())
                     End Sub, Sub() Prepare(New XElement("ITEM", New XAttribute("title", "Run"), New XAttribute("path", "/bin/sh"),
                                                         New XAttribute("par", "-c ""echo started in $(pwd) > ran.txt"""), New XAttribute("runin", Folder))))
    End Sub

    ''' <summary>
    ''' A path that does not exist makes the start fail: exactly one box appears, showing the Err15
    ''' language text, and the window stays visible.
    ''' </summary>
    <Fact> Public Sub AFailedStartShowsErr15()
        Dim Messages As New List(Of String)
        Launcher.Run(Sub()
                         ' The handler is set up before the click that shows the box; it records
                         ' the text, then closes the box through its default button.
                         Launcher.Answer(Of FormMsgBox)(Sub(Box)
                                                      Messages.Add(Box.TextBoxMsg.Text)
                                                      Box.ButtonDefault.PerformClick()
                                                  End Sub)
                         ClickOn(NavTile("Gone"))
                         ' Comparing with a one-element array also checks that no second box
                         ' appeared.
                         Assert.Equal({ModuleGeneral.DataRowLanguageTexts("Err15").ToString}, Messages)
                         Assert.True(Launcher.Main.Visible)
                     End Sub, Sub() Prepare(Item("Gone", "/nonexistent/program")))
    End Sub

End Class
