' Builds and lays out the theme editor form, then shows the theme being edited in a preview area.
' On load, InitControls binds the themes combo box, creates two sample buttons in each of the
' navigation and menu preview panels, and positions the colour and text-size controls around those
' panels. After that, the current theme is selected and its handler is run, and SetFormDesign
' paints the preview background from ThemeWorkingOn. Only then are the
' IgnoreEventsDueToSoftwareActions and FirstRunTerminated flags changed. Each step catches its own
' exceptions and reports them through ShowError, so a failure in one step does not stop the form
' from opening.
Partial Public Class FormThemeEditor
    Inherits System.Windows.Forms.Form

#Region "Form control events"

    ''' <summary>
    ''' The order matters here: the combo box must be bound before a value can be selected, and the
    ''' preview needs the theme data before it can be painted.
    ''' </summary>
    Private Sub FormThemeEditor_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            InitControls()

            ' SelectedValue is matched against the Id column, because InitControls set ValueMember
            ' to "Id". The handler is then called directly so that the selected theme is loaded
            ' through the same path a user selection takes.
            ComboBoxThemes.SelectedValue = FormMain.CurrentTheme.Id
            HandleComboBoxThemesSelectedIndexChanged()

            ' SetFormDesign reads ThemeWorkingOn, so it runs only after the theme has been
            ' selected and handled.
            SetFormDesign()

            ' This flag is cleared only now, after all of the programmatic control changes above
            ' are done.
            IgnoreEventsDueToSoftwareActions = False

            FirstRunTerminated = True

            ' The delete button's state is set from the name that was just loaded.
            PreventForrestDeletion()

            ' Both drag flags start out false for each new form instance.
            DragMayStart = False
            DragStarted = False

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/FormThemeEditor_Load: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' The delete button is disabled only when the name box holds exactly "Forrest". Any other name
    ''' enables it, so calling this after each change of name keeps the button in step.
    ''' </summary>
    Private Sub PreventForrestDeletion()
        If TextBoxThemeName.Text = "Forrest" Then
            ButtonDeleteTheme.Enabled = False
        Else
            ButtonDeleteTheme.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The preview is reset first and then the theme is applied. The image and the colour are
    ''' handled separately, and each one has its own checkbox.
    ''' </summary>
    Private Sub SetFormDesign()

        Try
            ' Background Image
            CheckBoxFondoImg.Checked = False
            ' The image is cleared first so that an earlier theme's image does not stay on screen
            ' when the new theme has none.
            PanelContent.BackgroundImage = Nothing
            ' The image is shown only when the flag is on, the name is non-empty and the file
            ' exists under the themes folder. For example, "bg.jpg" is looked for at MyDocuments +
            ' "\Norvovia\themes\bg.jpg". In every other case the checkbox stays unchecked.
            If ThemeWorkingOn.UseBackgroundImg Then
                If ThemeWorkingOn.BackgroundImg <> "" Then
                    If IO.File.Exists(MyDocuments + "\Norvovia\themes\" + ThemeWorkingOn.BackgroundImg) Then
                        PanelContent.BackgroundImage = GetImageFromFile(MyDocuments + "\Norvovia\themes\" + ThemeWorkingOn.BackgroundImg, True)
                        PanelContent.BackgroundImageLayout = ImageLayout.Stretch
                        CheckBoxFondoImg.Checked = True
                    End If
                End If
            End If

            ' Background Color
            CheckBoxFondoRGB.Checked = False
            ' The colour applies only when the flag is on and the theme's colour string is not
            ' empty. It is taken from BackgroundColor, not parsed from the string here. In every
            ' other case the preview falls back to black.
            If ThemeWorkingOn.UseBackgroundColor Then
                If ThemeWorkingOn.BackgroundColor <> "" Then
                    PanelContent.BackColor = BackgroundColor
                    CheckBoxFondoRGB.Checked = True
                Else
                    PanelContent.BackColor = Color.Black
                End If
            Else
                PanelContent.BackColor = Color.Black
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/SetFormDesign: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Layout is built from the two preview panels outward. Because each control's position depends
    ''' on controls placed before it, the order of the steps below has to be kept.
    ''' </summary>
    Private Sub InitControls()
        ' Init the various controls of the form

        Dim ButtonTag As ButtonTagStructure

        Dim filename As String
        Dim filename_name As String

        Try
            ' Init ComboBoxThemes
            FormMain.ThemesDataSet.Tables("Theme").DefaultView.RowFilter = String.Format("Id >'{0}'", 0)
            FormMain.ThemesDataSet.Tables("Theme").DefaultView.Sort = "Name"
            ComboBoxThemes.DataSource = FormMain.ThemesDataSet.Tables("Theme")
            ComboBoxThemes.DisplayMember = "Name"
            ComboBoxThemes.ValueMember = "Id"

            ' Init ButtonThemeImg
            With ButtonThemeImg
                .FlatAppearance.MouseOverBackColor = Color.White
                .Padding = New Padding(0, 0, 1, 1)
                .Margin = New Padding(0)
            End With

            ' Create Nav btn
            ButtonTag = GetButtonTag(BtnType.BtnNav, AreaEnum.AreaNav, "", "", 1)
            ' The sample button's caption is built from the file name in the path. For example,
            ' "C:\Windows\notepad.exe" has its last backslash at position 11 and its dot at
            ' position 19. Mid then takes 7 characters from position 12, giving "notepad", which
            ' is capitalised to "Notepad". A dot must follow the last backslash, or the length
            ' becomes negative.
            filename = GetNotePadPath()
            filename_name = Mid(filename,
                        InStrRev(filename, "\") + 1,
                        InStrRev(filename, ".") - InStrRev(filename, "\") - 1)
            ButtonTag.name = Mid(filename_name, 1, 1).ToUpper() + Mid(filename_name, 2).ToLower()
            ButtonTag.path = filename
            ' The real button gets position 1 and the filler gets position 2, which is why the
            ' panel below is sized for two buttons.
            PanelNavegar.Controls.Add(New _Button(ButtonTag, True))
            ButtonTag = GetButtonTag(BtnType.BtnFillerNav, AreaEnum.AreaNav, "", "", 2)
            PanelNavegar.Controls.Add(New _Button(ButtonTag, True))
            PanelNavegar.Size = New Size(2 * (ButtonNavWidth + ButtonMargin), ButtonNavHeight + ButtonMargin)
            ' The panel is centred horizontally with its top at 120. For example, a form 800 wide
            ' and a panel 300 wide give a left edge of 250.
            PanelNavegar.Location = New Point(CInt((Me.Width / 2) - (PanelNavegar.Width / 2)), 120)
            ' The text-size buttons sit just left of the panel, and each RGB button is 3 px
            ' further left. The title controls form a row directly above the panel.
            ButtonAaNav.Left = PanelNavegar.Left - ButtonAaNav.Width - 1
            ButtonAaNav.Top = PanelNavegar.Top + 10
            ButtonAaRGBNav.Left = ButtonAaNav.Left - ButtonAaRGBNav.Width - 3
            ButtonAaRGBNav.Top = ButtonAaNav.Top
            ButtonAaTitel.Left = ButtonAaNav.Left
            ButtonAaTitel.Top = PanelNavegar.Top - ButtonAaTitel.Height - 3
            ButtonAaRGBTitel.Left = ButtonAaTitel.Left - ButtonAaRGBTitel.Width - 3
            ButtonAaRGBTitel.Top = ButtonAaTitel.Top
            LabelTitel.Left = PanelNavegar.Left + ButtonMargin
            LabelTitel.Top = PanelNavegar.Top - LabelTitel.Height


            ' Create Menu btn
            ButtonTag = GetButtonTag(BtnType.BtnMenu, AreaEnum.AreaMenu, "", "", 1)
            ButtonTag.name = "ABC"
            PanelMenu.Controls.Add(New _Button(ButtonTag, True))
            ButtonTag = GetButtonTag(BtnType.BtnFiller, AreaEnum.AreaMenu, "", "", 2)
            PanelMenu.Controls.Add(New _Button(ButtonTag, True))
            PanelMenu.Size = New Size(2 * (ButtonMenuWidth + ButtonMargin), ButtonMenuHeight + ButtonMargin)
            ' The menu panel is placed directly under the navigation panel, with the same left
            ' edge, so both previews line up.
            PanelMenu.Location = New Point(PanelNavegar.Left, PanelNavegar.Top + PanelNavegar.Height)
            ButtonAaMenu.Left = PanelMenu.Left - ButtonAaMenu.Width - 1
            ButtonAaMenu.Top = PanelMenu.Top + 10
            ButtonAaRGBMenu.Left = ButtonAaMenu.Left - ButtonAaRGBMenu.Width - 3
            ButtonAaRGBMenu.Top = ButtonAaMenu.Top


            ' Size form with custom button location
            Me.Size = New Size(Me.Width, (PanelNavegar.Height + PanelMenu.Height) + 160)

            ' Init the textes
            ButtonCerrar.Width = PanelForm.Width - PictureBoxLogo.Width - 5
            ButtonCerrar.Left = PictureBoxLogo.Left + PictureBoxLogo.Width + 5
            ButtonCerrar.Text = DataRowLanguageTexts.Item("TxtThemes").ToString()


            ' NAV
            ' nav button background
            BtnNavHoverBackgroundC.Location = New Point(PanelNavegar.Left - BtnNavHoverBackgroundC.Width - 3,
                                                        ButtonAaRGBNav.Top + ButtonAaRGBNav.Height + 3)
            BtnNavBackgroundC.Location = New Point(BtnNavHoverBackgroundC.Left - BtnNavBackgroundC.Width - 3,
                                                   BtnNavHoverBackgroundC.Top)

            ' Nav Border
            BtnNavBorderC.Location = New Point(BtnNavBackgroundC.Left - BtnNavBorderC.Width - 3,
                                               BtnNavBackgroundC.Top)

            ' Use Nav border
            UseBtnNavBorderC.Location = New Point(BtnNavBorderC.Left + BtnNavBorderC.Width - UseBtnNavBorderC.Width,
                                                  BtnNavBorderC.Top + BtnNavBorderC.Height + 2)


            ' MENU
            ' menu button background
            BtnMenuHoverBackgroundC.Location = New Point(PanelMenu.Left - BtnMenuHoverBackgroundC.Width - 3,
                                                         ButtonAaRGBMenu.Top + ButtonAaRGBMenu.Height + 3)
            BtnMenuBackgroundC.Location = New Point(BtnMenuHoverBackgroundC.Left - BtnMenuBackgroundC.Width - 3,
                                                     BtnMenuHoverBackgroundC.Top)

            ' Menu Border
            BtnMenuBorderC.Location = New Point(BtnMenuBackgroundC.Left - BtnMenuBorderC.Width - 3,
                                                 BtnMenuBackgroundC.Top)

            ' Use Menu Border
            UseBtnMenuBorderC.Location = New Point(BtnMenuBorderC.Left + BtnMenuBorderC.Width - UseBtnMenuBorderC.Width,
                                                    BtnMenuBorderC.Top + BtnMenuBorderC.Height + 2)


            ' nav filler border
            BtnNavFillerBorderC.Location = New Point(PanelNavegar.Left + PanelNavegar.Width + 3,
                                                 BtnNavHoverBackgroundC.Top)

            ' Use Nav Filler Border
            UseBtnNavFillerBorderC.Location = New Point(BtnNavFillerBorderC.Left + BtnNavFillerBorderC.Width - UseBtnNavFillerBorderC.Width,
                                                    BtnNavFillerBorderC.Top + BtnNavFillerBorderC.Height + 2)

            ' nav filler background
            BtnNavFillerBackgroundC.Location = New Point(BtnNavFillerBorderC.Left + BtnNavFillerBorderC.Width + 3,
                                                         BtnNavFillerBorderC.Top)
            BtnNavFillerHoverBackgroundC.Location = New Point(BtnNavFillerBackgroundC.Left + BtnNavFillerBackgroundC.Width + 3,
                                                              BtnNavFillerBackgroundC.Top)

            ' menu filler border
            BtnMenuFillerBorderC.Location = New Point(PanelMenu.Left + PanelMenu.Width + 3,
                                                      BtnMenuHoverBackgroundC.Top)

            ' Use Menu Filler Border
            UseBtnMenuFillerBorderC.Location = New Point(BtnMenuFillerBorderC.Left + BtnMenuFillerBorderC.Width - UseBtnMenuFillerBorderC.Width,
                                                         BtnMenuFillerBorderC.Top + BtnMenuFillerBorderC.Height + 2)

            ' menu filler background
            BtnMenuFillerBackgroundC.Location = New Point(BtnMenuFillerBorderC.Left + BtnMenuFillerBorderC.Width + 3,
                                                          BtnMenuFillerBorderC.Top)
            BtnMenuFillerHoverBackgroundC.Location = New Point(BtnMenuFillerBackgroundC.Left + BtnMenuFillerBackgroundC.Width + 3,
                                                               BtnMenuFillerBackgroundC.Top)


            ' Set buttons design properties
            SetButtonsCustomProperties()

            ' Bottom buttons
            ButtonClose.Top = 5
            ButtonClose.Left = PanelForm.Left + PanelForm.Width - ButtonClose.Width - 8
            ButtonClose.Text = DataRowLanguageTexts.Item("TxtOK").ToString()


            ButtonAddTheme.Top = 5
            ButtonAddTheme.Left = ButtonClose.Left - ButtonAddTheme.Width - 8
            ' Only the first word of the "new" text is used, so the caption stays short.
            ButtonAddTheme.Text = DataRowLanguageTexts.Item("TxtNew").ToString().Split(" "c)(0)


            ButtonAnular.Top = 5
            ButtonAnular.Left = ButtonAddTheme.Left - ButtonAnular.Width - 8
            ButtonAnular.Text = DataRowLanguageTexts.Item("TxtCANCEL").ToString()


            ButtonDeleteTheme.Top = 5
            ButtonDeleteTheme.Left = ButtonAnular.Left - ButtonDeleteTheme.Width - 8
            ButtonDeleteTheme.Text = DataRowLanguageTexts.Item("TxtDel").ToString()

            ' The final height is taken from the bottom of the lowest menu picker plus a margin.
            Me.Height = PanelContent.Top + BtnMenuBackgroundC.Top + BtnMenuBackgroundC.Height + 46

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/InitControls: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Applies the theme's colours, border and font to one preview button. A TextSize of 0 means
    ''' the program's default size. An omitted TextColor is Color.Empty, which leaves ForeColor
    ''' unchanged.
    ''' </summary>
    Private Sub SetButtonCustomProperties(ByRef ButtonToUpdate As _Button,
                                          BackColor As Drawing.Color, HoverBackColor As Drawing.Color,
                                          UseBorder As Boolean, BorderColor As Drawing.Color,
                                          Optional TextSize As Single = 0.0, Optional TextColor As Drawing.Color = Nothing)

        Try
            With ButtonToUpdate
                .BackColor = BackColor
                .FlatAppearance.MouseOverBackColor = HoverBackColor
                If UseBorder Then
                    ' A border is shown as 1 px wide in the chosen colour, or set to 0 px when
                    ' borders are off.
                    .FlatAppearance.BorderSize = 1
                    .FlatAppearance.BorderColor = BorderColor
                Else
                    .FlatAppearance.BorderSize = 0
                End If
                If TextSize = 0.0 Then
                    ' The new Font is built from the family name and size only, so any bold or
                    ' italic style the button had is lost.
                    .Font = New Font(.Font.FontFamily.Name, ProgDefaultTextSize)
                Else
                    .Font = New Font(.Font.FontFamily.Name, TextSize)
                End If
                If TextColor <> Color.Empty Then .ForeColor = TextColor
            End With
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/SetButtonCustomProperties: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try

    End Sub

#End Region

End Class
