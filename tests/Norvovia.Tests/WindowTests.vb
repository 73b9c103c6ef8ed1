Imports Norvovia

''' <summary>Language, hiding and showing, closing, the message box and the update notice.</summary>
Public Class WindowTests

    ''' <summary>
    ''' prog.xml is read as a DataSet, and the language is in the first row of its "prog" table.
    ''' </summary>
    Private Shared Function StoredLanguage() As String
        Dim Prog As New DataSet()
        Prog.ReadXml(Path.Combine(Launcher.DataFolder, "prog.xml"))
        Return Prog.Tables("prog").Rows(0)("Language").ToString
    End Function

    <Fact> Public Sub FlagsAndTrayMenuSwitchTheLanguage()
        Launcher.Run(Sub()
                         Dim Main = Launcher.Main
                         ' Hovering shows the flags of the other languages. English is the current
                         ' one, so its flag stays hidden.
                         Raise(Main.ButtonLang, "OnMouseEnter", EventArgs.Empty)
                         Assert.True(Main.ButtonLangDE.Visible)
                         Assert.False(Main.ButtonLangEN.Visible)
                         Press(Main.ButtonLangDE)
                         ' The stored code is compared in lower case, since its case is not fixed.
                         Assert.Equal("de", StoredLanguage().ToLower())
                         Assert.Equal("Designs", Main.ToolTipMain.GetToolTip(Main.ButtonThemes))
                         Assert.Equal("neue Version installieren", Main.ButtonInstall.Text)
                         ' The language button's Tag holds the current code in upper case.
                         Assert.Equal("DE", Main.ButtonLang.Tag)
                         ' The first entry of the tray menu holds one item per language.
                         Dim Tray As MenuItem = Main.NotifyIconGomi.ContextMenu.MenuItems(0)
                         Assert.Equal({"Deutsch", "English", "Español", "Nederlands", "Italiano", "Français"}, Tray.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text))
                         ' Index 2 is Español in the list checked just above.
                         Tray.MenuItems(2).PerformClick()
                         Assert.Equal("es", StoredLanguage().ToLower())
                         Assert.Equal("Temas", Main.ToolTipMain.GetToolTip(Main.ButtonThemes))
                         Assert.Equal("Ocultar", Main.ToolTipMain.GetToolTip(Main.ButtonMin))
                     End Sub)
    End Sub

    <Fact> Public Sub MinimiseHidesToTheTrayAndTheTopBarSlides()
        Launcher.Run(Sub()
                         Dim Main = Launcher.Main
                         ' Hovering a menu tile makes the top bar slide up until its Top is below
                         ' zero.
                         Hover(Shown(Main.SplitContainerCenter.Panel2).First())
                         Assert.True(Launcher.Pump(Function() Main.PanelTopMenu.Top < 0, 6))
                         ' Entering the bar brings it back down to Top 0.
                         Raise(Main.PanelTopMenu, "OnMouseEnter", EventArgs.Empty)
                         Assert.True(Launcher.Pump(Function() Main.PanelTopMenu.Top = 0, 5))
                         Press(Main.ButtonMin)
                         Assert.False(Main.Visible)
                         ' NotifyIcon's OnClick is not public, so it is found and called by
                         ' reflection. Each click toggles the window between shown and hidden.
                         Dim TrayClick = GetType(NotifyIcon).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                         TrayClick.Invoke(Main.NotifyIconGomi, {EventArgs.Empty})
                         Assert.True(Main.Visible)
                         TrayClick.Invoke(Main.NotifyIconGomi, {EventArgs.Empty})
                         Assert.False(Main.Visible)
                     End Sub)
    End Sub

    <Fact> Public Sub CloseAsksThenKeepsASecurityCopyAndOnlyTheImagesInUse()
        Dim Images As String = Nothing
        Launcher.Run(Sub()
                         ' The pointer is placed first so the box's position can be checked
                         ' against it.
                         Cursor.Position = New Point(900, 600)
                         Launcher.Answer(Of FormMsgBox)(Sub(Box)
                                                            ' Above and to the left of the pointer; Return answers the focused No.
                                                            Assert.Equal(New Point(900 - Box.Width, 600 - Box.Height), Box.Location)
                                                            ' This is a key-down message (0x100) for Return. It
                                                            ' goes to the focused button, which is No, so the
                                                            ' close is refused.
                                                            Box.PreProcessMessage(Message.Create(Box.Handle, &H100, New IntPtr(Keys.Return), IntPtr.Zero))
                                                        End Sub)
                         ' The first close is answered No: the window stays and no security copy
                         ' is written.
                         Press(Launcher.Main.ButtonCerrar)
                         Assert.True(Launcher.Main.Visible)
                         Assert.False(File.Exists(Path.Combine(Launcher.DataFolder, "datos2.xml")))
                         ' The second close is answered with the queued True.
                         Launcher.Reply(True)
                         Press(Launcher.Main.ButtonCerrar)
                     End Sub, Sub()
                                  ' Photo uses used.png, so that image is in use and must survive
                                  ' the cleanup.
                                  Prepare(Item("Photo", "/etc/hosts").WithImage("used.png"))
                                  ' A theme without an icon.
                                  Dim Themes = XDocument.Load(Path.Combine(Launcher.ProgramFolder, "Data", "InitThemes.xml"))
                                  ' Theme 0 loses its Icon element, so the cleanup has to handle a
                                  ' theme with no icon.
                                  Themes.Root.Elements("Theme").First(Function(t) t.Element("Id").Value = "0").Element("Icon").Remove()
                                  Themes.Save(Path.Combine(Launcher.DataFolder, "themes", "themes.xml"))
                                  For Each Name In {"imgs/used.png", "imgs/stray.png", "themes/stray.jpg"}
                                      File.WriteAllText(Path.Combine(Launcher.DataFolder, Name), "image")
                                  Next
                              End Sub)
        ' On closing, datos2.xml is written as an exact copy of datos.xml.
        Assert.Equal(File.ReadAllText(Path.Combine(Launcher.DataFolder, "datos.xml")), File.ReadAllText(Path.Combine(Launcher.DataFolder, "datos2.xml")))
        ' Of the three images laid out, only the one an item uses is left in imgs.
        Assert.Equal({"used.png"}, Directory.GetFiles(Path.Combine(Launcher.DataFolder, "imgs")).Select(Function(f) Path.GetFileName(f)))
        Assert.False(File.Exists(Path.Combine(Launcher.DataFolder, "themes", "stray.jpg")))
        Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, "themes", "themes.xml")))
        ' A theme image copied in by Prepare must still be there after the cleanup.
        Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, "themes", "12132012153629.jpg")))
    End Sub

    <Fact> Public Sub AnErrorReportGoesByMailWhenInformIsTicked()
        ' Mail goes to a maildir named by this variable; delivered messages land in its "new"
        ' folder.
        Dim Mail = Environment.GetEnvironmentVariable("NORVOVIA_MAILDIR")
        Launcher.Answer(Of FormMsgBox)(Sub(Box)
                                           ' Both the inform box and the closing label must show
                                           ' on this error message.
                                           Assert.True(Box.CheckBoxInformEllavia.Visible)
                                           Assert.True(Box.LabelClosing.Visible)
                                           Box.CheckBoxInformEllavia.Checked = True
                                           Box.ButtonDefault.PerformClick()
                                       End Sub)
        ' The load goes on after the error and may report what it could not build.
        Launcher.Reply(True)
        ' The two queued answers cover messages that the load may raise after the error.
        Launcher.Reply(True)
        Launcher.Run(Nothing, Sub()
                                  Prepare()
                                  ' Cutting themes.xml short makes the theme load fail with an
                                  ' error.
                                  File.WriteAllText(Path.Combine(Launcher.DataFolder, "themes", "themes.xml"), "<Themes><Theme>")
                              End Sub)
        ' Only reports that name LoadXMLThemes are kept, so other mail in the folder is not
        ' counted; Single then requires exactly one.
        Dim Reports = Directory.GetFiles(Path.Combine(Mail, "new")).Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains("LoadXMLThemes"))
        Assert.Single(Reports)
        Assert.Contains("Subject: Error report", Reports.First())
    End Sub

    <Fact> Public Sub InstallWithoutANewerVersionDoesNothing()
        Launcher.Run(Sub()
                         Assert.False(Launcher.Main.ButtonInstall.Visible)
                         ' The button is hidden, but the press is sent anyway; the window stays
                         ' shown and no restart flag is set.
                         Press(Launcher.Main.ButtonInstall)
                         Assert.True(Launcher.Main.Visible)
                         Assert.False(ModuleGeneral.CloseMeWhenReStarting)
                     End Sub)
    End Sub

End Class
