Imports System.IO
Imports System.Net
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "BackgroundWorkerHandShake"
    ''' <summary>
    ''' Runs when the handshake worker finishes and turns its outcome into UI action. A cancelled
    ''' run, or one that ended with an exception, is treated as prog_error, so e.Result is read only
    ''' after a normal completion.
    ''' </summary>
    Private Sub BackgroundWorkerHandShake_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerHandShake.RunWorkerCompleted
        Dim MyHandShakeResult As HandshakeResult
        Try
            If e.Cancelled = True Then
                MyHandShakeResult = HandshakeResult.prog_error
            ElseIf e.Error IsNot Nothing Then
                MyHandShakeResult = HandshakeResult.prog_error
            Else
                MyHandShakeResult = CType(e.Result, HandshakeResult)
            End If

            ' Registration starts the sign-up dialogs. payment_Required offers the payment page
            ' and then exits whatever the answer. go_live only sets a flag. prog_error and
            ' web_error have an empty branch, so the application keeps running without the go-live
            ' flag. access_unauthorized shows error 13 without exiting. Every other value,
            ' access_authorized included, shows error 10 and exits.
            If MyHandShakeResult = HandshakeResult.registration_Required Then

                'FIRST RUN OF ZENVIRIO USER REGISTRATION 
                Me.StartRegistration()

            ElseIf MyHandShakeResult = HandshakeResult.payment_Required Then

                If ShowMsgBox("", "MsgBox10", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "", False, False, False) = MsgBoxResult.Yes Then
                    ' Opens the payment page with the default URL handler, passing the stored
                    ' email, the code and the language from row 0 of the prog table.
                    Process.Start(FormMain.UrlRoot & "/Payment8.aspx?email=" + FormMain.Email & "&progcode=" & FormMain.ProgCode & "&lang=" & ProgDataSet.Tables("prog").Rows(0).Item("Language").ToString)
                    ' Pauses the UI thread for DelayDisplayControlOnButton milliseconds before the
                    ' application exits.
                    Thread.Sleep(FormMain.DelayDisplayControlOnButton)
                End If
                ' Runs after both the Yes and the No answer.
                Application.Exit()

            ElseIf MyHandShakeResult = HandshakeResult.go_live Then
                HandshakeResultGoLive = True

            ElseIf MyHandShakeResult = HandshakeResult.prog_error OrElse
               MyHandShakeResult = HandshakeResult.web_error Then

            ElseIf MyHandShakeResult = HandshakeResult.access_unauthorized Then
                ShowError(13, "", True, False, False)
            Else

                ShowError(10, "", True, False, False)
                Application.Exit()
            End If
        Catch ex As Exception
            ' Any exception during this handling is reported with its stack trace, for example a
            ' Result that the CType cannot convert.
            ShowError(10, "BackgroundWorkerHandShake_RunWorkerCompleted: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, True, True, False)
        End Try
    End Sub
#End Region

#Region "Hand Shake"
    ''' <summary>
    ''' Decides the licensing state from the key and email saved in prog.xml plus a server check.
    ''' When the stored values are missing, badly formed or rejected by the server, both are blanked
    ''' and the file is saved, so the next start lands in registration. A network failure leaves the
    ''' file as it is. Any exception, such as a missing file, no prog table or no row 0, returns
    ''' prog_error.
    ''' </summary>
    Private Function HandShake() As HandshakeResult
        Dim aux As String = ""
        Dim paid As Boolean = False
        Dim result As HandshakeResult
        Try

            ' Clear and then Reset drop both the old rows and the old schema, so ReadXml rebuilds
            ' the tables from the file's own schema.
            ProgDataSet.Clear()
            ProgDataSet.Reset()
            ProgDataSet.ReadXml(ModuleGeneral.MyDocuments & "\Norvovia\prog.xml") 'ref=NN_ProgDataSet_Load
            ' Both fields are evaluated because Or does not short-circuit. An empty value in
            ' either one counts as not registered.
            If ProgDataSet.Tables("prog").Rows(0).Item("key").ToString = "" Or ProgDataSet.Tables("prog").Rows(0).Item("email") = "" Then
                'First run, the user has not registrated yet
                ProgDataSet.Tables("prog").Rows(0).Item("key") = ""
                ProgDataSet.Tables("prog").Rows(0).Item("email") = ""
                ' Written with the schema so that the next Reset plus ReadXml restores the same
                ' table structure.
                ProgDataSet.WriteXml(ModuleGeneral.MyDocuments & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)
                result = HandshakeResult.registration_Required
            Else
                Email = ProgDataSet.Tables("prog").Rows(0).Item("email").ToString
                ProgCode = ProgDataSet.Tables("prog").Rows(0).Item("key").ToString
                ' Both format checks must pass before any network call. A value that fails is
                ' wiped locally and reported as access_unauthorized without asking the server.
                If ModuleComun.EmailOkay(Email) And ModuleComun.ProgCodeOkay(ProgCode) Then
                    ' aux starts equal to the current code. If the server sends no replacement, it
                    ' stays unchanged and the comparison below skips the file write.
                    aux = ProgCode
                    result = Me.CheckProgInfo(Email, ProgCode, paid, aux)
                    If result = HandshakeResult.access_authorized Then
                        If ProgCode <> aux Then
                            ProgDataSet.Tables("prog").Rows(0).Item("key") = aux
                            ProgDataSet.WriteXml(ModuleGeneral.MyDocuments & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)
                        End If
                        ' Paid comes back ByRef from CheckProgInfo, and an authorized but unpaid
                        ' user becomes payment_Required.
                        If paid Then
                            result = HandshakeResult.go_live
                        Else
                            result = HandshakeResult.payment_Required
                        End If
                    ElseIf result = HandshakeResult.access_unauthorized Then
                        'The user has not been found in the raw
                        ProgDataSet.Tables("prog").Rows(0).Item("key") = ""
                        ' A server rejection clears both stored values so the next start goes to
                        ' registration. A web_error result falls past this branch and leaves the
                        ' file untouched.
                        ProgDataSet.Tables("prog").Rows(0).Item("email") = ""
                        ProgDataSet.WriteXml(ModuleGeneral.MyDocuments & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)
                    End If
                Else
                    ProgDataSet.Tables("prog").Rows(0).Item("key") = ""
                    ProgDataSet.Tables("prog").Rows(0).Item("email") = ""
                    ProgDataSet.WriteXml(ModuleGeneral.MyDocuments & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)
                    result = HandshakeResult.access_unauthorized
                End If
            End If
            ' result is assigned on every branch above before it is returned.
            Return result
        Catch ex As Exception
            Return HandshakeResult.prog_error
        End Try
    End Function

    ''' <summary>
    ''' Asks the server about an email and code, then parses the returned HTML by searching for
    ''' fixed marker strings after a status label. It returns access_authorized, access_unauthorized
    ''' or web_error. Only the authorized path writes Paid, and newprogcode only when the code
    ''' marker is present, so callers preset both, as HandShake does. It also records the server's
    ''' version and may reveal ButtonInstall. Only WebException is caught here; any other exception
    ''' goes to the caller.
    ''' </summary>
    Private Function CheckProgInfo(ByVal email As String, ByVal progcode As String, ByRef Paid As Boolean, ByRef newprogcode As String) As HandshakeResult
        Dim result As String
        Dim checkResult As HandshakeResult
        Try
            result = ""
            Dim request As HttpWebRequest = CType(WebRequest.Create(New Uri(UrlRoot & "/Check8.aspx?email=" & email & "&progcode=" & progcode)), HttpWebRequest)
            ' GetResponse throws WebException for failed connections and HTTP error statuses, and
            ' the Catch maps those to web_error.
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            If Not response Is Nothing Then
                If response.StatusCode = HttpStatusCode.OK Then

                    Dim Stream As Stream = response.GetResponseStream()
                    Dim Reader As StreamReader = New StreamReader(Stream)
                    Try
                        result = Reader.ReadToEnd()
                        'LOOK FOR THE LABEL WITHIN THE WEB PAGE
                        result = Mid(result, InStr(result, "LabelStatus") + 13)
                        ' The Mid above starts 13 characters after where "LabelStatus" begins,
                        ' which is the 11-character name plus two more. For example, a match at
                        ' 100 keeps the text from 113 on. If the label is absent, InStr gives 0
                        ' and the text starts at 13.
                        If InStr(result, "#*u43dfjh7w4iu575nv*#") > 0 Then

                            checkResult = HandshakeResult.access_authorized

                            ' The version is the text before the first "#*". For example,
                            ' "abcde#*…" has "#*" at 6, which gives the 5 characters "abcde". The
                            ' marker test above guarantees that a "#*" exists.
                            ModuleGeneral.LastVersion = Mid(result, 1, InStr(result, "#*") - 1)
                            If ModuleGeneral.LastVersion <> Me.ZenvirioVersion Then
                                ' When called from a worker thread, the button change is
                                ' marshalled to the UI thread with Invoke; otherwise the button is
                                ' set directly.
                                If Me.ButtonInstall.InvokeRequired Then
                                    Me.ButtonInstall.Invoke(Sub()
                                                                Me.ButtonInstall.Visible = True
                                                            End Sub)
                                Else
                                    Me.ButtonInstall.Visible = True
                                End If
                            End If
                            ' Paid is true only when the payment marker appears anywhere in the
                            ' text after the status label.
                            Paid = InStr(result, "#*90th866756n9756593267*#") > 0
                            'Extract the progcode
                            If InStr(result, "#*8942y4g3r26jjgasr4342*#") > 0 Then
                                ' The offset 26 is the length of the searched marker including its
                                ' trailing "*", so the text now starts right after it; a marker at
                                ' 40 gives a start of 66. The code then runs up to the next "*#".
                                ' If that closing pair is missing, Mid gets a negative length and
                                ' throws, which HandShake turns into prog_error.
                                result = Mid(result, InStr(result, "#*8942y4g3r26jjgasr4342*#*") + 26)
                                newprogcode = Mid(result, 1, InStr(result, "*#") - 1)
                            End If
                        ElseIf InStr(result, "#*45jg8gg87663hgj6g*#") > 0 Then
                            checkResult = HandshakeResult.access_unauthorized
                        Else
                            ' A page carrying neither marker is treated as a web error rather than
                            ' a rejection, so HandShake keeps the saved credentials.
                            checkResult = HandshakeResult.web_error
                        End If
                    Finally
                        If Not Reader Is Nothing Then
                            Reader.Dispose()
                        End If
                    End Try
                Else
                    checkResult = HandshakeResult.web_error
                End If
                ' Reached only on the non-exception path, and releases the connection whatever the
                ' status code was.
                response.Close()
            Else
                checkResult = HandshakeResult.web_error
            End If
        Catch WebEx As WebException
            checkResult = HandshakeResult.web_error
        End Try
        Return checkResult
    End Function

    ''' <summary>
    ''' Registers email, code and order ID with the server, sending the email as both email and
    ''' emailnew. Success needs the confirmation marker in the page; any other page or a non-OK
    ''' status gives web_error. Unlike CheckProgInfo, every exception here, network failures
    ''' included, gives prog_error. StartRegistration only tests for access_authorized, so both
    ''' failures look the same there.
    ''' </summary>
    Private Function SaveProgInfo(ByVal email As String, ByVal progcode As String, ByVal OrderID As String) As HandshakeResult
        Dim result As String
        Dim saveResult As HandshakeResult
        Try
            result = ""
            Dim request As HttpWebRequest = CType(WebRequest.Create(New Uri(FormMain.UrlRoot & "/Save8.aspx?email=" & email & "&emailnew=" & email & "&progcode=" & progcode & "&orderid=" & OrderID)), HttpWebRequest)
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            If Not response Is Nothing Then
                If response.StatusCode = HttpStatusCode.OK Then
                    Dim Stream As Stream = response.GetResponseStream()
                    Dim Reader As StreamReader = New StreamReader(Stream)
                    Try
                        result = Reader.ReadToEnd()
                        If InStr(result, "#*u43dfjh7w4iu575nv*#") > 0 Then
                            saveResult = HandshakeResult.access_authorized
                        Else
                            saveResult = HandshakeResult.web_error
                        End If
                    Finally
                        If Not Reader Is Nothing Then
                            Reader.Dispose()
                        End If
                    End Try
                Else
                    saveResult = HandshakeResult.web_error
                End If
                response.Close()
            Else
                saveResult = HandshakeResult.web_error
            End If
        Catch ex As Exception
            saveResult = HandshakeResult.prog_error
        End Try
        Return saveResult
    End Function
#End Region

    ''' <summary>
    ''' Runs interactive first-run registration. It asks for confirmation, an email and an order ID,
    ''' and asks the server to start registration. It then prompts for a code, verifies it with the
    ''' server, saves it online and finally stores it locally. Declining the first dialog exits the
    ''' application. Error 12 covers a bad email, an empty code and a first reply without the
    ''' marker; error 11 covers network and server failures and any exception.
    ''' </summary>
    Private Sub StartRegistration()
        Dim enteredCode As String
        Dim OrderID As String = ""
        Try
            If ShowMsgBox("", "MsgBox12", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "", False, False, False) = MsgBoxResult.Yes Then
                Email = ShowInputBox(ModuleGeneral.DataRowLanguageTexts("InpEmail").ToString, "Zenvirio 8", "")
                If EmailOkay(Email) Then

                    ' The order ID is not validated, so an empty answer is sent as an empty
                    ' parameter.
                    OrderID = ShowInputBox(ModuleGeneral.DataRowLanguageTexts("InpOrderID").ToString, "Zenvirio 8", "")

                    Dim result As String = ""
                    Dim A As New Uri(UrlRoot & "/MC8.aspx?email=" & Email & "&lang=" & ProgDataSet.Tables("prog").Rows(0).Item("Language").ToString & ProgCode & "&orderid=" & OrderID)
                    Dim request As HttpWebRequest = CType(WebRequest.Create(A), HttpWebRequest)
                    Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
                    If Not response Is Nothing Then
                        If response.StatusCode = HttpStatusCode.OK Then
                            Dim Stream As Stream = response.GetResponseStream()
                            Dim Reader As StreamReader = New StreamReader(Stream)
                            Try
                                result = Reader.ReadToEnd()
                                Reader.Close()
                                ' The first server page must carry the confirmation marker before
                                ' the user is asked for a code.
                                If InStr(result, "#*u43dfjh7w4iu575nv*#") > 0 Then

                                    ' The main form is hidden during the code prompt and shown
                                    ' again afterwards.
                                    Me.Visible = False
                                    enteredCode = ShowInputBox(ModuleGeneral.DataRowLanguageTexts("InpCode").ToString, "Zenvirio 8", "")
                                    Me.Visible = True

                                    ' An empty answer skips verification and shows error 12.
                                    If enteredCode <> "" Then
                                        ' The code is trimmed only for this verification request.
                                        request = CType(WebRequest.Create(New Uri(UrlRoot & "/CheckTimeStamp8.aspx?progcode=" & enteredCode.Trim)), HttpWebRequest)
                                        response = CType(request.GetResponse(), HttpWebResponse)
                                        If Not response Is Nothing Then
                                            If response.StatusCode = HttpStatusCode.OK Then
                                                Dim Stream2 As Stream = response.GetResponseStream()
                                                Dim Reader2 As StreamReader = New StreamReader(Stream2)
                                                Try
                                                    result = Reader2.ReadToEnd()
                                                    Reader2.Close()
                                                    If InStr(result, "#*u43dfjh7w4iu575nv*#") > 0 Then

                                                        'Save Prog Info online
                                                        If SaveProgInfo(Email, enteredCode, OrderID) = HandshakeResult.access_authorized Then
                                                            ' Local state is written only after the online save
                                                            ' succeeds, so a failed save leaves ProgCode and
                                                            ' prog.xml as they were.
                                                            ProgCode = enteredCode
                                                            ProgDataSet.Tables("prog").Rows(0).Item("key") = enteredCode
                                                            ProgDataSet.Tables("prog").Rows(0).Item("email") = Email
                                                            ProgDataSet.WriteXml(ModuleGeneral.MyDocuments & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)
                                                            ShowMsgBox("", "MsgBox13", MsgBoxStyle.Information, "", False, False, False)
                                                        Else
                                                            ShowError(11, "", True, False, False)
                                                        End If
                                                    Else
                                                        ShowError(11, "", True, False, False)
                                                    End If
                                                Finally
                                                    If Not Reader2 Is Nothing Then
                                                        Reader2.Dispose()
                                                    End If
                                                End Try
                                            Else
                                                ShowError(11, "", True, False, False)
                                            End If
                                            response.Close()
                                        Else
                                            ShowError(11, "", True, False, False)
                                        End If
                                    Else
                                        ShowError(12, "", True, False, False)
                                    End If
                                Else 'We did not find #*u43dfjh7w4iu575nv*#
                                    ShowError(12, "", True, False, False)
                                End If
                            Finally
                                If Not Reader Is Nothing Then
                                    Reader.Dispose()
                                End If
                            End Try
                        Else
                            ShowError(11, "", True, False, False)
                        End If
                        response.Close()
                    Else
                        ShowError(11, "", True, False, False)
                    End If
                Else
                    ShowError(12, "", True, False, False)
                End If
            Else
                ' Declining the registration prompt ends the application.
                Application.Exit()
            End If
        Catch ex As Exception
            ShowError(11, "", True, False, False)
        End Try
    End Sub

#Region "frmMsgBox"
    ''' <summary>
    ''' Sets the initial tab order of the custom message box once per dialog, with FocusInitialized
    ''' preventing a repeat on later activations. For dialogs other than OK-only, frmMsgBtnFocus 0
    ''' or 1 puts ButtonDefault first and 2 puts ButtonAlternative first; any other value leaves the
    ''' order alone. It has no Handles clause, so it runs only where it is attached with AddHandler.
    ''' </summary>
    Private Sub frmMsg_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If FormMain.frmMsg.FocusInitialized = False Then
                FormMain.frmMsg.FocusInitialized = True
                If FormMain.frmMsgBtnTypes <> MsgBoxStyle.OkOnly Then
                    Select Case FormMain.frmMsgBtnFocus
                        Case 0
                            FormMain.frmMsg.ButtonDefault.TabIndex = 1
                            FormMain.frmMsg.ButtonAlternative.TabIndex = 2
                            FormMain.frmMsg.Focus()
                        Case 1
                            FormMain.frmMsg.ButtonDefault.TabIndex = 1
                            FormMain.frmMsg.ButtonAlternative.TabIndex = 2
                            FormMain.frmMsg.Focus()
                        Case 2
                            FormMain.frmMsg.ButtonDefault.TabIndex = 2
                            FormMain.frmMsg.ButtonAlternative.TabIndex = 1
                            FormMain.frmMsg.Focus()
                    End Select
                End If
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "frmMsg_Activated: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Ignored while an import triggered by an add is busy. SpotTopLeft is reset to 0,0 before
    ''' asking, whatever the answer. DefaultButton2 makes No the default, so pressing Enter does not
    ''' close the application.
    ''' </summary>
    Private Sub ButtonCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCerrar.Click
        If BusyImportingDueToAdd Then Exit Sub
        SpotTopLeft = New Point '0,0
        If ShowMsgBox("", "MsgClose", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then
            ' The tray icon is hidden so it does not stay in the notification area. The backup and
            ' the image cleanup both finish before Application.Exit.
            Me.NotifyIconGomi.Visible = False
            CreateSecurityCopy()
            RemoveNotUsedImages()
            Application.Exit()
        End If
    End Sub

#Region "Button Mouse"

    ''' <summary>
    ''' Dispatches a click on a custom button from its tag. A non-empty path wins and opens the
    ''' document; otherwise the two filler types act like a click on ButtonAdd or ButtonAddMenu, and
    ''' any other tag does nothing. ButtonClickedTag is set before any of these runs. A sender or
    ''' tag of the wrong type is reported through ShowError.
    ''' </summary>
    Public Sub _Button_MouseClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ButtonClickedTag = CType(CType(sender, _Button).Tag, ButtonTagStructure)
            If ButtonClickedTag.path <> "" Then
                Me.OpenProgDoc()
            ElseIf ButtonClickedTag.BtnType = BtnType.BtnFillerNav Then
                Me.ButtonAdd_MouseClick(Me.ButtonAdd, Nothing)
            ElseIf ButtonClickedTag.BtnType = BtnType.BtnFiller Then
                Me.ButtonAddMenu_MouseClick(Me.ButtonAddMenu, Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button_MouseClick: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Handles the mouse entering a custom button. Both pending timers are stopped first so an
    ''' earlier hover cannot fire. It then styles the button, manages the highlight of the last-left
    ''' menu button, places the drag handle, and restarts the related-container and panel timers.
    ''' The casts happen before the Try, so a wrong sender type throws to the caller instead of
    ''' reaching ShowError.
    ''' </summary>
    Public Sub _Button_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs, Optional ByVal Dragging As Boolean = False)
        Dim MyBtn As _Button = CType(sender, _Button)
        Dim MyBtnTag As ButtonTagStructure = CType(MyBtn.Tag, ButtonTagStructure)
        Try
            FormMain.TimerShowMenuRelatedContainers.Stop()
            FormMain.DisplayControlOnButtonTimer.Stop()

            ' A top menu sitting at Top 0 gets its hiding scheduled after DelayInitHideMenuTop.
            If Me.PanelTopMenu.Top = 0 Then
                InitHideMenuTopTimer.Interval = DelayInitHideMenuTop
                InitHideMenuTopTimer.Start()
            End If

            SetBtnDesign(MyBtn, MyBtn.TheBtnType, BtnStyle.StyleOnHover)
            Me.Cursor = Cursors.Hand
            ' The button highlighted on a previous hover returns to the default style first; the
            ' check below may highlight MenuButtonLastLeft again.
            If Not IsNothing(MenuButtonLastHighLighted) Then
                SetBtnDesign(MenuButtonLastHighLighted, MenuButtonLastHighLighted.TheBtnType, BtnStyle.StyleDefault)
            End If
            If Not IsNothing(MenuButtonLastLeft) Then
                If Not IsNothing(MenuButtonLastLeft.Parent) And Not IsNothing(MyBtn.Parent) Then
                    If TypeOf MenuButtonLastLeft.Parent Is _Panel Then
                        If Not IsNothing(MenuButtonLastLeft.Parent.Parent) And Not IsNothing(MyBtn.Parent.Parent) Then
                            ' The last-left button is highlighted only when it sits in a _Panel
                            ' whose parent differs by name from the hovered button's grandparent,
                            ' meaning the pointer moved into another container.
                            If MenuButtonLastLeft.Parent.Parent.Name <> MyBtn.Parent.Parent.Name Then
                                SetBtnDesign(MenuButtonLastLeft, MenuButtonLastLeft.TheBtnType, BtnStyle.StyleHighLight)
                                MenuButtonLastHighLighted = MenuButtonLastLeft
                            End If
                        End If
                    End If
                End If
            End If

            ' An early exit while scrolling keeps the hover style already applied but skips the
            ' drag handle and both timers.
            If Not IsNothing(MyBtn.Parent) Then
                If Not IsNothing(MyBtn.Parent.Parent) Then
                    If TypeOf MyBtn.Parent.Parent Is _PanelContainer Then
                        If CType(MyBtn.Parent.Parent, _PanelContainer).Scrolling() Then Exit Sub 'Don’t allow deplayment of menu items via mouse hovering while moving the set of menu items.
                    End If
                End If
            End If

            ' While an import is busy, the drag handle is left wherever it is.
            If Not BusyImportingDueToAdd Then
                If MyBtnTag.BtnType = BtnType.BtnNav Or MyBtnTag.BtnType = BtnType.BtnMenu Then
                    Me.ButtonDrag.Visible = False
                    Me.ButtonDrag.Parent = MyBtn 'Temporarily locate and organize it in the new container
                    ' Places the handle 2 pixels above the button's bottom edge at left 1; for
                    ' example, a button 80 high and a handle 16 high gives Top 62.
                    Me.ButtonDrag.Top = MyBtn.Height - Me.ButtonDrag.Height - 2
                    Me.ButtonDrag.Left = 1
                    Me.ButtonDrag.Visible = True
                Else
                    Me.ButtonDrag.Visible = False
                    ' Other button types get the handle hidden and parked back on the form.
                    Me.ButtonDrag.Parent = Me
                End If
            End If

            ' Only menu-area buttons record themselves in ButtonToShowRelatedContainers and
            ' restart that timer.
            If MyBtnTag.area = AreaEnum.AreaMenu Then
                ModuleGeneral.ButtonToShowRelatedContainers = MyBtn
                TimerShowMenuRelatedContainers.Interval = DelayShowMenuRelatedContainers 'Delay to avoid show and hide the containers if you just walk the mouse pointer accross.
                TimerShowMenuRelatedContainers.Start()
            End If

            ' Skipped during imports and when the caller passes Dragging as True.
            If Not BusyImportingDueToAdd AndAlso Not Dragging Then
                PrepareAndStartDisplayControlOnButtonTimer(MyBtn)
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "_Button_MouseEnter: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    ''' <summary>
    ''' Moves one shared panel onto the hovered button and starts the timer for it. The panel is
    ''' chosen by button type. For filler buttons, the panel's first child is shown and tagged with
    ''' the menu button to its right, or hidden when there is none. Types outside the four listed
    ''' set ControlToShowInButton to Nothing, and nothing else happens. _ButtonIn is passed ByRef
    ''' but never reassigned.
    ''' </summary>
    Public Sub PrepareAndStartDisplayControlOnButtonTimer(ByRef _ButtonIn As _Button)
        Dim _ButtonRight As _Button = Nothing
        Try
            ' Called before the shared panel is chosen and reassigned to the new button.
            ShowAgainButtonIconAndStopTimer()
            Select Case _ButtonIn.TheBtnType
                Case BtnType.BtnNav
                    ControlToShowInButton = Me.PanelControl
                Case BtnType.BtnFillerNav
                    ControlToShowInButton = Me.PanelControlFiller
                Case BtnType.BtnMenu
                    ControlToShowInButton = Me.PanelControlMenu
                Case BtnType.BtnFiller
                    ControlToShowInButton = Me.PanelControlFillerMenu

                    _ButtonRight = FindMenuButtonRightOfFiller(_ButtonIn)
                    If IsNothing(_ButtonRight) Then
                        If ControlToShowInButton.Controls.Count > 0 Then ControlToShowInButton.Controls(0).Visible = False
                    Else
                        If ControlToShowInButton.Controls.Count > 0 Then
                            ControlToShowInButton.Controls(0).Visible = True
                            ControlToShowInButton.Controls(0).Tag = _ButtonRight
                        End If
                    End If

                Case Else
                    ControlToShowInButton = Nothing
            End Select
            If Not IsNothing(ControlToShowInButton) Then

                ControlToShowInButton.Visible = False
                ControlToShowInButton.BringToFront()
                ControlToShowInButton.Tag = _ButtonIn.Image 'Save the background image of the button
                ' Adding the panel to the button's Controls takes it out of its previous parent,
                ' since a control has only one parent; it stays hidden at this point.
                _ButtonIn.Controls.Add(ControlToShowInButton)
                DisplayControlOnButtonTimer.Interval = DelayDisplayControlOnButton
                DisplayControlOnButtonTimer.Start()
                ModuleGeneral._ButtonToHandle = _ButtonIn
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "PrepareAndStartDisplayControlOnButtonTimer: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
#End Region

    ' Forms Controls
End Class
