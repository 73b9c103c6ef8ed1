Imports Norvovia

''' <summary>Finds the program's tiles in its window.</summary>
Public Module Tiles

    Public Function AllTiles(Parent As Control) As IEnumerable(Of _Button)
        Return Parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is _Button, {CType(c, _Button)}, AllTiles(c)))
    End Function

    Public Function TagOf(Tile As _Button) As ModuleGeneral.ButtonTagStructure
        Return Tile.Tag
    End Function

    ''' <summary>The tiles of the visible containers of one side: Panel1 holds the nav tiles, Panel2 the menu tiles.</summary>
    Public Function Shown(Side As SplitterPanel) As List(Of _Button)
        Return Side.Controls.Cast(Of Control)().Where(Function(c) c.Visible).SelectMany(Function(c) AllTiles(c)).ToList()
    End Function

    Public Function MenuTile(Title As String) As _Button
        Return Shown(Launcher.Main.SplitContainerCenter.Panel2).First(Function(t) TagOf(t).name = Title)
    End Function

    Public Function ShownNav() As List(Of _Button)
        Return Shown(Launcher.Main.SplitContainerCenter.Panel1)
    End Function

    Public Function NavTile(Title As String) As _Button
        Return ShownNav().First(Function(t) TagOf(t).name = Title)
    End Function

    ''' <summary>The pointer enters a tile, and the hover timers run.</summary>
    Public Sub Hover(Tile As _Button)
        Raise(Tile, "OnMouseEnter", EventArgs.Empty)
        Launcher.Pump(Function() False, 1)
    End Sub

    ''' <summary>Hovers a tile until its control panel (modify, delete, add ...) shows on it.</summary>
    Public Sub HoverForControls(Tile As _Button)
        Hover(Tile)
        Assert.True(Launcher.Pump(Function() FormMain.ControlToShowInButton IsNot Nothing AndAlso FormMain.ControlToShowInButton.Visible AndAlso FormMain.ControlToShowInButton.Parent Is Tile, 5), "no controls on " & Tile.Text)
    End Sub

    ''' <summary>A datos.xml menu tree for tests: titles nested as given, leaves with a path are programs.</summary>
    Public Function Item(Title As String, Path As String, ParamArray Children As XElement()) As XElement
        Return New XElement("ITEM", New XAttribute("title", Title), New XAttribute("path", Path), New XAttribute("par", ""), New XAttribute("runin", ""), Children)
    End Function

    ''' <summary>Lays a datos.xml with these items (and the theme images) before the start, as an earlier session left it.</summary>
    Public Sub Prepare(ParamArray Items As XElement())
        Directory.CreateDirectory(Path.Combine(Launcher.DataFolder, "imgs"))
        Directory.CreateDirectory(Path.Combine(Launcher.DataFolder, "themes"))
        For Each Image As String In Directory.GetFiles(Path.Combine(Launcher.ProgramFolder, "Data")).Where(Function(f) Not f.EndsWith(".xml") AndAlso Not f.EndsWith(".txt"))
            File.Copy(Image, Path.Combine(Launcher.DataFolder, "themes", Path.GetFileName(Image)))
        Next
        Call New XDocument(New XElement("ROOT", Items)).Save(Path.Combine(Launcher.DataFolder, "datos.xml"))
    End Sub

    Public Function SavedItems() As XElement
        Return XDocument.Load(Path.Combine(Launcher.DataFolder, "datos.xml")).Root
    End Function

    Public Function SavedItem(Title As String) As XElement
        Return SavedItems().Descendants("ITEM").FirstOrDefault(Function(i) i.Attribute("title").Value = Title)
    End Function

    Public Sub Raise(Target As Control, OnEvent As String, Args As EventArgs)
        Dim Method = Target.GetType().GetMethod(OnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
        Method.Invoke(Target, {Args})
    End Sub

    ''' <summary>A left click as the framework raises it (MouseClick, and Click for a button).</summary>
    Public Sub ClickOn(Target As Control)
        Raise(Target, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    ''' <summary>Answers the next file picker: opens the folder, then picks these files in it.</summary>
    Public Sub PickFiles(Folder As String, ParamArray Names As String())
        Launcher.Answer(Function(f) f.Text = "Open" AndAlso Not TypeOf f Is FormMsgBox, Sub(Picker)
                                     Dim FileName = Picker.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                     Dim Open = Picker.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open")
                                     ' As a user looks at each folder the dialog shows: it makes the pictures' thumbnails
                                     ' on a thread of its own, which fails or hangs when the dialog moves on before it ends.
                                     Launcher.Pump(Function() False, 1)
                                     FileName.Text = Folder
                                     Open.PerformClick()
                                     Launcher.Pump(Function() False, 1)
                                     FileName.Text = String.Join(" ", Names.Select(Function(n) ChrW(34) & n & ChrW(34)))
                                     Open.PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>A click on a button of the window (behind the licence prompt, so PerformClick would not reach it).</summary>
    Public Sub Press(Target As Button)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>Answers the next dialog with the button of this text.</summary>
    Public Sub Press(Text As String)
        Launcher.Answer(Function(f) Buttons(f).Any(Function(b) b.Text = Text), Sub(Dialog) Buttons(Dialog).First(Function(b) b.Text = Text).PerformClick())
    End Sub

    Private Function Buttons(Dialog As Control) As IEnumerable(Of Button)
        Return Dialog.Controls.OfType(Of Button)().Concat(Dialog.Controls.Cast(Of Control)().SelectMany(Function(c) Buttons(c)))
    End Function

    <Runtime.CompilerServices.Extension> Public Function WithIndex(Element As XElement, Index As Integer) As XElement
        Element.SetAttributeValue("index", Index)
        Return Element
    End Function

    <Runtime.CompilerServices.Extension> Public Function WithImage(Element As XElement, Name As String) As XElement
        Element.SetAttributeValue("imglarge", Name)
        Return Element
    End Function

    <Runtime.CompilerServices.Extension> Public Function NullIfEmpty(Text As String) As String
        Return If(Text = "", Nothing, Text)
    End Function

End Module
