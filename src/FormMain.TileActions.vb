' Handles the main form's hover, click and drag events for tile buttons, the home button and the
' theme picker, and starts the program or document behind a clicked tile. Hover handlers stop and
' restart shared timers (TimerShowMenuRelatedContainers, DisplayControlOnButtonTimer,
' ShowThemeTimer, HideThemesTimer), so that leaving an item cancels a delayed action it queued.
' The delete, web-link and modify handlers all act on _ButtonToHandle. The delete and web-link
' handlers change the button's XML element, call SaveXML, and then replace the control in its
' parent _Panel. OpenProgDoc queues ThreadExecuteAcceso on the thread pool and pumps messages
' until that thread sets ThreadRunning or ThreadError. The flags PanelControlKeepOpen and
' BusyImportingDueToAdd are shared across handlers.
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private Const DelayDisplayControlOnButton As Integer = 2000
    ''' <summary>
    ''' Delay in ms before ShowThemeTimer fires after the pointer enters or leaves a theme button in
    ''' the picker.
    ''' </summary>
    Private Const DelayShowTheme As Integer = 500

    ''' <summary>
    ''' sender is typed Object, so Tag, TheBtnType and parent are resolved late, at run time.
    ''' </summary>
    Public Sub _Button_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim BtnTag As ButtonTagStructure = sender.Tag

            'This stops the generated event in Timer when mouse moves over a btn not the RelatedContainer remaining generated event that was overlaped by current btn.
            TimerShowMenuRelatedContainers.Stop()
            DisplayControlOnButtonTimer.Stop()

            ' Records the menu button that was left only when its related container in
            ' SplitContainerCenter.Panel2 is visible. If no control has that name, the lookup
            ' yields Nothing, and the Visible access throws into the catch.
            If BtnTag.BtnType = BtnType.BtnMenu Then
                If BtnTag.Container_Menus_Name <> "" Then
                    If SplitContainerCenter.Panel2.Controls(BtnTag.Container_Menus_Name).Visible = True Then
                        MenuButtonLastLeft = sender
                    End If
                End If
            End If

            ' While the grandparent container is scrolling, the button keeps its current look and
            ' the reset to the default style is skipped.
            If sender.parent IsNot Nothing Then
                If TypeOf (sender.parent.parent) Is _PanelContainer Then
                    If DirectCast(sender.parent.parent, _PanelContainer).Scrolling = True Then Exit Sub
                End If
            End If

            SetBtnDesign(sender, sender.TheBtnType, BtnStyle.StyleDefault)

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormMain/_Button_MouseLeave: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Public Sub OpenProgDoc()
        Try
            Dim DoHandShake As Boolean = False
            If HandshakeResultGoLive = False Then
                If InStr(ButtonClickedTag.path.ToUpper, "HTTP://") > 0 Then DoHandShake = True
            End If
            ' Both flags are cleared before queuing the work, because the wait loop below ends as
            ' soon as either one is True. Values left over from an earlier launch would end it at
            ' once.
            ThreadRunning = False
            ThreadError = False
            ' ThreadExecuteAcceso reads ButtonClickedTag, so that tag must already point at the
            ' clicked tile.
            System.Threading.ThreadPool.QueueUserWorkItem(New System.Threading.WaitCallback(AddressOf ThreadExecuteAcceso))
            ' Waits on the UI thread while DoEvents keeps the form painting. Other event handlers
            ' can run re-entrantly during this loop.
            Do While ThreadRunning = False And ThreadError = False
                Application.DoEvents()
            Loop
            If ThreadError = True Then
                ShowError(MsgErrorId.err_open_prog_doc, "", False, False, False)
            Else
                ' After a successful start, CloseMeWhenReStarting ends the whole application
                ' instead of hiding to the tray.
                If CloseMeWhenReStarting = True Then
                    Application.Exit()
                Else
                    If DoHandShake = True Then  'Checking that app is running
                        ' The handshake check runs 60000 ms (one minute) after the launch.
                        DoHandShakeTimer.Interval = 60000
                        DoHandShakeTimer.Start()
                    End If
                    Me.Visible = False
                    ' The tray balloon stays 2000 ms (2 s) and is no longer
                    ' shown once the user has clicked it.
                    If BalloonTipClicked = False Then NotifyIconGomi.ShowBalloonTip(2000)
                End If
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "OpenProgDoc: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread and reports back only through the shared ThreadRunning and
    ''' ThreadError flags. Exactly one of the two is set per run.
    ''' </summary>
    Public Shared Sub ThreadExecuteAcceso()
        Dim Process1 As New System.Diagnostics.Process
        Try
            Process1.StartInfo.FileName = ButtonClickedTag.path
            Process1.StartInfo.WorkingDirectory = ButtonClickedTag.runin
            Process1.StartInfo.Arguments = ButtonClickedTag.par
            Process1.StartInfo.CreateNoWindow = True
            Process1.Start()
            ' Set only after Start returns without an exception. Any failure, such as a missing
            ' file, sets ThreadError instead.
            ThreadRunning = True
        Catch ex As Exception
            ThreadError = True
        Finally
            ' Disposing the Process object releases its handle but leaves the started program
            ' running.
            Process1.Dispose()
        End Try
    End Sub
    Private Sub ButtonMin_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMin.Click
        Me.Visible = False
        ' The balloon is shown only when text has been assigned to it.
        If NotifyIconGomi.BalloonTipText <> "" Then
            If BalloonTipClicked = False Then NotifyIconGomi.ShowBalloonTip(2000)
        End If
    End Sub
    Private Sub ButtonMod_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMod.Click
        Try
            ' Set to True while the dialog is open and cleared again after it closes.
            PanelControlKeepOpen = True
            ' Opens the dialog only when no form named "FormModify" is open, which prevents a
            ' second instance.
            If IsNothing(Application.OpenForms.Item("FormModify")) = True Then
                If Not IsNothing(_ButtonToHandle) Then
                    FormAlignmentSetSpotVariables(_ButtonToHandle)
                    FormModify.ShowDialog()
                    ' Setting the default form instance to Nothing disposes it, so the next use
                    ' builds a new form.
                    FormModify = Nothing
                    ' Refreshes the button's container so that any edits show. The checks cover a
                    ' button that is not placed in a panel.
                    If Not IsNothing(_ButtonToHandle.Parent) Then
                        If Not IsNothing(_ButtonToHandle.Parent.Parent) Then
                            _ButtonToHandle.Parent.Parent.Refresh()
                        End If
                    End If
                End If
            End If
            PanelControlKeepOpen = False
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonMod_Click: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' ORs one extended window style bit into the parameters used when the handle is
            ' created, keeping every bit the base form already set.
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property
    Private Sub ButtonHome_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ButtonHome.DragEnter
        Try
            ' Drags are ignored while an import is in progress.
            If BusyImportingDueToAdd Then Exit Sub

            Me.Cursor = Cursors.Hand
            ' Clears the drop-position flags that dragging over tile areas sets.
            DropAndMoveRestRight = False
            DropAndMoveRestDown = False
            ButtonDraggingInArea = False
            ' Dragging onto Home behaves like hovering the home menu button.
            _Button_MouseEnter(HomeButtonInMenu, New EventArgs, False)
            ' No drop is accepted on the Home button.
            e.Effect = DragDropEffects.None
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button/_Button_DragEnter: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonHome_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHome.MouseEnter
        Try
            TimerShowMenuRelatedContainers.Stop()
            DisplayControlOnButtonTimer.Stop()
            ScrollsStop(LeftToZero)
            Me.Cursor = Cursors.Hand
            ' Reaches the first button through controls named "1", nested three levels under
            ' Panel2. If any level is missing, the lookup throws into the catch.
            ButtonToShowRelatedContainers = SplitContainerCenter.Panel2.Controls("1").Controls("1").Controls("1")
            ' The interval is counted from this hover. ButtonHome_MouseLeave stops the timer if
            ' the pointer leaves first.
            TimerShowMenuRelatedContainers.Interval = DelayShowMenuRelatedContainers
            TimerShowMenuRelatedContainers.Start()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonHome_MouseEnter: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonHome_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHome.MouseLeave
        TimerShowMenuRelatedContainers.Stop()
        DisplayControlOnButtonTimer.Stop()
    End Sub
    Private Sub ButtonDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDel.Click
        Try
            Dim C As _Button = _ButtonToHandle
            Dim DoubleButton As Boolean = C.doublebutton
            Dim BtnTag As ButtonTagStructure = C.Tag
            Dim ParC As _Panel = C.Parent
            Dim index As Integer = 0

            FormAlignmentSetSpotVariables(_ButtonToHandle)

            ' DefaultButton2 makes "No" the default choice, so pressing Enter does not delete.
            If ShowMsgBox(DataRowLanguageTexts("TxtDel").ToString + "  '" + BtnTag.name + "'", "", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then
                ' The XML element is removed and saved before the UI is changed.
                BtnTag.Xelement.Remove()
                SaveXML()
                index = BtnTag.index
                ParC.Controls.Remove(C)
                ' A filler button takes over the removed button's index, so the panel's slot stays
                ' occupied.
                BtnTag = GetButtonTag(BtnType.BtnFillerNav, ParC.area, "", "", index)
                C = New _Button(BtnTag)
                ParC.Controls.Add(C)
                ' A double button covers two slots, so a second filler goes at the next index. For
                ' example, a double at index 4 leaves fillers at 4 and 5.
                If DoubleButton Then
                    BtnTag.index += 1
                    C = New _Button(BtnTag)
                    ParC.Controls.Add(C)
                End If
                PanelControl.Visible = False
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonDel_Click: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonAdd_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.MouseEnter
        ' The border appears on hover and is cleared again in MouseLeave.
        Me.ButtonAdd.FlatAppearance.BorderSize = 1
    End Sub
    Private Sub ButtonAdd_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonAdd.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonAdd_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAdd.MouseLeave
        Me.Cursor = Cursors.Default
        Me.ButtonAdd.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonWWW_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ButtonWWW.MouseEnter
        Me.ButtonWWW.FlatAppearance.BorderSize = 1
    End Sub
    Private Sub ButtonWWW_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonWWW.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonWWW_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ButtonWWW.MouseLeave
        Me.Cursor = Cursors.Default
        Me.ButtonWWW.FlatAppearance.BorderSize = 0
    End Sub
    Private Sub ButtonWWW_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonWWW.Click
        Try
            Dim Btn As _Button = _ButtonToHandle
            Dim BtnTag As ButtonTagStructure = Btn.Tag
            Dim index As Integer = 0
            Dim ParC As _Panel = Btn.Parent
            ' Assumes the handled button sits in a _Panel inside a _PanelContainer. Otherwise the
            ' cast throws into the catch.
            Dim ParC_Parent As _PanelContainer = Btn.Parent.Parent
            Dim SplittedAddress() As String
            Dim SubName As String = ""

            PanelControlKeepOpen = True
            If IsNothing(Application.OpenForms.Item("FormWWW")) Then
                If Not IsNothing(_ButtonToHandle) Then
                    FormAlignmentSetSpotVariables(_ButtonToHandle)
                    FormWWW.ShowDialog()
                    FormWWW = Nothing
                    ' When AddURL is empty, nothing is added.
                    If Not AddURL = "" Then
                        index = BtnTag.index
                        SplittedAddress = Split(AddURL, ".")
                        Select Case SplittedAddress.Length
                            Case Is = 1
                                SubName = ""
                            Case Is = 2
                                SubName = SplittedAddress(SplittedAddress.Length - 2)
                                SplittedAddress = Split(SubName, "//")
                                If SplittedAddress.Length = 2 Then
                                    SubName = SplittedAddress(1)
                                Else
                                    If (InStr(AddURL, "www") = 0) Then
                                        AddURL = "www." + AddURL
                                    Else
                                        SubName = ""
                                    End If
                                End If
                            Case Is > 2
                                SubName = SplittedAddress(SplittedAddress.Length - 2)
                            Case Else
                        End Select
                        ' When the derived part is all digits, as with a purely numeric dotted
                        ' host, the full address is used as the title.
                        If IsNumeric(SubName) Then SubName = AddURL
                        If InStr(AddURL, "http") = 0 Then AddURL = "http://" + AddURL
                        ' With an empty title, no tile is created and the XML stays unchanged.
                        If SubName <> "" Then
                            ' Builds an ITEM element with empty par and runin attributes and empty
                            ' content, then sets its index, its type stored as a byte, its title
                            ' and its path.
                            Dim Xe As New XElement(XName.Get("ITEM", ""))
                            Xe.Add(New XAttribute(XName.Get("par", ""), ""))
                            Xe.Add(New XAttribute(XName.Get("runin", ""), ""))
                            Xe.Add("")
                            With Xe
                                .SetAttributeValue("index", index)
                                .SetAttributeValue("type", CByte(BtnType.BtnNav))
                                .SetAttributeValue("title", SubName)
                                .SetAttributeValue("path", AddURL)
                            End With
                            ' The element is appended to the container's root and saved before the
                            ' control is swapped.
                            ParC_Parent.Xelement_Root.Add(Xe)
                            SaveXML()
                            ParC.Controls.Remove(Btn)

                            BtnTag.index = index
                            BtnTag.name = SubName
                            BtnTag.path = AddURL
                            BtnTag.BtnType = BtnType.BtnNav
                            BtnTag.Xelement = Xe
                            Btn = New _Button(BtnTag)
                            ' Pointing _ButtonToHandle at the new control makes later
                            ' control-panel actions target it.
                            _ButtonToHandle = Btn
                            ParC.Controls.Add(Btn)

                            ' When the new button sits at the panel's last slot (index equals
                            ' buttonsmax) and index_right is 0, GetNewArea appends a new
                            ' navigation area to the container.
                            If BtnTag.index = ParC.buttonsmax And ParC.index_right = 0 Then
                                ParC = GetNewArea(UseCurrentContainer, AreaEnum.AreaNav, True, ParC_Parent, Nothing, False)
                            End If
                        End If
                    End If
                End If
            End If
            PanelControlKeepOpen = False
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonWWW_Click: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonThemes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonThemes.Click
        Try
            Dim Tag As BtnTagThemeStructure
            Dim B As Button

            If BusyImportingDueToAdd Then Exit Sub
            ' Reapplies the current theme first, which undoes any hover preview still displayed.
            UpdateGlobalVariablesAndDesignWithThisTheme(CurrentTheme)
            ' Both timers are stopped, so no queued preview or hide fires while the editor is
            ' open.
            HideThemesTimer.Stop()
            ShowThemeTimer.Stop()
            If IsNothing(Application.OpenForms.Item("FormThemeEditor")) Then
                FormThemeEditor.ShowDialog()
                FormThemeEditor = Nothing
                ' After the editor closes, refreshes the tag, icon and tooltip of the picker
                ' button whose Id matches the current theme. Only the first match is updated.
                For Each B In FlowLayoutPanelThemes.Controls
                    Tag = B.Tag
                    If Tag.Id = CurrentTheme.Id Then
                        B.Tag = CurrentTheme
                        B.Image = GetImageFromFile(MyDocuments + "\Norvovia\themes\" + CurrentTheme.Icon, False)
                        AsignToolTip(B, CurrentTheme.Name)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonThemes_Click: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonThemes_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThemes.MouseEnter
        Try
            If BusyImportingDueToAdd Then Exit Sub
            ScrollsStop(False)
            ShowThemeTimer.Stop()
            ShowPanelMenuTop()
            Me.Cursor = Cursors.Hand
            ' Sets the preview baseline to the current theme, which BtnTheme_MouseLeave later
            ' returns to.
            ThemeTemporaryShown = CurrentTheme
            FlowLayoutPanelThemes.Visible = True
            ' The picker hides after DelayHideThemes unless hovering a theme button stops this
            ' timer.
            HideThemesTimer.Interval = DelayHideThemes
            HideThemesTimer.Start()
            UpdateGlobalVariablesAndDesignWithThisTheme(CurrentTheme)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonThemes_MouseEnter: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonThemes_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThemes.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub BtnTheme_Click(sender As Object, e As EventArgs)
        Try
            If BusyImportingDueToAdd Then Exit Sub
            ' Clicking commits the theme. Stopping the timers keeps a queued preview or hide from
            ' overriding the choice.
            ShowThemeTimer.Stop()
            HideThemesTimer.Stop()
            ThemeTemporaryShown = sender.tag
            UpdateGlobalVariablesAndDesignWithThisTheme(ThemeTemporaryShown)
            SetThisThemeAsDefault(ThemeTemporaryShown)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "BtnTheme_Click: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Public Sub BtnTheme_MouseEnter(sender As Object, e As EventArgs)
        Try
            If BusyImportingDueToAdd Then Exit Sub
            Me.Cursor = Cursors.Hand
            ScrollsStop(False)
            ' Keeps the picker open while the pointer is over a theme button.
            HideThemesTimer.Stop()
            ' ShowTheme holds the theme that ShowThemeTimer previews after 500 ms.
            ShowTheme = sender.tag
            ShowThemeTimer.Interval = DelayShowTheme
            ShowThemeTimer.Start()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "BtnTheme_MouseEnter: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
    Public Sub BtnTheme_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The cursor is reset even while an import is in progress, before the early exit.
            Me.Cursor = Cursors.Default
            If BusyImportingDueToAdd Then Exit Sub
            ShowThemeTimer.Stop()
            ToolTipMain.Hide(sender)
            ' Queues a return to the current theme after 500 ms. Entering another theme button
            ' before then replaces ShowTheme with that button's theme.
            ShowTheme = CurrentTheme
            ShowThemeTimer.Interval = DelayShowTheme
            ShowThemeTimer.Start()
            HideThemesTimer.Interval = DelayHideThemes
            HideThemesTimer.Start()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "BtnTheme_MouseLeave: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub
End Class
