''' <summary>
''' Holds a horizontal strip of _Panel pages and scrolls it by changing its own Left on each 100 ms
''' timer tick. Scrolling runs while PanelScrollLeft or PanelScrollRight is set. PanelScrollSeed is
''' the step in pixels per tick, and PanelScrollSeedStep accelerates or decelerates that step.
''' ScrollStop stops the timer and clears both flags. When scrolling ends in a menu container, the
''' button now under the cursor is re-entered so its hover state matches the new position.
''' </summary>
Public Class _PanelContainer
    Inherits Panel

    ''' <summary>
    ''' _Panel.OnPaint compares each nav page's Index with this value to decide which pages get the
    ''' separator strip.
    ''' </summary>
    Public local_areas_created As Int32
    Public local_area As ModuleGeneral.AreaEnum
    Public PanelScrollLeft, PanelScrollRight As Boolean
    Public PanelScrollSeed, PanelScrollSeedStep, PanelScrollLeftStop As Int32


    Private local_Xelement_Root As System.Xml.Linq.XElement

    Public WithEvents PanelScrollTimer As System.Windows.Forms.Timer

    Private Sub PanelScroll(ByVal myObject As Object, _
    ByVal myEventArgs As EventArgs) _
    Handles PanelScrollTimer.Tick

        If PanelScrollLeft Then

            ' Left scrolling moves the strip left until Left reaches PanelScrollLeftStop, then
            ' clamps it there and stops.
            If Me.Left <= PanelScrollLeftStop Then
                Me.Left = PanelScrollLeftStop
                ScrollStop()
            Else
                Me.Left -= PanelScrollSeed
            End If

        ElseIf PanelScrollRight Then


            ' Right scrolling snaps to 0 once Left is within 20 pixels of it. For example, Left =
            ' -15 becomes 0 and scrolling stops.
            If Me.Left > -20 Then
                Me.Left = 0
                ScrollStop()
            Else
                Me.Left += PanelScrollSeed
            End If

        End If

        ' A positive step accelerates until the seed reaches at least 50. For example, 48 plus a
        ' step of 5 gives 53, and the seed then stays there. A negative step decelerates while the
        ' seed is positive. A step of zero with a positive seed keeps the speed constant. A seed
        ' of zero or below stops scrolling.
        If PanelScrollSeedStep > 0 Then
            If PanelScrollSeed < 50 Then
                PanelScrollSeed += PanelScrollSeedStep
            End If
        ElseIf PanelScrollSeed > 0 Then
            PanelScrollSeed += PanelScrollSeedStep
        Else
            PanelScrollSeed = 0
            ScrollStop()
        End If

        If Not Scrolling() Then 'Scrolling finished

            Dim MouseLoc As Point
            MouseLoc = Cursor.Position

            ' Controls("1") is the first page, named after its index. Its area decides whether
            ' this container holds menu buttons.
            If CType(Me.Controls("1"), _Panel).area() = ModuleGeneral.AreaEnum.AreaMenu Then
                ShowContainersOfButtonBelowCursor(MouseLoc)
            End If

        End If


    End Sub

    ''' <summary>
    ''' MousePoint is a screen point; it is first taken into the form's client coordinates. Then
    ''' this descends through form, SplitContainer, SplitterPanel, container, page and button. At each
    ''' level the child's Left and Top are subtracted to give the point in that child's coordinates.
    ''' Any other layout, or any exception, does nothing.
    ''' </summary>
    Public Sub ShowContainersOfButtonBelowCursor(ByVal MousePoint As Point)

        Try

            Dim ElObject As Object
            MousePoint = FormMain.PointToClient(MousePoint)
            ElObject = FormMain.GetChildAtPoint(MousePoint)

            If TypeOf ElObject Is SplitContainer Then 'Test if SplitContainer

                MousePoint = New Point(MousePoint.X - ElObject.Left, MousePoint.Y - ElObject.Top)
                ElObject = ElObject.GetChildAtPoint(MousePoint)
                If TypeOf ElObject Is SplitterPanel Then  'Test if SplitterPanel

                    MousePoint = New Point(MousePoint.X - ElObject.Left, MousePoint.Y - ElObject.Top)
                    ElObject = ElObject.GetChildAtPoint(MousePoint)
                    If TypeOf ElObject Is _PanelContainer Then 'Test if Panel Container

                        MousePoint = New Point(MousePoint.X - ElObject.Left, MousePoint.Y - ElObject.Top)
                        ElObject = ElObject.GetChildAtPoint(MousePoint)
                        If TypeOf ElObject Is _Panel Then

                            MousePoint = New Point(MousePoint.X - ElObject.Left, MousePoint.Y - ElObject.Top)
                            ElObject = ElObject.GetChildAtPoint(MousePoint)
                            If TypeOf ElObject Is _Button Then

                                CType(ElObject, _Button)._Button_MouseEnter(ElObject, New EventArgs)

                            End If
                        End If
                    End If

                End If

            End If

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Clearing both flags makes Scrolling return false, which the tick handler uses to detect the
    ''' end of a scroll.
    ''' </summary>
    Public Sub ScrollStop()
        PanelScrollTimer.Stop()
        PanelScrollLeft = False
        PanelScrollRight = False
    End Sub

    Public Function Scrolling() As Boolean
        Return PanelScrollLeft Or PanelScrollRight
    End Function

    Public Property Xelement_Root() As System.Xml.Linq.XElement
        Get
            Return local_Xelement_Root
        End Get
        Set(ByVal value As System.Xml.Linq.XElement)
            local_Xelement_Root = value
        End Set
    End Property

    ''' <summary>
    ''' Container_Index is passed ByRef and incremented before use, so the caller's counter
    ''' advances. For example, 0 becomes 1 and the container is named "1". The container starts
    ''' hidden.
    ''' </summary>
    Sub New(ByRef Container_Index As Integer, ByVal area As ModuleGeneral.AreaEnum)

        local_areas_created = 0
        PanelScrollLeft = False
        PanelScrollRight = False
        PanelScrollSeed = 1
        PanelScrollSeedStep = 1
        PanelScrollLeftStop = 0
        PanelScrollTimer = New System.Windows.Forms.Timer()

        Me.AllowDrop = True

        PanelScrollTimer.Interval = 100
        local_area = area
        Container_Index += 1
        Name = Container_Index.ToString
        Visible = False

        Select Case area
            Case ModuleGeneral.AreaEnum.AreaNav
                Me.Location = New System.Drawing.Point(0, 0)
            Case ModuleGeneral.AreaEnum.AreaMenu
                Me.Location = New System.Drawing.Point(0, 0)

        End Select


        DoubleBuffered = True


    End Sub

    Private Sub _PanelContainer_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim MousePointer As System.Drawing.Point

        MousePointer = System.Windows.Forms.Cursor.Position

        If Not IsNothing(ModuleGeneral.ButtonDragging) Then
            ModuleGeneral.ButtonDragging.Location = New System.Drawing.Point(MousePointer.X + 10, MousePointer.Y + 10)

        End If

    End Sub

    Private Sub _PanelContainer_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Cursor = Cursors.Default
    End Sub

End Class
