Imports Norvovia

''' <summary>The rules the jobs rest on.</summary>
Public Class RuleTests

    ''' <summary>
    ''' The failing emails are one with two "@", one whose domain has no dot, and one with nothing
    ''' before the "@". The second accepted code is the first one without its leading zero.
    ''' </summary>
    <Fact> Public Sub EmailAndLicenceCodeChecks()
        Assert.True(ModuleComun.EmailOkay("user@example.org"))
        Assert.False(ModuleComun.EmailOkay("user@mail@example.org"))
        Assert.False(ModuleComun.EmailOkay("user@example"))
        Assert.False(ModuleComun.EmailOkay("@example.org"))
        Assert.True(ModuleComun.ProgCodeOkay("01152020101010"))
        Assert.True(ModuleComun.ProgCodeOkay("1152020101010"))
        ' A code formatted from the time two days ahead, in the same 14-digit pattern, is refused.
        Assert.False(ModuleComun.ProgCodeOkay(Format(Now.AddDays(2), "MMddyyyyHHmmss")))
        Assert.False(ModuleComun.ProgCodeOkay("13452020101010"))
    End Sub

    <Fact> Public Sub ImagesAreShrunkNeverEnlargedAndWideOnesGetADoubleTile()
        Dim Folder = Path.Combine(Path.GetTempPath(), "norvovia-img-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim Source = Path.Combine(Folder, "source.png")
        ' The 300×200 source makes each worked size below easy to trace.
        Using Picture As New Bitmap(300, 200)
            Picture.Save(Source, Imaging.ImageFormat.Png)
        End Using
        Dim SizeOf = Function(Name As String)
                         Using Saved = Image.FromFile(Path.Combine(Folder, Name))
                             Return Saved.Size
                         End Using
                     End Function
        ' With a width limit only, the ratio is kept: 300→150 halves the width, so 200→100.
        Assert.True(ModuleGeneral.ImageResizeAndSave(Source, Folder & "\width.png", 150))
        Assert.Equal(New Size(150, 100), SizeOf("width.png"))
        ' A width limit of 1000 is above 300, and images are never enlarged, so the width stays
        ' 300. The height limit of 50 is below 200, so the height becomes 50. In this case the
        ' aspect ratio is not kept.
        Assert.True(ModuleGeneral.ImageResizeAndSave(Source, Folder & "\both.png", 1000, 50))
        Assert.Equal(New Size(300, 50), SizeOf("both.png"))
        ' A missing source yields False; an exception would fail the test.
        Assert.False(ModuleGeneral.ImageResizeAndSave(Path.Combine(Folder, "none.png"), Folder & "\none2.png", 10))

        Dim Wide = Path.Combine(Folder, "wide.png"), Small = Path.Combine(Folder, "small.png")
        ' A picture twice ButtonNavWidth wide counts as wide. One half as wide, and a file that
        ' was never written ("square.png"), do not.
        Using Picture As New Bitmap(ModuleGeneral.ButtonNavWidth * 2, 50)
            Picture.Save(Wide, Imaging.ImageFormat.Png)
        End Using
        Using Picture As New Bitmap(ModuleGeneral.ButtonNavWidth \ 2, 10)
            Picture.Save(Small, Imaging.ImageFormat.Png)
        End Using
        Assert.True(ModuleGeneral.ImageForDoubleSizedButton(Wide))
        Assert.False(ModuleGeneral.ImageForDoubleSizedButton(Small))
        Assert.False(ModuleGeneral.ImageForDoubleSizedButton(Source.Replace("source", "square")))
    End Sub

    ''' <summary>
    ''' The first start without a job comes before AreaNavColumns and AreaNavRows are read, so
    ''' prepare for the second start can place items by them. Prepare puts one item in the first
    ''' slot of every row (1 + r·Columns) and "Edge" in the last slot of row one. With 4 columns and
    ''' 3 rows, that is slots 1, 5, 9 and 4.
    ''' </summary>
    <Fact> Public Sub AreasAreFullOfSlotsGrowWhenTheLastColumnIsUsedAndPushDownNeedsRoom()
        Launcher.Run(Nothing)
        Dim Columns = ModuleGeneral.AreaNavColumns, Rows = ModuleGeneral.AreaNavRows
        Launcher.Run(Sub()
                         Dim First As _Panel = NavTile("Left1").Parent
                         Dim Strip As _PanelContainer = First.Parent
                         ' The first area holds a tile for every slot 1 to Columns·Rows, including
                         ' slots where no item was placed.
                         Assert.Equal(Enumerable.Range(1, Columns * Rows), First.Controls.Cast(Of _Button)().Select(Function(t) TagOf(t).index).OrderBy(Function(i) i))
                         ' An item in the last column makes the strip grow by a second area.
                         Assert.Equal(2, Strip.local_areas_created)
                         ' Each area is Columns·(width+margin)+2·margin wide, and the strip spans
                         ' two of them.
                         Assert.Equal(New Size(2 * (Columns * (ModuleGeneral.ButtonNavWidth + ModuleGeneral.ButtonMargin) + 2 * ModuleGeneral.ButtonMargin),
                                               Rows * (ModuleGeneral.ButtonNavHeight + ModuleGeneral.ButtonMargin)), Strip.Size)
                         ' With every row's first slot taken, the call for 1 is refused and the
                         ' one for 2 is allowed.
                         Assert.False(ModuleGeneral.CanPushDown(False, 1, First))
                         Assert.True(ModuleGeneral.CanPushDown(False, 2, First))
                     End Sub, Sub() Prepare(Enumerable.Range(0, Rows).Select(Function(r) Item("Left" & (r + 1), "/bin/l").WithIndex(1 + r * Columns)).
                                            Append(Item("Edge", "/bin/e").WithIndex(Columns)).ToArray()))
    End Sub

End Class
