' Event handlers for the theme editor's text sizes, text colors, background and border previews.
' Each color button loads the shared ColorDialogRGB with MyCustomColors and the current color
' field; on OK it writes the color back to that field, stores it in ThemeWorkingOn as a "#RRGGBB"
' string, and repaints a preview control. Preview buttons are read by position: index 0 of
' PanelNavegar or PanelMenu for the main button, index 1 for the filler.
' IgnoreEventsDueToSoftwareActions is raised while code changes check boxes, so their
' CheckedChanged handlers return at once instead of re-entering. ButtonClose keeps the working
' theme, and ButtonAnular saves xmlThemesBackup in its place.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.Windows.Forms
Imports System.Drawing.Text
Imports System.Drawing


Partial Public Class FormThemeEditor
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Puts back the default cursor. Each MouseEnter/MouseLeave pair below does the same for its
    ''' own button, switching to a hand on enter.
    ''' </summary>
    Private Sub ButtonAaMenu_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaMenu.MouseLeave
        Cursor = Cursors.Default

    End Sub

    Private Sub ButtonAaRGBNav_Click(sender As Object, e As EventArgs) Handles ButtonAaRGBNav.Click
        Try
            ' The cast runs before the dialog opens. If the panel's first control is not a
            ' _Button, the exception is caught and no dialog appears.
            Dim _Button As _Button = CType(PanelNavegar.Controls.Item(0), _Button)
            ColorDialogRGB.CustomColors = MyCustomColors 'assign the previous custom colors to the dialog
            ColorDialogRGB.Color = NavTextColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then 'show the dialog and check if returns OK

                ' Every picker in this form shares MyCustomColors, so custom swatches added here
                ' show up in the next dialog, whichever button opens it.
                MyCustomColors = ColorDialogRGB.CustomColors

                NavTextColor = ColorDialogRGB.Color
                ' Alpha is dropped. For example, R=255, G=128, B=0 gives "#FF8000".
                ThemeWorkingOn.NavTextColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavTextColor.R, NavTextColor.G, NavTextColor.B)

                ' Only the preview button's text color changes here, so the result shows without
                ' rebuilding the panel.
                _Button.ForeColor = NavTextColor
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAaRGBNav_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonAaRGBNav_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaRGBNav.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonAaRGBNav_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaRGBNav.MouseLeave
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same flow as the navigation text picker, but for the first control of PanelMenu and the
    ''' MenuTextColor field.
    ''' </summary>
    Private Sub ButtonAaRGBMenu_Click(sender As Object, e As EventArgs) Handles ButtonAaRGBMenu.Click
        Try
            Dim _Button As _Button = CType(PanelMenu.Controls.Item(0), _Button)
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuTextColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuTextColor = ColorDialogRGB.Color
                ' Stored as a six-digit hex string, the same format as the other theme colors.
                ThemeWorkingOn.MenuTextColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuTextColor.R, MenuTextColor.G, MenuTextColor.B)

                _Button.ForeColor = MenuTextColor
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAaRGBMenu_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonAaRGBMenu_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaRGBMenu.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonAaRGBMenu_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaRGBMenu.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Try
            ' The flag stops check box handlers from reacting while the theme is saved and
            ' reapplied. It is cleared only when that fails, as the form then stays open.
            IgnoreEventsDueToSoftwareActions = True
            ' The steps run in this order, and Close is reached only if all three return without
            ' throwing.
            UpdateXMLThemes(False)

            SetThisThemeAsDefault(ThemeWorkingOn)
            FormMain.InitThemesApplyDefaults(False)
            Close()
        Catch ex As Exception
            ' Clearing the flag here lets the check boxes react again while the form stays open
            ' after a failed save.
            IgnoreEventsDueToSoftwareActions = False
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonClose_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonClose_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonClose_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonClose.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonAnular_Click(sender As Object, e As EventArgs) Handles ButtonAnular.Click
        Try
            ' The flag is not lowered on success, because the form closes right after.
            IgnoreEventsDueToSoftwareActions = True
            ' Makes xmlThemesBackup the current themes before saving, so SaveXMLThemes writes the
            ' backup's content instead of this session's edits.
            xmlThemes = xmlThemesBackup
            SaveXMLThemes()
            FormMain.InitThemesApplyDefaults(False)
            Close()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAnular_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub ButtonAnular_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAnular.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonAnular_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAnular.MouseLeave
        Cursor = Cursors.Default

    End Sub

    Private Sub ButtonFondoRGB_Click(sender As Object, e As EventArgs) Handles ButtonFondoRGB.Click
        Try
            ' Raised before the dialog so that setting the two background check boxes below does
            ' not run their CheckedChanged handlers.
            IgnoreEventsDueToSoftwareActions = True

            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = BackgroundColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then 'show the dialog and check if returns OK

                MyCustomColors = ColorDialogRGB.CustomColors
                BackgroundColor = ColorDialogRGB.Color
                ThemeWorkingOn.BackgroundColor = String.Format("#{0:X2}{1:X2}{2:X2}", BackgroundColor.R, BackgroundColor.G, BackgroundColor.B)

                ' Choosing a color switches the theme from image mode to color mode. The two Use
                ' flags are always set opposite each other here.
                ThemeWorkingOn.UseBackgroundColor = True
                ThemeWorkingOn.UseBackgroundImg = False

                ' The image is cleared first because a BackgroundImage is drawn over BackColor and
                ' would hide the new color.
                PanelContent.BackgroundImage = Nothing
                PanelContent.BackColor = BackgroundColor

                ' The button keeps the chosen color. The check box handlers fall back to this
                ' color when BackgroundColor is Color.Empty.
                ButtonFondoRGB.BackColor = BackgroundColor

                ' These assignments only move the boxes to match the theme. The raised flag keeps
                ' their handlers from repeating the work.
                CheckBoxFondoImg.Checked = False
                CheckBoxFondoRGB.Checked = True

            End If
            ' Lowered on both OK and Cancel, so the check boxes respond again afterwards.
            IgnoreEventsDueToSoftwareActions = False
        Catch ex As Exception
            IgnoreEventsDueToSoftwareActions = False
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonFondoRGB_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try

    End Sub
    Private Sub ButtonFondoRGB_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFondoRGB.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub ButtonFondoRGB_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonFondoRGB.MouseLeave
        Cursor = Cursors.Default

    End Sub


    Private Sub CheckBoxFondoImg_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxFondoImg.CheckedChanged
        Try
            ' Changes made by code, such as those from ButtonFondoRGB or the other background box,
            ' stop here.
            If IgnoreEventsDueToSoftwareActions Then
                Exit Sub
            End If
            ' Raised so that changing CheckBoxFondoRGB below does not start its handler, which
            ' would flip this box back.
            IgnoreEventsDueToSoftwareActions = True

            ThemeWorkingOn.UseBackgroundImg = CheckBoxFondoImg.Checked

            If CheckBoxFondoImg.Checked Then
                ' The image path is MyDocuments plus \Norvovia\themes\ plus the theme's
                ' BackgroundImg file name.
                PanelContent.BackgroundImage = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & ThemeWorkingOn.BackgroundImg, True)
                ThemeWorkingOn.UseBackgroundColor = False
                CheckBoxFondoRGB.Checked = False
            Else
                PanelContent.BackgroundImage = Nothing
                ' If no color has been picked yet, the color shown on ButtonFondoRGB is used, so
                ' the theme never stores an empty color.
                If BackgroundColor = Color.Empty Then
                    BackgroundColor = ButtonFondoRGB.BackColor
                End If


                ' The fallback or picked color is written to the theme, so turning the image off
                ' always leaves a stored color.
                ThemeWorkingOn.BackgroundColor = String.Format("#{0:X2}{1:X2}{2:X2}", BackgroundColor.R, BackgroundColor.G, BackgroundColor.B)
                ThemeWorkingOn.UseBackgroundColor = True
                PanelContent.BackgroundImage = Nothing
                PanelContent.BackColor = BackgroundColor
                CheckBoxFondoRGB.Checked = True

            End If
            ' Final sync with the other box, which both branches set opposite to this one.
            ' Checking the image gives False; unchecking gives True.
            ThemeWorkingOn.UseBackgroundColor = CheckBoxFondoRGB.Checked

            IgnoreEventsDueToSoftwareActions = False
        Catch ex As Exception
            ' Lowered on failure as well; otherwise every later check box change would be ignored.
            IgnoreEventsDueToSoftwareActions = False

            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/CheckBoxFondoImg_CheckedChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub CheckBoxFondoRGB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxFondoRGB.CheckedChanged
        Try
            ' Returns for changes made by code, such as those from CheckBoxFondoImg or
            ' ButtonFondoRGB.
            If IgnoreEventsDueToSoftwareActions Then
                Exit Sub
            End If
            IgnoreEventsDueToSoftwareActions = True

            ThemeWorkingOn.UseBackgroundColor = CheckBoxFondoRGB.Checked


            If CheckBoxFondoRGB.Checked Then
                PanelContent.BackgroundImage = Nothing

                ' Same fallback as the image handler: an empty field takes the color shown on
                ' ButtonFondoRGB.
                If BackgroundColor = Color.Empty Then
                    BackgroundColor = ButtonFondoRGB.BackColor
                End If
                ThemeWorkingOn.BackgroundColor = String.Format("#{0:X2}{1:X2}{2:X2}", BackgroundColor.R, BackgroundColor.G, BackgroundColor.B)
                ThemeWorkingOn.UseBackgroundImg = False
                PanelContent.BackgroundImage = Nothing
                PanelContent.BackColor = BackgroundColor
                CheckBoxFondoImg.Checked = False
            Else
                ' Unchecking color turns the image back on. Through these two handlers the boxes
                ' always end in opposite states, never both unchecked.
                PanelContent.BackgroundImage = GetImageFromFile(MyDocuments & "\Norvovia\themes\" & ThemeWorkingOn.BackgroundImg, True)
                CheckBoxFondoImg.Checked = True
                ThemeWorkingOn.UseBackgroundImg = True
            End If

            IgnoreEventsDueToSoftwareActions = False

        Catch ex As Exception
            IgnoreEventsDueToSoftwareActions = False

            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/CheckBoxFondoRGB_CheckedChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try

    End Sub

    Private Sub ButtonAaTitel_Click(sender As Object, e As EventArgs) Handles ButtonAaTitel.Click
        Try

            ' Sizes step by 2 from 11 to 21 and bounce at the ends. For example, 17 going up gives
            ' 19, then 21, which reverses direction to 19, then down to 11, which turns back up to
            ' 13. A size outside this list matches no Case and stays the same.
            Select Case TitelTextSize
                Case 11.0F
                    TitelTextSize = 13.0F
                    TextSizeGoingUp = True
                Case 13.0F
                    If TextSizeGoingUp Then
                        TitelTextSize = 15.0F
                    Else
                        TitelTextSize = 11.0F
                    End If
                Case 15.0F
                    If TextSizeGoingUp Then
                        TitelTextSize = 17.0F
                    Else
                        TitelTextSize = 13.0F
                    End If
                Case 17.0F
                    If TextSizeGoingUp Then
                        TitelTextSize = 19.0F
                    Else
                        TitelTextSize = 15.0F
                    End If
                Case 19.0F
                    If TextSizeGoingUp Then
                        TitelTextSize = 21.0F
                    Else
                        TitelTextSize = 17.0F
                    End If
                Case 21.0F
                    TitelTextSize = 19.0F
                    TextSizeGoingUp = False
            End Select
            ' The theme gets the new size even when no Case matched, in which case the value is
            ' unchanged.
            ThemeWorkingOn.TitelTextSize = TitelTextSize
            ' The font family comes from ButtonAaTitel's font, so the title preview keeps that
            ' family and changes only its size.
            LabelTitel.Font = New Font(ButtonAaTitel.Font.FontFamily.Name, TitelTextSize)
            ' A larger font makes the label taller. Moving its top keeps the label's bottom edge
            ' against the top of PanelNavegar.
            LabelTitel.Top = PanelNavegar.Top - LabelTitel.Height

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAaTitel_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonAaTitel_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaTitel.MouseEnter
        Cursor = Cursors.Hand

        ' Each time the pointer comes back, the direction resets to upward. For example, at 19
        ' going down, leaving and re-entering makes the next click give 21.
        TextSizeGoingUp = True
    End Sub
    Private Sub ButtonAaTitel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaTitel.MouseLeave
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same dialog flow as the other pickers. The preview is LabelTitel itself, so no panel control
    ''' is cast.
    ''' </summary>
    Private Sub ButtonAaRGBTitel_Click(sender As Object, e As EventArgs) Handles ButtonAaRGBTitel.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = TitelTextColor
            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                TitelTextColor = ColorDialogRGB.Color


                ThemeWorkingOn.TitelTextColor = String.Format("#{0:X2}{1:X2}{2:X2}", TitelTextColor.R, TitelTextColor.G, TitelTextColor.B)
                LabelTitel.ForeColor = TitelTextColor

            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/ButtonAaRGBTitel_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try

    End Sub
    Private Sub ButtonAaRGBTitel_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaRGBTitel.MouseEnter
        Cursor = Cursors.Hand

    End Sub
    Private Sub ButtonAaRGBTitel_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAaRGBTitel.MouseLeave
        Cursor = Cursors.Default

    End Sub


    Private Sub BtnNavBorderC_Click(sender As Object, e As EventArgs) Handles BtnNavBorderC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = NavBorderColor

            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                NavBorderColor = ColorDialogRGB.Color
                ThemeWorkingOn.NavBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavBorderColor.R, NavBorderColor.G, NavBorderColor.B)
                BtnNavBorderC.FlatAppearance.BorderColor = NavBorderColor
                ' A border width of 1 lets the picker button show the chosen color as its own
                ' border.
                BtnNavBorderC.FlatAppearance.BorderSize = 1
                ' Picking a color also turns the border on: the theme flag, the form field and the
                ' check box are all set.
                ThemeWorkingOn.UseNavBorderColor = True
                UseNavBorderColor = True
                ' The flag is not raised here. If the box was unchecked, this runs
                ' UseBtnNavBorderC_CheckedChanged, which repeats the border update with the new
                ' NavBorderColor.
                UseBtnNavBorderC.Checked = True
                ' Redraws the first navigation preview button with its back, hover and new border
                ' colors.
                SetButtonCustomProperties(CType(PanelNavegar.Controls.Item(0), _Button), NavBackColor, NavHoverBackColor, UseNavBorderColor, NavBorderColor, 0.0F, Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnNavBorderC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub BtnNavBorderC_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNavBorderC.MouseEnter
        Cursor = Cursors.Hand

    End Sub
    Private Sub BtnNavBorderC_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles BtnNavBorderC.MouseLeave
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same flow as BtnNavBorderC_Click, applied to the menu border fields and the first control of
    ''' PanelMenu.
    ''' </summary>
    Private Sub BtnMenuBorderC_Click(sender As Object, e As EventArgs) Handles BtnMenuBorderC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuBorderColor

            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuBorderColor = ColorDialogRGB.Color
                ThemeWorkingOn.MenuBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuBorderColor.R, MenuBorderColor.G, MenuBorderColor.B)
                BtnMenuBorderC.FlatAppearance.BorderColor = MenuBorderColor
                BtnMenuBorderC.FlatAppearance.BorderSize = 1
                ThemeWorkingOn.UseMenuBorderColor = True

                UseMenuBorderColor = True
                ' As with the navigation box, checking this while the flag is down can run its
                ' CheckedChanged handler.
                UseBtnMenuBorderC.Checked = True
                SetButtonCustomProperties(CType(PanelMenu.Controls.Item(0), _Button), MenuBackColor, MenuHoverBackColor, UseMenuBorderColor, MenuBorderColor, 0.0F, Nothing)
            End If

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnMenuBorderC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub
    Private Sub BtnMenuBorderC_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMenuBorderC.MouseEnter
        Cursor = Cursors.Hand
    End Sub
    Private Sub BtnMenuBorderC_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMenuBorderC.MouseLeave
        Cursor = Cursors.Default

    End Sub


    Private Sub UseBtnNavBorderC_CheckedChanged(sender As Object, e As EventArgs) Handles UseBtnNavBorderC.CheckedChanged
        Try
            If IgnoreEventsDueToSoftwareActions Then
                Exit Sub
            End If

            If UseBtnNavBorderC.Checked Then
                ' Transparent is what the unchecked branch leaves behind. Re-enabling therefore
                ' starts from white instead of an invisible border.
                If NavBorderColor = Color.Transparent Then
                    NavBorderColor = Color.White
                End If

                ThemeWorkingOn.NavBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavBorderColor.R, NavBorderColor.G, NavBorderColor.B)
                BtnNavBorderC.FlatAppearance.BorderColor = NavBorderColor
                BtnNavBorderC.FlatAppearance.BorderSize = 1
                ThemeWorkingOn.UseNavBorderColor = True

                UseNavBorderColor = True
                SetButtonCustomProperties(CType(PanelNavegar.Controls.Item(0), _Button), NavBackColor, NavHoverBackColor, True, NavBorderColor, 0.0F, Nothing)
            Else
                ' Color.Transparent has RGB 255,255,255 with alpha 0. Dropping alpha stores
                ' "#FFFFFF" even though the border is off.
                ThemeWorkingOn.NavBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", Color.Transparent.R, Color.Transparent.G, Color.Transparent.B)
                NavBorderColor = Color.Transparent
                ' Width 0 hides the border on the picker button. Its BorderColor is left as it
                ' was.
                BtnNavBorderC.FlatAppearance.BorderSize = 0
                ThemeWorkingOn.UseNavBorderColor = False
                UseNavBorderColor = False
                SetButtonCustomProperties(CType(PanelNavegar.Controls.Item(0), _Button), NavBackColor, NavHoverBackColor, False, Color.Transparent, 0.0F, Nothing)

            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/UseBtnNavBorderC_CheckedChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub UseBtnNavFillerBorderC_CheckedChanged(sender As Object, e As EventArgs) Handles UseBtnNavFillerBorderC.CheckedChanged
        Try
            If IgnoreEventsDueToSoftwareActions Then
                Exit Sub
            End If

            ' Unlike the main border handlers, this one reads its back colors from ThemeWorkingOn
            ' rather than from form fields.
            If UseBtnNavFillerBorderC.Checked Then
                If NavFillerBorderColor = Color.Transparent Then
                    NavFillerBorderColor = Color.White
                End If

                ThemeWorkingOn.NavFillerBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavFillerBorderColor.R, NavFillerBorderColor.G, NavFillerBorderColor.B)
                BtnNavFillerBorderC.FlatAppearance.BorderColor = NavFillerBorderColor
                BtnNavFillerBorderC.FlatAppearance.BorderSize = 1
                ThemeWorkingOn.UseNavFillerBorderColor = True
                ' ColorTranslator.FromHtml turns the stored hex strings back into colors, so
                ' "#FF8000" becomes RGB 255,128,0. The target is the filler button at index 1 of
                ' PanelNavegar.
                SetButtonCustomProperties(CType(PanelNavegar.Controls.Item(1), _Button), ColorTranslator.FromHtml(ThemeWorkingOn.NavFillerBackColor), ColorTranslator.FromHtml(ThemeWorkingOn.NavFillerHoverBackColor), True, NavFillerBorderColor, 0.0F, Nothing)
            Else
                ' The stored filler border string is cleared instead of being written as a hex
                ' value.
                ThemeWorkingOn.NavFillerBorderColor = ""

                BtnNavFillerBorderC.FlatAppearance.BorderSize = 0
                ThemeWorkingOn.UseNavFillerBorderColor = False
                ' The filler button is redrawn with no border and Transparent as its border color.
                SetButtonCustomProperties(CType(PanelNavegar.Controls.Item(1), _Button), ColorTranslator.FromHtml(ThemeWorkingOn.NavFillerBackColor), ColorTranslator.FromHtml(ThemeWorkingOn.NavFillerHoverBackColor), False, Color.Transparent, 0.0F, Nothing)

            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/UseBtnNavFillerBorderC_CheckedChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub UseBtnMenuFillerBorderC_CheckedChanged(sender As Object, e As EventArgs) Handles UseBtnMenuFillerBorderC.CheckedChanged
        Try
            If IgnoreEventsDueToSoftwareActions Then
                Exit Sub
            End If

            ' Same pattern as the navigation border: Transparent counts as no color, so enabling
            ' starts from white.
            If UseBtnMenuFillerBorderC.Checked Then
                If MenuFillerBorderColor = Color.Transparent Then
                    MenuFillerBorderColor = Color.White
                End If

                ThemeWorkingOn.MenuFillerBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuFillerBorderColor.R, MenuFillerBorderColor.G, MenuFillerBorderColor.B)
                BtnMenuFillerBorderC.FlatAppearance.BorderColor = MenuFillerBorderColor
                BtnMenuFillerBorderC.FlatAppearance.BorderSize = 1
                ThemeWorkingOn.UseMenuFillerBorderColor = True
                UseMenuFillerBorderColor = True
                ' Unlike the navigation filler, the menu filler uses the MenuFillerBackColor and
                ' MenuFillerHoverBackColor fields and also sets the UseMenuFillerBorderColor
                ' field.
                SetButtonCustomProperties(CType(PanelMenu.Controls.Item(1), _Button), MenuFillerBackColor, MenuFillerHoverBackColor, True, MenuFillerBorderColor, 0.0F, Nothing)
            Else
                ' The string is cleared and the field is reset to Transparent, so a later re-check
                ' starts again from white.
                ThemeWorkingOn.MenuFillerBorderColor = ""
                MenuFillerBorderColor = Color.Transparent
                BtnMenuFillerBorderC.FlatAppearance.BorderSize = 0
                ThemeWorkingOn.UseMenuFillerBorderColor = False
                UseMenuFillerBorderColor = False
                SetButtonCustomProperties(CType(PanelMenu.Controls.Item(1), _Button), MenuFillerBackColor, MenuFillerHoverBackColor, False, Color.Transparent, 0.0F, Nothing)

            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/UseBtnMenuFillerBorderC_CheckedChanged: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try

    End Sub
End Class
