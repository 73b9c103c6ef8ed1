Imports Norvovia

''' <summary>J16: the pages of an area scroll.</summary>
Public Class ScrollTests

    <Fact> Public Sub PagesScrollByWheelAtTheEdgeAndByPressAndDrag()
        Launcher.Run(Sub()
                         Dim Tile = NavTile("T1")
                         Dim Strip As _PanelContainer = Tile.Parent.Parent
                         Assert.True(Strip.local_areas_created > 1)
                         Raise(Tile, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
                         Assert.Equal(-120, Strip.Left)
                         Raise(Tile, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                         Assert.Equal(0, Strip.Left)

                         Dim Side = Launcher.Main.SplitContainerCenter.Panel1
                         Dim Middle = Tile.PointToScreen(New Point(Tile.Width \ 2, Tile.Height \ 2))
                         Cursor.Position = New Point(Side.Parent.Left + Side.Width - 2, Middle.Y)
                         Raise(Tile, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                         Assert.True(Launcher.Pump(Function() Strip.Left <= Strip.PanelScrollLeftStop, 10))
                         Raise(Launcher.Main.ButtonHome, "OnMouseEnter", EventArgs.Empty)
                         Assert.Equal(0, Strip.Left)

                         Cursor.Position = Middle
                         Raise(Tile, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                         For Each Step_ In {20, 60, 100}
                             Cursor.Position = New Point(Middle.X - Step_, Middle.Y)
                             Raise(Tile, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0))
                         Next
                         Raise(Tile, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                         Assert.InRange(Strip.Left, -100, -40)
                     End Sub, Sub() Prepare(Enumerable.Range(1, 80).Select(Function(i) Item("T" & i, "/bin/t" & i).WithIndex(i)).ToArray()))
    End Sub

End Class
