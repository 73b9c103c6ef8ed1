Imports Norvovia

Public Class StartTests

    <Fact> Public Sub FirstStartCreatesTheDataFolderAndBuildsThePanels()
        Launcher.Run(Sub()
                         For Each Name As String In {"datos.xml", "datos2.xml", "prog.xml", "languages.xml", "doublerun.txt", "imgs", "themes/themes.xml", "themes/7.jpg", "themes/01142013124210.jpg"}
                             Assert.True(File.Exists(Path.Combine(Launcher.DataFolder, Name)) OrElse Directory.Exists(Path.Combine(Launcher.DataFolder, Name)), Name)
                         Next
                         Dim Menus As List(Of _Button) = Shown(Launcher.Main.SplitContainerCenter.Panel2)
                         Assert.Equal({"", "Office", "Internet"}, Menus.Where(Function(t) TagOf(t).BtnType <> ModuleGeneral.BtnType.BtnFiller).Select(Function(t) TagOf(t).name))
                         Assert.Equal(ModuleGeneral.BtnType.BtnHome, TagOf(Menus(0)).BtnType)
                         Assert.True(ShownNav().Count > 0)
                         Assert.True(ShownNav().All(Function(t) TagOf(t).BtnType = ModuleGeneral.BtnType.BtnFillerNav))
                         Assert.Equal("Forrest", Launcher.Main.CurrentTheme.Name)
                     End Sub)
    End Sub

End Class
