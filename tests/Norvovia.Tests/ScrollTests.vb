Imports Norvovia

''' <summary>The pages of an area scroll.</summary>
Public Class ScrollTests

    ''' <summary>Presses on the tile at Pressed and moves the pointer 100 pixels left, button held.</summary>
    Private Shared Sub PressAndDragLeft(Tile As _Button, Pressed As Point)
        ' The event arguments carry zero coordinates, so the pointer's place reaches the handlers
        ' only through Cursor.Position. It is set before each raised event, and the drag ends 100
        ' pixels left of the press.
        Cursor.Position = Pressed
        Raise(Tile, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        For Each Step_ In {20, 60, 100}
            Cursor.Position = New Point(Pressed.X - Step_, Pressed.Y)
            Raise(Tile, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0))
        Next
    End Sub

    ''' <summary>
    ''' Prepare places 80 tiles (T1–T80) and 30 menus (M2–M31), enough for each strip to need more
    ''' than one area.
    ''' </summary>
    <Fact> Public Sub PagesScrollByWheelAtTheEdgeAndByPressAndDrag()
        Launcher.Run(Sub()
                         Dim Tile = NavTile("T1")
                         Dim Strip As _PanelContainer = Tile.Parent.Parent
                         Assert.True(Strip.local_areas_created > 1)
                         ' A wheel delta of -120 moves the strip exactly 120 pixels left, and +120
                         ' brings it back to 0.
                         Raise(Tile, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
                         Assert.Equal(-120, Strip.Left)
                         Raise(Tile, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                         Assert.Equal(0, Strip.Left)

                         ' The window need not stand at the screen's origin (under Xvfb it does not): the edges are the panel's as shown.
                         Dim Side = Launcher.Main.SplitContainerCenter.Panel1
                         ' Middle is the tile's centre in screen coordinates. RightEdge is two
                         ' pixels inside the panel's right edge, at the same height.
                         Dim Middle = Tile.PointToScreen(New Point(Tile.Width \ 2, Tile.Height \ 2))
                         Dim RightEdge = New Point(Side.PointToScreen(New Point(Side.Width - 2, 0)).X, Middle.Y)
                         Cursor.Position = RightEdge
                         Raise(Tile, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                         ' Hovering at the right edge starts a timed scroll. Pumping lets it run
                         ' until the strip rests at PanelScrollLeftStop and has stopped scrolling.
                         Assert.True(Launcher.Pump(Function() Strip.Left < 0 AndAlso Strip.Left = Strip.PanelScrollLeftStop AndAlso Not Strip.Scrolling(), 10))
                         ' Five pixels inside the left edge, the strip scrolls back to 0.
                         Cursor.Position = New Point(Side.PointToScreen(New Point(5, 0)).X, Middle.Y)
                         Raise(Tile, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                         Assert.True(Launcher.Pump(Function() Strip.Left = 0, 10))
                         Cursor.Position = RightEdge
                         Raise(Tile, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                         Assert.True(Launcher.Pump(Function() Strip.Left < 0, 10))
                         ' Entering the Home button puts the strip back at 0 straight away,
                         ' without pumping.
                         Raise(Launcher.Main.ButtonHome, "OnMouseEnter", EventArgs.Empty)
                         Assert.Equal(0, Strip.Left)

                         ' After a 100-pixel drag, the strip follows only part of the way: it ends
                         ' between -100 and -40.
                         PressAndDragLeft(Tile, Middle)
                         Raise(Tile, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                         Assert.InRange(Strip.Left, -100, -40)

                         ' Menus dragged aside: the menu released on is the one whose tiles come.
                         Dim Menu = MenuTile("M3")
                         Dim Menus As _PanelContainer = Menu.Parent.Parent
                         Assert.True(Menus.local_areas_created > 1)
                         ' The release is raised on M3, the tile that was pressed, yet the pointer
                         ' is over M6. M6 is the one taken as ButtonToShowRelatedContainers.
                         PressAndDragLeft(Menu, Menu.PointToScreen(New Point(Menu.Width \ 2, Menu.Height \ 2)))
                         Dim Target = MenuTile("M6")
                         Cursor.Position = Target.PointToScreen(New Point(Target.Width - 5, Target.Height \ 2))
                         Raise(Menu, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                         Assert.Same(Target, ModuleGeneral.ButtonToShowRelatedContainers)
                     End Sub, Sub() Prepare(Enumerable.Range(1, 80).Select(Function(i) Item("T" & i, "/bin/t" & i).WithIndex(i)).Concat(
                                                Enumerable.Range(2, 30).Select(Function(i) Item("M" & i, "").WithIndex(i))).ToArray()))
    End Sub

End Class
