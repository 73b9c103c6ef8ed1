Imports Norvovia

''' <summary>Adding, editing and deleting tiles and menus.</summary>
Public Class EditTests

    ''' <summary>
    ''' Tools holds Editor; Notes and Docs are top-level tiles whose paths are files that exist on
    ''' the machine.
    ''' </summary>
    Private Shared Function Tree() As XElement()
        Return {Item("Tools", "", Item("Editor", "/bin/true")), Item("Notes", "/etc/hostname"), Item("Docs", "/etc/hosts")}
    End Function

    ''' <summary>
    ''' The first nav filler is hovered so that the edit buttons act on that slot; callers that
    ''' ignore the result still depend on this hover.
    ''' </summary>
    Private Shared Function EmptyNavSlot() As _Button
        Dim Filler = ShownNav().First(Function(t) TagOf(t).BtnType = ModuleGeneral.BtnType.BtnFillerNav)
        HoverForControls(Filler)
        Return Filler
    End Function

    ''' <summary>
    ''' The same as EmptyNavSlot, but for the first filler in the menu area, Panel2.
    ''' </summary>
    Private Shared Function EmptyMenuSlot() As _Button
        Dim Filler = Shown(Launcher.Main.SplitContainerCenter.Panel2).First(Function(t) TagOf(t).BtnType = ModuleGeneral.BtnType.BtnFiller)
        HoverForControls(Filler)
        Return Filler
    End Function

    ''' <summary>
    ''' Name is the last segment under a fresh unique parent, so a tile named after the folder gets
    ''' exactly Name, as "Projects" does in FolderButtonAddsThePickedFolder.
    ''' </summary>
    Private Shared Function TempFolder(Name As String) As String
        Dim Folder = Path.Combine(Path.GetTempPath(), "norvovia-" & Guid.NewGuid().ToString("N"), Name)
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    ''' <summary>
    ''' Three picked files are added by the background worker while the stop button shows; titles
    ''' come out in capitals without the extension; readme.txt gets no large image, and each picture
    ''' gets a stored one; the 400×100 picture is double size and the 100×100 one is not.
    ''' </summary>
    <Fact> Public Sub AddButtonAddsThePickedFilesInTheBackground()
        Dim Folder = TempFolder("pick")
        Using Wide As New Bitmap(400, 100), Square As New Bitmap(100, 100)
            Wide.Save(Path.Combine(Folder, "wide.png"), Imaging.ImageFormat.Png)
            Square.Save(Path.Combine(Folder, "square.png"), Imaging.ImageFormat.Png)
        End Using
        File.WriteAllText(Path.Combine(Folder, "readme.txt"), "text")
        Launcher.Run(Sub()
                         Dim Slot = EmptyNavSlot()
                         ' The picks are queued before the click that opens the file dialog, in
                         ' the order square, readme, wide.
                         PickFiles(Folder, "square.png", "readme.txt", "wide.png")
                         ClickOn(Slot)
                         Dim BarSeen As Boolean = False
                         ' BarSeen is ORed in on every poll, so a stop button that shows and hides
                         ' again between checks still counts.
                         Assert.True(Launcher.Pump(Function()
                                                       BarSeen = BarSeen OrElse Launcher.Main.ButtonStop.Visible
                                                       ' Done only when the worker is idle and WIDE is
                                                       ' saved, so every later assertion reads the final
                                                       ' file.
                                                       Return Not Launcher.Main.BackgroundWorkerAddFiles.IsBusy AndAlso SavedItem("WIDE") IsNot Nothing
                                                   End Function, 20))
                         Assert.True(BarSeen)
                         Assert.Equal(Path.Combine(Folder, "readme.txt"), SavedItem("README").Attribute("path").Value)
                         Assert.Equal(Folder, SavedItem("README").Attribute("runin").Value)
                         Assert.Null(SavedItem("README").Attribute("imglarge"))
                         For Each Picture In {"SQUARE", "WIDE"}
                             Dim Stored = Path.Combine(Launcher.DataFolder, "imgs", SavedItem(Picture).Attribute("imglarge").Value)
                             Assert.True(File.Exists(Stored), Stored)
                         Next
                         Assert.Equal("true", SavedItem("WIDE").Attribute("doublesize").Value.ToLower())
                         Assert.Equal("false", SavedItem("SQUARE").Attribute("doublesize").Value.ToLower())
                         ' A double-size tile spans two nav widths plus the one margin between
                         ' them, 2×ButtonNavWidth+ButtonMargin.
                         Assert.Equal(2 * ModuleGeneral.ButtonNavWidth + ModuleGeneral.ButtonMargin, NavTile("WIDE").Width)
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    <Fact> Public Sub WwwButtonAddsAWebAddress()
        Launcher.Run(Sub()
                         EmptyNavSlot()
                         Launcher.Answer(Of FormWWW)(Sub(f)
                                                      f.TextBoxURL.Text = "www.example.org"
                                                      f.ButtonClose.PerformClick()
                                                  End Sub)
                         ' The answer is set up before the press that opens FormWWW.
                         Press(Launcher.Main.ButtonWWW)
                         Assert.Equal("http://www.example.org", SavedItem("example").Attribute("path").Value)
                         Assert.NotNull(NavTile("example"))
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' The folder and the "OK" press are set up before the click that asks for a folder; the tile
    ''' is titled with the folder's last segment.
    ''' </summary>
    <Fact> Public Sub FolderButtonAddsThePickedFolder()
        Dim Folder = TempFolder("Projects")
        Launcher.Run(Sub()
                         EmptyNavSlot()
                         ModuleGeneral.FolderSelectedPath = Folder
                         Press("OK")
                         ClickOn(Launcher.Main.ButtonFolder)
                         Assert.Equal(Folder, SavedItem("Projects").Attribute("path").Value)
                         Assert.NotNull(NavTile("Projects"))
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' A menu added through FormAddMenu is saved with an empty path and shows as a menu tile.
    ''' </summary>
    <Fact> Public Sub EmptyMenuSlotAddsAMenu()
        Launcher.Run(Sub()
                         Dim Slot = EmptyMenuSlot()
                         Launcher.Answer(Of FormAddMenu)(Sub(f)
                                                      f.TextBoxFolderName.Text = "Games"
                                                      f.ButtonClose.PerformClick()
                                                  End Sub)
                         ClickOn(Slot)
                         Assert.Equal("", SavedItem("Games").Attribute("path").Value)
                         Assert.NotNull(MenuTile("Games"))
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' Name, parameters, run folder and bold are changed and the show-text box is clicked, so
    ''' title_hide becomes true and the tile shows no text while its path stays the same; a second
    ''' opening must show the saved state, the colour and the 120×90 picture from the setup.
    ''' </summary>
    <Fact> Public Sub ModifyEditsATile()
        Launcher.Run(Sub()
                         HoverForControls(NavTile("Notes"))
                         Launcher.Answer(Of FormModify)(Sub(Editor)
                                                      Editor.TextBoxName.Text = "Host"
                                                      Editor.TextBoxPar.Text = "-n"
                                                      Editor.TextBoxDir.Text = "/etc"
                                                      Editor.CheckBoxTextBold.Checked = True
                                                      ' OnClick is raised instead of setting Checked, so
                                                      ' the form's click handling runs.
                                                      Raise(Editor.CheckBoxShowText, "OnClick", EventArgs.Empty)
                                                      Editor.ButtonClose.PerformClick()
                                                  End Sub)
                         Press(Launcher.Main.ButtonMod)
                         Dim Saved = SavedItem("Host")
                         ' ToLower makes the comparison accept "True" as well as "true".
                         Assert.Equal({"/etc/hostname", "-n", "/etc", "true", "true"}, {"path", "par", "runin", "title_bold", "title_hide"}.Select(Function(a) Saved.Attribute(a).Value.ToLower()))
                         Assert.Equal("", NavTile("Host").Text)
                         Assert.True(NavTile("Host").Font.Bold)
                         ' The form opens again on what it saved.
                         HoverForControls(NavTile("Host"))
                         Launcher.Answer(Of FormModify)(Sub(Editor)
                                                      Assert.False(Editor.CheckBoxShowText.Checked)
                                                      Assert.Equal("#804020", ColorTranslator.ToHtml(Editor.BtnBackColor.BackColor))
                                                      Assert.Equal(New Size(120, 90), Editor.ButtonGetImgLarge.Image.Size)
                                                      ' ButtonAnular closes this second opening without
                                                      ' saving.
                                                      Editor.ButtonAnular.PerformClick()
                                                  End Sub)
                         Press(Launcher.Main.ButtonMod)
                     End Sub, Sub()
                                  Dim Items = Tree()
                                  Items(1).WithImage("notes.png").SetAttributeValue("backcolor", "#804020")
                                  Prepare(Items)
                                  Using Picture As New Bitmap(120, 90)
                                      Picture.Save(Path.Combine(Launcher.DataFolder, "imgs", "notes.png"), Imaging.ImageFormat.Png)
                                  End Using
                              End Sub)
    End Sub

    ''' <summary>
    ''' Cancelling leaves Docs' path as it was; on Notes, with the name cleared, picking tool.sh
    ''' sets the path and the run folder and yields the title TOOL; the 300×200 picture is stored
    ''' ButtonNavWidth wide; a script picked for the small image is not a picture and leaves it
    ''' unset.
    ''' </summary>
    <Fact> Public Sub ModifyPicksAProgramAndAPictureAndCancelKeepsTheTile()
        Dim Folder = TempFolder("apps")
        File.WriteAllText(Path.Combine(Folder, "tool.sh"), "exit 0")
        Using Picture As New Bitmap(300, 200)
            Picture.Save(Path.Combine(Folder, "pic.png"), Imaging.ImageFormat.Png)
        End Using
        Launcher.Run(Sub()
                         HoverForControls(NavTile("Docs"))
                         Launcher.Answer(Of FormModify)(Sub(f) f.ButtonAnular.PerformClick())
                         Press(Launcher.Main.ButtonMod)
                         Assert.Equal("/etc/hosts", SavedItem("Docs").Attribute("path").Value)
                         HoverForControls(NavTile("Notes"))
                         Launcher.Answer(Of FormModify)(Sub(Editor)
                                                      Editor.TextBoxName.Text = ""
                                                      PickFiles(Folder, "tool.sh")
                                                      Editor.ButtonGetPath.PerformClick()
                                                      PickFiles(Folder, "pic.png")
                                                      Editor.ButtonGetImgLarge.PerformClick()
                                                      ' No picture: the small image stays unset.
                                                      PickFiles(Folder, "tool.sh")
                                                      Editor.ButtonGetImgSmall.PerformClick()
                                                      Editor.ButtonClose.PerformClick()
                                                  End Sub)
                         Press(Launcher.Main.ButtonMod)
                         Dim Saved = SavedItem("TOOL")
                         Assert.Equal(Path.Combine(Folder, "tool.sh"), Saved.Attribute("path").Value)
                         Assert.Equal(Folder, Saved.Attribute("runin").Value)
                         Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, "imgs", Saved.Attribute("imglarge").Value)))
                         Assert.Equal(ModuleGeneral.ButtonNavWidth, Image.FromFile(Path.Combine(Launcher.DataFolder, "imgs", Saved.Attribute("imglarge").Value)).Width)
                         ' CStr of a missing attribute gives Nothing, and NullIfEmpty turns ""
                         ' into Nothing too, so either unset form passes.
                         Assert.Null(CStr(Saved.Attribute("imgsmall")).NullIfEmpty())
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' Renaming the menu keeps its children: Utilities still holds an ITEM.
    ''' </summary>
    <Fact> Public Sub ModifyMenuRenamesAMenu()
        Launcher.Run(Sub()
                         HoverForControls(MenuTile("Tools"))
                         Launcher.Answer(Of FormModifyMenu)(Sub(f)
                                                      f.TextBoxName.Text = "Utilities"
                                                      f.ButtonClose.PerformClick()
                                                  End Sub)
                         ClickOn(Launcher.Main.ButtonModMenu)
                         Assert.NotNull(SavedItem("Utilities").Element("ITEM"))
                         Assert.Equal("Utilities", MenuTile("Utilities").Text)
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' Reply(False) turns down the confirmation and the tile stays; the tile is hovered again
    ''' before the second press, and Reply(True) deletes it.
    ''' </summary>
    <Fact> Public Sub DeleteRemovesATileAfterConfirmation()
        Launcher.Run(Sub()
                         HoverForControls(NavTile("Docs"))
                         Launcher.Reply(False)
                         Press(Launcher.Main.ButtonDel)
                         Assert.NotNull(SavedItem("Docs"))
                         HoverForControls(NavTile("Docs"))
                         Launcher.Reply(True)
                         Press(Launcher.Main.ButtonDel)
                         Assert.Null(SavedItem("Docs"))
                         Assert.DoesNotContain(ShownNav(), Function(t) TagOf(t).name = "Docs")
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' Hovering Tools, then Editor, then Tools again leaves the tile controls at Editor while Tools
    ''' is the current menu; deleting it removes both from the file and drops nav controls, yet
    ''' PanelControl stays alive on the main window.
    ''' </summary>
    <Fact> Public Sub DeleteMenuRemovesTheMenuAndItsContent()
        Launcher.Run(Sub()
                         HoverForControls(MenuTile("Tools"))
                         HoverForControls(NavTile("Editor"))
                         HoverForControls(MenuTile("Tools"))
                         Dim Navs = Launcher.Main.SplitContainerCenter.Panel1.Controls.Count
                         Launcher.Reply(True)
                         ClickOn(Launcher.Main.ButtonDelMenu)
                         Assert.Null(SavedItem("Tools"))
                         Assert.Null(SavedItem("Editor"))
                         Assert.DoesNotContain(Shown(Launcher.Main.SplitContainerCenter.Panel2), Function(t) TagOf(t).name = "Tools")
                         Assert.True(Launcher.Main.SplitContainerCenter.Panel1.Controls.Count < Navs)
                         ' The tile controls that the hover left on Editor stay with the window.
                         Assert.False(Launcher.Main.PanelControl.IsDisposed)
                         Assert.Same(Launcher.Main, Launcher.Main.PanelControl.Parent)
                     End Sub, Sub() Prepare(Tree()))
    End Sub

    ''' <summary>
    ''' The menus sit at indices 2, 4 and 5, so slot 3 is a filler; closing it moves B from 4 to 3
    ''' and C from 5 to 4.
    ''' </summary>
    <Fact> Public Sub ClosingAMenuGapShiftsTheFollowingMenusLeft()
        Launcher.Run(Sub()
                         Dim Gap = Shown(Launcher.Main.SplitContainerCenter.Panel2).First(Function(t) TagOf(t).index = 3)
                         Assert.Equal(ModuleGeneral.BtnType.BtnFiller, TagOf(Gap).BtnType)
                         HoverForControls(Gap)
                         Press(Launcher.Main.ButtonDelMenuFiller)
                         Assert.Equal("3", SavedItem("B").Attribute("index").Value)
                         Assert.Equal("4", SavedItem("C").Attribute("index").Value)
                         ' The shown tile's tag follows the saved index.
                         Assert.Equal(3, TagOf(MenuTile("B")).index)
                     End Sub, Sub() Prepare(Item("A", "").WithIndex(2), Item("B", "").WithIndex(4), Item("C", "").WithIndex(5)))
    End Sub

End Class
