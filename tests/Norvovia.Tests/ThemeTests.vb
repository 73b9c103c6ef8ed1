Imports Norvovia

''' <summary>The themes bar and the theme editor.</summary>
Public Class ThemeTests

    ''' <summary>
    ''' The file is read again on every call, so asserts see what was saved to disk. The result is
    ''' Nothing when no theme has that name.
    ''' </summary>
    Private Shared Function SavedTheme(Name As String) As XElement
        Return XDocument.Load(Path.Combine(Launcher.DataFolder, "themes", "themes.xml")).Root.Elements("Theme").FirstOrDefault(Function(t) t.Element("Name").Value = Name)
    End Function

    Private Shared Function ThemeButton(Name As String) As Button
        ' First throws if no button's tag carries this theme name.
        Return Launcher.Main.FlowLayoutPanelThemes.Controls.Cast(Of Button)().First(Function(b) CType(b.Tag, ModuleGeneral.BtnTagThemeStructure).Name = Name)
    End Function

    <Fact> Public Sub ThemesBarPreviewsOnHoverAndClickMakesTheDefault()
        Launcher.Run(Sub()
                         ' Entering the themes button opens the bar of theme buttons.
                         Raise(Launcher.Main.ButtonThemes, "OnMouseEnter", EventArgs.Empty)
                         Assert.True(Launcher.Main.FlowLayoutPanelThemes.Visible)
                         ' The buttons keep the order of the saved themes.
                         Assert.Equal({"Forrest", "Night", "Sky", "Sand"}, Launcher.Main.FlowLayoutPanelThemes.Controls.Cast(Of Button)().Select(Function(b) CType(b.Tag, ModuleGeneral.BtnTagThemeStructure).Name))
                         Dim Night = ThemeButton("Night")
                         Raise(Night, "OnMouseEnter", EventArgs.Empty)
                         ' Hovering only previews Night's nav colour. Pump waits up to its limit
                         ' of 3 for the colour to change.
                         Assert.True(Launcher.Pump(Function() ModuleGeneral.NavBackColor = ColorTranslator.FromHtml("#223355"), 3))
                         Raise(Night, "OnMouseLeave", EventArgs.Empty)
                         ' Leaving brings back Forrest's colour, because hovering did not change
                         ' the current theme.
                         Assert.True(Launcher.Pump(Function() ModuleGeneral.NavBackColor = ColorTranslator.FromHtml("#2E5A2E"), 3))
                         Press(Night)
                         Assert.Equal("Night", Launcher.Main.CurrentTheme.Name)
                         ' The click writes Default as True for Night and False for Forrest, so
                         ' only one theme is the default.
                         Assert.Equal("True", SavedTheme("Night").Element("Default").Value)
                         Assert.Equal("False", SavedTheme("Forrest").Element("Default").Value)
                         Raise(Night, "OnMouseLeave", EventArgs.Empty)
                         ' After the click, leaving the button hides the bar only after a while,
                         ' hence the longer wait of 12.
                         Assert.True(Launcher.Pump(Function() Not Launcher.Main.FlowLayoutPanelThemes.Visible, 12))
                     End Sub)
    End Sub

    <Fact> Public Sub EditorSavesTheChangedThemeAndCancelRestores()
        Launcher.Run(Sub()
                         ' The handler is queued before the press that opens the editor, and it
                         ' runs when the editor appears.
                         Launcher.Answer(Of FormThemeEditor)(Sub(Editor)
                                                      Editor.ButtonAaNav.PerformClick()
                                                      Editor.ButtonAaMenu.PerformClick()
                                                      Editor.ButtonAaTitel.PerformClick()
                                                      ' Background image is switched off as well, so the
                                                      ' save covers more than the sizes.
                                                      Editor.CheckBoxFondoImg.Checked = False
                                                      Editor.ButtonClose.PerformClick()
                                                  End Sub)
                         Press(Launcher.Main.ButtonThemes)
                         ' The saved sizes and the ModuleGeneral sizes in memory must agree, which
                         ' shows Close both saves and applies.
                         Assert.Equal({"11", "15", "15"}, {"BtnNavTextS", "BtnMenuTextS", "BtnTitleS"}.Select(Function(e) SavedTheme("Forrest").Element(e).Value))
                         Assert.Equal({11.0F, 15.0F, 15.0F}, {ModuleGeneral.NavTextSize, ModuleGeneral.MenuTextSize, ModuleGeneral.TitelTextSize})
                         Launcher.Answer(Of FormThemeEditor)(Sub(Editor)
                                                      Editor.ButtonAaNav.PerformClick()
                                                      ' Cancel after another nav step: the next lines show
                                                      ' that neither the file nor memory keeps that step.
                                                      Editor.ButtonAnular.PerformClick()
                                                  End Sub)
                         Press(Launcher.Main.ButtonThemes)
                         Assert.Equal("11", SavedTheme("Forrest").Element("BtnNavTextS").Value)
                         Assert.Equal(11.0F, ModuleGeneral.NavTextSize)
                     End Sub)
    End Sub

    <Fact> Public Sub EditorAddsAThemeFromTheTemplateAndDeletesAnyButForrest()
        Launcher.Run(Sub()
                         ' The count is taken first so the add can be shown to create exactly one
                         ' theme.
                         Dim Before = XDocument.Load(Path.Combine(Launcher.DataFolder, "themes", "themes.xml")).Root.Elements("Theme").Count()
                         Launcher.Answer(Of FormThemeEditor)(Sub(Editor)
                                                      ' Delete starts disabled while the editor shows
                                                      ' Forrest, the one theme that cannot be deleted.
                                                      Assert.False(Editor.ButtonDeleteTheme.Enabled)
                                                      Editor.ButtonAddTheme.PerformClick()
                                                      ' The added theme starts from the template and is
                                                      ' renamed here before Close saves it.
                                                      Editor.TextBoxThemeName.Text = "Mine"
                                                      Editor.ButtonClose.PerformClick()
                                                  End Sub)
                         Press(Launcher.Main.ButtonThemes)
                         Dim Mine = SavedTheme("Mine")
                         Assert.Equal(Before + 1, XDocument.Load(Path.Combine(Launcher.DataFolder, "themes", "themes.xml")).Root.Elements("Theme").Count())
                         ' The new theme becomes both the saved default and the current theme.
                         Assert.Equal("True", Mine.Element("Default").Value)
                         ' The Icon element names a file that must now exist in the themes folder.
                         Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, "themes", Mine.Element("Icon").Value)))
                         Assert.Equal("Mine", Launcher.Main.CurrentTheme.Name)
                         Launcher.Answer(Of FormThemeEditor)(Sub(Editor)
                                                      ' The queued True answers the confirmation that the
                                                      ' delete asks for.
                                                      Launcher.Reply(True)
                                                      Editor.ButtonDeleteTheme.PerformClick()
                                                  End Sub)
                         ' A second editor window comes up after the delete, and this handler
                         ' closes it; the single press below opens the first one.
                         Launcher.Answer(Of FormThemeEditor)(Sub(f) f.ButtonClose.PerformClick())
                         Press(Launcher.Main.ButtonThemes)
                         Assert.Null(SavedTheme("Mine"))
                         Assert.NotNull(SavedTheme("Forrest"))
                         ' Without the template's icon file the add fails, and the editor still follows the theme chosen.
                         File.Delete(Path.Combine(Launcher.DataFolder, "themes", "7.jpg"))
                         Launcher.Answer(Of FormThemeEditor)(Sub(Editor)
                                                      ' Here the True answers the message about the failed
                                                      ' add.
                                                      Launcher.Reply(True)
                                                      Editor.ButtonAddTheme.PerformClick()
                                                      ' Night is chosen by its Id, the value the combo box
                                                      ' is bound to.
                                                      Editor.ComboBoxThemes.SelectedValue = SavedTheme("Night").Element("Id").Value
                                                      Assert.Equal("Night", Editor.TextBoxThemeName.Text)
                                                      Editor.ButtonAnular.PerformClick()
                                                  End Sub)
                         ' This press opens the editor that the handler above drives.
                         Press(Launcher.Main.ButtonThemes)
                     End Sub)
    End Sub

End Class
