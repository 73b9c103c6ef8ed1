' Builds the button panels of a menu and navigation tree from an XML document, shows a localized
' custom message box, runs the tray icon and starts a background connection handshake.
' AddChildAreas walks one XML element's children in index order. Elements with children become
' menu buttons, leaves with a path become nav buttons, and each panel name is written back into
' the parent button's tag. With ProceedRecursivity it calls itself for every submenu, so the whole
' tree is built depth first while sharing StopLoadingNavPanel and the progress bar state.
' ShowMsgBox is the dialog used by the tray Close command, and DoHandShake hands HandShake to a
' BackgroundWorker.
Imports System.Xml
Imports System.IO
Imports System.ComponentModel
Imports System.Net.NetworkInformation

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Properties"
#End Region

#Region "Constants"
#End Region

#Region "Public funtions"
    ''' <summary>
    ''' Fills the menu and nav areas for the children of inXmlNode and links them to MenuButton, the
    ''' button that opened this level. On FirstRun it first creates the top-level areas and the home
    ''' button. AreaNavToFill is not read here.
    ''' </summary>
    Private Sub AddChildAreas(ByRef inXmlNode As XElement, FirstRun As Boolean, ByVal AreaNavToFill As _Panel, _
                              ByRef MenuButton As _Button, ProceedRecursivity As Boolean)
        Dim BackTrackMenuButtonStruc As ButtonTagStructure = New ButtonTagStructure
        Dim ChildMenuButton As _Button = Nothing
        Dim MyStruc As New ButtonTagStructure
        Dim BackTrackMenuButton As _Button = Nothing
        Dim CurrentNavs As _Panel = Nothing
        Dim ChildNavs As _Panel = Nothing
        Dim CurrentMenus As _Panel = Nothing
        Dim NewBtnMenuSet As ButtonTagStructure

        ' A copy of the parent button's tag collects the names of the areas created below. Every
        ' change is stored by assigning the struct back to MenuButton.Tag.
        If Not IsNothing(MenuButton) Then BackTrackMenuButtonStruc = CType(MenuButton.Tag, ButtonTagStructure)
        Try
            ' Only the top level gets a shown menu and nav area up front and a home button in the
            ' menu's first slot. Nested levels create their areas lazily, when the first item of
            ' that kind appears.
            If FirstRun Then
                CurrentMenus = GetNewArea(UseNewContainer, AreaEnum.AreaMenu, False, Nothing, inXmlNode, ContainerShow)
                CurrentNavs = GetNewArea(UseNewContainer, AreaEnum.AreaNav, False, Nothing, inXmlNode, ContainerShow)
                LabelLocation.Text = "START"
                MyStruc = GetButtonTag(BtnType.BtnHome, AreaEnum.AreaMenu, CurrentNavs.Parent.Name, "1", 0)
                '.................ADD HOME BUTTON AT FIRST POSITION.................
                CurrentMenus = CurrentMenus.InsertButton(MyStruc, BackTrackMenuButton)
                ' InsertButton hands back the button it placed through its second argument, which
                ' is how the home button is remembered here.
                HomeButtonInMenu = BackTrackMenuButton
            End If
            ' A missing node ends the call after the first-run setup, before the progress bar is
            ' shown.
            If inXmlNode Is Nothing Then Exit Sub
            ' Both arrays are sized from Nodes.Count. A node that is no element, or has no "path"
            ' attribute, sorts as an item without a path.
            Dim myChildren(inXmlNode.Nodes.Count - 1) As System.Xml.Linq.XNode
            Dim myIndex(inXmlNode.Nodes.Count - 1) As Integer
            Dim W As Integer = 0
            Dim PathIndex As Integer = 0
            ' Sort keys: items with a path and no index get 0, 1, 2… in document order, and items
            ' with neither get -100000, -99999… so they sort first. An explicit index is used as
            ' given. Example: A(path), B(no path), C(path, index 5), D(path) get keys 0, -100000,
            ' 5, 1 and sort to B, A, D, C. Array.Sort is not stable, so equal keys have no fixed
            ' order.
            Dim NoPathIndex As Integer = -100000
            For Each H_Child As System.Xml.Linq.XNode In inXmlNode.Nodes
                myChildren(W) = H_Child
                If CStr(TryCast(H_Child, XElement)?.Attribute("path")) <> "" Then
                    If IsNothing(CType(H_Child, XElement).Attribute("index")) Then
                        myIndex(W) = PathIndex
                        PathIndex += 1
                    Else
                        myIndex(W) = CType(CType(H_Child, XElement).Attribute("index"), Integer)
                    End If
                Else
                    If IsNothing(TryCast(H_Child, XElement)?.Attribute("index")) Then
                        myIndex(W) = NoPathIndex
                        NoPathIndex += 1
                    Else
                        myIndex(W) = CType(CType(H_Child, XElement).Attribute("index"), Integer)
                    End If
                End If
                W += 1
            Next
            'Finally, called the sort function
            Array.Sort(myIndex, myChildren)
            ' The progress bar is shown only for more than one child and only when
            ' ProgressBarOverruled is off. A nested call resets ProgressIndex and the bar for its
            ' own children.
            If Not ProgressBarOverruled And myChildren.Length > 1 Then
                ProgressIndex = 0
                ' With 4 children the step is 25, so after items 1 to 4 the bar reads 25, 50, 75
                ' and 100.
                ProgressBarStep = 100 / myChildren.Length
                MyProgressBar.Value = 0
                MyProgressBar.Visible = True
                ButtonStop.Visible = True
                ButtonHome.Visible = False
                LabelLocation.Visible = False
            End If
            For Each H_Child As System.Xml.Linq.XNode In myChildren

                If MyProgressBar.Visible Then ProgressIndex += 1
                ' StopLoadingNavPanel is shared by all recursion levels, so once it is set, each
                ' caller's loop also ends at its next item.
                If StopLoadingNavPanel Then Exit For
                Select Case H_Child.NodeType
                    Case Xml.XmlNodeType.Element
                        Dim ChildXElement As XElement = CType(H_Child, XElement)
                        Select Case ChildXElement.Name.LocalName
                            Case "ITEM"
                                ' Only ITEM elements with at least one attribute become buttons.
                                ' Other element names, attribute-less items and text nodes pass
                                ' through and only advance the progress.
                                If ChildXElement.HasAttributes Then
                                    '...................... CASE XMLNODE IS ITEM.....................
                                    '.....Creating a new button tag struc with all xmlnode info.................
                                    MyStruc = GetButtonTag(BtnType.BtnNotSet, AreaEnum.AreaMenu, "", "", 0)
                                    MyStruc.Xelement = ChildXElement
                                    '.....Evaluation of atrributes present in current xml node.................
                                    If ChildXElement.Attribute("title") IsNot Nothing Then _
                                        MyStruc.name = ChildXElement.Attribute("title").Value
                                    If ChildXElement.Attribute("title_color") IsNot Nothing Then _
                                        MyStruc.name_color = ChildXElement.Attribute("title_color").Value
                                    If ChildXElement.Attribute("title_bold") IsNot Nothing Then _
                                        If ChildXElement.Attribute("title_bold").Value <> "" Then MyStruc.name_bold = ChildXElement.Attribute("title_bold").Value
                                    If ChildXElement.Attribute("backcolor") IsNot Nothing Then _
                                        MyStruc.backcolor = ChildXElement.Attribute("backcolor").Value
                                    If ChildXElement.Attribute("hoverbackcolor") IsNot Nothing Then _
                                        MyStruc.hoverbackcolor = ChildXElement.Attribute("hoverbackcolor").Value
                                    If ChildXElement.Attribute("title_hide") IsNot Nothing Then _
                                        If ChildXElement.Attribute("title_hide").Value <> "" Then MyStruc.name_hide = ChildXElement.Attribute("title_hide").Value
                                    If ChildXElement.Attribute("index") IsNot Nothing Then
                                        ' An empty index attribute leaves MyStruc.index at the 0
                                        ' given by GetButtonTag. A non-numeric one throws and ends
                                        ' the load through the Catch.
                                        If CType(ChildXElement.Attribute("index"), String) <> "" Then MyStruc.index = CType(ChildXElement.Attribute("index").Value, Integer)
                                    End If
                                    If ChildXElement.Attribute("type") IsNot Nothing Then
                                        ' The type text is converted to the BtnType enum as a
                                        ' number. The classification below can still replace it.
                                        MyStruc.BtnType = CType(ChildXElement.Attribute("type").Value, BtnType)
                                    End If
                                    If ChildXElement.Attribute("doublesize") IsNot Nothing Then _
                                        MyStruc.DoubleSize = CType(ChildXElement.Attribute("doublesize").Value, Boolean)
                                    If ChildXElement.Attribute("imglarge") IsNot Nothing Then _
                                        MyStruc.ImgLarge = ChildXElement.Attribute("imglarge").Value
                                    If ChildXElement.Attribute("imgsmall") IsNot Nothing Then _
                                        MyStruc.ImgSmall = ChildXElement.Attribute("imgsmall").Value
                                    If ChildXElement.Attribute("path") IsNot Nothing Then
                                        If CType(ChildXElement.Attribute("path"), String) <> "" Then
                                            MyStruc.path = ChildXElement.Attribute("path").Value
                                            ' With no runin, or an empty one, the working folder
                                            ' is taken from the path.
                                            If ChildXElement.Attribute("runin") Is Nothing Then
                                                MyStruc.runin = "extract from path"
                                            ElseIf ChildXElement.Attribute("runin").Value = "" Then
                                                MyStruc.runin = "extract from path"
                                            Else
                                                MyStruc.runin = ChildXElement.Attribute("runin").Value
                                            End If
                                            ' The last backslash wins over slashes.
                                            ' "C:\Tools\app.exe" gives "C:\Tools", "dir/app" gives
                                            ' "dir", and a bare "app.exe" gives an empty runin.
                                            If MyStruc.runin = "extract from path" Then
                                                If InStrRev(MyStruc.path, "\") > 0 Then
                                                    MyStruc.runin = Mid(MyStruc.path, 1, InStrRev(MyStruc.path, "\") - 1)
                                                ElseIf InStrRev(MyStruc.path, "/") > 0 Then
                                                    MyStruc.runin = Mid(MyStruc.path, 1, InStrRev(MyStruc.path, "/") - 1)
                                                Else
                                                    MyStruc.runin = ""
                                                End If
                                            End If
                                            ' par is read only for items with a non-empty path.
                                            If ChildXElement.Attribute("par") IsNot Nothing Then
                                                If CType(ChildXElement.Attribute("par"), String) <> "" Then MyStruc.par = ChildXElement.Attribute("par").Value
                                            End If
                                        End If
                                    End If
                                    ' An item with child elements is always a menu button,
                                    ' whatever its type attribute says. A leaf with a path is a
                                    ' nav button in the nav area. A leaf without a path stays in
                                    ' the nav area only when typed BtnFillerNav, and otherwise
                                    ' becomes a menu button.
                                    MyStruc.area = AreaEnum.AreaMenu
                                    If Not MyStruc.Xelement.HasElements Then
                                        If MyStruc.path = "" Then
                                            If MyStruc.BtnType = BtnType.BtnFillerNav Then
                                                MyStruc.area = AreaEnum.AreaNav
                                            Else
                                                MyStruc.BtnType = BtnType.BtnMenu
                                            End If
                                        Else
                                            MyStruc.area = AreaEnum.AreaNav
                                            MyStruc.BtnType = BtnType.BtnNav
                                        End If
                                    Else
                                        MyStruc.BtnType = BtnType.BtnMenu
                                    End If
                                    NewBtnMenuSet = New ButtonTagStructure
                                    Select Case MyStruc.area
                                        Case AreaEnum.AreaMenu
                                            ' The first menu item of a nested level creates a
                                            ' hidden menu area. Its first button is a BtnDown
                                            ' tagged with the name of MenuButton's grandparent,
                                            ' the area that holds the opening button.
                                            If IsNothing(CurrentMenus) Then
                                                CurrentMenus = GetNewArea(UseNewContainer, AreaEnum.AreaMenu, False, Nothing, inXmlNode, False)
                                                NewBtnMenuSet = GetButtonTag(BtnType.BtnDown, AreaEnum.AreaMenu, "", MenuButton.Parent.Parent.Name, 0)
                                                '.................ADD MTAREADOWN AT LAST POSITION.................
                                                CurrentMenus = CurrentMenus.InsertButton(NewBtnMenuSet, BackTrackMenuButton)
                                            End If
                                            '''''Assign Container_Menus_Name to contained child menu in Menu button tag structure''''''
                                            If BackTrackMenuButtonStruc.area > AreaEnum.AreaNone Then
                                                ' Only the first menu area created for this level is
                                                ' recorded in the parent's tag. Later replacements
                                                ' returned by InsertButton keep the first name.
                                                If BackTrackMenuButtonStruc.Container_Menus_Name = "" Then
                                                    BackTrackMenuButtonStruc.Container_Menus_Name = CurrentMenus.Parent.Name
                                                    MenuButton.Tag = BackTrackMenuButtonStruc
                                                End If
                                            End If

                                            '.................ADD MENU BUTTON.................
                                            If MyStruc.Xelement.HasElements Then
                                                ' With recursion, the new submenu button is passed
                                                ' as MenuButton to the nested call, which fills and
                                                ' links its own areas before the next sibling is
                                                ' handled. Without recursion only the button is
                                                ' added.
                                                If ProceedRecursivity Then
                                                    CurrentMenus = CurrentMenus.InsertButton(MyStruc, ChildMenuButton)
                                                    AddChildAreas(ChildXElement, False, Nothing, ChildMenuButton, True)
                                                Else
                                                    CurrentMenus = CurrentMenus.InsertButton(MyStruc, BackTrackMenuButton)
                                                End If
                                            Else
                                                '.................ADD NEW NAV BUTTON.................
                                                ChildNavs = GetNewArea(UseNewContainer, AreaEnum.AreaNav, True, Nothing, MyStruc.Xelement, False)
                                                ' A menu leaf with no path still gets its own nav
                                                ' area, built from its element, and the button's tag
                                                ' records that area's name.
                                                MyStruc.Container_Navs_Name = ChildNavs.Parent.Name
                                                CurrentMenus = CurrentMenus.InsertButton(MyStruc, BackTrackMenuButton)
                                            End If
                                        Case AreaEnum.AreaNav
                                            ' The nav area for nested levels is created on the
                                            ' first nav item and then reused for the following
                                            ' ones.
                                            If IsNothing(CurrentNavs) Then
                                                'Create the container
                                                CurrentNavs = GetNewArea(UseNewContainer, AreaEnum.AreaNav, False, Nothing, inXmlNode, False)
                                            End If
                                            CurrentNavs = CurrentNavs.InsertButton(MyStruc, BackTrackMenuButton)
                                            '''''Assign Container_Navs_Name to contained child nav in Menu button tag structure''''''
                                            If BackTrackMenuButtonStruc.area > AreaEnum.AreaNone Then
                                                ' The parent's tag keeps the first nav area name.
                                                ' The tag is rewritten after every nav item.
                                                If BackTrackMenuButtonStruc.Container_Navs_Name = "" Then BackTrackMenuButtonStruc.Container_Navs_Name = CurrentNavs.Parent.Name
                                                MenuButton.Tag = BackTrackMenuButtonStruc
                                            End If
                                    End Select
                                End If
                        End Select
                    Case Xml.XmlNodeType.Text
                End Select
                ' DoEvents lets the form repaint and handle input between items. A nested call
                ' hides the bar when it finishes, so the caller's remaining items no longer update
                ' it.
                If MyProgressBar.Visible Then
                    MyProgressBar.Value = ProgressBarStep * ProgressIndex
                    Application.DoEvents()
                End If
            Next
            'Add NavFiller for each Nav Panel with rows holes
            MyProgressBar.Visible = False
            ' The stop button is hidden and the normal location controls come back once the loop
            ' ends or is stopped.
            ButtonStop.Visible = False
            ButtonHome.Visible = True
            LabelLocation.Visible = True
            ' A level without nav items still gets a hidden, empty nav area, so the parent's tag
            ' always names one when a MenuButton was given. An existing nav area is completed with
            ' filler buttons.
            If IsNothing(CurrentNavs) Then
                If Not IsNothing(MenuButton) Then
                    CurrentNavs = GetNewArea(UseNewContainer, AreaEnum.AreaNav, True, Nothing, inXmlNode, ContainerHide)
                    BackTrackMenuButtonStruc.Container_Navs_Name = CurrentNavs.Parent.Name
                    MenuButton.Tag = BackTrackMenuButtonStruc
                End If
            Else
                CurrentNavs.CompleteAreaCreateNewFillerAreaIfDataOnLastColumn()
            End If
            ' A level without menu items gets a hidden menu area that holds only the BtnDown
            ' button back to the parent area.
            If IsNothing(CurrentMenus) Then
                If Not IsNothing(MenuButton) Then
                    CurrentMenus = GetNewArea(UseNewContainer, AreaEnum.AreaMenu, False, Nothing, inXmlNode, ContainerHide)
                    BackTrackMenuButtonStruc.Container_Menus_Name = CurrentMenus.Parent.Name
                    MenuButton.Tag = BackTrackMenuButtonStruc
                    NewBtnMenuSet = GetButtonTag(BtnType.BtnDown, AreaEnum.AreaMenu, "", MenuButton.Parent.Parent.Name, 0)
                    '.................ADD MTAREADOWN AT LAST POSITION.................
                    CurrentMenus = CurrentMenus.InsertButton(NewBtnMenuSet, BackTrackMenuButton)
                    CurrentMenus.CompleteArea()
                End If
            Else
                CurrentMenus.CompleteAreaCreateNewFillerAreaIfDataOnLastColumn()
            End If
        Catch ex As Exception
            ' Setting the shared stop flag also halts every outer recursion level after an error,
            ' and the progress controls are restored before the error is reported.
            StopLoadingNavPanel = True
            MyProgressBar.Visible = False
            ButtonStop.Visible = False
            ButtonHome.Visible = True
            LabelLocation.Visible = True
            ShowError(MsgErrorId.err_codigo, "AddChildAreas: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Shows FormMsgBox modally with text, icon and buttons derived from a MsgBoxStyle value, and
    ''' returns the answer left in frmMsgResult. Msg may be a column name of DataRowLanguageTexts,
    ''' in which case its translated text is shown.
    ''' </summary>
    Public Function ShowMsgBox(ByVal PreviousMsg As String, ByVal Msg As String, ByVal MyMsgStyle As MsgBoxStyle, _
                               Optional ByVal MsgDetails As String = "", _
                               Optional ByVal InformEllavia As Boolean = False, _
                               Optional ByVal ExitApp As Boolean = False, _
                               Optional ByVal AskToUseSecurityCopy As Boolean = False) As MsgBoxResult
        Try
            Dim MyNewMsg As String = ""
            Dim SpotTopLeft As System.Drawing.Point = System.Windows.Forms.Cursor.Position
            Dim MyMsgLines() As String
            ' In PreviousMsg, "##" marks line breaks, and each part gets a trailing newline:
            ' "a##b" becomes "a", newline, "b", newline. Text without the marker is kept
            ' unchanged.
            If PreviousMsg <> "" Then
                MyMsgLines = Split(PreviousMsg, "##")
                If MyMsgLines.Count > 1 Then
                    For Each l1 As String In MyMsgLines
                        MyNewMsg &= l1 & Environment.NewLine
                    Next
                    PreviousMsg = MyNewMsg
                End If
            End If
            ' The language lookup happens before splitting, so markers inside translated texts are
            ' honored too.
            If DataRowLanguageTexts.Table.Columns.Contains(Msg) Then Msg = DataRowLanguageTexts(Msg).ToString
            ' In Msg a single "#" marks a line break, so "Line1#Line2" shows as two lines.
            MyMsgLines = Split(Msg, "#")
            If MyMsgLines.Count > 1 Then
                MyNewMsg = ""
                For Each l1 As String In MyMsgLines
                    MyNewMsg &= l1 & Environment.NewLine
                Next
                Msg = MyNewMsg
            End If

            frmMsg = New FormMsgBox
            AddHandler frmMsg.Activated, AddressOf frmMsg_Activated
            If InformEllavia Then frmMsg.ErrorReport = MsgDetails
            frmMsg.CheckBoxInformEllavia.Visible = InformEllavia
            frmMsg.LabelClosing.Visible = ExitApp
            frmMsg.CheckBoxUseSecurityCopy.Visible = AskToUseSecurityCopy
            frmMsg.TextBoxMsg.Text = PreviousMsg & Msg
            ' The box is placed up and to the left of the mouse pointer. With the cursor at (900,
            ' 500) and a 400×200 box, Left is 500 and Top is 300. A cursor X of 0 centers the box
            ' on screen instead.
            If SpotTopLeft.X > 0 Then
                If SpotTopLeft.X - frmMsg.Width > 0 Then frmMsg.Left = SpotTopLeft.X - frmMsg.Width
                If SpotTopLeft.Y > frmMsg.Height Then
                    frmMsg.Top = SpotTopLeft.Y - frmMsg.Height
                Else
                    frmMsg.Top = SpotTopLeft.Y
                End If
            Else
                frmMsg.StartPosition = FormStartPosition.CenterScreen
            End If
            frmMsg.TopMost = True
            ' Mask 112 keeps the icon bits of MsgBoxStyle (16, 32, 48, 64), so other flags in the
            ' value do not affect the chosen icon.
            Select Case MyMsgStyle And 112
                Case MsgBoxStyle.Critical
                    frmMsg.ButtonIcon.Image = My.Resources.critical
                Case MsgBoxStyle.Exclamation
                    frmMsg.ButtonIcon.Image = My.Resources.exclamation
                Case MsgBoxStyle.Information
                    frmMsg.ButtonIcon.Image = My.Resources.exclamation
                Case MsgBoxStyle.Question
                    frmMsg.ButtonIcon.Image = My.Resources.question
                Case Else
                    frmMsg.ButtonIcon.Image = My.Resources.exclamation
            End Select
            frmMsg.ButtonDefault.Text = ""
            frmMsg.ButtonAlternative.Text = ""
            ' Mask 7 keeps the button-set bits. Unlisted values fall back to a single OK button.
            Select Case MyMsgStyle And 7
                Case MsgBoxStyle.OkOnly
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtOK").ToString
                    frmMsgBtnTypes = MsgBoxStyle.OkOnly
                Case MsgBoxStyle.OkCancel
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtOK").ToString
                    frmMsg.ButtonAlternative.Text = DataRowLanguageTexts("TxtCANCEL").ToString
                    frmMsgBtnTypes = MsgBoxStyle.OkCancel
                Case MsgBoxStyle.AbortRetryIgnore
                    'Abort, Retry, and Ignore. The message box contains three push buttons: Abort, Retry, and Ignore.
                Case MsgBoxStyle.YesNoCancel
                    'Yes, No, and Cancel. The message box contains three push buttons: Yes, No, and Cancel.
                Case MsgBoxStyle.YesNo
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtYES").ToString
                    frmMsg.ButtonAlternative.Text = DataRowLanguageTexts("TxtNO").ToString
                    frmMsgBtnTypes = MsgBoxStyle.YesNo
                Case MsgBoxStyle.RetryCancel
                    'Retry and Cancel. The message box contains two push buttons: Retry and Cancel.
                Case Else
                    frmMsg.ButtonDefault.Text = DataRowLanguageTexts("TxtOK").ToString
                    frmMsgBtnTypes = MsgBoxStyle.OkOnly
            End Select
            ' Mask 768 keeps the default-button bits. DefaultButton3 and any other value give
            ' focus to the first button.
            Select Case MyMsgStyle And 768
                Case MsgBoxStyle.DefaultButton1
                    frmMsgBtnFocus = 1
                Case MsgBoxStyle.DefaultButton2
                    frmMsgBtnFocus = 2
                Case Else
                    frmMsgBtnFocus = 1
            End Select
            ' The dialog is kept in a local before it is shown, so Dispose reaches the box that
            ' was opened even if frmMsg is reassigned while it is open.
            Dim ShownMsg As FormMsgBox = frmMsg
            frmMsg.ShowDialog(Me)
            ShownMsg.Dispose()
            frmMsg = Nothing
            Return frmMsgResult
        Catch ex As Exception
            ' Any error returns No, so a Yes-gated action such as the close in
            ' NotifyIconCerrar_Click does not run.
            Return MsgBoxResult.No
        End Try
    End Function
#End Region

#Region "Notify icon"
    ''' <summary>
    ''' Gives the tray icon a two-item context menu, tooltip text and balloon title with the
    ''' version. Only the Close item gets a click handler here.
    ''' </summary>
    Private Sub InitNotifyIcon()
        Try
            Dim cm As New ContextMenu
            Dim mi As New MenuItem
            mi.Index = 0
            mi.Text = "Lang"
            cm.MenuItems.AddRange(New MenuItem() {mi})

            mi = New MenuItem
            mi.Index = 1
            mi.Text = "Close"
            AddHandler mi.Click, AddressOf NotifyIconCerrar_Click
            cm.MenuItems.AddRange(New MenuItem() {mi})

            NotifyIconGomi.Text = "Zenvirio 8   " & ZenvirioVersion
            NotifyIconGomi.ContextMenu = cm
            NotifyIconGomi.BalloonTipTitle = "Zenvirio 8   " & ZenvirioVersion
            NotifyIconGomi.BalloonTipIcon = ToolTipIcon.Info
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "InitNotifyIcon: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub NotifyIconCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            SpotTopLeft = Nothing
            ' The close question uses the message key "MsgClose" with Yes/No buttons and No as
            ' default, so pressing Enter keeps the program running.
            If ShowMsgBox("", "MsgClose", MsgBoxStyle.YesNo Or _
                          MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes _
            Then
                ' The tray icon is hidden before the copy, the image cleanup and the exit run.
                NotifyIconGomi.Visible = False
                CreateSecurityCopy()
                RemoveNotUsedImages()
                Application.Exit()
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "NotifyIconCerrar_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Once the balloon has been closed, NotifyIconGomi_Click stops showing it when the window is
    ''' hidden.
    ''' </summary>
    Private Sub NotifyIconGomi_BalloonTipClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIconGomi.BalloonTipClosed
        BalloonTipClicked = True
    End Sub
    ''' <summary>
    ''' Each tray click toggles the window. Showing it maximizes it and brings it in front.
    ''' </summary>
    Private Sub NotifyIconGomi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIconGomi.Click
        Me.Visible = Not Me.Visible
        If Me.Visible Then
            ' TopMost is set only for the moment of activation and then cleared, so the window
            ' comes to the front without staying above other windows.
            Me.TopMost = True
            Me.BringToFront()
            Me.WindowState = FormWindowState.Maximized
            Me.Focus()
            Me.TopMost = False
        Else
            ' Hiding shows the balloon with a 2000 ms timeout until the first balloon has been
            ' closed.
            If Not BalloonTipClicked Then NotifyIconGomi.ShowBalloonTip(2000)
        End If
    End Sub
#End Region

#Region "Connection Verification"
    ''' <summary>
    ''' Starts the handshake on BackgroundWorkerHandShake unless a run is already busy. It returns
    ''' True in both cases and False only if starting throws. The outcome arrives later through the
    ''' worker's e.Result.
    ''' </summary>
    Private Function DoHandShake() As Boolean
        Try
            SpotTopLeft = Nothing
            Dim MyHandshakeResult As HandshakeResult
            If Not BackgroundWorkerHandShake.IsBusy Then BackgroundWorkerHandShake.RunWorkerAsync(MyHandshakeResult)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs on the BackgroundWorker's thread. The handshake result becomes e.Result, and an
    ''' exception is reported with HandshakeResult.prog_error as the result.
    ''' </summary>
    Private Sub BackgroundWorkerHandShake_DoWork(ByVal sender As Object, _
                                                 ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerHandShake.DoWork
        Try
            e.Result = HandShake()
        Catch ex As Exception
            ShowError(DelayHideMenuTopAccelerate, "BackgroundWorkerHandShake_DoWork: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, False, False)
            e.Result = HandshakeResult.prog_error
        End Try
    End Sub

#End Region

End Class
