' Implements a flat WinForms button for one slot of a nav or menu grid, and handles its
' drag-and-drop and horizontal panel scrolling. The constructor builds the button's look, size,
' position and image from a ButtonTagStructure, and uses the tag's index as the control Name so
' that slots can be found by name. Mouse down arms a shared flag. Mouse move then either starts a
' drag, which moves the button onto FormMain and leaves fillers in its slot, or scrolls the
' grandparent _PanelContainer, and mouse up clears the flags. During a drag, the DragEnter,
' DragOver and DragDrop handlers of the hovered button read and write shared state such as
' ButtonDragging and the DropAndMoveRest flags to decide whether and how the dragged button lands,
' then the XML is saved.
Imports System.Drawing.Drawing2D
Imports Norvovia.ExtractIconMS
Public Class _Button
    Inherits Button

#Region "Variables, Public Values and Properties"
    Private Shared WithEvents _BtnAdd As Button
    ''' <summary>
    ''' Backs click_events_disabled. When True, the mouse handlers return early or skip forwarding
    ''' to FormMain, so buttons built with the two-argument constructor and DisableEvents set do not
    ''' react to clicks, drags or scrolling.
    ''' </summary>
    Private local_disable_events_dummy_buttons As Boolean = False
    Private local_BtnType As BtnType
    Private local_Index As Integer
    Private local_doublebutton As Boolean = False 'aquest botó ocupa 2 slots? (nomes new buttons creats pel this.add)
    Private local_ChildAreasGenerated As Boolean = False
    Private local_area As AreaEnum
    ''' <summary>
    ''' Set True from outside, or implied by a SizeAll cursor, to tell the next MouseMove to start a
    ''' drag. MouseMove resets it to False as soon as the drag begins, and MouseClick ignores clicks
    ''' while it is True.
    ''' </summary>
    Public DragInicio As Boolean = False
    ''' <summary>
    ''' Set by DragEnter when the hovered button refuses the drop. DragOver then skips placement
    ''' logic for it, except for a menu dragged over a menu, which is always re-evaluated.
    ''' </summary>
    Private DragEnterDecidedNoDrop As Boolean = False
    ''' <summary>
    ''' True while a left-button drag is scrolling the panel instead of dragging the button.
    ''' MouseClick ignores clicks while it is set, and MouseUp clears it.
    ''' </summary>
    Public ScrollInicio As Boolean = False
    ''' <summary>
    ''' Shared across all instances, so a MouseDown on one button arms drag or scroll for MouseMove
    ''' events on any button. MouseUp clears it and so disarms it.
    ''' </summary>
    Private Shared ScrollOrDragPossibleAsMouseDown As Boolean = False
    ''' <summary>
    ''' The grandparent of the button, which is the container that MouseMove and MouseUp scroll or
    ''' query. It is reassigned on every MouseDown and MouseMove.
    ''' </summary>
    Private PanelToScroll As _PanelContainer = Nothing

    Private DragEnterBorderColor As Color 'inicialment el botó s'esta arrastrant damunt d'un altre.
    Private DragOldBorderColor As Color 'inicialment el botó s'esta arrastrant damunt d'un altre.
    ''' <summary>
    ''' Horizontal distance that starts a scroll. At 0, any nonzero horizontal movement starts
    ''' scrolling.
    ''' </summary>
    Private StartPanelScrollOnMoveXDistance As Integer = 0
    ''' <summary>
    ''' Per-event horizontal movement, not the total since mouse down, because MouseMove moves
    ''' MouseDownX to the current position after each reading.
    ''' </summary>
    Private MouseMoveXDistance As Integer = 0
    Private MouseDownX As Integer = 0

    Private StartPanelScrollOnMoveYDistance As Integer = 0
    Private MouseMoveYDistance As Integer = 0
    Private MouseDownY As Integer = 0

    Property index As Integer
        Set(value As Integer)
            local_Index = value
        End Set
        Get
            Return local_Index
        End Get
    End Property
    Property area As AreaEnum
        Set(value As AreaEnum)
            local_area = value
        End Set
        Get
            Return local_area
        End Get
    End Property
    ''' <summary>
    ''' Reads DoubleSize from the current Tag, not from local_doublebutton. It therefore follows
    ''' whatever tag is assigned, including one rewritten by SetNewButtonLocationUpdateXML.
    ''' </summary>
    ReadOnly Property doublebutton As Boolean
        Get
            With DirectCast(Tag, ButtonTagStructure)
                Return .DoubleSize
            End With
        End Get
    End Property
    Property ChildAreasGenerated As Boolean
        Set(value As Boolean)
            local_ChildAreasGenerated = value
        End Set
        Get
            Return local_ChildAreasGenerated
        End Get
    End Property
    Property click_events_disabled As Boolean
        Set(value As Boolean)
            local_disable_events_dummy_buttons = value
        End Set
        Get
            Return local_disable_events_dummy_buttons
        End Get
    End Property
    Property TheBtnType As BtnType
        Set(value As BtnType)
            local_BtnType = value
        End Set
        Get
            Return local_BtnType
        End Get
    End Property
#End Region

#Region "New, MySub, SetToolTip Public Subs"
    ''' <summary>
    ''' Overload used for dummy buttons. DisableEvents is stored before NewActions runs, so the flag
    ''' already holds when the button is first shown.
    ''' </summary>
    Public Sub New(ByVal tag As ButtonTagStructure, ByVal DisableEvents As Boolean)
        MyBase.new()
        local_disable_events_dummy_buttons = DisableEvents
        NewActions(tag)
    End Sub
    Public Sub New(ByVal tag As ButtonTagStructure)
        MyBase.new()
        NewActions(tag)
    End Sub
    ''' <summary>
    ''' Builds the whole button from the tag: flat style, drop enabled, text or hidden text, design,
    ''' size and location, image and tooltip. Any exception is reported through ShowError instead of
    ''' being thrown, so construction always finishes, though the button may be only partly set up.
    ''' </summary>
    Private Sub NewActions(ByVal tag As ButtonTagStructure)
        Try
#Region "inicialitzar botó"
            FlatStyle = FlatStyle.Flat
            AllowDrop = True
            Me.Tag = tag
            Margin = New Padding(0)
            Padding = New Padding(0, 0, 1, 1)
            TabIndex = 0
            TabStop = False
            UseVisualStyleBackColor = False
            ImageAlign = ContentAlignment.BottomRight
#End Region

            local_ChildAreasGenerated = tag.ChildAreasGenerated
            index = tag.index
            ' Name holds the index as text. Other code relies on this: MouseMove finds the first
            ' area with Controls.Item("1"), and the drag code swaps Names between the dragged
            ' button and its filler.
            Name = tag.index
            If tag.name_hide = True Then
                Text = ""
            Else
                Text = tag.name
            End If

            TextAlign = ContentAlignment.TopLeft
            local_BtnType = tag.BtnType
            ' Size and location are set after the design and area are known, because
            ' SetSizeLocation reads Tag.DoubleSize and the area passed in.
            SetBtnDesign(Me, tag.BtnType, BtnStyle.StyleDefault)
            area = tag.area
            SetSizeLocation(tag.index, tag.area, tag.DoubleSize)

            ' Image rule: a large image in the tag always wins. Otherwise each button type uses
            ' its small image if one is given, or else a default. Fillers get no image at all.
            If tag.ImgLarge = "" Then
                Select Case tag.BtnType
                    Case BtnType.BtnFiller, BtnType.BtnFillerNav
                        Image = Nothing
                    Case BtnType.BtnHome
                        If tag.ImgSmall = "" Then
                            Image = My.Resources.Home
                        Else
                            Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & tag.ImgSmall, False)
                        End If
                        ImageAlign = ContentAlignment.MiddleCenter
                    Case BtnType.BtnDown
                        If tag.ImgSmall = "" Then
                            Image = My.Resources.Down
                        Else
                            Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & tag.ImgSmall, False)
                        End If
                        ImageAlign = ContentAlignment.BottomCenter
                    Case BtnType.BtnUp
                        If tag.ImgSmall = "" Then
                            Image = My.Resources.Up
                        Else
                            Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & tag.ImgSmall, False)
                        End If
                        ImageAlign = ContentAlignment.TopCenter
                    Case BtnType.BtnNav
                        If tag.ImgSmall = "" Then
                            ' Nav buttons with no small image show the icon extracted from the
                            ' target path.
                            Image = ExtractIconMS.GetIcon(tag.path).ToBitmap
                        Else
                            Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & tag.ImgSmall, False)
                        End If
                    Case Else
                        ' Menu and other types show an image only when MenuWithImgSmall is on.
                        ' With no small image, they use the path's icon, or a folder image when
                        ' the path is empty.
                        If MenuWithImgSmall Then
                            If tag.ImgSmall = "" Then
                                If tag.path = "" Then
                                    Image = My.Resources.folder_26x26
                                Else
                                    Image = ExtractIconMS.GetIcon(tag.path).ToBitmap
                                End If
                            Else
                                Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & tag.ImgSmall, False)
                            End If
                        Else
                            Image = Nothing
                        End If
                End Select

            Else
                Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & tag.ImgLarge, True)
                ' A large image that fits within ButtonNavWidth by 32 pixels is placed
                ' bottom-right like a badge. A bigger one is centred. The bottom-right alignment
                ' also decides, in MouseDown, whether the image is moved away on right-click.
                If Image.Size.Width <= ButtonNavWidth And Image.Size.Height <= 32 Then
                    ImageAlign = ContentAlignment.BottomRight
                Else
                    ImageAlign = ContentAlignment.MiddleCenter
                End If
            End If

            SetToolTipIfRequiered()
            DoubleBuffered = True

            ' Clears the drag and scroll flags. The shared ScrollOrDragPossibleAsMouseDown is
            ' cleared too, so creating a button, such as a drag filler, disarms any pending drag
            ' or scroll on every button.
            ScrollInicio = False
            DragInicio = False
            ScrollOrDragPossibleAsMouseDown = False

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button New: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the full name as a tooltip when the text is hidden, or when the name is longer than
    ''' the visible limit: over 40 characters in the nav area and over 30 in the menu area. Example:
    ''' a 35-character menu name gets a tooltip, while the same name on a nav button does not.
    ''' </summary>
    Public Sub SetToolTipIfRequiered()
        Dim tooltip_set As Boolean = False
        With Tag
            If .name_hide = True Then
                FormMain.ToolTipMain.SetToolTip(Me, .name)
                tooltip_set = True
            ElseIf .area = AreaEnum.AreaNav Then
                If Not IsNothing(.name) AndAlso .name.Length > 40 Then
                    FormMain.ToolTipMain.SetToolTip(Me, .name)
                    tooltip_set = True
                End If
            ElseIf .area = AreaEnum.AreaMenu Then
                If Not IsNothing(.name) AndAlso .name.Length > 30 Then
                    FormMain.ToolTipMain.SetToolTip(Me, .name)
                    tooltip_set = True
                End If
            End If
        End With

        ' Clears the tooltip in every other case, so a tooltip left from an earlier tag does not
        ' stay after the button's tag changes.
        If Not tooltip_set Then FormMain.ToolTipMain.SetToolTip(Me, "")
    End Sub
#End Region

#Region "Private Subs"
    ''' <summary>
    ''' Converts a global slot index, which can run across several areas, into a position within one
    ''' area. Nav slots fill a grid of AreaNavColumns columns row by row, and menu slots sit in a
    ''' single row. Failures are reported rather than thrown.
    ''' </summary>
    Private Sub SetSizeLocation(ByVal Index As Integer, ByVal Area As AreaEnum, ByVal DoubleSize As Boolean)
        Try
            Dim ButtonTotalHeight As Integer = ButtonNavHeight + ButtonMargin
            Dim ButtonTotalWidth As Integer = ButtonMenuWidth + ButtonMargin
            Dim NewButtonLeft As Integer = 0
            Dim NewButtonTop As Integer = 0
            Select Case Area
                Case AreaEnum.AreaNav
                    'normalize index a valors areanav
                    If (Index Mod AreaNavMaxButtons) = 0 Then
                        Index = AreaNavMaxButtons
                    Else
                        Index = Index Mod AreaNavMaxButtons
                    End If
                    Index = Index - 1

                    ' Reads DoubleSize from Tag rather than from the DoubleSize parameter. A
                    ' double button spans two widths plus the margin between them.
                    If Tag.DoubleSize = True Then
                        Size = New Size(ButtonNavWidth * 2 + ButtonMargin, ButtonNavHeight)
                    Else
                        Size = New Size(ButtonNavWidth, ButtonNavHeight)
                    End If

                    ' Column and row come from the 0-based index. Example with 4 columns: index 5
                    ' gives column 1 and row 1, so Left = ButtonMargin + ButtonTotalWidth and Top
                    ' = ButtonMargin + ButtonTotalHeight.
                    NewButtonLeft = ButtonMargin + ((Index Mod AreaNavColumns) * ButtonTotalWidth)
                    NewButtonTop = ButtonMargin + ((Index \ AreaNavColumns) * ButtonTotalHeight)
                Case AreaEnum.AreaMenu
                    'normalize index a valors areamenu
                    If (Index Mod AreaMenuMaxButtons) = 0 Then
                        Index = AreaMenuMaxButtons
                    Else
                        Index = Index Mod AreaMenuMaxButtons
                    End If
                    Index = Index - 1

                    Size = New Size(ButtonMenuWidth, ButtonMenuHeight)

                    NewButtonTop = ButtonMargin
                    NewButtonLeft = ButtonMargin + (Index * ButtonTotalWidth)
            End Select
            Location = New Point(NewButtonLeft, NewButtonTop)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button SetSizeLocation: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Moves this button to slot NewIndex in the panel MaybeNewArea. It updates Name, the index,
    ''' the tag, the position, the parent and, when the tag carries an XElement, the index attribute
    ''' and the element's place under the panel's XML root.
    ''' </summary>
    Public Sub SetNewButtonLocationUpdateXML(ByVal NewIndex As Integer, ByRef MaybeNewArea As _Panel)
        Dim Xbutton As XElement = Tag.Xelement
        Dim ButtonTag As ButtonTagStructure = DirectCast(Tag, ButtonTagStructure)
        With ButtonTag
            Try
                Name = NewIndex.ToString
                index = NewIndex
                .index = NewIndex
                SetSizeLocation(index, area, doublebutton)
                Xbutton = .Xelement
                If IsNothing(Xbutton) Then
                    ' Buttons without XML, such as fillers, are only reparented, and only when
                    ' their parent differs from the target.
                    If Not Parent Is MaybeNewArea Then Parent = MaybeNewArea
                Else
                    Xbutton.SetAttributeValue("index", NewIndex)
                    'bloc per traure un element i afeigir-lo al final
                    Xbutton.Remove()
                    MaybeNewArea.Xelement_Root.Add(Xbutton)
                    ' After Add, the last node of the root is the moved element. It is stored back
                    ' into the tag so that the tag and the XML tree stay linked.
                    Xbutton = MaybeNewArea.Xelement_Root.LastNode
                    Parent = MaybeNewArea
                    .Xelement = Xbutton
                End If
                ' Writes the tag copy back into Tag so that the control keeps the new index and
                ' XElement.
                Tag = ButtonTag
                Visible = True
            Catch ex As Exception
                ShowError(MsgErrorId.err_codigo, "_Button SetNewButtonLocationUpdateXML: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Runs on the button under the cursor when the drop happens. Its slot index is the
    ''' destination. After placing the dragged button, it clears the insert indicators, saves the
    ''' XML and refreshes the container.
    ''' </summary>
    Private Sub _Button_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Try
            Dim TargetButton As _Button = sender
            Dim TargetTag As ButtonTagStructure = TargetButton.Tag
            Dim TargetArea As _Panel = TargetButton.Parent
            Dim TargetContainer As _PanelContainer = TargetArea.Parent

            SetBtnDesign(TargetButton, TargetButton.TheBtnType, BtnStyle.StyleDefault)

            ' Insert-left mode, set in DragOver when the left indicator is visible: the dragged
            ' button goes into the target slot and the following buttons move right.
            If DropAndMoveRestRight Then  'drop boto arrastrat a la posicio actual i mou els altres botons
                ButtonDragging.Parent = TargetButton.Parent
                DropButtonHereAndMoveRight(ButtonDragging, TargetTag.index, Nothing)
            ElseIf DropAndMoveRestDown Then  'drop boto arrastrat a la primera posicio de la pantalla i mou els altres enavant fins la darrera
                ButtonDragging.Parent = TargetButton.Parent
                DropButtonHereAndMoveDown(ButtonDragging, TargetTag.index, TargetArea)
            ElseIf ButtonDraggingTag.DoubleSize Then 'el botó que arrastrem es dobleNavSize
                ButtonDragging.Parent = TargetButton.Parent
                DropButtonHereAndMoveRight(ButtonDragging, TargetTag.index, Nothing)
                'Warn If there is an empty place only at last and first positions (NavArea Only) double size button don't fit
                If (((TargetTag.index + 1) Mod AreaNavColumns) = 0) And (TargetArea.index_right = 0) Then
                    GetNewArea(UseCurrentContainer, AreaEnum.AreaNav, True, TargetContainer, Nothing, False)
                End If
            Else
                ' Plain swap onto a filler or an empty slot: the target button is removed from its
                ' panel, and the dragged button takes its index, position and XML place.
                TargetArea.Controls.Remove(TargetButton) 'elimina el botó de la posició del destí NO passo tag per evitar falsos positius en notificacio nou boton de BuildArea
                ButtonDragging.SetNewButtonLocationUpdateXML(TargetTag.index, TargetArea) 'asigna índex calcula posicio i afeigeix el tag al xml movent el botó emmagatemat a ButtonDragging
                ButtonDraggingTag = ButtonDragging.Tag
                ' A new area is requested when the dropped button lands on an index that is a
                ' multiple of AreaNavColumns, such as 4 or 8 with 4 columns, and index_right is 0.
                ' The area type follows the container's area.
                If ButtonDraggingTag.index Mod AreaNavColumns = 0 And TargetArea.index_right = 0 Then
                    Select Case TargetContainer.local_area
                        Case AreaEnum.AreaNav
                            GetNewArea(UseCurrentContainer, AreaEnum.AreaNav, True, TargetContainer, Nothing, False)
                        Case AreaEnum.AreaMenu
                            GetNewArea(UseCurrentContainer, AreaEnum.AreaMenu, True, TargetContainer, Nothing, False)
                    End Select
                End If
            End If
            StopDragInsertIndicators(Nothing, Nothing)
            SaveXML()
            TargetContainer.Refresh()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/_Button_Dragdrop: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Decides on entry whether this button accepts the dragged one. It first resets the shared
    ''' drop mode flags and this button's no-drop flag, then sets e.Effect and the design. A nav may
    ''' drop on a nav or nav filler, and a menu on a menu filler outside its own menu container.
    ''' Home, Up and Down are forwarded to FormMain's hover handler.
    ''' </summary>
    Private Sub _Button_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        Try
            Dim TempButton As _Button = DirectCast(sender, _Button)
            DropAndMoveRestRight = False
            DropAndMoveRestDown = False
            ButtonDraggingInArea = False
            DragEnterDecidedNoDrop = False
            If TempButton Is ButtonDragging Then
                Exit Sub
            ElseIf (TempButton.Parent.Parent.Name = ButtonDraggingFromArea.Parent.Name) And (ButtonDragging.index = TempButton.index) Then
                SetBtnDesign(TempButton, TheBtnType, BtnStyle.StyleOnDragEnter)
                e.Effect = DragDropEffects.None
                DragEnterDecidedNoDrop = True
                Exit Sub
            Else
                Cursor = Cursors.Hand
                Select Case TheBtnType
                    Case BtnType.BtnFillerNav 'si arrastro esta damun del badge de un nav
                        If ButtonDragging.TheBtnType = BtnType.BtnNav Then
                            e.Effect = DragDropEffects.All
                            ButtonDraggingInArea = True
                        Else
                            e.Effect = DragDropEffects.None 'ja no mostro la creu
                            DragEnterDecidedNoDrop = True
                            Exit Sub
                        End If
                    Case BtnType.BtnFiller
                        If ButtonDragging.TheBtnType = BtnType.BtnMenu Then
                            If ButtonDraggingTag.area = AreaEnum.AreaMenu Then 'si estem arrastrant un boto menu
                                If TempButton.Parent.Parent.Name = ButtonDraggingTag.Container_Menus_Name Then  'si aquest és el propi contenidos que arrastrem. no podem arrastrar un menu damunt d'un sol componet d'ell mateix
                                    e.Effect = DragDropEffects.None 'ja no mostro la creu  - efecte de deixar arrastrat dins d'un sol component EL MATEIX AREA MENU
                                    DragEnterDecidedNoDrop = True
                                    Exit Sub
                                Else
                                    e.Effect = DragDropEffects.All
                                    ButtonDraggingInArea = True
                                End If
                            Else
                                e.Effect = DragDropEffects.All
                                ButtonDraggingInArea = True
                            End If
                        Else 'si arrstrem damun del badge global del sistema (area menu) no podem arrastrar un menu damunt d'un sol componet
                            e.Effect = DragDropEffects.None 'ja no mostro la creu  - efecte de deixar arrastrat damunt de les vores del contenidor general SYSTEM MENUS
                            DragEnterDecidedNoDrop = True
                            Exit Sub
                        End If
                    Case BtnType.BtnHome
                        e.Effect = DragDropEffects.None
                        DragEnterDecidedNoDrop = True
                        FormMain._Button_MouseEnter(sender, New EventArgs, False)
                    ' A menu hovered by a drag refuses the drop here, but still triggers
                    ' FormMain's hover with True, unless the dragged menu comes from this same
                    ' menu container. DragOver may still allow an insert later.
                    Case BtnType.BtnMenu
                        e.Effect = DragDropEffects.None
                        DragEnterDecidedNoDrop = True
                        If ButtonDraggingTag.area = AreaEnum.AreaMenu Then
                            If TempButton.Parent.Parent.Name <> ButtonDraggingTag.Container_Menus_Name Then
                                FormMain._Button_MouseEnter(sender, New EventArgs, True)
                            End If
                        Else
                            FormMain._Button_MouseEnter(sender, New EventArgs, True)
                        End If

                    Case BtnType.BtnNav
                        If ButtonDragging.TheBtnType = BtnType.BtnNav Then
                            e.Effect = DragDropEffects.All
                            ButtonDraggingInArea = True
                        Else
                            e.Effect = DragDropEffects.None 'ja no mostro la creu
                            DragEnterDecidedNoDrop = True
                            Exit Sub
                        End If
                    Case BtnType.BtnUp, BtnType.BtnDown
                        FormMain._Button_MouseEnter(sender, New EventArgs, False)
                    Case Else
                        e.Effect = DragDropEffects.None
                        DragEnterDecidedNoDrop = True
                End Select

                ' The drag-enter style is applied only when the drop was accepted. The early Exit
                ' Sub paths above skip this on purpose.
                If Not e.Effect = DragDropEffects.None Then
                    SetBtnDesign(TempButton, TheBtnType, BtnStyle.StyleOnDragEnter)
                End If
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/_Button_DragEnter: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Fires repeatedly while the cursor is over this button. It keeps the dragged button 10 pixels
    ''' below and to the right of the cursor, and updates the container scroll. For nav over nav or
    ''' menu over menu, it chooses the insert mode from which indicator SetDragInsertIndicators made
    ''' visible.
    ''' </summary>
    Private Sub _Button_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Try
            Dim MousePosic As Point = System.Windows.Forms.Cursor.Position
            Dim TempButton As _Button = DirectCast(sender, _Button)
            If TempButton Is ButtonDragging Then
                Exit Sub
            ElseIf (TempButton.Parent.Parent.Name = ButtonDraggingFromArea.Parent.Name) And (ButtonDragging.index = TempButton.index) Then
                ButtonDragging.Location = New Point(MousePosic.X + 10, MousePosic.Y + 10)
                Exit Sub
            ElseIf Not DragEnterDecidedNoDrop Or ((TempButton.TheBtnType = BtnType.BtnMenu) And (ButtonDragging.TheBtnType = BtnType.BtnMenu)) Then
                If ((TempButton.TheBtnType = BtnType.BtnNav) And (ButtonDragging.TheBtnType = BtnType.BtnNav)) Or ((TempButton.TheBtnType = BtnType.BtnMenu) And (ButtonDragging.TheBtnType = BtnType.BtnMenu)) Then

                    ' A menu dragged over a menu of its own container is never insertable.
                    If (TempButton.TheBtnType = BtnType.BtnMenu And ButtonDragging.TheBtnType = BtnType.BtnMenu) And TempButton.Parent.Parent.Name = ButtonDraggingTag.Container_Menus_Name Then
                        e.Effect = DragDropEffects.None
                        ButtonDraggingInArea = False
                    Else
                        SetDragInsertIndicators(TempButton, New Point(e.X, e.Y), ButtonDraggingTag.BtnType)
                        If FormMain.PictureBoxDragInsertLeft.Visible Then
                            ' A visible left indicator selects insert-and-move-right, and a
                            ' visible top indicator selects insert-and-move-down. With neither
                            ' visible, the drop is refused.
                            e.Effect = DragDropEffects.Move 'le paso DragDropEffects.All pero muestra el icono compuesto y saltan muchos errores de updates. 
                            ButtonDraggingInArea = True
                            DropAndMoveRestRight = True
                        ElseIf FormMain.PictureBoxDragInsertTop.Visible Then
                            e.Effect = DragDropEffects.Move 'le paso DragDropEffects.All pero muestra el icono compuesto y saltan muchos errores de updates.
                            ButtonDraggingInArea = True
                            DropAndMoveRestDown = True
                        Else
                            e.Effect = DragDropEffects.None
                            ButtonDraggingInArea = False
                        End If
                    End If
                    SetBtnDesign(TempButton, TheBtnType, BtnStyle.StyleDefault)
                End If
            End If
            ButtonDragging.Location = New Point(MousePosic.X + 10, MousePosic.Y + 10)
            ScrollUpdate(ButtonDraggingFromArea.Parent)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/_Button_DragOver: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes the hover state when the cursor leaves: it restores the default design, hides the
    ''' insert indicators, clears ButtonDraggingInArea and tells FormMain that the hover ended.
    ''' </summary>
    Private Sub _Button_DragLeave(sender As Object, e As System.EventArgs) Handles Me.DragLeave
        Try
            SetBtnDesign(sender, TheBtnType, BtnStyle.StyleDefault)
            StopDragInsertIndicators(sender, MousePosition)
            ButtonDraggingInArea = False
            FormMain._Button_MouseLeave(sender, New EventArgs)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/_Button_DragLeave: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Ends the drag once the left button is released. If a target accepted it, the drag becomes a
    ''' drop. Otherwise it is cancelled and the dragged button goes back to its filler's slot.
    ''' </summary>
    Private Sub _Button_QueryContinueDrag(sender As Object, e As System.Windows.Forms.QueryContinueDragEventArgs) Handles Me.QueryContinueDrag
        Try
            If Not MouseButtons = Windows.Forms.MouseButtons.Left Then
                If ButtonDraggingInArea Then
                    e.Action = DragAction.Drop
                Else
                    StopDragInsertIndicators(Nothing, Nothing)
                    e.Action = DragAction.Cancel
                    ' Swaps Names so that the dragged button gets back its index-based name before
                    ' the filler is removed. The filler's type decides whether the restored design
                    ' is nav or menu.
                    Dim OldName As String = ButtonDragFiller.Name
                    ButtonDragFiller.Name = "deleting"
                    ButtonDragging.Name = OldName
                    If ButtonDragFiller.TheBtnType = BtnType.BtnFillerNav Then 'si era el propi filler, el ButtonDragging el posem a Nav
                        SetBtnDesign(ButtonDragging, BtnType.BtnNav, BtnStyle.StyleDefault)
                    ElseIf ButtonDragFiller.TheBtnType = BtnType.BtnFiller Then
                        SetBtnDesign(ButtonDragging, BtnType.BtnMenu, BtnStyle.StyleDefault)
                    End If
                    ButtonDragging.Location = ButtonDragFiller.Location
                    ButtonDragging.Parent = ButtonDragFiller.Parent
                    Parent.Controls.Remove(ButtonDragFiller)
                    ButtonDragFiller.Dispose()
                    If Not IsNothing(ButtonDragFiller2) Then
                        Parent.Controls.Remove(ButtonDragFiller2)
                        ButtonDragFiller2.Dispose()
                    End If
                End If
                ' Calls MouseUp directly because the drag loop took the mouse, so this button's
                ' MouseUp would not otherwise reset the scroll and drag flags.
                _Button_MouseUp(sender, New System.Windows.Forms.MouseEventArgs(Control.MouseButtons, 0, MousePosition.X, MousePosition.Y, 0))
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/_Button_QueryContinueDrag: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Public Sub _Button_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter
        If Not local_disable_events_dummy_buttons Then
            Me.Cursor = Cursors.Hand
            sender.select()
            FormMain._Button_MouseEnter(sender, e, False)
        End If
    End Sub
    Public Sub _Button_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Cursor = Cursors.Default
        If Not local_disable_events_dummy_buttons Then
            FormMain._Button_MouseLeave(sender, e)
        End If
    End Sub
    Private Sub _Button_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        If local_disable_events_dummy_buttons Then Exit Sub
        If Not ScrollInicio And Not DragInicio Then FormMain._Button_MouseClick(sender, e)
    End Sub
    ''' <summary>
    ''' Right-click on nav, menu or filler buttons shows FormMain's overlay control and exits.
    ''' Left-click on those types records the start position and arms drag or scroll. Any other type
    ''' disarms both. No handling happens while an import caused by an add is busy.
    ''' </summary>
    Public Sub _Button_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If BusyImportingDueToAdd Then Exit Sub

        If local_disable_events_dummy_buttons Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If TheBtnType = BtnType.BtnNav Or TheBtnType = BtnType.BtnMenu Or TheBtnType = BtnType.BtnFillerNav Or TheBtnType = BtnType.BtnFiller Then
                FormMain.DisplayControlOnButtonTimer.Stop()
                If Not FormMain.ControlToShowInButton Is Nothing Then
                    ' A bottom-right image is the badge position, so it is kept in the overlay
                    ' control's Tag and cleared from the button to leave room for the overlay.
                    If Me.ImageAlign = ContentAlignment.BottomRight Then
                        FormMain.ControlToShowInButton.Tag = Me.Image
                        Me.Image = Nothing
                    End If
                    FormMain.ControlToShowInButton.Visible = True
                    FormMain.ControlToShowInButton.BringToFront()
                End If

                Exit Sub
            End If
        End If

        FormMain.DisplayControlOnButtonTimer.Stop()
        If Not IsNothing(FormMain.ControlToShowInButton) Then FormMain.ControlToShowInButton.Visible = False

        ' Button's parent is an area panel, and that panel's parent is the container that gets
        ' scrolled.
        PanelToScroll = sender.parent.parent

        Select Case TheBtnType
            Case BtnType.BtnFillerNav, BtnType.BtnFiller, BtnType.BtnMenu, BtnType.BtnNav
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    MouseDownX = Cursor.Position.X
                    MouseMoveXDistance = 0
                    MouseDownY = Cursor.Position.Y
                    MouseMoveYDistance = 0
                    DragInicio = False
                    ScrollInicio = False
                    ScrollOrDragPossibleAsMouseDown = True
                End If
            Case Else
                ScrollOrDragPossibleAsMouseDown = False
                ScrollInicio = False
                DragInicio = False
        End Select

    End Sub
    ''' <summary>
    ''' With drag or scroll armed, it measures movement since the last event. It then starts a drag,
    ''' starts scrolling, or moves the container horizontally within [PanelScrollLeftStop, 0]. When
    ''' nothing is armed, it only refreshes the container scroll through ScrollUpdate.
    ''' </summary>
    Public Sub _Button_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If local_disable_events_dummy_buttons Then Exit Sub
        Dim locker As New Object
        Try
            Dim MousePosic As Point = Cursor.Position
            SyncLock locker

                PanelToScroll = sender.parent.parent

                If ScrollOrDragPossibleAsMouseDown Then
                    MouseMoveXDistance = MousePosic.X - MouseDownX
                    MouseDownX = MousePosic.X
                    MouseMoveYDistance = MousePosic.Y - MouseDownY
                    MouseDownY = MousePosic.Y

                    ' Starting a drag: the shared dragging state is recorded first, and the
                    ' fillers are added while Parent is still the original area. Only then does
                    ' the button move onto FormMain. DoDragDrop runs the drag loop until the drop
                    ' or cancel.
                    If DragInicio Or Cursor = Cursors.SizeAll Then
                        DragInicio = False
                        ButtonDragging = sender
                        ButtonDraggingTag = ButtonDragging.Tag
                        ButtonDraggingFromArea = ButtonDragging.Parent
                        SetBtnDesign(ButtonDragging, ButtonDragging.TheBtnType, BtnStyle.StyleOnDrag)
                        AddFillersInDragStartArea()
                        ButtonDragging.Parent = FormMain
                        ButtonDragging.BringToFront()
                        DoDragDrop(Tag, DragDropEffects.All)
                    ElseIf Not ScrollInicio Then
                        ' In the first area of a container whose index_right is 0, no scroll is
                        ' started.
                        If DirectCast(Parent, _Panel).index = 1 And DirectCast(Parent, _Panel).index_right = 0 Then
                        ElseIf Math.Abs(MouseMoveXDistance) > StartPanelScrollOnMoveXDistance Then
                            ' Leftmost allowed Left: minus the width of every area except the
                            ' first, plus three margins. Example: 3 areas 400 wide with a margin
                            ' of 2 give -800 + 6 = -794.
                            PanelToScroll.PanelScrollLeftStop = ((PanelToScroll.local_areas_created - 1) * -1 * PanelToScroll.Controls.Item("1").Width) + 3 * ButtonMargin
                            ScrollInicio = True
                        End If
                    Else
                        With PanelToScroll
                            ' Moving right raises Left but never above 0. Moving left lowers it
                            ' but never below PanelScrollLeftStop. Reaching the stop ends the
                            ' scroll, so further movement must start it again.
                            If MouseMoveXDistance > 0 Then
                                If .Left < 0 Then
                                    If Math.Abs(.Left) < MouseMoveXDistance Then
                                        .Left = 0
                                    Else
                                        .Left += MouseMoveXDistance
                                    End If
                                End If
                            ElseIf .Left > .PanelScrollLeftStop Then
                                If (.Left - .PanelScrollLeftStop) < Math.Abs(MouseMoveXDistance) Then
                                    .Left = .PanelScrollLeftStop
                                    ScrollInicio = False
                                Else
                                    .Left += MouseMoveXDistance
                                End If
                            Else
                                .Left = .PanelScrollLeftStop
                                ScrollInicio = False
                            End If
                        End With
                    End If
                Else 'mouse left not pressed
                    If Not IsNothing(Parent.Parent) Then
                        If TypeOf (Parent.Parent) Is _PanelContainer Then
                            ScrollUpdate(Parent.Parent)
                        End If
                    End If
                End If

            End SyncLock
            locker = Nothing

        Catch ex As Exception
            locker = Nothing
            ShowError(MsgErrorId.err_codigo, "_Button/MouseMove: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the border for nav and nav filler buttons and disarms drag and scroll. If a scroll
    ''' was in progress in a menu container, it shows the containers of the button under the cursor.
    ''' </summary>
    Public Sub _Button_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Try
            If local_disable_events_dummy_buttons Then Exit Sub

            'Restore border on button up
            If local_BtnType = BtnType.BtnNav Then
                FlatAppearance.BorderSize = 0
            ElseIf local_BtnType = BtnType.BtnFillerNav Then
                FlatAppearance.BorderColor = Color.LightBlue
            End If

            ScrollOrDragPossibleAsMouseDown = False

            If ScrollInicio Then
                ScrollInicio = False
                If PanelToScroll.local_area = AreaEnum.AreaMenu Then PanelToScroll.ShowContainersOfButtonBelowCursor(Cursor.Position)
            End If

            DragInicio = False

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/MouseUp: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub


    ''' <summary>
    ''' Puts a filler in the dragged button's slot of its starting area, and a second one at index +
    ''' 1 for a double-size button, so that the grid keeps its layout during the drag. Filler types
    ''' follow the area.
    ''' </summary>
    Public Sub AddFillersInDragStartArea()
        Try
            Dim FillerTag As ButtonTagStructure
            If ButtonDragging.area = AreaEnum.AreaNav Then
                FillerTag = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", ButtonDraggingTag.index)
            Else
                FillerTag = GetButtonTag(BtnType.BtnFiller, AreaEnum.AreaMenu, "", "", ButtonDraggingTag.index)
            End If
            ' Renames the dragged button to "000" so that its index name is free for the filler.
            ' QueryContinueDrag swaps the names back on cancel.
            ButtonDragging.Name = "000"
            ButtonDragFiller = New _Button(FillerTag)
            Parent.Controls.Add(ButtonDragFiller)

            If ButtonDraggingTag.DoubleSize Then
                FillerTag.index = FillerTag.index + 1
                ButtonDragFiller2 = New _Button(FillerTag)
                Parent.Controls.Add(ButtonDragFiller2)
            Else
                ' Cleared so that a cancel does not remove a second filler left over from an
                ' earlier double-size drag.
                ButtonDragFiller2 = Nothing
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/AddFillersInDragStartArea: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls the grandparent panel horizontally by the wheel delta. Positive delta moves it right
    ''' until Left reaches 0. Negative delta moves it left until its right edge meets the parent's
    ''' width. Example: delta -120 with 50 pixels of overhang shifts Left by only 50.
    ''' </summary>
    Private Sub _Button_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If local_disable_events_dummy_buttons Then Exit Sub

        Dim ParentPanel As Panel = sender.parent.parent
        With ParentPanel
            If Not IsNothing(FormMain.ControlToShowInButton) Then FormMain.ControlToShowInButton.Visible = False
            FormMain.DisplayControlOnButtonTimer.Stop()

            MouseMoveXDistance = e.Delta
            MouseMoveYDistance = e.Delta

            If MouseMoveXDistance > 0 Then
                If .Left < 0 Then
                    If Math.Abs(.Left) < MouseMoveXDistance Then
                        .Left = 0
                    Else
                        .Left += MouseMoveXDistance
                    End If
                End If
            ElseIf .Right > .Parent.Width Then
                If (.Right - .Parent.Width) < Math.Abs(MouseMoveXDistance) Then
                    .Left -= (.Right - .Parent.Width)
                Else
                    .Left += MouseMoveXDistance
                End If
            End If

        End With
    End Sub

#End Region
End Class
