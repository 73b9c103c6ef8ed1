''' <summary>
''' Represents one page of buttons inside a container panel: a grid of nav buttons, or a single row
''' of menu buttons. Slots are numbered from 1, and local_index_last_button_placed records the last
''' slot used, up to local_buttons_max. InsertButton places buttons in slot order and pads any
''' skipped slots with filler buttons. When the requested slot does not fit, it completes the page
''' with fillers and continues on a new area obtained from ModuleGeneral.GetNewArea.
''' DatosInLastColumn finds buttons by their control names, taken as slot numbers. It decides
''' whether a completed page needs a further filler area after it.
''' </summary>
Public Class _Panel
    Inherits Panel


    Public local_area_number As Int32


#Region "Properties"

    Private local_Index As Int32
    Private local_area As ModuleGeneral.AreaEnum
    ''' <summary>
    ''' Holds 0 for an empty page. A double-size button advances this counter by two because it
    ''' covers two slots.
    ''' </summary>
    Public local_index_last_button_placed As Int32
    ''' <summary>
    ''' Holds the slot capacity of this page. Full, NotFull, CompleteArea and InsertButton all
    ''' compare against it.
    ''' </summary>
    Public local_buttons_max As Int32
    Private local_Xelement_Root As System.Xml.Linq.XElement


    Public Property Xelement_Root() As System.Xml.Linq.XElement
        Get
            Return local_Xelement_Root
        End Get
        Set(ByVal value As System.Xml.Linq.XElement)
            local_Xelement_Root = value
        End Set
    End Property


    Public Property Index() As Integer
        Get
            Return local_Index
        End Get
        Set(ByVal value As Integer)
            local_Index = value
        End Set
    End Property

    Private local_index_left As Int32 = 0
    Private local_index_right As Int32 = 0

    Public Property index_left() As Integer
        Get
            Return local_index_left
        End Get
        Set(ByVal value As Integer)
            local_index_left = value
        End Set
    End Property

    Public Property index_right() As Integer
        Get
            Return local_index_right
        End Get
        Set(ByVal value As Integer)
            local_index_right = value
        End Set
    End Property



    Public Property area() As ModuleGeneral.AreaEnum
        Get
            Return local_area
        End Get
        Set(ByVal value As ModuleGeneral.AreaEnum)
            local_area = value
        End Set
    End Property

    Public Property buttonsmax() As Integer
        Get
            Return local_buttons_max
        End Get
        Set(ByVal value As Integer)
            local_buttons_max = value
        End Set
    End Property


    Public Property index_last_button_placed() As Integer
        Get
            Return local_index_last_button_placed
        End Get
        Set(ByVal value As Integer)
            local_index_last_button_placed = value
        End Set
    End Property

#End Region

    Dim DummyButtonDragOver As _Button = Nothing

    Public Sub New(ByVal tag As ModuleGeneral.PanelTagStructure)


        Me.AllowDrop = True

        ' Each button cell is sized with its margin included, so the panel size is the column or
        ' row count times the cell size.
        Dim ButtonWidthWithMargin As Integer = ModuleGeneral.ButtonNavWidth + ModuleGeneral.ButtonMargin
        Dim ButtonHeightWithMargin As Integer = ModuleGeneral.ButtonNavHeight + ModuleGeneral.ButtonMargin
        Dim ButtonMenuWidthWithMargin As Integer = ModuleGeneral.ButtonMenuWidth + ModuleGeneral.ButtonMargin
        Dim ButtonMenuHeightWithMargin As Integer = ModuleGeneral.ButtonMenuHeight + ModuleGeneral.ButtonMargin

        Me.Tag = tag

        Me.Margin = New Padding(0)
        Me.TabIndex = 0
        TabStop = False
        Me.Location = New System.Drawing.Point(0, 0)

        local_Index = tag.index
        local_area = tag.area
        local_index_last_button_placed = 0

        Me.Xelement_Root = tag.Xelement

        Select Case local_area
            Case ModuleGeneral.AreaEnum.AreaNav
                Me.Location = New System.Drawing.Point(0, 0)

                Me.Size = New Size(ModuleGeneral.AreaNavColumns * ButtonWidthWithMargin, ModuleGeneral.AreaNavRows * ButtonHeightWithMargin)
                local_buttons_max = ModuleGeneral.AreaNavMaxButtons

                ' Adds two extra margins to the nav page width, leaving space at the right edge
                ' where OnPaint draws the separator strip.
                Me.Width += ModuleGeneral.ButtonMargin + ModuleGeneral.ButtonMargin
            Case ModuleGeneral.AreaEnum.AreaMenu
                Me.Location = New System.Drawing.Point(0, 0)

                ' A menu page is a single row with the same number of columns as the nav grid.
                Me.Size = New Size(ModuleGeneral.AreaNavColumns * ButtonMenuWidthWithMargin, ButtonMenuHeightWithMargin)
                local_buttons_max = ModuleGeneral.AreaMenuMaxButtons

        End Select


        ' The page is named after its index, which is how the container finds its first page
        ' through Controls("1").
        Name = CStr(tag.index)
        DoubleBuffered = True


    End Sub

#Region "Manage content"

    Public Sub CompleteAreaCreateNewFillerAreaIfDataOnLastColumn()

        Me.CompleteArea()

        If DatosInLastColumn() Then
            ' Adds a fresh area only when the last column holds real content, so the visible last
            ' column ends in fillers.
            ModuleGeneral.GetNewArea(ModuleGeneral.UseCurrentContainer, local_area, True, Me.Parent, Nothing, False)
        End If


    End Sub

    Public Function DatosInLastColumn() As Boolean


        ' For row j counted from the bottom, the slot checked is buttons_max - j*columns. For
        ' example, with a capacity of 12 and 4 columns over 3 rows, this checks slots 12, 8 and 4.
        For j As Integer = 0 To ModuleGeneral.AreaNavRows - 1
            Dim LastColumnButton As _Button = Me.Controls((local_buttons_max - (j * ModuleGeneral.AreaNavColumns)).ToString)
            If Not IsNothing(LastColumnButton) Then
                If LastColumnButton.TheBtnType <> ModuleGeneral.BtnType.BtnFillerNav And LastColumnButton.TheBtnType <> ModuleGeneral.BtnType.BtnFiller Then

                    Return True

                End If
            End If

            ' In the same example, this checks slots 11, 7 and 3, because a double button placed
            ' there also covers the last column.
            LastColumnButton = Me.Controls((local_buttons_max - (j * ModuleGeneral.AreaNavColumns) - 1).ToString) 'Check if a double button takes 2 columns, if so verify the 2nd col as well
            If Not IsNothing(LastColumnButton) Then
                If LastColumnButton.doublebutton Then
                    Return True
                End If
            End If
        Next

        Return False

    End Function

#End Region

#Region "Manage Panel"
    ''' <summary>
    ''' Returns true once the last placed slot has reached capacity, and resumes layout at that
    ''' point.
    ''' </summary>
    Public Function Full() As Boolean

        Dim MaxReached As Boolean = local_index_last_button_placed >= local_buttons_max

        If MaxReached Then
            Me.ResumeLayout()
        End If

        Return MaxReached

    End Function

    Public Function NotFull() As Boolean


        Return local_index_last_button_placed < local_buttons_max

    End Function

#Region "Manage buttons"

    ''' <summary>
    ''' Returns the page the button actually landed on, which may be a newer area than Me. The new
    ''' button is returned through ElNewButton. A tag index above 0 requests a fixed slot, and 0
    ''' means the next free slot.
    ''' </summary>
    Public Function InsertButton(ByRef NewButtonTag As ModuleGeneral.ButtonTagStructure, ByRef ElNewButton As _Button) As _Panel

        Dim NextPanel As _Panel = Me
        Dim AddNewContainerPanel As Boolean
        Dim NewButton As _Button
        AddNewContainerPanel = False
        NewButton = Nothing

        Try


            ' While the requested slot lies beyond this page's capacity, the page is completed
            ' with fillers and a new area is requested.
            Do While NewButtonTag.index > NextPanel.local_buttons_max

                NextPanel.CompleteArea()

                NextPanel = ModuleGeneral.GetNewArea(ModuleGeneral.UseCurrentContainer, Me.area, False, Me.Parent, Nothing, False)

            Loop

            If NextPanel.Full() Then
                AddNewContainerPanel = True
            ElseIf (NewButtonTag.DoubleSize) And NextPanel.local_index_last_button_placed = NextPanel.local_buttons_max - 1 Then 'Double Size button takes two columns
                NextPanel.AddFillerButton()

                AddNewContainerPanel = True
            End If

            If (AddNewContainerPanel) Then

                NextPanel = ModuleGeneral.GetNewArea(ModuleGeneral.UseCurrentContainer, Me.area, False, Me.Parent, Nothing, False)

            End If

            If NewButtonTag.index > 0 Then
                ' A requested slot at or below the last placed slot is already taken. The
                ' exception is caught below, so Me is returned and ElNewButton is left unchanged.
                If NextPanel.local_index_last_button_placed > NewButtonTag.index - 1 Then
                    Throw New System.Exception("Double button index (=" & NewButtonTag.index.ToString & ")")
                End If
                ' Skipped slots are filled first. For example, with slot 5 last placed and slot 7
                ' requested, a filler goes into slot 6 and the button into slot 7.
                Do While (NextPanel.local_index_last_button_placed < NewButtonTag.index - 1)
                    NextPanel.AddFillerButton()
                Loop
                NextPanel.local_index_last_button_placed += 1

                NewButton = New _Button(NewButtonTag)
                NextPanel.Controls.Add(NewButton)
            Else
                NextPanel.local_index_last_button_placed += 1
                ' For an appended button, the chosen slot is written back into the ByRef tag, so
                ' the caller sees the assigned index.
                NewButtonTag.index = NextPanel.local_index_last_button_placed

                NewButton = New _Button(NewButtonTag)
                NextPanel.Controls.Add(NewButton)

            End If

            If NewButtonTag.DoubleSize Then
                ' Reserves the second slot covered by a double-size button, so no filler or button
                ' is later placed there.
                NextPanel.local_index_last_button_placed += 1
            End If

            ElNewButton = NewButton
            Return NextPanel


        Catch ex As System.Exception
            Return Me
        End Try

    End Function


    ''' <summary>
    ''' Pads every remaining slot with fillers up to capacity. Any exception ends the padding
    ''' silently.
    ''' </summary>
    Public Sub CompleteArea()

        Try

            Do While (local_index_last_button_placed < local_buttons_max)
                AddFillerButton()
            Loop

        Catch ex As System.Exception
        End Try

    End Sub

    Private Sub AddFillerButton()

        Try


            ' The counter is advanced first so that the filler's tag carries the slot it occupies.
            local_index_last_button_placed += 1

            Dim tagFillerButton As ModuleGeneral.ButtonTagStructure

            ' Nav pages get the nav filler type and all other areas get the plain filler type.
            ' DatosInLastColumn treats both types as empty.
            If local_area = ModuleGeneral.AreaEnum.AreaNav Then
                tagFillerButton = ModuleGeneral.GetButtonTag(ModuleGeneral.BtnType.BtnFillerNav, _
                                        local_area, "", "", local_index_last_button_placed)
            Else
                tagFillerButton = ModuleGeneral.GetButtonTag(ModuleGeneral.BtnType.BtnFiller, _
                                        local_area, "", "", local_index_last_button_placed)

            End If

            Dim ElFillerButton As _Button

            ElFillerButton = New _Button(tagFillerButton)

            Me.Controls.Add(ElFillerButton)

        Catch ex As System.Exception

        End Try


    End Sub

#End Region

    Public Sub ClearContent()


        ' The slot counter is reset only when the page actually held controls.
        If Me.Controls.Count > 0 Then

            Me.Controls.Clear()

            local_index_last_button_placed = 0

        End If

    End Sub

#End Region

    Private Sub _Panel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim MousePointer As System.Drawing.Point

        MousePointer = System.Windows.Forms.Cursor.Position

        If Not IsNothing(ModuleGeneral.ButtonDragging) Then
            ' Keeps the dragged button 10 pixels right of and below the cursor, in screen
            ' coordinates.
            ModuleGeneral.ButtonDragging.Location = New System.Drawing.Point(MousePointer.X + 10, MousePointer.Y + 10)

        End If

    End Sub

    Private Sub _Panel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Cursor = Cursors.Default
        FormMain.ShowAgainButtonIconAndStopTimer()
    End Sub

    Private Sub _Panel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        ScrollUpdate(Me.Parent)


    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        MyBase.OnPaint(e)
        If area = ModuleGeneral.AreaEnum.AreaNav Then 'Nav Buttons Area


            ' Draws the right-edge strip on every nav page except the one whose Index equals the
            ' container's local_areas_created.
            If local_Index <> CType(Parent, _PanelContainer).local_areas_created Then


                Dim MyBrush As New SolidBrush(ModuleGeneral.NavFillerBackColor)
                Dim myPen As New Pen(ModuleGeneral.NavFillerBackColor, 1)

                ' The strip is ButtonMargin wide. It starts ButtonMargin pixels from the top and
                ' sits in the extra width added in the constructor.
                e.Graphics.DrawRectangle(myPen, Me.Width - ButtonMargin - 1, ButtonMargin, ButtonMargin, Me.Height - 1)
                e.Graphics.FillRectangle(MyBrush, Me.Width - ButtonMargin - 1, ButtonMargin, ButtonMargin, Me.Height - 1)

                myPen.Dispose()
                MyBrush.Dispose()

            End If
        End If

    End Sub

End Class
