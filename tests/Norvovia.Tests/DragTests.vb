Imports Norvovia

''' <summary>Rearranging tiles: the drop side of a drag (Mono's drag loop follows the real pointer, which the licence prompt holds).</summary>
Public Class DragTests

    ''' <summary>What the drag handle sets before its DoDragDrop.</summary>
    Private Shared Sub StartDrag(Tile As _Button)
        ' ButtonDragging, its Tag and the source area are recorded first.
        ModuleGeneral.ButtonDragging = Tile
        ModuleGeneral.ButtonDraggingTag = Tile.Tag
        ModuleGeneral.ButtonDraggingFromArea = Tile.Parent
        Tile.AddFillersInDragStartArea()
        Tile.Parent = Launcher.Main
    End Sub

    ''' <summary>
    ''' DragEventArgs carries screen coordinates, so the point inside the target is converted first;
    ''' enter and over are raised on the same args, which are returned for the drop.
    ''' </summary>
    Private Shared Function Over(Target As _Button, X As Integer, Y As Integer) As DragEventArgs
        Dim Screen = Target.PointToScreen(New Point(X, Y))
        ' A key state of 1 is the left mouse button held; all effects are allowed and none is
        ' chosen yet.
        Dim Args As New DragEventArgs(New DataObject(), 1, Screen.X, Screen.Y, DragDropEffects.All, DragDropEffects.None)
        Raise(Target, "OnDragEnter", Args)
        Raise(Target, "OnDragOver", Args)
        Return Args
    End Function

    Private Shared Function Index(Title As String) As String
        Return SavedItem(Title).Attribute("index").Value
    End Function

    ''' <summary>
    ''' A drop at (60,60) on slot 5 moves A to 5 and leaves a nav filler at 1; (10,60) on B shows
    ''' the left marker and puts C at 2, pushing B to 3; (60,10) on A shows the top marker and C
    ''' takes 5 from A; a drag that ends with no button over nothing puts B back at 3.
    ''' </summary>
    <Fact> Public Sub DraggedTilesMoveInsertLeftInsertAboveOrGoBack()
        Launcher.Run(Sub()
                         Dim Slot5 = ShownNav().First(Function(t) TagOf(t).index = 5)
                         StartDrag(NavTile("A"))
                         ' The drop gets the same args that Over built, so it sees the same
                         ' pointer position.
                         Raise(Slot5, "OnDragDrop", Over(Slot5, 60, 60))
                         Assert.Equal("5", Index("A"))
                         Assert.Equal(ModuleGeneral.BtnType.BtnFillerNav, TagOf(ShownNav().First(Function(t) TagOf(t).index = 1)).BtnType)

                         StartDrag(NavTile("C"))
                         Dim LeftOfB = Over(NavTile("B"), 10, 60)
                         Assert.True(Launcher.Main.PictureBoxDragInsertLeft.Visible)
                         ' The pointer leaves B onto the marker, which lies over it: the marker stays.
                         Cursor.Position = Launcher.Main.PictureBoxDragInsertLeft.PointToScreen(New Point(2, 2))
                         Raise(NavTile("B"), "OnDragLeave", EventArgs.Empty)
                         Assert.True(Launcher.Main.PictureBoxDragInsertLeft.Visible)
                         Raise(NavTile("B"), "OnDragDrop", LeftOfB)
                         Assert.Equal({"2", "3"}, {Index("C"), Index("B")})

                         StartDrag(NavTile("C"))
                         Dim AboveOfA = Over(NavTile("A"), 60, 10)
                         Assert.True(Launcher.Main.PictureBoxDragInsertTop.Visible)
                         Raise(NavTile("A"), "OnDragDrop", AboveOfA)
                         Assert.Equal("5", Index("C"))
                         Assert.NotEqual("5", Index("A"))

                         Dim B = NavTile("B")
                         StartDrag(B)
                         Over(NavTile("C"), 60, 60)
                         Raise(NavTile("C"), "OnDragLeave", EventArgs.Empty)
                         ' A key state of 0 means no button is held while the action is still
                         ' Continue; B keeps slot 3 and is the shown tile there.
                         Raise(B, "OnQueryContinueDrag", New QueryContinueDragEventArgs(0, False, DragAction.Continue))
                         Assert.Equal(3, TagOf(B).index)
                         Assert.Same(B, ShownNav().First(Function(t) TagOf(t).index = 3))
                     End Sub, Sub() Prepare(Item("A", "/bin/a").WithIndex(1), Item("B", "/bin/b").WithIndex(2), Item("C", "/bin/c").WithIndex(3)))
    End Sub

End Class
