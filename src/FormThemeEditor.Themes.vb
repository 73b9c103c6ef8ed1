' Theme editing for FormThemeEditor: the controls edit a working copy held in ThemeWorkingOn, and
' UpdateXMLThemes copies that copy into the matching Theme element of xmlThemes before
' SaveXMLThemes writes it out. The combo box is bound to FormMain.ThemesDataSet, and the buttons
' in FormMain.FlowLayoutPanelThemes carry each theme in their Tag, so adding, deleting or
' switching themes keeps the XML, the data set view and those buttons in step.
' IgnoreEventsDueToSoftwareActions is shared state: it is set while code changes the combo box, so
' the SelectedIndexChanged events this raises exit at once. In this file, pending edits reach the
' XML when the combo box selection moves to another theme.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices

Partial Public Class FormThemeEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the Theme element whose Id matches ThemeWorkingOn.Id, clears Default on every theme,
    ''' marks that one as default and overwrites its fields from ThemeWorkingOn, then saves when
    ''' SaveXML is True; if no element has that Id, nothing is changed or saved.
    ''' </summary>
    Private Sub UpdateXMLThemes(ByVal SaveXML As Boolean)
        Try
            'put the user first
            Dim XmlEleThemeDefault As System.Xml.Linq.XElement
            Dim ThemeFound As Boolean = False
            ' A first pass only decides whether the theme exists, so the Default flags are not
            ' cleared when there is nothing to set again.
            For Each XmlEleTheme As System.Xml.Linq.XElement In xmlThemes.Root.Elements()
                If XmlEleTheme.Element("Id").Value = ThemeWorkingOn.Id Then
                    XmlEleThemeDefault = XmlEleTheme
                    ThemeFound = True
                    Exit For
                End If
            Next

            If ThemeFound Then
                For Each XmlEleTheme As System.Xml.Linq.XElement In xmlThemes.Root.Elements()
                    ' The element text is turned into a Boolean by VB's implicit conversion, so
                    ' Default has to hold a value such as True or False; any theme found marked
                    ' default is reset so that only the edited theme ends up as default.
                    If XmlEleTheme.Element("Default").Value Then
                        XmlEleTheme.Element("Default").Value = False
                    End If
                Next

                ' The element is looked up again by Id across all Theme descendants;
                ' SingleOrDefault gives Nothing when none match and throws when more than one
                ' does, and that exception goes to the Catch below.
                XmlEleThemeDefault = (From XmlElTheme In xmlThemes.Descendants("Theme") Where XmlElTheme.Element("Id").Value = ThemeWorkingOn.Id).SingleOrDefault
                If Not IsNothing(XmlEleThemeDefault) Then
                    XmlEleThemeDefault.Element("Default").Value = True
                    ' The name is taken from TextBoxThemeName rather than ThemeWorkingOn.Name, so
                    ' a rename typed in the editor is stored here; each assigned value is
                    ' converted to text for the element.
                    XmlEleThemeDefault.Element("Name").Value = TextBoxThemeName.Text
                    XmlEleThemeDefault.Element("Icon").Value = ThemeWorkingOn.Icon
                    XmlEleThemeDefault.Element("BackgroundImg").Value = ThemeWorkingOn.BackgroundImg
                    XmlEleThemeDefault.Element("UseBackgroundImg").Value = ThemeWorkingOn.UseBackgroundImg
                    XmlEleThemeDefault.Element("BackgroundColor").Value = ThemeWorkingOn.BackgroundColor
                    XmlEleThemeDefault.Element("UseBackgroundColor").Value = ThemeWorkingOn.UseBackgroundColor
                    XmlEleThemeDefault.Element("BtnTitleC").Value = ThemeWorkingOn.TitelTextColor
                    XmlEleThemeDefault.Element("BtnTitleS").Value = ThemeWorkingOn.TitelTextSize
                    XmlEleThemeDefault.Element("BtnNavFillerBackgroundC").Value = ThemeWorkingOn.NavFillerBackColor
                    XmlEleThemeDefault.Element("UseNavFillerBorderC").Value = ThemeWorkingOn.UseNavFillerBorderColor
                    XmlEleThemeDefault.Element("BtnNavFillerBorderC").Value = ThemeWorkingOn.NavFillerBorderColor
                    XmlEleThemeDefault.Element("BtnNavFillerHoverBackgroundC").Value = ThemeWorkingOn.NavFillerHoverBackColor
                    XmlEleThemeDefault.Element("BtnMenuFillerBackgroundC").Value = ThemeWorkingOn.MenuFillerBackColor
                    XmlEleThemeDefault.Element("UseMenuFillerBorderC").Value = ThemeWorkingOn.UseMenuFillerBorderColor
                    XmlEleThemeDefault.Element("BtnMenuFillerBorderC").Value = ThemeWorkingOn.MenuFillerBorderColor
                    XmlEleThemeDefault.Element("BtnMenuFillerHoverBackgroundC").Value = ThemeWorkingOn.MenuFillerHoverBackColor
                    XmlEleThemeDefault.Element("BtnNavBackgroundC").Value = ThemeWorkingOn.NavBackColor
                    XmlEleThemeDefault.Element("UseNavBorderC").Value = ThemeWorkingOn.UseNavBorderColor
                    XmlEleThemeDefault.Element("BtnNavBorderC").Value = ThemeWorkingOn.NavBorderColor
                    XmlEleThemeDefault.Element("BtnNavHoverBackgroundC").Value = ThemeWorkingOn.NavHoverBackColor
                    XmlEleThemeDefault.Element("BtnNavTextC").Value = ThemeWorkingOn.NavTextColor
                    XmlEleThemeDefault.Element("BtnNavTextS").Value = ThemeWorkingOn.NavTextSize
                    XmlEleThemeDefault.Element("BtnMenuBackgroundC").Value = ThemeWorkingOn.MenuBackColor
                    XmlEleThemeDefault.Element("UseMenuBorderC").Value = ThemeWorkingOn.UseMenuBorderColor
                    XmlEleThemeDefault.Element("BtnMenuBorderC").Value = ThemeWorkingOn.MenuBorderColor
                    XmlEleThemeDefault.Element("BtnMenuHoverBackgroundC").Value = ThemeWorkingOn.MenuHoverBackColor
                    XmlEleThemeDefault.Element("BtnMenuTextC").Value = ThemeWorkingOn.MenuTextColor
                    XmlEleThemeDefault.Element("BtnMenuTextS").Value = ThemeWorkingOn.MenuTextSize
                End If

                'now we save the xml
                If SaveXML Then SaveXMLThemes()
            End If
        Catch ex As Exception
            ' Errors are shown through ShowError together with the method name and stack trace,
            ' and are not rethrown.
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/UpdateXMLThemes: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

#Region " Panel Themes Controls "

    ''' <summary>
    ''' On a selection change, the theme being left is still in ThemeWorkingOn, so it is written to
    ''' the XML and its button refreshed before the list is rebound and the new theme is loaded.
    ''' </summary>
    Private Sub ComboBoxThemes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxThemes.SelectedIndexChanged
        Try
            ' Rebinding the combo box below raises this event again; the flag makes those nested
            ' calls return at once.
            If IgnoreEventsDueToSoftwareActions Then Exit Sub
            If FirstRunTerminated Then
                IgnoreEventsDueToSoftwareActions = True

                'update the previos theme and save the xml
                Dim SelectedTheme As Object = ComboBoxThemes.SelectedValue
                Dim BtnTag As BtnTagThemeStructure

                For Each BtnCustom As Button In FormMain.FlowLayoutPanelThemes.Controls
                    ' Each control in the panel is cast to Button and its Tag to
                    ' BtnTagThemeStructure, so any other kind of control there ends in the Catch.
                    BtnTag = BtnCustom.Tag

                    If BtnTag.Id = ThemeWorkingOn.Id Then
                        UpdateXMLThemes(True)

                        ' The button gets the edited theme and its current icon, so the main form
                        ' shows the new values without reloading.
                        BtnCustom.Tag = ThemeWorkingOn
                        BtnCustom.Image = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & ThemeWorkingOn.Icon, False)
                        Exit For
                    End If
                Next

                ComboBoxThemes.DataSource = Nothing
                ComboBoxThemes.Items.Clear()
                ComboBoxThemes.Sorted = True
                ' The concatenation gives the filter Id >'0', which leaves out the row with Id 0,
                ' the same Id that ButtonAddTheme_Click copies as its template; sorting by Name
                ' moves a renamed theme to its new place.
                FormMain.ThemesDataSet.Tables("Theme").DefaultView.RowFilter = "Id >'" & 0 & "'"
                FormMain.ThemesDataSet.Tables("Theme").DefaultView.Sort = "Name"
                ComboBoxThemes.DataSource = FormMain.ThemesDataSet.Tables("Theme")
                ComboBoxThemes.DisplayMember = "Name"
                ComboBoxThemes.ValueMember = "Id"
                ComboBoxThemes.SelectedValue = SelectedTheme
            End If
            ' When FirstRunTerminated is False, the XML update and rebind are skipped and only the
            ' selected theme is loaded.
            HandleComboBoxThemesSelectedIndexChanged()
            IgnoreEventsDueToSoftwareActions = False
            PreventForrestDeletion()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ComboBoxThemes_SelectedIndexChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ' The reason only have this with ComboBoxThemes.SelectedIndexChanged its
    ' beacause whe we update from the menu FormThemeEditor we dont select it
    ' the ComboBoxThemes to update only the acctal control.
    Private Sub HandleComboBoxThemesSelectedIndexChanged()
        ' Loads the combo box's current row into the editor: it builds a theme from the XML
        ' element with the same Id, makes it ThemeWorkingOn, and refreshes the icon, name box,
        ' check boxes and preview buttons.
        Try
            ' Because the DataSource is a DataTable, each item is a DataRowView, and its columns
            ' are read with Item.
            Dim Theme As DataRowView = ComboBoxThemes.SelectedItem
            If Not IsNothing(Theme) Then
                ' Get the previuos default theme from the user
                ' for neverending resorces to the themes.
                Dim Btn As Button = CreateThemeButton((From t As Xml.Linq.XElement In xmlThemes.Element("Themes").Elements("Theme") Where t.Element("Id").Value = Theme.Item("Id")).ElementAtOrDefault(0))
                If Not IsNothing(Btn) Then
                    ThemeWorkingOn = Btn.Tag

                    With ButtonThemeImg
                        ' An empty Icon column clears the picture instead of trying to load a file
                        ' from the themes folder.
                        If Not Theme.Item("Icon").ToString = "" Then
                            .Image = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & Theme.Item("Icon").ToString(), False)
                        Else
                            .Image = Nothing
                        End If
                        .ImageAlign = ContentAlignment.MiddleCenter
                    End With

                    If Not ThemeWorkingOn.Icon = "" Then
                        ButtonThemeImg.Image = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & Theme.Item("Icon").ToString(), False)
                    Else
                        ButtonThemeImg.Image = Nothing
                    End If

                    TextBoxThemeName.Text = ThemeWorkingOn.Name
                    ' Prevent the delete and change name of the base theme
                    If TextBoxThemeName.Text = "Forrest" Then TextBoxThemeName.ReadOnly = True Else TextBoxThemeName.ReadOnly = False

                    ' These only mirror the theme's flags into the check boxes.
                    CheckBoxFondoImg.Checked = ThemeWorkingOn.UseBackgroundImg
                    CheckBoxFondoRGB.Checked = ThemeWorkingOn.UseBackgroundColor

                    ' The theme is applied to the whole program only after the first run has
                    ' finished; the editor's own controls are restyled in every case.
                    If FirstRunTerminated Then FormMain.UpdateGlobalVariablesAndDesignWithThisTheme(ThemeWorkingOn)
                    SetButtonsCustomProperties()
                    SetFormDesign()

                    ' Each of the first two preview buttons in PanelNavegar and PanelMenu is run
                    ' through its enter and leave handlers, so whatever they set is worked out
                    ' again from the theme just loaded; each panel needs at least two controls,
                    ' and they have to be _Button or the cast throws.
                    Dim Btn1 As Global.Norvovia._Button
                    Btn1 = PanelNavegar.Controls.Item(0)
                    Btn1._Button_MouseEnter(Btn1, New System.EventArgs)
                    Btn1._Button_MouseLeave(Btn1, New System.EventArgs)
                    Btn1 = PanelNavegar.Controls.Item(1)
                    Btn1._Button_MouseEnter(Btn1, New System.EventArgs)
                    Btn1._Button_MouseLeave(Btn1, New System.EventArgs)
                    Btn1 = PanelMenu.Controls.Item(0)
                    Btn1._Button_MouseEnter(Btn1, New System.EventArgs)
                    Btn1._Button_MouseLeave(Btn1, New System.EventArgs)
                    Btn1 = PanelMenu.Controls.Item(1)
                    Btn1._Button_MouseEnter(Btn1, New System.EventArgs)
                    Btn1._Button_MouseLeave(Btn1, New System.EventArgs)
                End If
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/HandleComboBoxThemesSelectedIndexChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick an icon, saves a 48 by 48 copy in the themes folder under a new name, and
    ''' sets it on ThemeWorkingOn only; the XML is not touched here.
    ''' </summary>
    Private Sub ButtonThemeImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonThemeImg.Click
        Try
            Dim PathVal As String
            Dim OpenFD As New OpenFileDialog

            With OpenFD
                .Filter = "|*.gif;*.jpg;*.png;*.bmp|All files (*.*)|*.*"
                .FilterIndex = 1
                .RestoreDirectory = True

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PathVal = ModuleComun.GetTimeStamp()
                    ' The new name is a timestamp plus the chosen file's extension: for
                    ' C:\pics\logo.png, InStrRev finds the last dot and Mid returns .png.
                    PathVal += Mid(.FileName, InStrRev(.FileName, "."))
                    ' A picture that can't be read or saved changes nothing.
                    If ImageResizeAndSave(OpenFD.FileName, MyDocuments & "\Norvovia\themes\" & PathVal, 48, 48) Then
                        ButtonThemeImg.Image = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & PathVal, False)

                        ThemeWorkingOn.Icon = PathVal
                    End If
                End If
            End With
            OpenFD.Dispose()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonThemeImg_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonThemeImg_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThemeImg.MouseEnter
        ' The hand cursor marks the picture button as clickable; the leave handler puts the
        ' default cursor back.
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonThemeImg_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonThemeImg.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the template theme, the element with Id 0, into a new theme with a timestamp Id and
    ''' name and its own copies of the icon and background files, saves the XML, and then selects
    ''' the new theme in the combo box.
    ''' </summary>
    Private Sub ButtonAddTheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddTheme.Click
        Try
            Dim XmlEleThemeNew As Xml.Linq.XElement
            XmlEleThemeNew = Nothing
            Dim TemplateFound As Boolean = False
            ' Set before any change, so the combo box events raised by the rebind below return at
            ' once.
            IgnoreEventsDueToSoftwareActions = True
            For Each XmlEleTheme As Xml.Linq.XElement In xmlThemes.Root.Elements()
                If XmlEleTheme.Element("Id").Value = "0" Then
                    ' The XElement constructor makes a deep copy, so edits to the new element
                    ' leave the template unchanged.
                    XmlEleThemeNew = New Xml.Linq.XElement(XmlEleTheme)
                    XmlEleThemeNew.Element("Id").Value = ModuleComun.GetTimeStamp()
                    XmlEleThemeNew.Element("Name").Value = XmlEleThemeNew.Element("Id").Value
                    Dim PathVal As String
                    PathVal = ModuleComun.GetTimeStamp()
                    PathVal += Mid(XmlEleThemeNew.Element("Icon").Value, InStrRev(XmlEleThemeNew.Element("Icon").Value, "."))
                    ' The icon file is copied under a new timestamp name that keeps the template's
                    ' extension, so replacing or deleting the new theme's icon leaves the
                    ' template's file in place.
                    FileIO.FileSystem.CopyFile(MyDocuments & "\Norvovia\themes\" & XmlEleThemeNew.Element("Icon").Value, MyDocuments & "\Norvovia\themes\" & PathVal)
                    XmlEleThemeNew.Element("Icon").Value = PathVal

                    PathVal = ModuleComun.GetTimeStamp()
                    PathVal += Mid(XmlEleThemeNew.Element("BackgroundImg").Value, InStrRev(XmlEleThemeNew.Element("BackgroundImg").Value, "."))
                    ' The background image is copied the same way, with its own GetTimeStamp call.
                    FileIO.FileSystem.CopyFile(MyDocuments & "\Norvovia\themes\" & XmlEleThemeNew.Element("BackgroundImg").Value, MyDocuments & "\Norvovia\themes\" & PathVal)
                    XmlEleThemeNew.Element("BackgroundImg").Value = PathVal

                    ' The new theme is added to the root and saved at once, so it exists on disk
                    ' before any button or list item refers to it.
                    xmlThemes.Root.Add(XmlEleThemeNew)
                    SaveXMLThemes()
                    TemplateFound = True
                    Exit For
                End If
            Next

            If TemplateFound Then
                Dim NewBtn As Button
                NewBtn = CreateThemeButton(XmlEleThemeNew)
                If Not IsNothing(NewBtn) Then
                    FormMain.FlowLayoutPanelThemes.Controls.Add(NewBtn)
                    ComboBoxThemes.DataSource = Nothing
                    ComboBoxThemes.Items.Clear()
                    ComboBoxThemes.Sorted = True
                    FormMain.ThemesDataSet.Tables("Theme").DefaultView.RowFilter = "Id >'" & 0 & "'"
                    FormMain.ThemesDataSet.Tables("Theme").DefaultView.Sort = "Name"
                    ComboBoxThemes.DataSource = FormMain.ThemesDataSet.Tables("Theme")
                    ComboBoxThemes.DisplayMember = "Name"
                    ComboBoxThemes.ValueMember = "Id"
                    ComboBoxThemes.SelectedValue = XmlEleThemeNew.Element("Id").Value
                    ' While the flag is set, the SelectedIndexChanged raised by selecting the new
                    ' Id returns at once, so the new theme is loaded here directly.
                    HandleComboBoxThemesSelectedIndexChanged()
                End If
            End If

            IgnoreEventsDueToSoftwareActions = False
        Catch ex As Exception
            ' The flag is also cleared on failure; if it stayed set, every later combo box
            ' selection would be ignored.
            IgnoreEventsDueToSoftwareActions = False
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAddTheme_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonAddTheme_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddTheme.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonAddTheme_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddTheme.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks for confirmation and removes the selected theme from the XML, saves it, calls
    ''' FormMain.InitThemesApplyDefaults, then rebinds the combo box and loads whatever it selects;
    ''' the theme named Forrest cannot be deleted this way.
    ''' </summary>
    Private Sub ButtonDeleteTheme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteTheme.Click
        Try
            If Not TextBoxThemeName.Text = "Forrest" Then
                ' DefaultButton2 makes No the default answer, so pressing Enter keeps the theme.
                If FormMain.ShowMsgBox(TextBoxThemeName.Text & vbNewLine & vbNewLine, "TxtDel", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then
                    IgnoreEventsDueToSoftwareActions = True
                    For Each XmlEleTheme As Xml.Linq.XElement In xmlThemes.Root.Elements()
                        ' Exit For follows Remove right away, so the loop never moves on after the
                        ' sequence has changed.
                        If XmlEleTheme.Element("Id").Value = ComboBoxThemes.SelectedValue Then
                            XmlEleTheme.Remove()
                            SaveXMLThemes()
                            Exit For
                        End If
                    Next
                    FormMain.InitThemesApplyDefaults(False)
                    ComboBoxThemes.DataSource = Nothing
                    ComboBoxThemes.Items.Clear()
                    ComboBoxThemes.Sorted = True
                    FormMain.ThemesDataSet.Tables("Theme").DefaultView.RowFilter = "Id >'" & 0 & "'"
                    FormMain.ThemesDataSet.Tables("Theme").DefaultView.Sort = "Name"
                    ComboBoxThemes.DataSource = FormMain.ThemesDataSet.Tables("Theme")
                    ComboBoxThemes.DisplayMember = "Name"
                    ComboBoxThemes.ValueMember = "Id"
                    ' No SelectedValue is set after rebinding, so the theme loaded is whichever
                    ' row the combo box selects by default.
                    HandleComboBoxThemesSelectedIndexChanged()
                    IgnoreEventsDueToSoftwareActions = False
                End If
            End If
            ' Called whether or not a theme was deleted.
            PreventForrestDeletion()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonDeleteTheme_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonDeleteTheme_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteTheme.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonDeleteTheme_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeleteTheme.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Lets the user pick a background picture, saves a resized copy in the themes folder, shows it
    ''' on PanelContent, and switches ThemeWorkingOn from background color to background image.
    ''' </summary>
    Private Sub ButtonFondoImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFondoImg.Click
        Try
            ' Held for the whole method so that handlers testing the flag take the check box
            ' changes below as actions of the program, not of the user.
            IgnoreEventsDueToSoftwareActions = True
            Dim PathVal As String
            ' The timestamp is taken before the dialog opens; the extension of the chosen file is
            ' added to it afterwards.
            PathVal = ModuleComun.GetTimeStamp()
            Dim OpenFD As New OpenFileDialog

            With OpenFD

                .Filter = "|*.gif;*.jpg;*.png;*.bmp|All files (*.*)|*.*"
                .FilterIndex = 1
                .RestoreDirectory = True

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    PathVal += Mid(.FileName, InStrRev(.FileName, "."))
                    ' The background is scaled to FormMain's current size; a picture that can't be
                    ' read or saved changes nothing.
                    If ImageResizeAndSave(OpenFD.FileName, MyDocuments & "\Norvovia\themes\" & PathVal, FormMain.Width, FormMain.Height) Then
                        PanelContent.BackgroundImage = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & PathVal, True)

                        ThemeWorkingOn.BackgroundImg = PathVal
                        ' The image and color options are set as opposites, and the check boxes
                        ' are set to match.
                        ThemeWorkingOn.UseBackgroundImg = True
                        ThemeWorkingOn.UseBackgroundColor = False

                        CheckBoxFondoImg.Checked = True
                        CheckBoxFondoRGB.Checked = False
                    End If
                End If
            End With
            OpenFD.Dispose()
            IgnoreEventsDueToSoftwareActions = False
        Catch ex As Exception
            IgnoreEventsDueToSoftwareActions = False
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonFondoImg_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonFondoImg_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFondoImg.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonFondoImg_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFondoImg.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Steps the navigation text size through 9, 11, 15 and 17 and back: from 9 it goes 11, 15, 17,
    ''' then turns at 17 to 15, 11, 9, and turns again at 9. Any other size matches no Case and is
    ''' kept as it is.
    ''' </summary>
    Private Sub ButtonAaNav_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAaNav.Click
        Try
            Dim BtnNav As Global.Norvovia._Button = PanelNavegar.Controls.Item(0)
            Select Case NavTextSize
                Case 9
                    NavTextSize = 11
                    TextSizeGoingUp = True
                Case 11
                    If TextSizeGoingUp Then
                        NavTextSize = 15
                    Else
                        NavTextSize = 9
                    End If
                Case 15
                    If TextSizeGoingUp Then
                        NavTextSize = 17
                    Else
                        NavTextSize = 11
                    End If
                Case 17
                    NavTextSize = 15
                    TextSizeGoingUp = False
            End Select
            ' The size is stored on the working theme and shown only on the first navigation
            ' preview button.
            ThemeWorkingOn.NavTextSize = NavTextSize
            BtnNav.Font = New Font(BtnNav.Font.FontFamily.Name, NavTextSize)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAaNav_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonAaNav_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAaNav.MouseEnter
        Me.Cursor = Cursors.Hand
        ' Each hover resets the direction to upward, so after leaving and returning at 15 the next
        ' click gives 17 even if the sizes were going down.
        TextSizeGoingUp = True
    End Sub

    Private Sub ButtonAaNav_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAaNav.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same cycle as ButtonAaNav_Click, applied to the menu size and the first menu preview button;
    ''' the direction flag is shared by both buttons.
    ''' </summary>
    Private Sub ButtonAaMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAaMenu.Click
        Try
            Dim BtnMenu As Global.Norvovia._Button = PanelMenu.Controls.Item(0) 'just for use the _Button and print the Text size on hover
            Select Case MenuTextSize
                Case 9
                    MenuTextSize = 11
                    TextSizeGoingUp = True
                Case 11
                    If TextSizeGoingUp Then
                        MenuTextSize = 15
                    Else
                        MenuTextSize = 9
                    End If
                Case 15
                    If TextSizeGoingUp Then
                        MenuTextSize = 17
                    Else
                        MenuTextSize = 11
                    End If
                Case 17
                    MenuTextSize = 15
                    TextSizeGoingUp = False
            End Select
            ThemeWorkingOn.MenuTextSize = MenuTextSize
            BtnMenu.Font = New Font(BtnMenu.Font.FontFamily.Name, MenuTextSize)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAaMenu_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonAaMenu_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAaMenu.MouseEnter
        Me.Cursor = Cursors.Hand
        ' Entering resets the shared direction to upward, as ButtonAaNav_MouseEnter does.
        TextSizeGoingUp = True
    End Sub

#End Region

End Class
