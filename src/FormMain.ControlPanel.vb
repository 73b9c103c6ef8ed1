' Applies a theme's values to the shared colour and size variables, then redraws every tile, the
' location label, the form background and the top menu panel. Also handles the tile control panel:
' hover looks for its small buttons, turning the tile held in _ButtonToHandle into a folder nav
' button or a menu button, opening the modify-menu dialog, and deleting a tile. Each change
' follows the same path. The panel's XML is updated and saved with SaveXML. The old _Button is
' then removed from its _Panel, and a new one built from an updated tag takes the same index.
' FormAlignmentSetSpotVariables is called before each dialog so the dialog can place itself beside
' the tile.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Partial Public Class FormMain
    Inherits Form

#Region "THEMES"

    ''' <summary>
    ''' Colours arrive as HTML strings and are parsed with ColorTranslator.FromHtml. All shared
    ''' variables are assigned before any control is touched, so the label, redraw and colour checks
    ''' below already read the new values.
    ''' </summary>
    Public Shared Sub UpdateGlobalVariablesAndDesignWithThisTheme(TagThemeStructure As BtnTagThemeStructure)

        Try

            'BACKGROUND
            BackgroundImg = TagThemeStructure.BackgroundImg
            UseBackgroundImg = TagThemeStructure.UseBackgroundImg
            BackgroundColor = ColorTranslator.FromHtml(TagThemeStructure.BackgroundColor)
            UseBackgroundColor = TagThemeStructure.UseBackgroundColor

            'DRAG IN BORDER COLOR
            TitelTextColor = ColorTranslator.FromHtml(TagThemeStructure.TitelTextColor)
            TitelTextSize = TagThemeStructure.TitelTextSize
            DragInBorderColor = ColorTranslator.FromHtml(TagThemeStructure.DragInBorderColor)

            NavFillerBackColor = ColorTranslator.FromHtml(TagThemeStructure.NavFillerBackColor)
            UseNavFillerBorderColor = TagThemeStructure.UseNavFillerBorderColor
            NavFillerBorderColor = ColorTranslator.FromHtml(TagThemeStructure.NavFillerBorderColor)
            NavFillerHoverBackColor = ColorTranslator.FromHtml(TagThemeStructure.NavFillerHoverBackColor)

            MenuFillerBackColor = ColorTranslator.FromHtml(TagThemeStructure.MenuFillerBackColor)
            UseMenuFillerBorderColor = TagThemeStructure.UseMenuFillerBorderColor
            MenuFillerBorderColor = ColorTranslator.FromHtml(TagThemeStructure.MenuFillerBorderColor)
            MenuFillerHoverBackColor = ColorTranslator.FromHtml(TagThemeStructure.MenuFillerHoverBackColor)

            NavBackColor = ColorTranslator.FromHtml(TagThemeStructure.NavBackColor)
            UseNavBorderColor = TagThemeStructure.UseNavBorderColor
            NavBorderColor = ColorTranslator.FromHtml(TagThemeStructure.NavBorderColor)
            NavHoverBackColor = ColorTranslator.FromHtml(TagThemeStructure.NavHoverBackColor)
            NavTextColor = ColorTranslator.FromHtml(TagThemeStructure.NavTextColor)
            NavTextSize = TagThemeStructure.NavTextSize

            MenuBackColor = ColorTranslator.FromHtml(TagThemeStructure.MenuBackColor)
            UseMenuBorderColor = TagThemeStructure.UseMenuBorderColor
            MenuBorderColor = ColorTranslator.FromHtml(TagThemeStructure.MenuBorderColor)
            MenuHoverBackColor = ColorTranslator.FromHtml(TagThemeStructure.MenuHoverBackColor)
            MenuTextColor = ColorTranslator.FromHtml(TagThemeStructure.MenuTextColor)
            MenuTextSize = TagThemeStructure.MenuTextSize

            'reposition location label and update font size
            FormMain.LabelLocation.Font = New Font(FormMain.LabelLocation.Font.FontFamily.Name, ModuleGeneral.TitelTextSize)
            ' Sets the label's bottom edge just above the split container, moved by
            ' LabelLocationTopCorrection. For example, with a container Top of 100, a label Height
            ' of 20 and a correction of 3, Top becomes 83. The font is set first, so the height
            ' read here comes after the size change.
            FormMain.LabelLocation.Top = (FormMain.SplitContainerCenter.Top) - FormMain.LabelLocation.Height + LabelLocationTopCorrection
            FormMain.LabelLocation.ForeColor = ModuleGeneral.TitelTextColor

            'we loop through all pannels and refresh the buttons
            For Each PanelNav As _PanelContainer In FormMain.SplitContainerCenter.Panel1.Controls
                For Each PanelContainer As _Panel In PanelNav.Controls
                    For Each _Button As _Button In PanelContainer.Controls
                        SetBtnDesign(_Button, _Button.TheBtnType, BtnStyle.StyleDefault)
                    Next
                Next
            Next
            For Each PanelNav As _PanelContainer In FormMain.SplitContainerCenter.Panel2.Controls
                For Each PanelContainer As _Panel In PanelNav.Controls
                    For Each _Button As _Button In PanelContainer.Controls
                        SetBtnDesign(_Button, _Button.TheBtnType, BtnStyle.StyleDefault)
                    Next
                Next
            Next

            ' An image is used only when the theme asks for one, names one, and that file exists
            ' under MyDocuments\Norvovia\themes; in every other case the image is cleared. When an
            ' image is set, BackColor is left as it was.
            If TagThemeStructure.UseBackgroundImg Then

                If Not TagThemeStructure.BackgroundImg = "" Then

                    If System.IO.File.Exists(MyDocuments & "\Norvovia\themes\" & TagThemeStructure.BackgroundImg) Then

                        FormMain.BackgroundImage = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & TagThemeStructure.BackgroundImg,
                            True) '<---for backgroundimage transparancy
                        FormMain.BackgroundImageLayout = ImageLayout.Stretch

                    Else  'THE FILE WE TRY TO ACCESS DON'T EXIST

                        FormMain.BackgroundImage = Nothing

                    End If

                Else

                    FormMain.BackgroundImage = Nothing

                End If

            Else  'DONT USE IMAGE

                ' Without an image, the back colour decides the look; an unused or empty colour
                ' setting falls back to black.
                FormMain.BackgroundImage = Nothing

                If TagThemeStructure.UseBackgroundColor Then

                    If Not TagThemeStructure.BackgroundColor = "" Then

                        FormMain.BackColor = BackgroundColor

                    Else

                        FormMain.BackColor = Color.Black

                    End If

                Else

                    FormMain.BackColor = Color.Black

                End If

            End If


            '...CROSS CONSTRAINT

            If NavBackColor.R > 200 Then 'Nav BackColor = White

                ' Reached only when the nav back colour has red above 200. The chain gives the top
                ' menu panel the first colour, in the order nav, nav filler, menu, menu filler,
                ' whose red is 200 or less, and dark orange if all four are above it. Only the red
                ' channel is tested. With nav #FFFFFF and nav filler #303030, red is 255 then 48,
                ' so the panel gets #303030.
                If NavFillerBackColor.R > 200 Then 'NavFiller BackColor = White

                    If MenuBackColor.R > 200 Then 'Menu BackColor = White

                        If MenuFillerBackColor.R > 200 Then 'MenuFiller BackColor = White

                            ''add instead a specified backcolor
                            FormMain.PanelTopMenu.BackColor = Color.DarkOrange

                        Else

                            FormMain.PanelTopMenu.BackColor = MenuFillerBackColor

                        End If

                    Else 'Menu Backcolor <> White

                        FormMain.PanelTopMenu.BackColor = MenuBackColor

                    End If

                Else 'NavFiller Backcolor <> White

                    FormMain.PanelTopMenu.BackColor = NavFillerBackColor

                End If

            Else 'Nav Backcolor <> White

                FormMain.PanelTopMenu.BackColor = NavBackColor

            End If

            'HOME BUTTON
            FormMain.ButtonHome.BackColor = NavBackColor

        Catch ex As Exception
            ' Variables assigned before a failure keep their new values; later ones and the redraw
            ' are left undone.
            ShowError(MsgErrorId.err_codigo, "UpdateGlobalVariablesAndDesignWithThisTheme: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Sets the tile's corners on the screen as the spots that FormAlignment places the next
    ''' dialog beside.
    ''' </summary>
    Public Sub FormAlignmentSetSpotVariables(ByVal TheButton As Control)
        ' Both corners are in screen coordinates; the second is one pixel past the tile. A tile at
        ' screen (100, 50) sized 80 by 40 gives spots (100, 50) and (180, 90).
        SpotTopLeft = TheButton.PointToScreen(New Point(0, 0))
        SpotBottomRight = TheButton.PointToScreen(New Point(TheButton.Width, TheButton.Height))
    End Sub

    Public Sub AsignToolTip(sender As Object, Tip As String)
        ToolTipMain.SetToolTip(sender, Tip)
    End Sub

    ''' <summary>
    ''' Entering the form itself means the pointer has left the tiles, so any control shown inside a
    ''' button is put away.
    ''' </summary>
    Private Sub FormMain_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter

        Cursor = Cursors.Default

        ShowAgainButtonIconAndStopTimer()

    End Sub

    ''' <summary>
    ''' Hides the control shown inside a button and puts the button's icon back. Assigning its
    ''' Parent to a _Button throws if that parent is another kind of control; the Catch then also
    ''' skips stopping the timer.
    ''' </summary>
    Sub ShowAgainButtonIconAndStopTimer()

        Dim ParentButton As _Button

        Try

            If Not IsNothing(ControlToShowInButton) Then

                ControlToShowInButton.Visible = False

                ParentButton = ControlToShowInButton.Parent
                If Not IsNothing(ParentButton) Then
                    ' The image saved in the shown control's Tag goes back only on a button whose
                    ' ImageAlign is BottomRight; other buttons keep the image they have.
                    If ParentButton.ImageAlign = ContentAlignment.BottomRight Then
                        ParentButton.Image = ControlToShowInButton.Tag
                    End If
                End If

            End If

            ' The timer is stopped even when no control was being shown.
            DisplayControlOnButtonTimer.Stop()

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ShowAgainButtonIconAndStopTimer: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub

    '------------------------------------------------
    '------------------------------------------------
    'CONTROL PANEL AND BUTTON
    '------------------------------------------------
    '------------------------------------------------

    Private Sub ButtonDel_MouseEnter(sender As Object, e As EventArgs) Handles ButtonDel.MouseEnter
        ' Each small control-panel button follows this pattern: a 1-pixel border while the pointer
        ' is over it, a hand cursor while it moves, and both reset on leave.
        ButtonDel.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonDel_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonDel.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonDel_MouseLeave(sender As Object, e As EventArgs) Handles ButtonDel.MouseLeave
        Cursor = Cursors.Default
        ButtonDel.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub PanelControl_Click(sender As Object, e As EventArgs) Handles PanelControl.Click

        ' The panel's parent tile is passed as the sender, so a click on the panel acts as a click
        ' on the tile.
        _Button_MouseClick(sender.parent, New EventArgs) 'SEND THE BUTTON, AND NOT THE PANEL OR PICTURE BOX

    End Sub

    Private Sub ButtonMod_MouseEnter(sender As Object, e As EventArgs) Handles ButtonMod.MouseEnter
        ButtonMod.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonMod_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonMod.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonMod_MouseLeave(sender As Object, e As EventArgs) Handles ButtonMod.MouseLeave
        Cursor = Cursors.Default
        ButtonMod.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub FormMain_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

    End Sub

    Private Sub PanelControl_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelControl.MouseMove

        ' Mouse moves over a child control are not raised on its containers, so the panel passes
        ' them up three levels to keep the scrolling of its container going.
        ScrollUpdate(PanelControl.Parent.Parent.Parent)

    End Sub

    Private Sub PanelControlFiller_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelControlFiller.MouseMove

        ScrollUpdate(PanelControlFiller.Parent.Parent.Parent)

    End Sub


    ''' <summary>
    ''' Replaces the tile in _ButtonToHandle with a nav button for a folder the user picks. Nothing
    ''' changes if the dialog is not closed with OK.
    ''' </summary>
    Private Sub ButtonFolder_MouseClick(sender As Object, e As MouseEventArgs) Handles ButtonFolder.MouseClick

        Try

            Dim TagButtonToHandle As ButtonTagStructure = _ButtonToHandle.Tag
            Dim PathButtonIndexToDel As Integer = 0
            Dim ParentPanel As _Panel = _ButtonToHandle.Parent
            Dim FolderName As String = ""

            Dim FolderPath = ""

            'http://www.java2s.com/Tutorials/VB_NET/Windows_Form/Dialog/Select_a_Folder_from_FolderBrowserDialog.htm
            'http://msdn.microsoft.com//fr-fr/library/system.windows.forms.folderbrowserdialog.showdialog(v=vs.110).aspx
            Dim FolderBrowserDialog As New FolderBrowserDialog

            ' The last folder chosen is kept in FolderSelectedPath and used as the dialog's start
            ' folder.
            If Not FolderSelectedPath = "" Then
                FolderBrowserDialog.SelectedPath = FolderSelectedPath
            End If

            Dim result As DialogResult = FolderBrowserDialog.ShowDialog()
            FolderBrowserDialog.Dispose()

            If (result = DialogResult.OK) Then

                FolderSelectedPath = FolderBrowserDialog.SelectedPath
                FolderPath = FolderSelectedPath
                ' Takes the text after the last separator as the title, so C:\Users\Docs gives
                ' Docs; a drive root such as C:\ gives an empty title.
                FolderName = Mid(FolderPath, InStrRev(FolderPath, IO.Path.DirectorySeparatorChar) + 1)
                PathButtonIndexToDel = TagButtonToHandle.index

                'DELETE THE BUTTON IN PANEL
                ParentPanel.Controls.Remove(_ButtonToHandle)

                ' The new tag keeps the old index, so the new button takes the slot of the removed
                ' one.
                TagButtonToHandle = GetButtonTag(BtnType.BtnNav, AreaEnum.AreaNav, "", "", PathButtonIndexToDel)

                'CREATE XML ITEM--------------------------------------

                Dim XML_NODE As New XElement("ITEM",
                                             New XAttribute("index", ""),
                                             New XAttribute("type", ""),
                                             New XAttribute("title", ""),
                                             New XAttribute("path", ""),
                                             New XAttribute("par", ""),
                                             New XAttribute("runin", ""), "")

                ' Only index, type, title and path are filled in; par and runin stay empty.
                With XML_NODE

                    .Attribute("index").Value = PathButtonIndexToDel
                    .Attribute("type").Value = BtnType.BtnNav
                    .Attribute("title").Value = FolderName
                    .Attribute("path").Value = FolderPath

                End With

                ' The item is appended to the column's XML root, and SaveXML writes it out before
                ' the new button is built.
                ParentPanel.Xelement_Root.Add(XML_NODE)

                SaveXML()

                '-----------------------------------------------------

                TagButtonToHandle.BtnType = BtnType.BtnNav
                TagButtonToHandle.name = FolderName
                TagButtonToHandle.path = FolderPath
                TagButtonToHandle.Xelement = XML_NODE
                ' The field now points at the new button, so further control-panel actions act on
                ' it.
                _ButtonToHandle = New _Button(TagButtonToHandle)

                ParentPanel.Controls.Add(_ButtonToHandle)

                ' When the new button sits at the column's buttonsmax index and index_right is 0,
                ' a further nav area is added to the same container. Both conditions are always
                ' evaluated, since And does not short-circuit.
                If TagButtonToHandle.index = ParentPanel.buttonsmax And ParentPanel.index_right = 0 Then

                    GetNewArea(UseCurrentContainer, AreaEnum.AreaNav, True, ParentPanel.Parent, Nothing, False)

                End If

            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonFolder_MouseClick: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub

    Private Sub ButtonFolder_MouseEnter(sender As Object, e As EventArgs) Handles ButtonFolder.MouseEnter
        ButtonFolder.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonFolder_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonFolder.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonFolder_MouseLeave(sender As Object, e As EventArgs) Handles ButtonFolder.MouseLeave
        Cursor = Cursors.Default
        ButtonFolder.FlatAppearance.BorderSize = 0
    End Sub

    ''' <summary>
    ''' Turns the tile into a menu button named in FormAddMenu. e is optional so the handler can
    ''' also be called directly. _ButtonToHandle must be set, as its Tag and Parent are read before
    ''' the check below.
    ''' </summary>
    Private Sub ButtonAddMenu_MouseClick(sender As Object, Optional e As MouseEventArgs = Nothing) Handles ButtonAddMenu.MouseClick

        Try

            Dim TagButtonToModify As ButtonTagStructure = _ButtonToHandle.Tag
            Dim PathButtonIndexToDel As Integer = 0
            Dim ParentPanel As _Panel = _ButtonToHandle.Parent


            'CHECK IF THERE IS NOT ALREADY ANOTHER INSTANCES OF FormAddMenu OPEN (CAUSE OF GARBAGE OVERLAP), IF NOT OPEN FORMS
            If IsNothing(Application.OpenForms("FormAddMenu")) Then

                If Not IsNothing(_ButtonToHandle) Then

                    FormAlignmentSetSpotVariables(_ButtonToHandle)

                    FormAddMenu.ShowDialog()
                    ' Setting the form's default instance to Nothing makes the next use create a
                    ' fresh FormAddMenu.
                    FormAddMenu = Nothing

                    ' AddMenu holds the title entered in the dialog; an empty value leaves the
                    ' tile unchanged.
                    If Not AddMenu = "" Then

                        PathButtonIndexToDel = TagButtonToModify.index

                        'CREATE XML ITEM--------------------------------------

                        Dim XML_NODE As New XElement("ITEM",
                                                     New XAttribute("index", ""),
                                                     New XAttribute("type", ""),
                                                     New XAttribute("title", ""),
                                                     New XAttribute("path", ""),
                                                     New XAttribute("par", ""),
                                                     New XAttribute("runin", ""), "")
                        With XML_NODE
                            .Attribute("index").Value = PathButtonIndexToDel
                            .Attribute("type").Value = BtnType.BtnMenu
                            .Attribute("title").Value = AddMenu
                        End With

                        ParentPanel.Xelement_Root.Add(XML_NODE)

                        SaveXML()

                        '-----------------------------------------------------

                        TagButtonToModify = GetButtonTag(BtnType.BtnMenu, TagButtonToModify.area, "", "", PathButtonIndexToDel)

                        'DELETE THE BUTTON IN PANEL
                        ParentPanel.Controls.Remove(_ButtonToHandle)

                        ' Builds a new container for the menu's content from the new XML item. Its
                        ' name is stored as Container_Navs_Name, which ButtonDelMenu_MouseClick
                        ' later uses to find and dispose that container.
                        Dim MenuNavArea = GetNewArea(UseNewContainer, AreaEnum.AreaNav, True, Nothing, XML_NODE, True)

                        TagButtonToModify.name = AddMenu
                        TagButtonToModify.Xelement = XML_NODE
                        ' Marked as not generated, so the menu's child areas are still to be
                        ' built.
                        TagButtonToModify.ChildAreasGenerated = False
                        TagButtonToModify.Container_Navs_Name = MenuNavArea.Parent.Name  'THE PARENT CONTAINER OF THE BUTTON PANEL
                        _ButtonToHandle = New _Button(TagButtonToModify)

                        ParentPanel.Controls.Add(_ButtonToHandle)

                        'if we add a table in a column full we need to create a new column.
                        ParentPanel.CompleteAreaCreateNewFillerAreaIfDataOnLastColumn()

                    End If

                End If

            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonAddMenu_MouseClick: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub

    Private Sub ButtonAddMenu_MouseEnter(sender As Object, e As EventArgs) Handles ButtonAddMenu.MouseEnter
        ButtonAddMenu.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonAddMenu_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonAddMenu.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonAddMenu_MouseLeave(sender As Object, e As EventArgs) Handles ButtonAddMenu.MouseLeave
        Cursor = Cursors.Default
        ButtonAddMenu.FlatAppearance.BorderSize = 0
    End Sub

    ''' <summary>
    ''' PanelControlKeepOpen stays True while the dialog is open. If an exception is raised, the
    ''' reset below is skipped and the flag stays True.
    ''' </summary>
    Private Sub ButtonModMenu_MouseClick(sender As Object, e As MouseEventArgs) Handles ButtonModMenu.MouseClick

        Try

            PanelControlKeepOpen = True

            'CHECK IF THERE IS NOT ALREADY ANOTHER INSTANCES OF FormModifyMenu OPEN (CAUSE OF GARBAGE OVERLAP), IF NOT OPEN FORMS
            If IsNothing(Application.OpenForms("FormModifyMenu")) Then

                If Not IsNothing(_ButtonToHandle) Then

                    FormAlignmentSetSpotVariables(_ButtonToHandle)

                    FormModifyMenu.ShowDialog()
                    FormModifyMenu = Nothing

                End If

            End If

            PanelControlKeepOpen = False

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonModMenu_MouseClick: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub

    Private Sub ButtonModMenu_MouseEnter(sender As Object, e As EventArgs) Handles ButtonModMenu.MouseEnter
        ButtonModMenu.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonModMenu_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonModMenu.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonModMenu_MouseLeave(sender As Object, e As EventArgs) Handles ButtonModMenu.MouseLeave
        Cursor = Cursors.Default
        ButtonModMenu.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonDelMenu_MouseClick(sender As Object, e As MouseEventArgs) Handles ButtonDelMenu.MouseClick

        Try

            ' A local copy of the tile is used, so the steps below keep acting on the same button.
            Dim ButtonToHandle As _Button = _ButtonToHandle
            Dim TagButtonToModify As ButtonTagStructure = ButtonToHandle.Tag
            Dim ParentPanel As _Panel = ButtonToHandle.Parent
            Dim ButtonIndexToDel As Integer = 0

            FormAlignmentSetSpotVariables(_ButtonToHandle)

            ' The question is the language text TxtDel followed by the tile name in quotes.
            ' DefaultButton2 makes No the default answer.
            If ShowMsgBox(DataRowLanguageTexts("TxtDel").ToString & "  '" & TagButtonToModify.name & "'",
                          "", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then

                ButtonIndexToDel = TagButtonToModify.index

                'CLEAR BUTTON.GENERATED FILLER BUTTONS EVENTUALLY NESTED IN SUB MENUS
                For Each ChildControl As Control In ButtonToHandle.Controls.Cast(Of Control).ToList()
                    ' Child controls are moved onto the form before the button is removed, so
                    ' nothing shown inside the button goes away with it; the loop runs over a copy,
                    ' as each move takes the control out of the collection. ControlToShowInButton is
                    ' cleared next because it may be one of them.
                    ChildControl.Parent = Me
                Next
                ControlToShowInButton = Nothing
                ' The other tile controls may still sit, hidden, on a tile of the containers that
                ' go next; they are taken back too, so they are not disposed with them.
                For Each TileControl As Control In {PanelControl, PanelControlFiller, PanelControlFillerMenu, ButtonDrag}
                    TileControl.Parent = Me
                Next

                ' The container name is compared as a number; only a name above 0 is looked up by
                ' key. If the key is not found, Item returns Nothing, the call throws, and the
                ' remaining steps are skipped.
                If TagButtonToModify.Container_Navs_Name > 0 Then
                    Dim ContainerToDel As _PanelContainer = SplitContainerCenter.Panel1.Controls.Item(TagButtonToModify.Container_Navs_Name)
                    ContainerToDel.Dispose()
                End If

                If TagButtonToModify.Container_Menus_Name > 0 Then
                    Dim ContainerToDel As _PanelContainer = SplitContainerCenter.Panel2.Controls.Item(TagButtonToModify.Container_Menus_Name)
                    RemoveMenuContainer(ContainerToDel)
                End If

                ' The XML item is detached before SaveXML, so the saved file no longer holds it;
                ' this throws if the element has no parent.
                TagButtonToModify.Xelement.Remove()
                ParentPanel.Controls.Remove(ButtonToHandle)
                ButtonToHandle.Dispose()

                SaveXML()

                ' A filler button with the same index takes the freed slot, so the column keeps
                ' its layout.
                TagButtonToModify = GetButtonTag(BtnType.BtnFiller, ParentPanel.area, "", "", ButtonIndexToDel)
                ButtonToHandle = New _Button(TagButtonToModify)

                ParentPanel.Controls.Add(ButtonToHandle)

                'HERE WE CLOSE OR CLEAR THE SUBMENUS LIKE LAUNCH APP PATH, OPENED SUB.MENUS

                PanelControlMenu.Visible = False


                '===============================================
                'WHAT IS HAPPENING HERE
                '1. CONTROL PANEL IS CLOSED
                ShowPannelNavShown = Nothing
                ShowPannelUpMenuShown = Nothing
                ShowPannelDownMenuShown = Nothing
                '2. THE SUB MENUS IS CLOSED
                ShowPannelNav = Nothing
                ShowPannelMenu = Nothing
                '3. THE BOTTOM ICONS IS RESET TO "HOME": 
                ButtonHome_MouseEnter(ButtonHome, New EventArgs)
                '===============================================

            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonDelMenu_MouseClick: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub

    Private Sub ButtonDelMenu_MouseEnter(sender As Object, e As EventArgs) Handles ButtonDelMenu.MouseEnter
        ButtonDelMenu.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonDelMenu_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonDelMenu.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonDelMenu_MouseLeave(sender As Object, e As EventArgs) Handles ButtonDelMenu.MouseLeave
        Cursor = Cursors.Default
        ButtonDelMenu.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub PanelControlMenu_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelControlMenu.MouseMove

        ScrollUpdate(PanelControlMenu.Parent.Parent.Parent) 'Parent of the pict => parent of panel => parent of the _panel container

    End Sub

    Private Sub PanelControlFillerMenu_MouseMove(sender As Object, e As MouseEventArgs) Handles PanelControlFillerMenu.MouseMove

        ' As for the other control panels: mouse moves here keep the container's scrolling going.
        ScrollUpdate(PanelControlFillerMenu.Parent.Parent.Parent)

    End Sub

End Class
