' Shared state and helpers for a window whose entries appear as buttons in grids: nav buttons in
' SplitContainerCenter.Panel1 and menu buttons in Panel2. Each grid is a _PanelContainer holding
' one or more _Panel areas side by side, and a button's Name is its 1-based slot number, counted
' on across all areas of the container, so area n holds slots (n-1)*max+1 to n*max and a slot is
' in the rightmost column when slot Mod AreaNavColumns = 0. The drag-and-drop helpers rely on that
' numbering: CanPushDown tests for room, and DropButtonHereAndMoveRight/Down and MenuShiftLeft
' move occupants, spill into areas made by GetNewArea and give each button its slot through
' SetNewButtonLocationUpdateXML. Theme values read from XML into the module fields feed
' SetBtnDesign, while other helpers load and resize images, drive container scrolling, place
' dialogs beside a spot and copy the data file to and from its backup.
Imports System.Xml
Imports System.IO

Public Module ModuleGeneral


#Region "Declaration and Structure Types"

#Region "Declarations"

    Public HandleVisibilityChanges As Boolean = False
    Public ProgressBarOverruled As Boolean = True

    Public HandshakeResultGoLive As Boolean = False
    Public LastVersion As String = ""
    ''' <summary>
    ''' UseSecurityCopy fills its path, runin and par and then calls FormMain.OpenProgDoc.
    ''' </summary>
    Public ButtonClickedTag As New ButtonTagStructure
    ''' <summary>
    ''' Set to True by UseSecurityCopy just before it calls FormMain.OpenProgDoc.
    ''' </summary>
    Public CloseMeWhenReStarting As Boolean = False

    ''' <summary>
    ''' Fixed at module load from the user's Documents folder. The data files and doublerun.txt sit
    ''' in its Norvovia subfolder.
    ''' </summary>
    Public MyDocuments As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>
    ''' Built once from MyDocuments at load; it already ends with a separator, so file names are
    ''' appended to it directly.
    ''' </summary>
    Public ImgsDir As String = MyDocuments + "\Norvovia\imgs\"

    Public ProgCodeAsDate As DateTime

    Public xmlTree As XDocument
    Public xmlProgramas As XElement

    ''' <summary>
    ''' SetThisThemeAsDefault edits the Default flags of the Theme elements in this document in
    ''' place and then calls SaveXMLThemes.
    ''' </summary>
    Public xmlThemes As XDocument
    Public xmlThemesBackup As XDocument

    Public DataRowLanguageTexts As DataRow

    ''' <summary>
    ''' Corners of the spot FormAlignment places a form beside; they are compared with FormMain's
    ''' width and height, and FormAlignment resets both to (0,0) after every placement, so they must
    ''' be set again before each call.
    ''' </summary>
    Public SpotTopLeft As Point
    Public SpotBottomRight As Point

    Public BusyImportingDueToAdd As Boolean = False

    Public ProgressBarStep As Double = 0
    Public ProgressIndex As Integer = 0

    Public AddURL As String = ""
    Public AddMenu As String = ""

    Public DefaultGetImageDir As String = ""
    Public DefaultGetProgDir As String = ""

    ''' <summary>
    ''' Button and gap sizes in pixels; GetNewArea sizes containers from them, e.g. one nav area of
    ''' 3 columns is 3*(120+6)+2*6 = 390 wide with these defaults.
    ''' </summary>
    Public ButtonNavWidth As Integer = 120
    Public ButtonNavHeight As Integer = 120
    Public ButtonMenuWidth As Integer = 120
    Public ButtonMenuHeight As Integer = 80
    Public ButtonMargin As Integer = 6

    Public MenuWithImgSmall As Boolean = True

    Public ProgDefaultTextColor As Color = Color.Black
    ''' <summary>
    ''' Fallback size for SetBtnDesign when the theme's NavTextSize or MenuTextSize is 0; it has to
    ''' be above 0 by then, as the Font constructor rejects a size of 0.
    ''' </summary>
    Public ProgDefaultTextSize As Single

    Public SplitContainerPanel1Height As Integer = 0
    ''' <summary>
    ''' Slots per area and grid shape. Slot numbers continue across areas, so with 12 slots area 2
    ''' holds 13 to 24. AreaNavColumns is also the column count used for menu areas, and it must be
    ''' non-zero before any layout call, because integer Mod by 0 throws.
    ''' </summary>
    Public AreaMenuMaxButtons As Integer = 0
    Public AreaNavMaxButtons As Integer = 0
    Public AreaNavRows As Integer = 0
    Public AreaNavColumns As Integer = 0


    Public MenuButtonLastLeft As _Button = Nothing
    Public MenuButtonLastHighLighted As _Button = Nothing

    Public DragInitWaitDelay As Integer = 2000
    Public ButtonAddDisplayDelay As Integer = 3000

    Public MyCustomColors As Integer()
#End Region

#Region "Theme Declarations"
    'BtnTagThemeStructure.UseBackgroundImg & BtnTagThemeStructure.BackgroundImg
    Public UseBackgroundImg As Boolean
    Public BackgroundImg As String

    'BtnTagThemeStructure.UseBackgroundColor & BtnTagThemeStructure.BackgroundColor
    Public UseBackgroundColor As Boolean
    Public BackgroundColor As Color

    ''' <summary>
    ''' Resolved theme values as Color and Single; SetBtnDesign reads these whenever a button's own
    ''' tag leaves the matching colour empty.
    ''' </summary>
    Public TitelTextColor As Color
    Public TitelTextSize As Single

    ''' <summary>
    ''' Border colour SetBtnDesign gives menu and filler buttons in StyleOnDragEnter.
    ''' </summary>
    Public DragInBorderColor As Color 'BtnTagThemeStructure.DragInBorderColor

    Public NavBackColor As Color 'BtnTagThemeStructure.NavBackColor
    Public UseNavBorderColor As Boolean 'BtnTagThemeStructure.UseNavBorderColor
    Public NavBorderColor As Color 'BtnTagThemeStructure.NavBorderColor
    Public NavHoverBackColor As Color 'BtnTagThemeStructure.NavHoverBackColor
    Public NavTextColor As Color 'BtnTagThemeStructure.NavTextColor
    Public NavTextSize As Single 'BtnTagThemeStructure.NavTextSize
    Public NavFillerBackColor As Color 'BtnTagThemeStructure.NavFillerBackColor
    Public UseNavFillerBorderColor As Boolean 'BtnTagThemeStructure.UseNavFillerBorderColor
    Public NavFillerBorderColor As Color 'BtnTagThemeStructure.NavFillerBorderColor
    Public NavFillerHoverBackColor As Color 'BtnTagThemeStructure.NavFillerHoverBackColor

    Public MenuBackColor As Color 'BtnTagThemeStructure.MenuBackColor
    Public UseMenuBorderColor As Boolean 'BtnTagThemeStructure.UseMenuBorderColor
    Public MenuBorderColor As Color 'BtnTagThemeStructure.MenuBorderColor
    Public MenuHoverBackColor As Color 'BtnTagThemeStructure.MenuHoverBackColor
    Public MenuTextColor As Color 'BtnTagThemeStructure.MenuTextColor
    Public MenuTextSize As Single 'BtnTagThemeStructure.MenuTextSize
    Public MenuFillerBackColor As Color 'BtnTagThemeStructure.MenuFillerBackColor
    Public UseMenuFillerBorderColor As Boolean 'BtnTagThemeStructure.UseMenuFillerBorderColor
    Public MenuFillerBorderColor As Color 'BtnTagThemeStructure.MenuFillerBorderColor
    Public MenuFillerHoverBackColor As Color 'BtnTagThemeStructure.MenuFillerHoverBackColor
#End Region

#Region "Theme & buttons"

    ''' <summary>
    ''' One theme as CreateThemeButton reads it from a Theme element and stores it in the theme
    ''' button's Tag. Colours stay as the element text, while flags and sizes are converted to
    ''' Boolean and Single as they are assigned; SetThisThemeAsDefault finds the element again by
    ''' Id.
    ''' </summary>
    Public Structure BtnTagThemeStructure
        'general
        Public Id As String
        Public Name As String
        Public Icon As String
        Public CurrentTheme As Boolean
        Public TitelTextColor As String
        Public TitelTextSize As Single
        Public UseBackgroundColor As Boolean
        Public BackgroundColor As String
        Public UseBackgroundImg As Boolean
        Public BackgroundImg As String

        'scope Nav-btn
        Public DragInBorderColor As String
        Public NavBackColor As String
        Public UseNavBorderColor As Boolean
        Public NavBorderColor As String
        Public NavHoverBackColor As String
        Public NavTextColor As String
        Public NavTextSize As Single

        'scope Nav-filler
        Public NavFillerBackColor As String
        Public UseNavFillerBorderColor As Boolean
        Public NavFillerBorderColor As String
        Public NavFillerHoverBackColor As String

        'scope Menu-btn
        Public MenuBackColor As String
        Public UseMenuBorderColor As Boolean
        Public MenuBorderColor As String
        Public MenuHoverBackColor As String
        Public MenuTextColor As String
        Public MenuTextSize As Single

        'scope Menu-filler
        Public MenuFillerBackColor As String
        Public UseMenuFillerBorderColor As Boolean
        Public MenuFillerBorderColor As String
        Public MenuFillerHoverBackColor As String
    End Structure

    ''' <summary>
    ''' Kind of button; SetBtnDesign chooses its colours by this value. BtnFillerNav fills empty
    ''' slots of nav areas and BtnFiller those of menu areas, as DropButtonHereAndMoveRight picks
    ''' them.
    ''' </summary>
    Public Enum BtnType As Byte
        BtnNotSet = 0 'nothing set
        BtnNav = 1  'Nav-button
        BtnMenu = 2 'Menu-button
        BtnHome = 3 'the 'home'-button: shows Tree-overview
        BtnUp = 6
        BtnDown = 7
        BtnFiller = 8
        BtnFillerNav = 9
    End Enum

    ''' <summary>
    ''' Visual state passed to SetBtnDesign; only StyleDefault applies tag and theme colours, the
    ''' other states only change the border, and several type/state pairs change nothing.
    ''' </summary>
    Public Enum BtnStyle As Byte
        StyleDefault = 0
        StyleOnHover = 1
        StyleOnDragEnter = 2
        StyleOnDrag = 3
        StyleHighLight = 4
    End Enum

    ''' <summary>
    ''' Stored in each grid button's Tag; GetButtonTag gives the defaults. Its Xelement is the
    ''' button's XML node: RoutingString walks its ancestors and DropButtonHereAndMoveRight writes
    ''' the slot into its index attribute.
    ''' </summary>
    Public Structure ButtonTagStructure
        'general button settings
        Public index As Integer
        Public area As AreaEnum
        Public BtnType As BtnType

        Public Container_Navs_Name As String
        Public Container_Menus_Name As String


        ''' <summary>
        ''' Per-button overrides: the colour fields hold HTML colour text for
        ''' ColorTranslator.FromHtml, and an empty string means SetBtnDesign uses the theme colour
        ''' instead.
        ''' </summary>
        Public name As String
        Public name_bold As Boolean
        Public name_color As String
        Public name_hide As Boolean
        Public backcolor As String
        Public use_border As Boolean
        Public bordercolor As String
        Public hoverbackcolor As String

        'specific Menu-button settings
        Public path As String
        Public runin As String
        Public par As String

        'reference to its Xmlnode
        Public Xelement As XElement


        'specific Nav-button settings
        Public ImgLarge As String
        Public ImgSmall As String
        Public DoubleSize As Boolean

        ''' <summary>
        ''' False from GetButtonTag for BtnNotSet, BtnNav and BtnMenu, True for every other type.
        ''' </summary>
        Public ChildAreasGenerated As Boolean

    End Structure

    ''' <summary>
    ''' What GetLocationButtonInfo finds at a nav slot. A double-size button is keyed by its left
    ''' slot only, so a slot with no control is taken as the right half of such a button.
    ''' </summary>
    Public Enum LocationButtonInfo As Byte
        None = 0
        FillerButton = 10
        SingleButton = 20
        DoubleButtonLeftPart = 30
        DoubleButtonRightPart = 40
    End Enum

#End Region

#Region "Areas and Containers, (un)Choose 'Use or create New Container'"

    ''' <summary>
    ''' Named Boolean arguments: BtnSizeDouble/BtnSizeSingle for SetDragInsertAboveImg's
    ''' DoubleSized, DoCompleteArea/DoNotCompleteArea for GetNewArea's CompleteArea.
    ''' </summary>
    Public Const BtnSizeDouble As Boolean = True
    Public Const BtnSizeSingle As Boolean = False

    Public Const DoCompleteArea As Boolean = True
    Public Const DoNotCompleteArea As Boolean = False

    Public Const FirstCall As Boolean = True

    ''' <summary>
    ''' Passed as GetNewArea's CreateContainer; UseCurrentContainer adds an area to an existing
    ''' container, which the spill-over code in the drop helpers does.
    ''' </summary>
    Public UseNewContainer As Boolean = True
    Public UseCurrentContainer As Boolean = False

    Public ContainerShow As Boolean = True
    Public ContainerHide As Boolean = False

    ''' <summary>
    ''' Ids given to each new _PanelContainer by GetNewArea: the first for nav containers, the
    ''' second for menu containers.
    ''' </summary>
    Public AreaNavContainer_Index As Integer = 0
    Public AreaUpDownContainer_Index As Integer = 0

    ''' <summary>
    ''' Which grid a panel or button belongs to; GetNewArea puts AreaNav containers into
    ''' SplitContainerCenter.Panel1 and AreaMenu containers into Panel2.
    ''' </summary>
    Public Enum AreaEnum As Byte
        AreaNone = 0
        AreaNav = 10
        AreaMenu = 20
    End Enum

    ''' <summary>
    ''' Tag of each area panel built by GetNewArea: index is the area's 1-based position in its
    ''' container and Xelement the XML node the container was created for.
    ''' </summary>
    Public Structure PanelTagStructure
        Public index As Integer
        Public area As AreaEnum
        Public Xelement As XElement
    End Structure

    'Handle the visibility of Nav-buttons: upon expand/collaps of Menu-tree
    Public ButtonToShowRelatedContainers As _Button = Nothing

    ''' <summary>
    ''' Containers ScrollsStop acts on. GetNewArea records a newly shown nav container in
    ''' ShowPannelNavShown, and for a newly shown menu container sets ShowPannelUpMenuShown and
    ''' clears ShowPannelDownMenuShown.
    ''' </summary>
    Public ShowPannelNav As _PanelContainer = Nothing
    Public ShowPannelNavHide As _PanelContainer = Nothing
    Public ShowPannelNavShown As _PanelContainer = Nothing

    Public ShowPannelMenu As _PanelContainer = Nothing
    Public ShowPannelUpMenuHide As _PanelContainer = Nothing
    Public ShowPannelUpMenuShown As _PanelContainer = Nothing
    Public ShowPannelDownMenuHide As _PanelContainer = Nothing
    Public ShowPannelDownMenuShown As _PanelContainer = Nothing

    'Handle the overruling of InitiateProgressbar's
    Public CancelEditing As Boolean = False
    Public CrearNuevo As Boolean = False


#End Region

#Region "Buttons, General Handling"
    'Class Home-button
    Public HomeButtonInMenu As _Button

    'Class ConButton
    Public _ButtonToHandle As _Button


    ''' <summary>
    ''' Drag state shared by the drag helpers: SetDragInsertIndicators ignores ButtonDragging itself
    ''' and reads its doublebutton flag, and SetDragInsertLeftImg compares targets with
    ''' ButtonDraggingTag.index and ButtonDragFiller's panel.
    ''' </summary>
    Public ButtonDragFiller As _Button
    Public ButtonDragFiller2 As _Button
    Public ButtonDragging As _Button
    Public ButtonDraggingFromArea As _Panel
    Public ButtonDraggingTag As ButtonTagStructure
    Public ButtonDraggingInArea As Boolean = False
    ''' <summary>
    ''' Cleared whenever the insert markers are moved or hidden by the drag helpers below.
    ''' </summary>
    Public DropAndMoveRestRight As Boolean = False
    Public DropAndMoveRestDown As Boolean = False

    Public LeftToZero As Boolean = True

#End Region

#Region "ImageFiles"

    ''' <summary>
    ''' Extensions separated by semicolons, with a semicolon after the last one as well.
    ''' </summary>
    Public Const ImageExtensions As String = "gif;jpg;bmp;tif;png;"

    Public FolderSelectedPath As String = ""
    Public InitialDirectory As String = ""

#End Region

#End Region

#Region "MODULE FUNCTIONS"


    '=========================================================================================
    'Gets the full path of any menu-entry and returns it
    Public Function RoutingString(ByVal ButtonIn As _Button) As String
        Dim RouteText As String = ""

        Try

            ' The tag must hold the entry's XElement; a missing Xelement or a missing title
            ' attribute on the entry itself throws, and the Catch turns that into an empty string.
            Dim OriginalButtonTag As ButtonTagStructure = CType(ButtonIn.Tag, ButtonTagStructure)

            Dim OriginalXelement As XElement = OriginalButtonTag.Xelement
            RouteText = OriginalXelement.Attribute("title").Value
            ' Walk up the XML ancestors, prefixing each title with a slash, so titles Tools >
            ' Office > Editor give "Tools/Office/Editor"; the walk stops at the top (Parent is
            ' Nothing) or at the first ancestor without a title.
            OriginalXelement = OriginalXelement.Parent
            Do Until IsNothing(OriginalXelement)
                If Not OriginalXelement.Attribute("title") Is Nothing Then
                    RouteText = OriginalXelement.Attribute("title").Value + "/" + RouteText
                Else
                    Exit Do
                End If
                OriginalXelement = OriginalXelement.Parent
            Loop

            Return RouteText

        Catch ex As Exception
            Return ""
        End Try
    End Function

    '=========================================================================================
    'Checks is another instance of this program already has been started (as in double click)
    Public Function NorvoviaAlreadyStarted() As Boolean
        Try
            Dim ProcMainModule As ProcessModule = Process.GetCurrentProcess.MainModule
            Dim ModuleName As String = ProcMainModule.ModuleName
            ' Processes are matched by the main module's file name without extension, so this
            ' process is one of the matches and any other process of that name counts too.
            Dim ProcessName As String = Path.GetFileNameWithoutExtension(ModuleName)
            Dim Processes = Process.GetProcessesByName(ProcessName)
            ' More than one match means another instance is running; the marker file's last access
            ' time is set to Today, which is the date at midnight, before True is returned.
            If Processes.Length > 1 Then
                If File.Exists(MyDocuments + "\Norvovia\doublerun.txt") Then
                    File.SetLastAccessTime(MyDocuments + "\Norvovia\doublerun.txt", Today)
                End If
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any failure while querying processes is reported as no other instance.
            Return False
        End Try
    End Function

    '=========================================================================================
    'Returns the ButtonTagStructure for a certain type of button
    Public Function GetButtonTag(ByVal Type As BtnType, ByVal Area As AreaEnum, ByVal Container_Navs_Name As String, _
                                 ByVal Container_Menus_Name As String, Optional ByVal Index As Integer = 0) As ButtonTagStructure
        Try
            ' All text fields except the two container names become empty strings, so SetBtnDesign
            ' falls back to theme colours and no path, runin, par or image is attached; Xelement
            ' stays Nothing until the caller links a node.
            Dim ButtonTagLocal As New ButtonTagStructure
            ButtonTagLocal.BtnType = Type
            ButtonTagLocal.area = Area

            ButtonTagLocal.name = ""
            ButtonTagLocal.name_bold = False
            ButtonTagLocal.name_color = ""
            ButtonTagLocal.name_hide = False
            ButtonTagLocal.backcolor = ""
            ButtonTagLocal.use_border = False
            ButtonTagLocal.bordercolor = ""
            ButtonTagLocal.hoverbackcolor = ""

            ButtonTagLocal.index = Index

            ButtonTagLocal.Container_Navs_Name = Container_Navs_Name
            ButtonTagLocal.Container_Menus_Name = Container_Menus_Name

            ButtonTagLocal.DoubleSize = False
            ButtonTagLocal.ImgLarge = ""
            ButtonTagLocal.ImgSmall = ""

            ButtonTagLocal.par = ""
            ButtonTagLocal.path = ""
            ButtonTagLocal.runin = ""

            ButtonTagLocal.Xelement = Nothing

            If Type = BtnType.BtnMenu Or Type = BtnType.BtnNav Or Type = BtnType.BtnNotSet Then
                ButtonTagLocal.ChildAreasGenerated = False
            Else
                ButtonTagLocal.ChildAreasGenerated = True
            End If

            Return ButtonTagLocal

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/GetButtonTag: " + ex.Message + ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, True, True, False)
            ' For a Structure, Nothing is its default value, so after the error is shown the
            ' caller gets a tag with all fields zero, False or Nothing.
            Return Nothing
        End Try
    End Function

    '=========================================================================================
    'Returns a Panel as an Area with a Container

    Public Function GetNewArea(ByVal CreateContainer As Boolean, ByVal Area As AreaEnum, ByVal CompleteArea As Boolean, _
                               Optional ByRef CurrentContainer As _PanelContainer = Nothing, _
                               Optional ByRef PanelXelement As XElement = Nothing, _
                               Optional ByVal ShowContainer As Boolean = False) As _Panel
        Dim AreaNumber As Integer
        Dim PanelTag As New PanelTagStructure
        Dim NewPanel As _Panel

        Try
            ' A new container always starts with area 1, linked to the given PanelXelement;
            ' otherwise the area is numbered one past the areas already in CurrentContainer and
            ' shares its Xelement_Root, so CurrentContainer must be given in that case.
            If CreateContainer Then
                AreaNumber = 1
                PanelTag.Xelement = PanelXelement
            Else
                AreaNumber = CurrentContainer.local_areas_created + 1
                PanelTag.Xelement = CurrentContainer.Xelement_Root
            End If
            PanelTag.area = Area
            PanelTag.index = AreaNumber

            NewPanel = New _Panel(PanelTag)

            ' Slot range of this area: area 2 with 12 slots per area gets local_buttons_max 24 and
            ' local_index_last_button_placed 12, so its slots carry on after area 1's.
            Select Case Area
                Case AreaEnum.AreaNav
                    NewPanel.local_buttons_max = AreaNumber * AreaNavMaxButtons
                    NewPanel.local_index_last_button_placed = (AreaNumber - 1) * AreaNavMaxButtons
                Case AreaEnum.AreaMenu
                    NewPanel.local_buttons_max = AreaNumber * AreaMenuMaxButtons
                    NewPanel.local_index_last_button_placed = (AreaNumber - 1) * AreaMenuMaxButtons
            End Select

            If CompleteArea Then
                NewPanel.CompleteArea()
            End If

            ' Areas sit side by side: area n starts (n-1) panel widths from the left, and
            ' index_left holds the number of the area to its left, 0 for the first; panels are
            ' keyed by their area number, which the lookup below relies on.
            NewPanel.Left = (AreaNumber - 1) * NewPanel.Width
            NewPanel.index_left = AreaNumber - 1

            'Create a Container
            If CreateContainer Then
                Dim NewContainer As _PanelContainer
                If Area = AreaEnum.AreaNav Then
                    NewContainer = New _PanelContainer(AreaNavContainer_Index, Area)
                    With NewContainer
                        ' Nav container width per area is columns*(button width+margin) plus two
                        ' margins; e.g. 2 areas, 3 columns, 120 px buttons and 6 px margin give
                        ' 2*3*126 + 2*12 = 780. Height is rows*(button height+margin).
                        .Size = New System.Drawing.Size(AreaNumber * AreaNavColumns * (ButtonNavWidth + ButtonMargin) + _
                                                        AreaNumber * (ButtonMargin + ButtonMargin), _
                                                      AreaNavRows * (ButtonNavHeight + ButtonMargin))
                    End With

                Else
                    NewContainer = New _PanelContainer(AreaUpDownContainer_Index, Area)
                    With NewContainer
                        ' Menu containers are one button row high, 80+6 = 86 with the defaults,
                        ' and their width uses AreaNavColumns.
                        .Size = New Size(AreaNumber * AreaNavColumns * (ButtonMenuWidth + ButtonMargin), _
                                         ButtonMenuHeight + ButtonMargin)
                    End With
                End If

                ' local_areas_created starts at 1 so the next GetNewArea call on this container
                ' numbers its area 2.
                NewContainer.Xelement_Root = PanelXelement
                NewContainer.Controls.Add(NewPanel)
                NewContainer.local_areas_created = 1
                If Not IsNothing(ShowContainer) Then
                    NewContainer.Visible = ShowContainer
                End If

                ' Nav containers go into Panel1 and menu containers into Panel2 of the main split
                ' container; one created shown is recorded so ScrollsStop can reach it.
                Select Case Area
                    Case AreaEnum.AreaNav
                        FormMain.SplitContainerCenter.Panel1.Controls.Add(NewContainer)
                        If ShowContainer Then
                            ShowPannelNavShown = NewContainer
                        End If
                    Case AreaEnum.AreaMenu
                        FormMain.SplitContainerCenter.Panel2.Controls.Add(NewContainer)
                        If Not IsNothing(ShowContainer) Then
                            If ShowContainer Then
                                ShowPannelUpMenuShown = NewContainer
                                ShowPannelDownMenuShown = Nothing
                            End If
                        End If
                End Select
            Else
                ' The new area is linked as index_right of its left neighbour, found by area
                ' number as control key, so code that follows index_right reaches it.
                Dim CurrentPanel As _Panel = CType(CurrentContainer.Controls.Item(NewPanel.index_left.ToString), _Panel)
                CurrentPanel.index_right = NewPanel.Index

                CurrentContainer.Controls.Add(NewPanel)
                CurrentContainer.local_areas_created += 1
                If Area = AreaEnum.AreaNav Then
                    ' The container is widened for the added area with the same formulas as for a
                    ' new container.
                    CurrentContainer.Size = New Size(AreaNumber * AreaNavColumns * (ButtonNavWidth + ButtonMargin) + _
                                                        AreaNumber * (ButtonMargin + ButtonMargin), _
                                                      AreaNavRows * (ButtonNavHeight + ButtonMargin))
                Else
                    CurrentContainer.Size = New Size(AreaNumber * AreaNavColumns * (ButtonMenuWidth + ButtonMargin), _
                                         ButtonMenuHeight + ButtonMargin)
                End If
            End If

            Return NewPanel

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/GetNewArea: " + ex.Message + ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, True, True, False)
            ' Returns Nothing after showing the error.
            Return Nothing
        End Try
    End Function

#Region "Placing buttons"

    '=========================================================================================
    'Set the button's style, colors, fonts etc
    Public Sub SetBtnDesign(ByRef ButtonIn As _Button, ByVal ButtonType As BtnType, ByVal DesignStyle As BtnStyle)
        Try
            ' Overrides in the button's tag win over theme values and an empty string falls back
            ' to the module theme fields. Colour text that ColorTranslator.FromHtml cannot parse
            ' throws, the error is shown, and the settings after that step are not applied.
            Dim ButtonTagLocal As ButtonTagStructure = CType(ButtonIn.Tag, ButtonTagStructure)

            Select Case ButtonType
                Case BtnType.BtnNav
                    Select Case DesignStyle
                        Case BtnStyle.StyleDefault
                            'backcolor
                            If ButtonTagLocal.backcolor = "" Then
                                ButtonIn.BackColor = NavBackColor
                            Else
                                ButtonIn.BackColor = ColorTranslator.FromHtml(ButtonTagLocal.backcolor)
                            End If
                            'onhover backcolor
                            If ButtonTagLocal.hoverbackcolor = "" Then
                                ButtonIn.FlatAppearance.MouseOverBackColor = NavHoverBackColor
                            Else
                                ButtonIn.FlatAppearance.MouseOverBackColor = ColorTranslator.FromHtml(ButtonTagLocal.hoverbackcolor)
                            End If
                            'border set?
                            If UseNavBorderColor Then
                                ButtonIn.FlatAppearance.BorderColor = NavBorderColor
                                ButtonIn.FlatAppearance.BorderSize = 1
                            Else
                                ButtonIn.FlatAppearance.BorderSize = 0
                            End If
                            'Hide button title?
                            If ButtonTagLocal.name_hide Then
                                ButtonIn.Text = ""
                            End If
                            'name color
                            If ButtonTagLocal.name_color <> "" Then
                                ButtonIn.ForeColor = ColorTranslator.FromHtml(ButtonTagLocal.name_color)
                            Else
                                ButtonIn.ForeColor = NavTextColor
                            End If
                            'name size
                            If NavTextSize = 0 Then
                                If ButtonTagLocal.name_bold Then
                                    'bold
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, ProgDefaultTextSize, FontStyle.Bold)
                                Else
                                    'normal 
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, ProgDefaultTextSize, FontStyle.Regular)
                                End If
                            Else
                                If ButtonTagLocal.name_bold Then
                                    'bold
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, NavTextSize, FontStyle.Bold)
                                Else
                                    'normal 
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, NavTextSize, FontStyle.Regular)
                                End If
                            End If
                        ' StyleOnHover, StyleOnDragEnter and StyleHighLight change nothing for nav
                        ' buttons; StyleOnDrag marks the dragged button with a white 1 px border.
                        Case BtnStyle.StyleOnHover
                        Case BtnStyle.StyleOnDragEnter
                        Case BtnStyle.StyleOnDrag
                            ButtonIn.FlatAppearance.BorderColor = Color.White
                            ButtonIn.FlatAppearance.BorderSize = 1
                        Case BtnStyle.StyleHighLight
                    End Select

                Case BtnType.BtnMenu
                    Select Case DesignStyle
                        Case BtnStyle.StyleDefault
                            'backcolor
                            If ButtonTagLocal.backcolor = "" Then
                                ButtonIn.BackColor = MenuBackColor
                            Else
                                ButtonIn.BackColor = ColorTranslator.FromHtml(ButtonTagLocal.backcolor)
                            End If
                            'onhover backcolor
                            If ButtonTagLocal.hoverbackcolor = "" Then
                                ButtonIn.FlatAppearance.MouseOverBackColor = MenuHoverBackColor
                            Else
                                ButtonIn.FlatAppearance.MouseOverBackColor = ColorTranslator.FromHtml(ButtonTagLocal.hoverbackcolor)
                            End If
                            'border set?
                            If UseMenuBorderColor Then
                                ButtonIn.FlatAppearance.BorderColor = MenuBorderColor
                                ButtonIn.FlatAppearance.BorderSize = 1
                            Else
                                ButtonIn.FlatAppearance.BorderSize = 0
                            End If
                            'Hide button title?
                            If ButtonTagLocal.name_hide Then
                                ButtonIn.Text = ""
                            End If
                            'name color
                            If ButtonTagLocal.name_color <> "" Then
                                ButtonIn.ForeColor = ColorTranslator.FromHtml(ButtonTagLocal.name_color)
                            Else
                                ButtonIn.ForeColor = MenuTextColor
                            End If
                            'name size
                            If MenuTextSize = 0 Then
                                If ButtonTagLocal.name_bold Then
                                    'bold
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, ProgDefaultTextSize, FontStyle.Bold)
                                Else
                                    'normal 
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, ProgDefaultTextSize, FontStyle.Regular)
                                End If
                            Else
                                If ButtonTagLocal.name_bold Then
                                    'bold
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, MenuTextSize, FontStyle.Bold)
                                Else
                                    'normal 
                                    ButtonIn.Font = New Font(ButtonIn.Font.FontFamily.Name, MenuTextSize, FontStyle.Regular)
                                End If
                            End If
                        ' For menu buttons drag-enter shows the theme's drag-in border, and
                        ' highlight a 3 px orange border that StyleDefault later resets to the
                        ' theme border size.
                        Case BtnStyle.StyleOnHover
                        Case BtnStyle.StyleOnDragEnter
                            ButtonIn.FlatAppearance.BorderSize = 1
                            ButtonIn.FlatAppearance.BorderColor = DragInBorderColor
                        Case BtnStyle.StyleOnDrag
                            ButtonIn.FlatAppearance.BorderColor = Color.White
                            ButtonIn.FlatAppearance.BorderSize = 1
                        Case BtnStyle.StyleHighLight
                            ButtonIn.FlatAppearance.BorderSize = 3
                            ButtonIn.FlatAppearance.BorderColor = Color.Orange
                    End Select

                    'FillerNav
                Case BtnType.BtnFillerNav
                    ' Fillers get only background, hover and border colours; no text or font is
                    ' set for them.
                    Select Case DesignStyle
                        Case BtnStyle.StyleDefault
                            'backcolor
                            If ButtonTagLocal.backcolor = "" Then
                                ButtonIn.BackColor = NavFillerBackColor
                            Else
                                ButtonIn.BackColor = ColorTranslator.FromHtml(ButtonTagLocal.backcolor)
                            End If
                            'onhover backcolor
                            If ButtonTagLocal.hoverbackcolor = "" Then
                                ButtonIn.FlatAppearance.MouseOverBackColor = NavFillerHoverBackColor
                            Else
                                ButtonIn.FlatAppearance.MouseOverBackColor = ColorTranslator.FromHtml(ButtonTagLocal.hoverbackcolor)
                            End If
                            'border set?
                            If UseNavFillerBorderColor Then
                                ButtonIn.FlatAppearance.BorderSize = 1
                                ButtonIn.FlatAppearance.BorderColor = NavFillerBorderColor
                            Else
                                ButtonIn.FlatAppearance.BorderSize = 0
                            End If
                        Case BtnStyle.StyleOnHover
                        Case BtnStyle.StyleOnDragEnter
                            ButtonIn.FlatAppearance.BorderSize = 1
                            ButtonIn.FlatAppearance.BorderColor = DragInBorderColor
                        Case BtnStyle.StyleOnDrag
                        Case BtnStyle.StyleHighLight
                    End Select

                    'FillerMenu
                Case BtnType.BtnFiller
                    Select Case DesignStyle
                        Case BtnStyle.StyleDefault
                            'backcolor
                            If ButtonTagLocal.backcolor = "" Then
                                ButtonIn.BackColor = MenuFillerBackColor
                            Else
                                ButtonIn.BackColor = ColorTranslator.FromHtml(ButtonTagLocal.backcolor)
                            End If
                            'onhover backcolor
                            If ButtonTagLocal.hoverbackcolor = "" Then
                                ButtonIn.FlatAppearance.MouseOverBackColor = MenuFillerHoverBackColor
                            Else
                                ButtonIn.FlatAppearance.MouseOverBackColor = ColorTranslator.FromHtml(ButtonTagLocal.hoverbackcolor)
                            End If
                            'border set?
                            If UseMenuFillerBorderColor Then
                                ButtonIn.FlatAppearance.BorderSize = 1
                                ButtonIn.FlatAppearance.BorderColor = MenuFillerBorderColor
                            Else
                                ButtonIn.FlatAppearance.BorderSize = 0
                            End If
                        Case BtnStyle.StyleOnHover
                        Case BtnStyle.StyleOnDragEnter
                            ButtonIn.FlatAppearance.BorderSize = 1
                            ButtonIn.FlatAppearance.BorderColor = DragInBorderColor
                        Case BtnStyle.StyleOnDrag
                        Case BtnStyle.StyleHighLight
                    End Select

                ' Up, Down and Home take the nav background and hover colours but follow the menu
                ' border setting.
                Case BtnType.BtnUp, BtnType.BtnDown, BtnType.BtnHome 'ConButtons
                    Select Case DesignStyle
                        Case BtnStyle.StyleDefault
                            ButtonIn.BackColor = NavBackColor
                            ButtonIn.FlatAppearance.MouseOverBackColor = NavHoverBackColor
                            If UseMenuBorderColor Then
                                ButtonIn.FlatAppearance.BorderColor = MenuBorderColor
                                ButtonIn.FlatAppearance.BorderSize = 1
                            Else
                                ButtonIn.FlatAppearance.BorderSize = 0
                            End If
                        Case BtnStyle.StyleOnHover
                        Case BtnStyle.StyleOnDragEnter
                    End Select
            End Select

        Catch ex As Exception
            ' Errors are shown, not rethrown; the button keeps whatever was set before the failing
            ' step.
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/SetBtnDesign: " + ex.Message + ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether an image suits a double-size nav button: wider than 1.3 times its height and
    ''' wider than ButtonNavWidth. E.g. 300x200 gives 1.5 and 300 &gt; 120, so True; 200x160 gives
    ''' 1.25, so False. A missing or unreadable file gives False.
    ''' </summary>
    Public Function ImageForDoubleSizedButton(ByVal strImageSrcPath As String) As Boolean
        Dim ImageSource As Image
        Try
            If System.IO.File.Exists(strImageSrcPath) Then
                ImageSource = Image.FromFile(strImageSrcPath)
                ' Disposed on return, so the file is not kept locked.
                Using ImageSource
                    If (ImageSource.Width / ImageSource.Height) > 1.3 Then
                        If ImageSource.Width > ButtonNavWidth Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End Using
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '=========================================================================================
    'Resizes a give image to the given measurements; saves it as the extension of original file.
    Public Function ImageResizeAndSave(ByVal strImageSrcPath As String, ByVal strImageDesPath As String, _
                      Optional ByVal intWidth As Integer = 0, Optional ByVal intHeight As Integer = 0) As Boolean

        Dim SourceFormat As System.Drawing.Imaging.ImageFormat
        Dim ResizedBitmap As System.Drawing.Bitmap
        Dim SourceImage As System.Drawing.Image

        Try
            'Check if the file exists
            If Not System.IO.File.Exists(strImageSrcPath) Then
                Return False
            End If

            'Get Source Width/Height
            SourceImage = Drawing.Image.FromFile(strImageSrcPath.Replace("\"c, IO.Path.DirectorySeparatorChar))

            ' Sizes are clamped to the source, so the image is never enlarged; asking for 1000
            ' wide from an 800x600 image uses 800.
            If (intWidth > SourceImage.Width) Then intWidth = SourceImage.Width
            If (intHeight > SourceImage.Height) Then intHeight = SourceImage.Height

            ' A 0 dimension is derived from the other to keep the aspect ratio, truncated: 800x600
            ' with width 200 gives height 150; both 0 keep the source size.
            If (intWidth = 0 And intHeight = 0) Then
                intWidth = SourceImage.Width
                intHeight = SourceImage.Height
            ElseIf (intHeight = 0 And intWidth <> 0) Then
                intHeight = CInt(Fix((SourceImage.Height * intWidth) / SourceImage.Width))
            ElseIf (intWidth = 0 And intHeight <> 0) Then
                intWidth = CInt(Fix((SourceImage.Width * intHeight) / SourceImage.Height))
            End If


            'Create new blank bitmap
            ResizedBitmap = New Bitmap(SourceImage, intWidth, intHeight)

            'Get Format
            SourceFormat = SourceImage.RawFormat

            ' The source is disposed before writing because Image.FromFile keeps its file locked
            ' while the image lives; that is what lets the destination be the source file itself,
            ' which is deleted first.
            SourceImage.Dispose()
            SourceImage = Nothing

            'Overwrite Source
            If strImageSrcPath = strImageDesPath Then
                System.IO.File.Delete(strImageSrcPath)
            End If

            'Save the resized file as the destination path using the original ImageFormat
            ResizedBitmap.Save(strImageDesPath.Replace("\"c, IO.Path.DirectorySeparatorChar), SourceFormat)

            ResizedBitmap.Dispose()

            Return True

        Catch
            ' Any failure, such as an unreadable image or an unwritable destination, gives False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows one insert marker while a button is dragged over InButton, with WithPoint a screen
    ''' point turned into InButton's client coordinates. The left 25 px strip shows the left marker
    ''' for any drag, the top 25 px strip the top marker only for nav drags, and anywhere else both
    ''' markers are hidden.
    ''' </summary>
    Public Sub SetDragInsertIndicators(ByVal InButton As _Button, ByVal WithPoint As Point, ByVal ButtonDraggingType As BtnType)
        Dim LocationOnDraggedButton As Point = InButton.PointToClient(WithPoint)
        Try

            ' Hovering the dragged button itself leaves the markers as they are.
            If InButton Is ButtonDragging Then
                Exit Sub
            End If
            Trace.WriteLine("X" + ControlChars.Tab + LocationOnDraggedButton.X.ToString + ControlChars.Tab + "Y" + ControlChars.Tab + LocationOnDraggedButton.Y.ToString)


            If LocationOnDraggedButton.X > 0 And LocationOnDraggedButton.X < 25 Then
                ' The marker is repositioned only when it is not already hosted by InButton's
                ' panel; the other marker is detached to FormMain and hidden, and both drop flags
                ' are cleared first.
                If Not FormMain.PictureBoxDragInsertLeft.Parent Is InButton.Parent Then
                    With FormMain.PictureBoxDragInsertTop
                        .Parent = FormMain
                        .Visible = False
                    End With
                    DropAndMoveRestDown = False
                    DropAndMoveRestRight = False
                    FormMain.PictureBoxDragInsertLeft.Visible = False
                    SetDragInsertLeftImg(InButton)
                End If

            ElseIf ButtonDraggingType = BtnType.BtnNav And LocationOnDraggedButton.Y > 0 And LocationOnDraggedButton.Y < 25 Then
                If Not FormMain.PictureBoxDragInsertTop.Parent Is InButton.Parent Then
                    With FormMain.PictureBoxDragInsertLeft
                        .Parent = FormMain
                        .Visible = False
                    End With
                    DropAndMoveRestRight = False
                    DropAndMoveRestDown = False
                    FormMain.PictureBoxDragInsertTop.Visible = False
                    ' For a double-size drag the right neighbour is looked up by the key Name+1,
                    ' because button Names are slot numbers.
                    If ButtonDragging.doublebutton Then
                        SetDragInsertAboveImg(BtnSizeDouble, InButton, InButton.Parent.Controls.Item((CType(InButton.Name, Integer) + 1).ToString))
                    Else
                        SetDragInsertAboveImg(BtnSizeSingle, InButton)
                    End If
                End If
            Else
                StopDragInsertIndicators(Nothing, Nothing)
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/SetDragInsertIndicators: " + ex.Message + ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Hides both insert markers and clears the drop flags, unless a button was given and the
    ''' cursor is over one of the markers, so moving from a button onto its own marker does not hide
    ''' it. Hidden markers are parked on FormMain.
    ''' </summary>
    Public Sub StopDragInsertIndicators(Optional ByVal InButton As _Button = Nothing, Optional ByVal OnPoint As Point = Nothing)
        Dim [Stop] As Boolean = True

        If Not IsNothing(InButton) Then
            If GetControlUnderMouse(FormMain) Is FormMain.PictureBoxDragInsertLeft Then
                [Stop] = False
            ElseIf GetControlUnderMouse(FormMain) Is FormMain.PictureBoxDragInsertTop Then
                [Stop] = False
            End If
        End If

        If [Stop] Then
            DropAndMoveRestRight = False
            DropAndMoveRestDown = False
            With FormMain.PictureBoxDragInsertLeft
                .Visible = False
                .Parent = FormMain
            End With
            With FormMain.PictureBoxDragInsertTop
                .Visible = False
                .Parent = FormMain
            End With
        End If
    End Sub


    Public Sub SetDragInsertLeftImg(ByVal BtnDragIn As _Button)
        Try
            Dim ButtonTagLocal As ButtonTagStructure = CType(BtnDragIn.Tag, ButtonTagStructure)

            ' No marker when the target has the dragged button's index and shares a panel with
            ' ButtonDragFiller.
            If ButtonTagLocal.index = ButtonDraggingTag.index And BtnDragIn.Parent Is ButtonDragFiller.Parent Then
                With FormMain.PictureBoxDragInsertLeft
                    .Visible = False
                    .Parent = FormMain
                End With
            Else
                With FormMain.PictureBoxDragInsertLeft
                    .Parent = BtnDragIn.Parent
                    ' Centred vertically on the button and placed in the margin at its left; Top
                    ' 6, Height 120 and a marker 20 high give 6+60-10 = 56.
                    .Top = CInt((BtnDragIn.Top + (BtnDragIn.Height / 2)) - (.Height / 2))
                    .Left = BtnDragIn.Left - ButtonMargin
                    .Visible = True
                    .BringToFront()
                End With
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/SetDragInsertLeftImg: " + ex.Message + ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the top insert marker above the target slot only when CanPushDown finds that the
    ''' column or columns below can move down one row; otherwise the marker is hidden. The target's
    ''' Name is parsed as its slot number.
    ''' </summary>
    Public Sub SetDragInsertAboveImg(ByVal DoubleSized As Boolean, ByVal BtnDragInLeft As _Button, Optional ByVal BtnDragInRight As _Button = Nothing)
        If DoubleSized Then
            If CanPushDown(DoubleSized, CType(BtnDragInLeft.Name, Integer), CType(BtnDragInLeft.Parent, _Panel)) Then
                With FormMain.PictureBoxDragInsertTop
                    If IsNothing(BtnDragInLeft) Then
                        .Parent = BtnDragInRight.Parent
                        .Top = BtnDragInRight.Top - ButtonMargin
                        .Left = CInt(BtnDragInRight.Left - (.Width / 2))
                    Else
                        ' A double-size drag centres the marker on a double target, or on the
                        ' right edge of a single target, i.e. between it and the slot to its right
                        ' that would also be pushed.
                        If BtnDragInLeft.doublebutton Then
                            .Parent = BtnDragInLeft.Parent
                            .Top = BtnDragInLeft.Top - ButtonMargin
                            .Left = CInt((BtnDragInLeft.Left + (BtnDragInLeft.Width / 2)) - (.Width / 2))
                        Else
                            .Parent = BtnDragInLeft.Parent
                            .Top = BtnDragInLeft.Top - ButtonMargin
                            .Left = CInt((BtnDragInLeft.Left + BtnDragInLeft.Width) - (.Width / 2))
                        End If
                    End If
                    .Visible = True
                    .BringToFront()
                End With
            Else
                With FormMain.PictureBoxDragInsertTop
                    .Visible = False
                    .Parent = FormMain
                End With
            End If
        Else
            If CanPushDown(DoubleSized, CType(BtnDragInLeft.Name, Integer), CType(BtnDragInLeft.Parent, _Panel)) Then
                With FormMain.PictureBoxDragInsertTop
                    If IsNothing(BtnDragInLeft) Then
                        .Parent = BtnDragInRight.Parent
                        .Top = BtnDragInRight.Top - ButtonMargin
                        .Left = CInt((BtnDragInRight.Left + BtnDragInRight.Width) - (.Width / 2))
                    Else
                        .Parent = BtnDragInLeft.Parent
                        .Top = BtnDragInLeft.Top - ButtonMargin
                        ' A single drag centres the marker on one nav-button width: Left 6 and a
                        ' marker 20 wide give 6+60-10 = 56.
                        .Left = CInt((BtnDragInLeft.Left + (ButtonNavWidth / 2)) - (.Width / 2))
                    End If
                    .Visible = True
                    .BringToFront()
                End With
            Else
                With FormMain.PictureBoxDragInsertTop
                    .Visible = False
                    .Parent = FormMain
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the button of one theme of the themes bar: its Tag holds the theme read from the
    ''' Theme element, its image is the theme's icon. Returns Nothing when the element can't be read.
    ''' </summary>
    Public Function CreateThemeButton(ByVal NodeTheme As XElement) As Button
        Try
            Dim BtnTag As New BtnTagThemeStructure
            ' Each child element is read by name; a missing element throws NullReferenceException
            ' and flag or size text that does not convert to Boolean or Single throws too, so the
            ' whole button becomes Nothing.
            With BtnTag
                .Id = NodeTheme.Element("Id").Value
                .Name = NodeTheme.Element("Name").Value
                .Icon = NodeTheme.Element("Icon").Value
                .CurrentTheme = NodeTheme.Element("Default").Value
                .BackgroundImg = NodeTheme.Element("BackgroundImg").Value
                .UseBackgroundImg = NodeTheme.Element("UseBackgroundImg").Value
                .BackgroundColor = NodeTheme.Element("BackgroundColor").Value
                .UseBackgroundColor = NodeTheme.Element("UseBackgroundColor").Value
                .TitelTextColor = NodeTheme.Element("BtnTitleC").Value
                .TitelTextSize = NodeTheme.Element("BtnTitleS").Value
                .NavFillerBackColor = NodeTheme.Element("BtnNavFillerBackgroundC").Value
                .UseNavFillerBorderColor = NodeTheme.Element("UseNavFillerBorderC").Value
                .NavFillerBorderColor = NodeTheme.Element("BtnNavFillerBorderC").Value
                .NavFillerHoverBackColor = NodeTheme.Element("BtnNavFillerHoverBackgroundC").Value
                .MenuFillerBackColor = NodeTheme.Element("BtnMenuFillerBackgroundC").Value
                .UseMenuFillerBorderColor = NodeTheme.Element("UseMenuFillerBorderC").Value
                .MenuFillerBorderColor = NodeTheme.Element("BtnMenuFillerBorderC").Value
                .MenuFillerHoverBackColor = NodeTheme.Element("BtnMenuFillerHoverBackgroundC").Value
                .NavBackColor = NodeTheme.Element("BtnNavBackgroundC").Value
                .UseNavBorderColor = NodeTheme.Element("UseNavBorderC").Value
                .NavBorderColor = NodeTheme.Element("BtnNavBorderC").Value
                .NavHoverBackColor = NodeTheme.Element("BtnNavHoverBackgroundC").Value
                .NavTextColor = NodeTheme.Element("BtnNavTextC").Value
                .NavTextSize = NodeTheme.Element("BtnNavTextS").Value
                .MenuBackColor = NodeTheme.Element("BtnMenuBackgroundC").Value
                .UseMenuBorderColor = NodeTheme.Element("UseMenuBorderC").Value
                .MenuBorderColor = NodeTheme.Element("BtnMenuBorderC").Value
                .MenuHoverBackColor = NodeTheme.Element("BtnMenuHoverBackgroundC").Value
                .MenuTextColor = NodeTheme.Element("BtnMenuTextC").Value
                .MenuTextSize = NodeTheme.Element("BtnMenuTextS").Value
            End With

            Dim ThemeButton As New Button
            With ThemeButton
                .Tag = BtnTag
                .Size = New Size(32, 32)
                .Margin = New Padding(0, 0, 3, 0)
                .FlatStyle = FlatStyle.Flat
                .FlatAppearance.BorderSize = 0
                ' The icon is a file in the themes subfolder of the data folder; when it is
                ' missing GetImageFromFile gives the small placeholder image.
                .Image = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & BtnTag.Icon, False)
            End With
            FormMain.AsignToolTip(ThemeButton, BtnTag.Name)
            AddHandler ThemeButton.Click, AddressOf FormMain.BtnTheme_Click
            AddHandler ThemeButton.MouseEnter, AddressOf FormMain.BtnTheme_MouseEnter
            AddHandler ThemeButton.MouseLeave, AddressOf FormMain.BtnTheme_MouseLeave
            Return ThemeButton
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Sub SetThisThemeAsDefault(ByVal NewTheme As BtnTagThemeStructure)
        Try
            ' Clears every Default flag that reads exactly "True", then sets it on the Theme whose
            ' Id matches, before saving.
            Dim XEasDefault = From Theme In xmlThemes.Descendants(Xname.Get("Theme"))
                              Where Theme.Element(Xname.Get("Default")).Value = "True" _
                              Select Theme
            For Each Theme In XEasDefault
                Theme.Element("Default").Value = "False"
            Next

            Dim XEnewDefault = From Theme In xmlThemes.Descendants(Xname.Get("Theme"))
                              Where Theme.Element(Xname.Get("Id")).Value = NewTheme.Id _
                              Select Theme
            ' SingleOrDefault returns Nothing when no Id matches and throws when several match;
            ' either way the Catch shows an error after the old default has been cleared in
            ' memory, and nothing is saved.
            XEnewDefault.SingleOrDefault().Element(Xname.Get("Default")).Value = "True"
            SaveXMLThemes()
            ' FormMain.CurrentTheme changes only after the file has been saved.
            FormMain.CurrentTheme = NewTheme

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/SetThisThemeAsDefault: " + ex.Message + ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

#End Region

#End Region

#Region "Handling Scrolls"

#Region "Check Existence & Move Closed Container"

#End Region

#Region "Functions: Scrolls"

    ''' <summary>
    ''' Starts scrolling a container that has more than one area when the cursor, taken into the
    ''' main form's client coordinates, nears an edge of its split panel. Within 5 pixels of the
    ''' right edge it sets PanelScrollLeft; within 10 pixels of the left edge, PanelScrollRight.
    ''' The flags keep a running scroll from being restarted. A
    ''' cursor more than 50 pixels from that edge, still within its half, sets the step to -5.
    ''' </summary>
    Public Sub ScrollUpdate(ByVal ScrollPanelContainer As _PanelContainer)
        Dim IsMoving As Boolean = False
        Dim MouseLocation As Point = FormMain.PointToClient(Cursor.Position)
        Dim SplitContainerPanel As SplitterPanel = CType(ScrollPanelContainer.Parent, SplitterPanel)
        ' Distances from the cursor to the split panel's right and left edges; only the half the
        ' cursor is in is examined below.
        Dim DistanceToParentRight As Integer = (SplitContainerPanel.Parent.Left + _
                                                SplitContainerPanel.Width) - MouseLocation.X
        Dim DistanceToParentLeft As Integer = MouseLocation.X - SplitContainerPanel.Left

        With ScrollPanelContainer
            If Not IsNothing(ScrollPanelContainer) Then
                ' A container with a single area never scrolls.
                If .local_areas_created > 1 Then
                    If DistanceToParentRight < (SplitContainerPanel.Width / 2) Then
                        If DistanceToParentRight < 5 Then
                            If Not .PanelScrollLeft Then
                                .PanelScrollLeft = True
                                .PanelScrollSeed = 1
                                .PanelScrollSeedStep = 1
                                ' Stop position for scrolling left: the container may move left by
                                ' every area but the first, less three margins; 3 areas of 500 px
                                ' with a 6 px margin give -(2*500)+18 = -982.
                                .PanelScrollLeftStop = 0 - ((.local_areas_created - 1) * .Controls.Item("1").Width) + _
                                                       (3 * ButtonMargin)
                                IsMoving = True
                            End If
                        ElseIf DistanceToParentRight > 50 Then
                            .PanelScrollSeedStep = -5
                        End If
                    ElseIf DistanceToParentLeft < (SplitContainerPanel.Width / 2) Then
                        If DistanceToParentLeft < 10 Then
                            If Not .PanelScrollRight Then
                                .PanelScrollRight = True
                                .PanelScrollSeed = 1
                                .PanelScrollSeedStep = 1
                                IsMoving = True
                            End If
                        ElseIf DistanceToParentLeft > 50 Then
                            .PanelScrollSeedStep = -5
                        End If
                    End If
                    ' The 100 ms timer is started only when a scroll has just begun; the seed,
                    ' step and stop fields set above are left for its handler.
                    If IsMoving Then
                        .PanelScrollTimer.Interval = 100
                        .PanelScrollTimer.Start()
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Stops the scroll timers of the shown nav, upper menu and lower menu containers, skipping
    ''' those not set; with SetLeftToZero each is moved back so its first area is in view.
    ''' </summary>
    Public Sub ScrollsStop(Optional ByVal SetLeftToZero As Boolean = False)
        If Not IsNothing(ShowPannelNavShown) Then
            ShowPannelNavShown.ScrollStop()
            If SetLeftToZero Then
                ShowPannelNavShown.Left = 0
            End If
        End If
        If Not IsNothing(ShowPannelUpMenuShown) Then
            ShowPannelUpMenuShown.ScrollStop()
            If SetLeftToZero Then
                ShowPannelUpMenuShown.Left = 0
            End If
        End If
        If Not IsNothing(ShowPannelDownMenuShown) Then
            ShowPannelDownMenuShown.ScrollStop()
            If SetLeftToZero Then
                ShowPannelDownMenuShown.Left = 0
            End If
        End If
    End Sub
#End Region

#End Region

#Region "Handling buttons, (overload)Functions"

    '=========================================================================================
    'Returns the image of a file, or a placeholder image when the file can't be loaded
    Public Function GetImageFromFile(ByVal FullPath As String, ByVal Large As Boolean) As Image
        Try
            ' Image.FromFile keeps the file open, so it stays locked while the returned image
            ' lives; the path's backslashes are swapped for the platform separator.
            If File.Exists(FullPath) Then
                Return Image.FromFile(FullPath.Replace("\"c, IO.Path.DirectorySeparatorChar))
            ElseIf Large Then
                Return My.Resources.FotoLargeLost
            Else
                Return My.Resources.FotoSmallLost
            End If

        Catch ex As Exception
            If Large Then
                Return My.Resources.FotoLargeLost
            Else
                Return My.Resources.FotoSmallLost
            End If
        End Try
    End Function

    '=========================================================================================
    'Checks whether the buttons at a location can be pushed down one row
    Public Function CanPushDown(ByVal DoubleSizedButtonLeftToPush As Boolean, ByVal LocationLeft As Integer, _
                                ByRef AreaToHandle As _Panel) As Boolean
        ' Recursively checks a nav area column by column: a push down one row is possible when,
        ' going down from LocationLeft (and from LocationLeft+1 for a double push), each column
        ' reaches a nav filler, while a real button in the area's last row blocks the push.
        Dim ButtonLeft As _Button
        Dim ButtonRight As _Button
        Dim CheckRight As Boolean
        Dim CanPushLeft As Boolean
        Dim LocationRight As Integer
        Dim AtRightEdge As Boolean
        Dim InLastRow As Boolean
        Dim Result As Boolean

        Try
            LocationRight = LocationLeft + 1
            CanPushLeft = False
            InLastRow = False
            AtRightEdge = False
            Result = False
            CheckRight = False

            ' Controls.Item returns Nothing for a key with no control, which here marks the right
            ' half of a double-size button.
            ButtonLeft = CType(AreaToHandle.Controls.Item(LocationLeft.ToString), _Button)
            ' In the rightmost column there is no right neighbour to check.
            AtRightEdge = LocationLeft Mod AreaNavColumns = 0
            If AtRightEdge Then
                ButtonRight = Nothing
            Else
                ButtonRight = CType(AreaToHandle.Controls.Item(LocationRight.ToString), _Button)
            End If
            ' Last row of this area: with local_buttons_max 12 and 4 columns, slots 9 to 12; for
            ' area 2 with 24, slots 21 to 24.
            InLastRow = LocationLeft > (AreaToHandle.local_buttons_max - AreaNavColumns)

            If DoubleSizedButtonLeftToPush Then
                If ButtonLeft Is Nothing Then
                    If InLastRow Then
                        Result = False
                    Else
                        ' The right half of a double was hit, so the check restarts as a double
                        ' push from its left half, LocationLeft-1.
                        CanPushLeft = CanPushDown(True, LocationRight - 2, AreaToHandle)
                        If CanPushLeft Then
                            CheckRight = True
                        Else
                            Result = False
                        End If
                    End If
                Else
                    If ButtonLeft.TheBtnType = BtnType.BtnFillerNav Then
                        CheckRight = True
                    ElseIf InLastRow Then
                        Result = False
                    ElseIf ButtonLeft.doublebutton Then
                        ' A double-size occupant must move both halves, so the check continues as
                        ' a double push one row lower.
                        Result = CanPushDown(True, LocationLeft + AreaNavColumns, AreaToHandle)
                    Else
                        ' A single occupant in the left slot needs room below it before the right
                        ' slot is checked.
                        CanPushLeft = CanPushDown(False, LocationLeft + AreaNavColumns, AreaToHandle)
                        If CanPushLeft Then
                            CheckRight = True
                        Else
                            Result = False
                        End If
                    End If
                End If
            Else
                If ButtonLeft Is Nothing Then
                    If InLastRow Then
                        Result = False
                    Else
                        ' Right half of a double under a single push: the whole double has to go
                        ' down, so the check starts below its left half, LocationLeft-1+columns.
                        Result = CanPushDown(True, LocationRight + AreaNavColumns - 2, AreaToHandle)
                    End If
                Else
                    If ButtonLeft.TheBtnType = BtnType.BtnFillerNav Then
                        Result = True
                    ElseIf InLastRow Then
                        Result = False
                    ElseIf ButtonLeft.doublebutton Then
                        Result = CanPushDown(True, LocationLeft + AreaNavColumns, AreaToHandle)
                    Else
                        ' No control in the slot below means it is the right half of a double, so
                        ' the check moves one slot left onto that double's left half.
                        If AreaToHandle.Controls.Item((CInt(ButtonLeft.Name) + AreaNavColumns).ToString) Is Nothing Then
                            Result = CanPushDown(False, LocationLeft - 1 + AreaNavColumns, AreaToHandle)
                        Else
                            Result = CanPushDown(False, LocationLeft + AreaNavColumns, AreaToHandle)
                        End If
                    End If
                End If
            End If

            ' For a double push the right column needs room as well; no right neighbour counts as
            ' room.
            If CheckRight Then
                If Not IsNothing(ButtonRight) Then
                    If ButtonRight.TheBtnType = BtnType.BtnFillerNav Then
                        Result = True
                    ElseIf InLastRow Then
                        Result = False
                    ElseIf ButtonRight.doublebutton Then
                        Result = CanPushDown(True, LocationRight + AreaNavColumns, AreaToHandle)
                    Else
                        Result = CanPushDown(False, LocationRight + AreaNavColumns, AreaToHandle)
                    End If
                Else
                    Result = True
                End If
            End If

            ' E.g. 4 columns with a single at 2 and a filler at 6: CanPushDown(False, 2) calls
            ' CanPushDown(False, 6), which finds the filler and returns True.
            Return Result

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/CanPushDown: " + ex.Message + _
                      ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Puts ButtonToDrop into slot Location1 of Area (or of its own parent panel) and shifts
    ''' occupants one slot right, recursively, until a filler is consumed; past the rightmost column
    ''' the shift continues in the same row of the area to the right, created when index_right is 0.
    ''' With ButtonToDrop Nothing the slot is freed instead: a filler there is removed and a real
    ''' button is shifted right.
    ''' </summary>
    Public Sub DropButtonHereAndMoveRight(ByRef ButtonToDrop As _Button, ByVal Location1 As Integer, _
                                          Optional ByVal Area As _Panel = Nothing)
        Dim Location2 As Integer = Location1 + 1
        Dim AreaToHandle As _Panel = Nothing
        Dim NewAreaToHandle As _Panel = Nothing
        Dim ButtonAtLocation1 As _Button = Nothing
        Dim ButtonAtLocation2 As _Button = Nothing
        Dim PlaceButtonHere As Boolean = False
        Dim SkipLocation2 As Boolean = False
        Dim AreaMaxButtons As Integer = 0
        Dim NumberOfColumns As Integer = 0

        Try
            Dim ButtonTagLocal As ButtonTagStructure
            Dim NewButtonTag As ButtonTagStructure
            Dim FillerType As BtnType
            Dim AreaType As AreaEnum

            Dim NewXElement As XElement

            'Prepare for either a filler- sente a real button
            If IsNothing(ButtonToDrop) Then
                If Area.area = AreaEnum.AreaNav Then
                    FillerType = BtnType.BtnFillerNav
                    AreaMaxButtons = AreaNavMaxButtons
                    NumberOfColumns = AreaNavColumns
                Else
                    FillerType = BtnType.BtnFiller
                    AreaMaxButtons = AreaMenuMaxButtons
                    NumberOfColumns = AreaNavColumns
                End If
            Else
                If ButtonToDrop.TheBtnType = BtnType.BtnNav Then
                    FillerType = BtnType.BtnFillerNav
                    AreaMaxButtons = AreaNavMaxButtons
                    NumberOfColumns = AreaNavColumns
                Else
                    FillerType = BtnType.BtnFiller
                    AreaMaxButtons = AreaMenuMaxButtons
                    NumberOfColumns = AreaNavColumns
                End If
            End If


            If IsNothing(Area) Then
                AreaToHandle = CType(ButtonToDrop.Parent, _Panel)
            Else
                AreaToHandle = Area
            End If

            AreaType = AreaToHandle.area


            'Get the buttons
            If AreaToHandle.Controls.ContainsKey(Location1.ToString) Then
                ButtonAtLocation1 = CType(AreaToHandle.Controls.Item(Location1.ToString), _Button)
            End If
            ' A slot in the rightmost column has no right neighbour in this area: with 4 columns,
            ' Location1 8 skips Location2 9, which starts the next row.
            SkipLocation2 = (Location1 Mod NumberOfColumns) = 0

            If Not SkipLocation2 Then
                If AreaToHandle.Controls.ContainsKey(Location2.ToString) Then
                    ButtonAtLocation2 = CType(AreaToHandle.Controls.Item(Location2.ToString), _Button)
                End If
            End If


            'DROP HERE?
            If IsNothing(ButtonToDrop) Then
                If ButtonAtLocation1.TheBtnType = FillerType Then
                    'Area is closed
                    AreaToHandle.Controls.Remove(ButtonAtLocation1)
                Else
                    DropButtonHereAndMoveRight(ButtonAtLocation1, Location1 + 1)
                End If
            Else
                ButtonTagLocal = CType(ButtonToDrop.Tag, ButtonTagStructure)
                NewXElement = ButtonTagLocal.Xelement
                ' The index attribute is set to Location1 now; branches that send ButtonToDrop on
                ' to the next area call this method again, which writes the slot there instead.
                NewXElement.SetAttributeValue("index", Location1)

                If ButtonToDrop.doublebutton Then
                    If IsNothing(ButtonAtLocation1) Then
                        If IsNothing(ButtonAtLocation2) Then
                            ' Both slots empty: the double goes to the same row of the right-hand
                            ' area, e.g. with 4 columns and 12 slots Location1 4 becomes 4+12-4+1
                            ' = 13, and a filler is left at Location1.
                            If AreaToHandle.index_right = 0 Then
                                NewAreaToHandle = GetNewArea(UseCurrentContainer, AreaType, True, CType(AreaToHandle.Parent, _PanelContainer))
                            Else
                                NewAreaToHandle = CType(AreaToHandle.Parent.Controls.Item(AreaToHandle.index_right.ToString), _Panel)
                            End If
                            DropButtonHereAndMoveRight(ButtonToDrop, Location1 + AreaMaxButtons - NumberOfColumns + 1, NewAreaToHandle)
                            NewButtonTag = GetButtonTag(FillerType, AreaType, "", "", Location1)
                            AreaToHandle.Controls.Add(New _Button(NewButtonTag))
                            AreaToHandle = NewAreaToHandle

                        ElseIf ButtonAtLocation2.TheBtnType = FillerType Then
                            AreaToHandle.Controls.Remove(ButtonAtLocation2)
                            PlaceButtonHere = True
                        ElseIf ButtonAtLocation2.TheBtnType = BtnType.BtnNav Then
                            DropButtonHereOrInNextArea(ButtonAtLocation2, Location2, 1, AreaToHandle, AreaMaxButtons)
                            PlaceButtonHere = True
                        End If
                    Else
                        ' A double-size occupant is shifted one slot right starting from
                        ' Location2, wrapping to the next area from the rightmost column.
                        If ButtonAtLocation1.doublebutton Then
                            'Locatie 2 = loc1 + 1
                            DropButtonHereOrInNextArea(ButtonAtLocation1, Location2, 1, AreaToHandle, AreaMaxButtons)
                            PlaceButtonHere = True

                        ElseIf ButtonAtLocation1.TheBtnType = FillerType Then
                            If IsNothing(ButtonAtLocation2) Then
                                If SkipLocation2 Then
                                    If AreaToHandle.index_right = 0 Then
                                        NewAreaToHandle = GetNewArea(UseCurrentContainer, AreaType, True, CType(AreaToHandle.Parent, _PanelContainer))
                                    Else
                                        NewAreaToHandle = CType(AreaToHandle.Parent.Controls.Item(AreaToHandle.index_right.ToString), _Panel)
                                    End If
                                    Location1 = Location1 + AreaMaxButtons - NumberOfColumns + 1
                                    DropButtonHereAndMoveRight(ButtonToDrop, Location1, NewAreaToHandle)
                                    AreaToHandle = NewAreaToHandle
                                End If
                            ElseIf ButtonAtLocation2.TheBtnType = FillerType Then
                                AreaToHandle.Controls.Remove(ButtonAtLocation1)
                                AreaToHandle.Controls.Remove(ButtonAtLocation2)
                                PlaceButtonHere = True
                            Else
                                AreaToHandle.Controls.Remove(ButtonAtLocation1)
                                DropButtonHereOrInNextArea(ButtonAtLocation2, Location2, 1, AreaToHandle, AreaMaxButtons)
                                PlaceButtonHere = True
                            End If
                        Else
                            ' A single occupant in the rightmost column: it and then ButtonToDrop
                            ' move to the next area's same row, and a filler is left at Location1.
                            If SkipLocation2 Then
                                If AreaToHandle.index_right = 0 Then
                                    NewAreaToHandle = GetNewArea(UseCurrentContainer, AreaType, True, CType(AreaToHandle.Parent, _PanelContainer))
                                Else
                                    NewAreaToHandle = CType(AreaToHandle.Parent.Controls.Item(AreaToHandle.index_right.ToString), _Panel)
                                End If
                                DropButtonHereAndMoveRight(ButtonAtLocation1, Location1 + AreaMaxButtons - NumberOfColumns + 1, NewAreaToHandle)
                                NewButtonTag = GetButtonTag(FillerType, AreaType, "", "", Location1)
                                AreaToHandle.Controls.Add(New _Button(NewButtonTag))
                                DropButtonHereAndMoveRight(ButtonToDrop, Location1 + AreaMaxButtons - NumberOfColumns + 1, NewAreaToHandle)
                            Else
                                DropButtonHereAndMoveRight(ButtonAtLocation1, Location1 + 1)
                                DropButtonHereOrInNextArea(ButtonAtLocation1, Location2, 1, AreaToHandle, AreaMaxButtons)
                                PlaceButtonHere = True
                            End If
                        End If
                    End If

                Else
                    ' Single drop: a filler is replaced; a double-size occupant is pushed one slot
                    ' right, or, when its right half is in the rightmost column, to the next area
                    ' with a filler left behind; a single occupant is pushed right, wrapping from
                    ' the rightmost column.
                    If ButtonAtLocation1.TheBtnType = FillerType Then
                        AreaToHandle.Controls.Remove(ButtonAtLocation1)
                        PlaceButtonHere = True
                    Else
                        If ButtonAtLocation1.doublebutton Then
                            If Location2 Mod NumberOfColumns = 0 Then
                                If AreaToHandle.index_right = 0 Then
                                    NewAreaToHandle = GetNewArea(UseCurrentContainer, AreaType, True, CType(AreaToHandle.Parent, _PanelContainer))
                                Else
                                    NewAreaToHandle = CType(AreaToHandle.Parent.Controls.Item(AreaToHandle.index_right.ToString), _Panel)
                                End If
                                DropButtonHereAndMoveRight(ButtonAtLocation1, Location2 + AreaMaxButtons - NumberOfColumns + 1, NewAreaToHandle)
                                NewButtonTag = GetButtonTag(FillerType, AreaType, "", "", Location2)
                                AreaToHandle.Controls.Add(New _Button(NewButtonTag))
                                PlaceButtonHere = True
                            Else
                                DropButtonHereAndMoveRight(ButtonAtLocation1, Location1 + 1)
                                PlaceButtonHere = True
                            End If

                        Else
                            DropButtonHereOrInNextArea(ButtonAtLocation1, Location1, 1, AreaToHandle, AreaMaxButtons)
                            PlaceButtonHere = True
                        End If
                    End If
                End If

                ' The button takes Location1 only after the occupants have moved, so its new Name
                ' does not clash with a control still keyed by that slot.
                If PlaceButtonHere Then
                    If Not IsNothing(ButtonToDrop) Then
                        ButtonToDrop.SetNewButtonLocationUpdateXML(Location1, AreaToHandle)
                    End If
                End If
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/DropButtonHereAndMoveRight: " + ex.Message + _
                      ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

    Public Sub DropButtonHereOrInNextArea(ByVal ButtonToDrop As _Button, _
                                          ByVal Location As Integer, _
                                          ByVal StepsRight As Integer, _
                                          ByVal AreaToHandle As _Panel, _
                                          ByVal AreaMaxButtons As Integer)

        Dim AreaRight As _Panel = Nothing

        ' From the rightmost column the button moves to the same row of the next area (created
        ' when index_right is 0): Location 8, 4 columns, 12 slots and 1 step give 8+12-4+1 = 17,
        ' row 2 of area 2. Otherwise it moves StepsRight slots within the panel it is in.
        If Location Mod AreaNavColumns = 0 Then
            If AreaToHandle.index_right = 0 Then
                AreaRight = GetNewArea(UseCurrentContainer, AreaToHandle.area, True, CType(AreaToHandle.Parent, _PanelContainer))
            Else
                AreaRight = CType(AreaToHandle.Parent.Controls.Item(AreaToHandle.index_right.ToString), _Panel)
            End If
            DropButtonHereAndMoveRight(ButtonToDrop, Location + AreaMaxButtons - AreaNavColumns + StepsRight, AreaRight)
        Else
            DropButtonHereAndMoveRight(ButtonToDrop, Location + StepsRight)
        End If
    End Sub


    ''' <summary>
    ''' Puts ButtonToDrop into nav slot Location of AreaToUpdate and pushes whatever is there one
    ''' row down (Location + AreaNavColumns), recursively, until fillers absorb the push. Only nav
    ''' fillers are created here, and no row limit is checked; CanPushDown is the test that
    ''' evaluates whether a column has room.
    ''' </summary>
    Public Sub DropButtonHereAndMoveDown(ByVal ButtonToDrop As _Button, ByVal Location As Integer, ByRef AreaToUpdate As _Panel)
        Try
            Dim ButtonTagNew As ButtonTagStructure
            Dim ButtonAtRight As _Button
            Dim ButtonAtBelow As _Button
            Dim LocationButtonAtLocation As LocationButtonInfo
            Dim LocationButtonAtRight As LocationButtonInfo

            ' Occupant kind of this slot and, unless it is in the rightmost column, of the slot to
            ' its right, which is None otherwise.
            LocationButtonAtLocation = GetLocationButtonInfo(AreaToUpdate, Location)

            If Location Mod AreaNavColumns = 0 Then
                LocationButtonAtRight = LocationButtonInfo.None
            Else
                LocationButtonAtRight = GetLocationButtonInfo(AreaToUpdate, Location + 1)
            End If


            ' A double needs two slots, so the occupant of the right-hand slot is moved as well.
            If ButtonToDrop.doublebutton Then
                Select Case LocationButtonAtLocation

                    Case LocationButtonInfo.FillerButton
                        If LocationButtonAtRight = LocationButtonInfo.FillerButton Then
                            AreaToUpdate.Controls.RemoveByKey(Location.ToString)
                            AreaToUpdate.Controls.RemoveByKey((Location + 1).ToString)
                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)

                        ElseIf LocationButtonAtRight = LocationButtonInfo.SingleButton Then
                            AreaToUpdate.Controls.RemoveByKey(Location.ToString)
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location + 1).ToString), _Button)
                            With ButtonAtBelow
                                ' Each displaced button gets a temp suffix and is hidden, which
                                ' frees its slot key for ButtonToDrop; the recursive call then
                                ' gives it its real slot one row down.
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location + 1 + AreaNavColumns, AreaToUpdate)

                        ElseIf LocationButtonAtRight = LocationButtonInfo.DoubleButtonLeftPart Then
                            AreaToUpdate.Controls.RemoveByKey(Location.ToString)
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location + 1).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            'Add a new filler
                            ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location + 2)
                            AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))
                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location + 1 + AreaNavColumns, AreaToUpdate)
                        End If

                    Case LocationButtonInfo.SingleButton
                        If LocationButtonAtRight = LocationButtonInfo.FillerButton Then
                            AreaToUpdate.Controls.RemoveByKey((Location + 1).ToString)
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location + AreaNavColumns, AreaToUpdate)

                        ElseIf LocationButtonAtRight = LocationButtonInfo.SingleButton Then
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            ButtonAtRight = CType(AreaToUpdate.Controls.Item((Location + 1).ToString), _Button)
                            With ButtonAtRight
                                .Name = .Name + "temp"
                            End With
                            ButtonAtRight.Visible = False

                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location + AreaNavColumns, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtRight, Location + 1 + AreaNavColumns, AreaToUpdate)

                        ElseIf LocationButtonAtRight = LocationButtonInfo.DoubleButtonLeftPart Then
                            'Add a new filler
                            ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location + 2)
                            AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))

                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            ButtonAtRight = CType(AreaToUpdate.Controls.Item((Location + 1).ToString), _Button)
                            With ButtonAtRight
                                .Name = .Name + "temp"
                            End With
                            ButtonAtRight.Visible = False

                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location + AreaNavColumns, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtRight, Location + 1 + AreaNavColumns, AreaToUpdate)
                        End If

                    Case LocationButtonInfo.DoubleButtonLeftPart
                        ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location).ToString), _Button)
                        With ButtonAtBelow
                            .Name = .Name + "temp"
                        End With
                        ButtonAtBelow.Visible = False
                        ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                        DropButtonHereAndMoveDown(ButtonAtBelow, Location + AreaNavColumns, AreaToUpdate)

                    ' Location is the right half of a double whose left half is Location-1; that
                    ' double moves down from Location-1 and a filler keeps its left slot.
                    Case LocationButtonInfo.DoubleButtonRightPart
                        If LocationButtonAtRight = LocationButtonInfo.FillerButton Then
                            'Remove LocationButtonAtRight add new filler of this right button
                            AreaToUpdate.Controls.RemoveByKey((Location + 1).ToString)
                            'Add a new filler
                            ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location - 1)
                            AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))

                            'Get this button and prepare for move
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location - 1).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location - 1 + AreaNavColumns, AreaToUpdate)

                        ElseIf LocationButtonAtRight = LocationButtonInfo.SingleButton Then
                            'Add a new filler
                            ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location - 1)
                            AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))

                            'Get this button and prepare for move
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location - 1).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            'Get this button and prepare for move
                            ButtonAtRight = CType(AreaToUpdate.Controls.Item((Location + 1).ToString), _Button)
                            With ButtonAtRight
                                .Name = .Name + "temp"
                            End With
                            ButtonAtRight.Visible = False

                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location - 1 + AreaNavColumns, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtRight, Location + 1 + AreaNavColumns, AreaToUpdate)

                        ElseIf LocationButtonAtRight = LocationButtonInfo.DoubleButtonLeftPart Then
                            ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location - 1).ToString), _Button)
                            With ButtonAtBelow
                                .Name = .Name + "temp"
                            End With
                            ButtonAtBelow.Visible = False
                            'Add a new filler
                            ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location - 1)
                            AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))

                            'Get this button and prepare for move
                            ButtonAtRight = CType(AreaToUpdate.Controls.Item((Location + 1).ToString), _Button)
                            With ButtonAtRight
                                .Name = .Name + "temp"
                            End With
                            ButtonAtRight.Visible = False
                            'Add a new filler
                            ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location + 2)
                            AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))

                            ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtBelow, Location - 1 + AreaNavColumns, AreaToUpdate)
                            DropButtonHereAndMoveDown(ButtonAtRight, Location + 1 + AreaNavColumns, AreaToUpdate)
                        End If
                End Select

            Else
                Select Case LocationButtonAtLocation
                    ' Single drop: a filler is replaced, and a double hit on either half moves
                    ' down whole while a filler fills the half ButtonToDrop does not take.
                    Case LocationButtonInfo.FillerButton
                        AreaToUpdate.Controls.RemoveByKey(Location.ToString)
                        ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)

                    ' E.g. 4 columns, A at 2 over a filler at 6: A becomes "2temp", ButtonToDrop
                    ' takes 2, then A is dropped on 6 and replaces the filler.
                    Case LocationButtonInfo.SingleButton
                        ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location).ToString), _Button)
                        With ButtonAtBelow
                            .Name = .Name + "temp"
                        End With
                        ButtonAtBelow.Visible = False
                        ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                        DropButtonHereAndMoveDown(ButtonAtBelow, Location + AreaNavColumns, AreaToUpdate)

                    Case LocationButtonInfo.DoubleButtonLeftPart
                        ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location).ToString), _Button)
                        With ButtonAtBelow
                            .Name = .Name + "temp"
                        End With
                        ButtonAtBelow.Visible = False
                        ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                        'Add a new filler
                        ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location + 1)
                        AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))
                        DropButtonHereAndMoveDown(ButtonAtBelow, Location + AreaNavColumns, AreaToUpdate)

                    Case LocationButtonInfo.DoubleButtonRightPart
                        ButtonAtBelow = CType(AreaToUpdate.Controls.Item((Location - 1).ToString), _Button)
                        With ButtonAtBelow
                            .Name = .Name + "temp"
                        End With
                        ButtonAtBelow.Visible = False
                        ButtonToDrop.SetNewButtonLocationUpdateXML(Location, AreaToUpdate)
                        'Add a new filler
                        ButtonTagNew = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", Location - 1)
                        AreaToUpdate.Controls.Add(New _Button(ButtonTagNew))
                        DropButtonHereAndMoveDown(ButtonAtBelow, Location - 1 + AreaNavColumns, AreaToUpdate)

                End Select
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/DropButtonHereAndMoveDown: " + ex.Message + _
                      ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub


    ''' <summary>
    ''' Closes a gap by moving buttons one slot left from Location2 on: each real button at
    ''' Location2 swaps with whatever is at Location2-1, then the next slot is handled, until a
    ''' filler or an empty slot. E.g. filler at 3, A at 4, B at 5, filler at 6 ends as A at 3, B at
    ''' 4, fillers at 5 and 6.
    ''' </summary>
    Public Sub MenuShiftLeft(ByVal Location2 As Integer, ByVal Area As _Panel)
        Dim Location1 As Integer = Location2 - 1
        Dim AreaToHandle1 As _Panel = Area
        Dim AreaToHandle2 As _Panel = Area
        Dim Button1 As _Button = Nothing
        Dim Button2 As _Button = Nothing

        Try

            ' Slot keys continue across areas, so a slot missing here is looked for in the area to
            ' the right.
            If AreaToHandle2.Controls.ContainsKey(Location2.ToString) Then
                Button2 = CType(AreaToHandle2.Controls.Item(Location2.ToString), _Button)
            ElseIf AreaToHandle1.index_right > 0 Then
                AreaToHandle2 = CType(AreaToHandle2.Parent.Controls.Item(AreaToHandle2.index_right.ToString), _Panel)
                If AreaToHandle2.Controls.ContainsKey(Location2.ToString) Then
                    Button2 = CType(AreaToHandle2.Controls.Item(Location2.ToString), _Button)
                End If
            End If

            If Not IsNothing(Button2) Then
                If Button2.TheBtnType <> BtnType.BtnFiller And Button2.TheBtnType <> BtnType.BtnFillerNav Then

                    If AreaToHandle1.Controls.ContainsKey(Location1.ToString) Then
                        Button1 = CType(AreaToHandle1.Controls.Item(Location1.ToString), _Button)
                    Else
                        ' Likewise the left slot may be the last slot of the area to the left.
                        AreaToHandle1 = CType(AreaToHandle1.Parent.Controls.Item(AreaToHandle1.index_left.ToString), _Panel)
                        Button1 = CType(AreaToHandle1.Controls.Item(Location1.ToString), _Button)
                    End If

                    ' Button2 is renamed first so that Button1 can take its slot name without two
                    ' controls sharing one key.
                    Button2.Name = "000"
                    Button1.SetNewButtonLocationUpdateXML(Location2, AreaToHandle2)
                    Button2.SetNewButtonLocationUpdateXML(Location1, AreaToHandle1)

                    MenuShiftLeft(Location2 + 1, AreaToHandle2)
                End If
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/MenuShiftLeft: " + ex.Message + _
                      ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Walks slots to the right of ButtonIn, crossing into right-hand areas, to the first BtnMenu;
    ''' ButtonIn itself is returned if it is one. An area's first slot is
    ''' index_left*AreaMenuMaxButtons+1, e.g. 11 for the second area with 10 slots. When the slots
    ''' run out the result is Nothing.
    ''' </summary>
    Public Function FindMenuButtonRightOfFiller(ByVal ButtonIn As _Button) As _Button
        Dim AreaIn As _Panel = CType(ButtonIn.Parent, _Panel)
        Dim ButtonOut As _Button = ButtonIn
        Dim KeepGoing As Boolean = True

        Try

            Do Until (ButtonOut.TheBtnType = BtnType.BtnMenu Or KeepGoing = False)
                ButtonOut = CType(AreaIn.Controls.Item((ButtonOut.index + 1).ToString), _Button)
                If IsNothing(ButtonOut) Then
                    If AreaIn.index_right <> 0 Then
                        AreaIn = CType(AreaIn.Parent.Controls.Item(AreaIn.index_right.ToString), _Panel)
                        If IsNothing(AreaIn) Then
                            KeepGoing = False
                        Else
                            ButtonOut = CType(AreaIn.Controls.Item(((AreaIn.index_left * AreaMenuMaxButtons) + 1).ToString), _Button)
                        End If
                    Else
                        KeepGoing = False
                    End If
                End If
            Loop
            Return ButtonOut

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A missing key is read as the right half of a double-size button, since such a button is
    ''' keyed by its left slot only; every button that is not BtnNav counts as a filler.
    ''' </summary>
    Public Function GetLocationButtonInfo(ByVal AreaIn As _Panel, ByVal Location As Integer) As LocationButtonInfo
        Dim ButtonAtLocation As _Button
        Dim TypeOfButton As BtnType

        If AreaIn.Controls.ContainsKey(Location.ToString) Then
            ButtonAtLocation = CType(AreaIn.Controls.Item(Location.ToString), _Button)
            TypeOfButton = ButtonAtLocation.TheBtnType
            If TypeOfButton = BtnType.BtnNav Then
                If ButtonAtLocation.doublebutton Then
                    Return LocationButtonInfo.DoubleButtonLeftPart
                Else
                    Return LocationButtonInfo.SingleButton
                End If
            ElseIf TypeOfButton = BtnType.BtnFillerNav Then
                Return LocationButtonInfo.FillerButton
            Else
                Return LocationButtonInfo.FillerButton
            End If
        Else
            Return LocationButtonInfo.DoubleButtonRightPart
        End If
    End Function

    '=========================================================================================
    'Returns the deepest control under the mouse cursor
    Public Function GetControlUnderMouse(ByVal topControl As Control) As Control
        Return GetChildAtDesktopPoint(topControl, Cursor.Position)
    End Function

    ''' <summary>
    ''' Descends through child controls at a screen point, converting it to each level's client
    ''' coordinates for GetChildAtPoint; a point on an empty part of a container gives Nothing, not
    ''' the container.
    ''' </summary>
    Public Function GetChildAtDesktopPoint(ByVal topControl As Control, ByVal desktopPoint As Point) As Control
        Dim FoundControl As Control = topControl.GetChildAtPoint(topControl.PointToClient(desktopPoint))
        If Not IsNothing(FoundControl) Then
            If FoundControl.HasChildren Then
                Return GetChildAtDesktopPoint(FoundControl, desktopPoint)
            Else
                Return FoundControl
            End If
        Else
            Return FoundControl
        End If
    End Function

#End Region

#Region "RE-align forms"
    'Module RE-align forms
    Public Sub FormAlignment(ByRef TheForm As Form)
        ' Places the form right of the spot if it fits, else below it, else left of it, adding a
        ' margin when there is room. E.g. FormMain 1000 wide, spot right edge 700, form 250 wide:
        ' 250 < 300 so Left is 700, and 256 < 300 moves it to 706.
        If TheForm.Width < (FormMain.Width - SpotBottomRight.X) Then
            TheForm.Left = SpotBottomRight.X
            If (TheForm.Width + ButtonMargin) < (FormMain.Width - SpotBottomRight.X) Then
                TheForm.Left += ButtonMargin
            End If

            ' The form's top lines up with the spot's top when the form fits below that line;
            ' otherwise its bottom lines up with the spot's bottom.
            If TheForm.Height < (FormMain.Height - SpotTopLeft.Y) Then
                TheForm.Top = SpotTopLeft.Y
            Else
                TheForm.Top = SpotBottomRight.Y - TheForm.Height
            End If

        ElseIf TheForm.Height < (FormMain.Height - SpotBottomRight.Y) Then
            TheForm.Top = SpotBottomRight.Y
            If (TheForm.Height + ButtonMargin) < (FormMain.Height - SpotBottomRight.Y) Then
                TheForm.Top += ButtonMargin
            End If

            If TheForm.Width < (FormMain.Width - SpotTopLeft.X) Then
                TheForm.Left = SpotTopLeft.X
            Else
                TheForm.Left = SpotBottomRight.X - TheForm.Width
            End If

        Else
            ' Last choice: left of the spot with a margin; Left goes negative when the spot is
            ' nearer the left edge than the form is wide.
            TheForm.Left = SpotTopLeft.X - TheForm.Width - ButtonMargin
            If TheForm.Height < (FormMain.Height - SpotTopLeft.Y) Then
                TheForm.Top = SpotTopLeft.Y
            Else
                TheForm.Top = SpotBottomRight.Y - TheForm.Height
            End If

        End If
        SpotTopLeft = New Point()
        SpotBottomRight = New Point()

    End Sub
#End Region

#Region "Tree, RE-set, Backup, Restore"
    ''' <summary>
    ''' Tears down a menu container and all that hangs off it: for each menu button its nav
    ''' container is removed from Panel1, and its child menu container is first emptied the same
    ''' way, depth first, then removed from Panel2. The container passed in is disposed at the end.
    ''' </summary>
    Public Sub RemoveMenuContainer(ByRef MenuContainer As _PanelContainer)
        Dim ButtonTagLocal As ButtonTagStructure
        Dim ContainerNavs As _PanelContainer
        Try
            For Each TreePanel As _Panel In MenuContainer.Controls
                For Each TreeButton As _Button In TreePanel.Controls
                    ButtonTagLocal = CType(TreeButton.Tag, ButtonTagStructure)
                    If ButtonTagLocal.BtnType = BtnType.BtnMenu Then
                        If Not ButtonTagLocal.Container_Navs_Name = "" Then
                            ContainerNavs = CType(FormMain.SplitContainerCenter.Panel1.Controls.Item(ButtonTagLocal.Container_Navs_Name), _PanelContainer)
                            If Not IsNothing(ContainerNavs) Then
                                FormMain.SplitContainerCenter.Panel1.Controls.Remove(ContainerNavs)
                            End If
                        End If

                        If Not ButtonTagLocal.Container_Menus_Name = "" Then
                            ContainerNavs = CType(FormMain.SplitContainerCenter.Panel2.Controls.Item(ButtonTagLocal.Container_Menus_Name), _PanelContainer)
                            If Not IsNothing(ContainerNavs) Then
                                RemoveMenuContainer(ContainerNavs)
                                FormMain.SplitContainerCenter.Panel2.Controls.Remove(ContainerNavs)
                            End If
                        End If
                    End If
                Next
            Next
            MenuContainer.Dispose()

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleGeneral/RemoveMenuContainer: " + ex.Message + _
                      ControlChars.NewLine + ControlChars.NewLine + ex.StackTrace, False, True, False)
        End Try
    End Sub

    '====================================================================================================
    'Create a backupcopy of the data file
    Public Sub CreateSecurityCopy()
        ' Overwrites the backup datos2.xml with datos.xml; there is no Try, so a missing source
        ' throws to the caller.
        System.IO.File.Copy(MyDocuments + "\Norvovia\datos.xml", MyDocuments + "\Norvovia\datos2.xml", True)
    End Sub

    '====================================================================================================
    'Use backupcopy of the data file
    Public Sub UseSecurityCopy()
        ' Restores datos.xml from the backup, then points ButtonClickedTag at an executable in the
        ' current working directory with no parameters and has FormMain.OpenProgDoc open it, with
        ' CloseMeWhenReStarting set.
        System.IO.File.Copy(MyDocuments + "\Norvovia\datos2.xml", MyDocuments + "\Norvovia\datos.xml", True)

        CloseMeWhenReStarting = True
        ButtonClickedTag.path = Environment.CurrentDirectory + IO.Path.DirectorySeparatorChar + "Zenvirio 8.exe"
        ButtonClickedTag.runin = ""
        ButtonClickedTag.par = ""

        FormMain.OpenProgDoc()
    End Sub

#End Region


End Module
