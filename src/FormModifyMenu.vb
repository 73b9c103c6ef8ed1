' Edits one menu button's caption, bold and hide flags, text, back and hover colors, and small and
' large images. Load builds a preview copy of the shared _ButtonToHandle from its tag and places
' it in PanelButtonToEdit. InitControls then fills the controls from the button's XElement and
' tag. While the form is open, each change goes to the preview and to the working tag. The
' button's XElement is written and SaveXML called only in ButtonClose_Click, which then applies
' everything to the real button. Cancel puts back the tag captured when the form was created, and
' the defaults button runs the OK path with SetDefault raised.
Imports System.xml
Imports System.Windows.Forms
Imports Norvovia.My.Resources
Imports System.Drawing
Imports System.Xml.Linq

Public Class FormModifyMenu
    Dim SessionTimeStamp As String = GetTimeStamp
    ''' <summary>
    ''' Field initializers run when the form is constructed, before Load, so _ButtonToHandle must
    ''' already point at the button being edited. This is the working tag that all edit handlers
    ''' write into.
    ''' </summary>
    Dim _ButtonToHandleTag As ButtonTagStructure = _ButtonToHandle.Tag
    ''' <summary>
    ''' Tag as it was when the form was created; ButtonAnular_Click assigns it back to
    ''' _ButtonToHandle to drop the session's edits.
    ''' </summary>
    Dim _ButtonToHandleTagOnEnter As ButtonTagStructure = _ButtonToHandle.Tag
    ''' <summary>
    ''' Preview button shown inside PanelButtonToEdit; edits change its look before anything reaches
    ''' the real button.
    ''' </summary>
    Dim _ButtonToHandleToShow As _Button
    ''' <summary>
    ''' XML node of the edited button; InitControls reads the title_bold and title_hide attributes
    ''' from it.
    ''' </summary>
    Dim _ButtonToHandleXElement As XElement = _ButtonToHandleTag.Xelement
    ''' <summary>
    ''' Stays True until Load ends, so the checkbox handlers exit early instead of writing to the
    ''' tag while InitControls sets the checkboxes from the XML.
    ''' </summary>
    Dim FormInitiating As Boolean = True
    ''' <summary>
    ''' Raised only by ButtonToDefault_Click just before it calls ButtonClose_Click, forcing the
    ''' reset branch there.
    ''' </summary>
    Dim SetDefault As Boolean = False
    Dim AreaContainer As _PanelContainer
    ''' <summary>
    ''' Drag state for moving the borderless form by holding ButtonCerrar; DragFormPos is the last
    ''' cursor position in screen coordinates.
    ''' </summary>
    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point

    Private Sub FormModifyMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            FormAlignment(Me)
            ' The preview is constructed from the same tag, so it starts with the real button's
            ' look.
            _ButtonToHandleToShow = New _Button(_ButtonToHandle.Tag)
            ' Clicks on the preview must not act like a real menu button.
            _ButtonToHandleToShow.click_events_disabled = True
            _ButtonToHandleToShow.Controls.Clear()
            _ButtonToHandleToShow.Location = New Point(0, 0)
            ' Top-left of the panel, whose height InitControls sets to ButtonMenuHeight.
            PanelButtonToEdit.Controls.Add(_ButtonToHandleToShow)

            'Inicializa controles si falta data
            InitControls()

            'ajusta al valor predefinido
            TextBoxName.Text = _ButtonToHandleTag.name
            ' Applied after InitControls, because that is where the checkboxes get their stored
            ' values, and their handlers are muted by FormInitiating.
            If CheckBoxShowText.Checked Then _ButtonToHandleToShow.Text = TextBoxName.Text Else _ButtonToHandleToShow.Text = ""
            If CheckBoxTextBold.Checked Then _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Bold) Else _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
            DragMayStart = False
            DragStarted = False
            ' From here on, checkbox changes are recorded into the tag.
            FormInitiating = False
        Catch ex As Exception
            ' Every handler in the form reports failures the same way: the method name, the
            ' message and the stack trace go to ShowError, and the form stays open.
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/FormModify_Load: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'Está seteado como el de defecto?
    Private Function IsDefaultSetting() As Boolean
        ' True when the preview matches the global menu look: regular font, caption shown, and the
        ' back, hover and text colors equal to MenuBackColor, MenuHoverBackColor and
        ' MenuTextColor. ButtonClose_Click then drops all style attributes instead of storing
        ' them.
        Try

            ' Uses And, not AndAlso, so every comparison is evaluated even after one fails.
            If CheckBoxTextBold.Checked = False And
                CheckBoxShowText.Checked = True And
                _ButtonToHandleToShow.BackColor = MenuBackColor And
                _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor = MenuHoverBackColor And
                _ButtonToHandleToShow.ForeColor = MenuTextColor Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' An exception counts as the default look, so ButtonClose_Click then takes the reset
            ' branch.
            Return True
        End Try
    End Function

    'Inicializa/Carga los valores
    Private Sub InitControls()
        Try

            ' Captions come from the current language row. ButtonCerrar carries the upper-cased
            ' "change" title and also serves as the drag handle.
            Me.Text = ""
            ButtonClose.Text = DataRowLanguageTexts("TxtOK").ToString
            ButtonAnular.Text = DataRowLanguageTexts("TxtCANCEL").ToString
            ButtonCerrar.Text = DataRowLanguageTexts("TxtChange").ToString.ToUpper
            ButtonToDefault.Text = DataRowLanguageTexts("TxtDefault").ToString
            LabelName.Text = DataRowLanguageTexts("TxtTitle").ToString

            ' Layout hangs off the preview panel. Example: panel Top 10, Height 60, small button
            ' Height 30. The large image button gets Height 60 and Top 10+60-60 = 10. The small
            ' one gets Top 10+60-30 = 40, so its bottom lines up with the large one. The color
            ' swatches go to Top 10+60+5 = 75.
            PanelButtonToEdit.Height = ButtonMenuHeight
            ButtonGetImgLarge.Height = PanelButtonToEdit.Height
            ButtonGetImgLarge.Top = PanelButtonToEdit.Top + PanelButtonToEdit.Height - ButtonGetImgLarge.Height
            ButtonDelLarge.Top = ButtonGetImgLarge.Top
            ButtonGetImgSmall.Top = ButtonGetImgLarge.Top + ButtonGetImgLarge.Height - ButtonGetImgSmall.Height
            ButtonDelSmall.Top = ButtonGetImgSmall.Top
            BtnBackColor.Left = PanelButtonToEdit.Left
            BtnHoverBackColor.Left = BtnBackColor.Left + BtnBackColor.Width + 5
            BtnBackColor.Top = PanelButtonToEdit.Top + PanelButtonToEdit.Height + 5
            BtnHoverBackColor.Top = BtnBackColor.Top
            ' The name box sits 25 pixels below the color swatches, with its label 2 pixels above
            ' it.
            TextBoxName.Top = BtnBackColor.Top + BtnBackColor.Height + 25
            LabelName.Top = TextBoxName.Top - LabelName.Height - 2

            '*****************
            CheckBoxTextBold.Checked = False
            ' A missing or empty title_bold leaves the box unchecked. Otherwise the string is
            ' converted to Boolean, which covers the "true"/"false" that ButtonClose_Click writes.
            If Not _ButtonToHandleXElement.Attribute("title_bold") Is Nothing Then
                If Not _ButtonToHandleXElement.Attribute("title_bold").Value = "" Then
                    CheckBoxTextBold.Checked = _ButtonToHandleXElement.Attribute("title_bold").Value
                End If
            End If

            '*****************
            CheckBoxShowText.Checked = True
            ' title_hide is stored inverted against the checkbox: "true" means the caption is
            ' hidden, so the box is unchecked.
            If Not _ButtonToHandleXElement.Attribute("title_hide") Is Nothing Then
                If Not _ButtonToHandleXElement.Attribute("title_hide").Value = "" Then
                    CheckBoxShowText.Checked = Not CBool(_ButtonToHandleXElement.Attribute("title_hide").Value)
                End If
            End If

            '*****************
            If _ButtonToHandleTag.ImgSmall = "" Then
                ButtonGetImgSmall.Image = My.Resources.MakeFotoSmall
                ButtonDelSmall.Visible = False
            Else
                ' Image names in the tag are file names relative to MyDocuments\Norvovia\imgs.
                ButtonGetImgSmall.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgSmall, False) 'sin padding
            End If

            '*****************
            If _ButtonToHandleTag.ImgLarge = "" Then
                ButtonGetImgLarge.Image = My.Resources.MakeFotoLarge
                ButtonDelLarge.Visible = False
            Else
                ButtonGetImgLarge.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgLarge, True) 'con padding
            End If

            '******************
            BtnBackColor.BackColor = _ButtonToHandleToShow.BackColor
            BtnBackColor.FlatAppearance.MouseOverBackColor = _ButtonToHandleToShow.BackColor

            ' The hover swatch shows the preview's hover color as its plain back color, so the
            ' user can see it without hovering.
            BtnHoverBackColor.BackColor = _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor
            BtnHoverBackColor.FlatAppearance.MouseOverBackColor = _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/InitControls: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'botones coloca una manito
    Private Sub ButtonGetImgSmall_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGetImgSmall.MouseEnter
        ' The image and color buttons show a hand cursor while the pointer is over them.
        Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonGetImgSmall_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGetImgSmall.MouseLeave
        Cursor = Cursors.Default
    End Sub
    Private Sub ButtonGetImgLarge_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGetImgLarge.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonGetImgLarge_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonGetImgLarge.MouseLeave
        Cursor = Cursors.Default
    End Sub

    'ButtonCANCEL
    Private Sub ButtonAnular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnular.Click
        Try

            ' Only the tag is restored. The XML and the real button's look were never changed in
            ' this session. Image files copied into the imgs folder during the session stay there.
            _ButtonToHandle.Tag = _ButtonToHandleTagOnEnter
            Me.Close()

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonAnular_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'ButtonGetImgLarge
    Private Sub ButtonGetImgLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetImgLarge.Click
        Try
            Dim ImgLargeNewName As String
            ' A fresh timestamp gives each picked image a new file name in the imgs folder; the
            ' original file's extension is added once a file is chosen.
            ImgLargeNewName = GetTimeStamp()

            Dim ofd As New OpenFileDialog()

            ' DefaultGetImageDir is shared, so the next image dialog opens in the folder last
            ' picked from, or in My Pictures the first time.
            If DefaultGetImageDir = "" Then DefaultGetImageDir = FileIO.SpecialDirectories.MyPictures
            ofd.InitialDirectory = DefaultGetImageDir
            ofd.Filter = "(*.gif;*.jpg;*.png;*.bmp)|*.gif;*.jpg;*.png;*.bmp|All files (*.*)|*.*"
            ofd.FilterIndex = 1
            ofd.RestoreDirectory = True
            ' Determine whether the user selected a file from the OpenFileDialog. 
            If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'Set image dir
                DefaultGetImageDir = Mid(ofd.FileName, 1, InStrRev(ofd.FileName, IO.Path.DirectorySeparatorChar) - 1)
                ' Adds the extension, dot included: in "C:\pics\a.jpg" the last "." is at 10, so
                ' ".jpg" is appended to the timestamp.
                ImgLargeNewName &= Mid(ofd.FileName, InStrRev(ofd.FileName, "."))

                ' The large image is resized to the nav button size; the small one to 32 x 32. A
                ' picture that can't be read or saved leaves the menu as it was.
                If Not ImageResizeAndSave(ofd.FileName, MyDocuments & "\Norvovia\imgs\" & ImgLargeNewName, ButtonNavWidth, ButtonNavHeight) Then Exit Sub

                ' A large image fills the preview and is centered.
                _ButtonToHandleToShow.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & ImgLargeNewName, True)
                _ButtonToHandleToShow.ImageAlign = ContentAlignment.MiddleCenter

                ' The tag gets the new name only after the resized copy was saved.
                _ButtonToHandleTag.ImgLarge = ImgLargeNewName
                ButtonGetImgLarge.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & ImgLargeNewName, True)
                ButtonDelLarge.Visible = True
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonGetImgLarge_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'ButtonGetImgSmall
    Private Sub ButtonGetImgSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetImgSmall.Click
        Try
            Dim ImgSmallNewName As String
            ImgSmallNewName = GetTimeStamp()

            Dim ofd As New OpenFileDialog()

            If DefaultGetImageDir = "" Then DefaultGetImageDir = FileIO.SpecialDirectories.MyPictures
            ofd.InitialDirectory = DefaultGetImageDir
            ofd.Filter = "(*.gif;*.jpg;*.png;*.bmp)|*.gif;*.jpg;*.png;*.bmp|All files (*.*)|*.*"
            ofd.FilterIndex = 1
            ofd.RestoreDirectory = True
            ' Determine whether the user selected a file from the OpenFileDialog. 
            If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'Set image dir
                DefaultGetImageDir = Mid(ofd.FileName, 1, InStrRev(ofd.FileName, IO.Path.DirectorySeparatorChar) - 1)
                ImgSmallNewName &= Mid(ofd.FileName, InStrRev(ofd.FileName, "."))

                ' Small images are stored at 32 x 32.
                If Not ImageResizeAndSave(ofd.FileName, MyDocuments & "\Norvovia\imgs\" & ImgSmallNewName, 32, 32) Then Exit Sub
                _ButtonToHandleTag.ImgSmall = ImgSmallNewName
                ' The large image wins on the button. The small one is shown bottom-right on the
                ' preview only while no large image is set.
                If _ButtonToHandleTag.ImgLarge = "" Then
                    _ButtonToHandleToShow.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & ImgSmallNewName, False)
                    _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                End If

                ButtonGetImgSmall.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & ImgSmallNewName, False)
                ButtonDelSmall.Visible = True

            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonGetImgSmall_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'ButtonDelLarge
    Private Sub ButtonDelLarge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelLarge.Click
        Try
            ' Only the tag reference is cleared; the file in the imgs folder is left on disk.
            If _ButtonToHandleTag.ImgLarge <> "" Then
                _ButtonToHandleTag.ImgLarge = ""
                ' With the large image gone, the preview falls back to the small image, or to the
                ' folder icon if neither is set. Both are aligned bottom-right.
                If _ButtonToHandleTag.ImgSmall = "" Then
                    _ButtonToHandleToShow.Image = My.Resources.folder_26x26
                Else
                    _ButtonToHandleToShow.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgSmall, False)
                End If
                _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                ButtonGetImgLarge.Image = My.Resources.MakeFotoLarge
                ButtonDelLarge.Visible = False
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonDelLarge_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'ButtonDelSmall
    Private Sub ButtonDelSmall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelSmall.Click
        Try
            ' Removing the small image changes the preview only when no large image is set, since
            ' otherwise the large one is what it shows.
            If _ButtonToHandleTag.ImgSmall <> "" Then
                _ButtonToHandleTag.ImgSmall = ""
                If _ButtonToHandleTag.ImgLarge = "" Then
                    _ButtonToHandleToShow.Image = My.Resources.folder_26x26
                    _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                End If

                ButtonGetImgSmall.Image = My.Resources.MakeFotoSmall
                ButtonDelSmall.Visible = False
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonDelSmall_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'GOOOOOOOOOO
    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Try
            'Guarda la informacion en el _ButtonToHandle
            Dim _XML As XElement = _ButtonToHandleTag.Xelement

            ' Reset branch: the caption is always shown in a regular font and the global menu
            ' colors are used. The tag's style fields are cleared, and SetAttributeValue with
            ' Nothing removes each style attribute, so InitControls falls back to its defaults
            ' next time.
            If SetDefault Or IsDefaultSetting() = True Then
                _ButtonToHandle.Text = TextBoxName.Text
                _ButtonToHandle.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
                _ButtonToHandle.ForeColor = MenuTextColor
                _ButtonToHandle.BackColor = MenuBackColor
                _ButtonToHandle.FlatAppearance.MouseOverBackColor = MenuHoverBackColor

                _ButtonToHandleTag.backcolor = ""
                _ButtonToHandleTag.hoverbackcolor = ""
                _ButtonToHandleTag.name_bold = False
                _ButtonToHandleTag.name_color = ""
                _ButtonToHandleTag.name_hide = False

                _XML.SetAttributeValue("title_bold", Nothing)
                _XML.SetAttributeValue("title_color", Nothing)
                _XML.SetAttributeValue("title_hide", Nothing)

                _XML.SetAttributeValue("backcolor", Nothing)
                _XML.SetAttributeValue("hoverbackcolor", Nothing)
            Else
                ' Custom branch: the real button gets the preview's caption state, font and text
                ' color, and the back and hover colors shown on the swatches.
                If CheckBoxShowText.Checked Then _ButtonToHandle.Text = TextBoxName.Text Else _ButtonToHandle.Text = ""
                If CheckBoxTextBold.Checked Then _ButtonToHandle.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Bold) Else _ButtonToHandle.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
                _ButtonToHandle.ForeColor = _ButtonToHandleToShow.ForeColor
                _ButtonToHandle.BackColor = BtnBackColor.BackColor
                _ButtonToHandle.FlatAppearance.MouseOverBackColor = BtnHoverBackColor.BackColor

                ' Booleans are written as "true"/"false", which InitControls converts back.
                _XML.SetAttributeValue("title_bold", CheckBoxTextBold.Checked)
                ' Color as #RRGGBB in hex, for example R 255, G 128, B 0 gives "#FF8000". It is
                ' taken from the preview, not from the tag's name_color.
                _XML.SetAttributeValue("title_color", String.Format("#{0:X2}{1:X2}{2:X2}", _ButtonToHandleToShow.ForeColor.R, _ButtonToHandleToShow.ForeColor.G, _ButtonToHandleToShow.ForeColor.B))
                _XML.SetAttributeValue("title_hide", Not CheckBoxShowText.Checked)

                ' These are the tag strings set by the color handlers, not the swatch colors used
                ' on the button above.
                _XML.SetAttributeValue("backcolor", _ButtonToHandleTag.backcolor)
                _XML.SetAttributeValue("hoverbackcolor", _ButtonToHandleTag.hoverbackcolor)
            End If

            'SET XML GENERAL
            _XML.SetAttributeValue("title", TextBoxName.Text)
            ' Title, size flag and image names are written on both branches, so the defaults
            ' button keeps the name and images.
            _XML.SetAttributeValue("doublesize", _ButtonToHandleTag.DoubleSize)
            _XML.SetAttributeValue("imgsmall", _ButtonToHandleTag.ImgSmall)
            _XML.SetAttributeValue("imglarge", _ButtonToHandleTag.ImgLarge)


            ' Runs only after every attribute has been written.
            SaveXML() '<<<<<<<SAVE!

            'Muestra los cambios en el _ButtonToHandle            
            AreaContainer = FormMain.SplitContainerCenter.Panel1.Controls(_ButtonToHandleTag.Container_Navs_Name)

            ' Same precedence as the preview: a large image centered, else the small one
            ' bottom-right, else the folder icon bottom-right.
            If Not _ButtonToHandleTag.ImgLarge = "" Then
                _ButtonToHandle.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgLarge, True)
                _ButtonToHandle.ImageAlign = ContentAlignment.MiddleCenter
            Else
                If Not _ButtonToHandleTag.ImgSmall = "" Then
                    _ButtonToHandle.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgSmall, False)
                    _ButtonToHandle.ImageAlign = ContentAlignment.BottomRight
                Else
                    _ButtonToHandle.Image = My.Resources.folder_26x26
                    _ButtonToHandle.ImageAlign = ContentAlignment.BottomRight
                End If
            End If
            ' FormMain's ControlToShowInButton receives the button's final image through its Tag.
            FormMain.ControlToShowInButton.Tag = _ButtonToHandle.Image
            ' The edited name goes into the tag, and the tag is assigned back to the button before
            ' the tooltip, location label and design are refreshed from it.
            _ButtonToHandleTag.name = TextBoxName.Text
            _ButtonToHandle.Tag = _ButtonToHandleTag

            'calcula el design dinamicamente
            _ButtonToHandle.SetToolTipIfRequiered()
            FormMain.LabelLocation.Text = RoutingString(_ButtonToHandle)
            SetBtnDesign(_ButtonToHandle, _ButtonToHandle.TheBtnType, BtnStyle.StyleDefault)
            Me.Close()

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonClose_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'BtnFullText Color coloca vlor
    Private Sub ButtonAaRGBText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAaRGBText.Click
        Try
            ' MyCustomColors is shared by all three color dialogs, so custom colors defined in one
            ' are offered in the others and in later sessions.
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = _ButtonToHandleToShow.ForeColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                _ButtonToHandleToShow.ForeColor = ColorDialogRGB.Color
                ' Stored as #RRGGBB, the same format ButtonClose_Click writes to title_color.
                _ButtonToHandleTag.name_color = String.Format("#{0:X2}{1:X2}{2:X2}", _ButtonToHandleToShow.ForeColor.R, _ButtonToHandleToShow.ForeColor.G, _ButtonToHandleToShow.ForeColor.B)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonAaRGBText_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'cambio de texto
    Private Sub TextBoxName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxName.TextChanged
        If CheckBoxShowText.Checked Then _ButtonToHandleToShow.Text = TextBoxName.Text Else _ButtonToHandleToShow.Text = ""
    End Sub

    'Negrita
    Private Sub CheckBoxTextBold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxTextBold.CheckedChanged
        Try
            ' Ignored during load, so setting the box from the XML does not touch the tag.
            If FormInitiating = True Then Exit Sub
            If CheckBoxTextBold.Checked Then _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Bold) Else _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
            _ButtonToHandleTag.name_bold = CheckBoxTextBold.Checked
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/CheckBoxTextBold_CheckedChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'Texto visible?
    Private Sub CheckBoxShowText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxShowText.Click
        Try
            If FormInitiating = True Then Exit Sub
            If CheckBoxShowText.Checked Then _ButtonToHandleToShow.Text = TextBoxName.Text Else _ButtonToHandleToShow.Text = ""
            ' name_hide is the inverse of the checkbox, matching the title_hide attribute.
            _ButtonToHandleTag.name_hide = Not CheckBoxShowText.Checked
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/CheckBoxShowText_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    'BackgraoundColor
    Private Sub BtnBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBackColor.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = _ButtonToHandleToShow.BackColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                _ButtonToHandleToShow.BackColor = ColorDialogRGB.Color
                ' The tag gets #RRGGBB; ButtonClose_Click writes this string to the backcolor
                ' attribute.
                _ButtonToHandleTag.backcolor = String.Format("#{0:X2}{1:X2}{2:X2}", _ButtonToHandleToShow.BackColor.R, _ButtonToHandleToShow.BackColor.G, _ButtonToHandleToShow.BackColor.B)
                BtnBackColor.BackColor = ColorDialogRGB.Color
                ' The swatch takes the color for both states, as in InitControls.
                BtnBackColor.FlatAppearance.MouseOverBackColor = ColorDialogRGB.Color
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/BtnBackColor_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub BtnBackColor_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBackColor.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub BtnBackColor_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBackColor.MouseLeave
        Cursor = Cursors.Default
    End Sub


    'Hover_BackgraoundColor
    Private Sub BtnHoverBackColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHoverBackColor.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ' The dialog starts at the preview's current hover color; the preview button shows it
            ' only while the pointer is over it.
            ColorDialogRGB.Color = _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor = ColorDialogRGB.Color
                ' The tag gets #RRGGBB, written by ButtonClose_Click to the hoverbackcolor
                ' attribute.
                _ButtonToHandleTag.hoverbackcolor = String.Format("#{0:X2}{1:X2}{2:X2}", ColorDialogRGB.Color.R, ColorDialogRGB.Color.G, ColorDialogRGB.Color.B)
                BtnHoverBackColor.BackColor = ColorDialogRGB.Color
                BtnHoverBackColor.FlatAppearance.MouseOverBackColor = ColorDialogRGB.Color
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/BtnHoverBackColor_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub BtnHoverBackColor_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHoverBackColor.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub BtnHoverBackColor_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHoverBackColor.MouseLeave
        Cursor = Cursors.Default
    End Sub

    'drag forms
    Private Sub ButtonCerrar_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseDown
        ' Pressing on ButtonCerrar arms dragging and records the screen cursor position as the
        ' reference point.
        DragMayStart = True
        DragFormPos = Cursor.Position
    End Sub
    Private Sub ButtonCerrar_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCerrar.MouseLeave
        ' Leaving the button or releasing the mouse ends the drag.
        DragMayStart = False
        DragStarted = False
    End Sub
    Private Sub ButtonCerrar_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim CurrentMouseCursorLocation As Point = Cursor.Position
        If DragMayStart Then
            DragStarted = True
            ' Moves the form by the cursor's movement since the last event. Example: reference
            ' (500,300), cursor now at (510,295), so the form moves 10 right and 5 up.
            Me.Location = New Point(Me.Left - (DragFormPos.X - CurrentMouseCursorLocation.X), Me.Top - (DragFormPos.Y - CurrentMouseCursorLocation.Y))
            ' The reference moves with the cursor, so each move applies only the new step.
            DragFormPos = CurrentMouseCursorLocation
        End If
    End Sub
    Private Sub ButtonCerrar_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseUp
        DragMayStart = False
        DragStarted = False
    End Sub

    'ButtonToDefault_Click Seteamos default color y pos
    Private Sub ButtonToDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonToDefault.Click
        Try
            ' Runs the OK path with SetDefault raised, so the style attributes are removed. The
            ' name and images are still taken from the current controls and tag.
            SetDefault = True
            ButtonClose_Click(ButtonClose, New EventArgs)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModifyMenu/ButtonToDefault_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

End Class
