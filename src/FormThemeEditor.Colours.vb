' Keeps the theme editor's colour swatch buttons, its title label and the preview buttons in the
' navigation and menu panels in step with the form's theme colour fields.
' SetButtonsCustomProperties pushes the stored colours, border flags and text settings onto all of
' these controls in one pass. Each swatch's Click handler opens the shared ColorDialogRGB and, on
' OK, writes the chosen colour to the form field, to ThemeWorkingOn as a "#RRGGBB" string and to
' the swatch, then reapplies the affected preview. The previews are reached by position as
' PanelNavegar.Controls(0)/(1) and PanelMenu.Controls(0)/(1), so both panels must hold at least
' two controls in that order. MyCustomColors is shared by every handler, so custom colours added
' in one dialog reappear in the next.
Imports Norvovia.ModuleGeneral
Imports Norvovia.ModuleComun

Partial Public Class FormThemeEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the form's current theme fields onto the title label, the swatch buttons, the
    ''' Use...BorderC checkboxes and the four preview buttons. It only reads fields, so it can be
    ''' rerun at any time to resync the display. If any step throws, the exception is reported
    ''' through ShowError rather than propagated, and the steps already done stay applied, leaving
    ''' the controls partly updated.
    ''' </summary>
    Private Sub SetButtonsCustomProperties()
        Try

            'Actualizmos los valores de los controles Tema
            LabelTitel.Font = New Font(LabelTitel.Font.FontFamily.Name, TitelTextSize)
            ' Sits the title just above the navigation panel, with its bottom edge on the panel's
            ' top: with PanelNavegar.Top = 120 and a label height of 30, Top becomes 90. This runs
            ' after the font change, so a label that sizes itself to its font uses its new height
            ' here.
            LabelTitel.Top = PanelNavegar.Top - LabelTitel.Height
            LabelTitel.ForeColor = TitelTextColor

            'Actualizmos los valores de los Botones

            'Navegar backgroud
            BtnNavBackgroundC.BackColor = NavBackColor
            ' Hover and border colours are set equal to the back colour so the swatch shows one
            ' flat colour and does not change while the pointer is over it. Every background
            ' swatch below follows the same pattern.
            BtnNavBackgroundC.FlatAppearance.MouseOverBackColor = NavBackColor
            BtnNavBackgroundC.FlatAppearance.BorderColor = NavBackColor
            ' A one-pixel border drawn in the fill colour does not show up as a separate edge.
            BtnNavBackgroundC.FlatAppearance.BorderSize = 1

            ' The border swatch shows its colour through the FlatAppearance border, not through
            ' BackColor. With the flag off, the border size drops to 0 so no colour shows. The
            ' checkbox is set to mirror the flag either way.
            If UseNavBorderColor Then
                BtnNavBorderC.FlatAppearance.BorderColor = NavBorderColor
                BtnNavBorderC.FlatAppearance.BorderSize = 1
                UseBtnNavBorderC.Checked = True
            Else
                ' BorderColor is left unchanged in this branch. The preview call below reads it
                ' back from BtnNavBorderC, so with the flag off it receives whatever colour the
                ' swatch last held.
                BtnNavBorderC.FlatAppearance.BorderSize = 0
                UseBtnNavBorderC.Checked = False
            End If

            'Navegar Hover backgroud
            BtnNavHoverBackgroundC.BackColor = NavHoverBackColor
            BtnNavHoverBackgroundC.FlatAppearance.MouseOverBackColor = NavHoverBackColor
            BtnNavHoverBackgroundC.FlatAppearance.BorderColor = NavHoverBackColor
            ' The navigation preview gets its back colour from the swatch just set and its border
            ' colour from BtnNavBorderC. Its text size and colour come from NavTextSize and
            ' NavTextColor.
            SetButtonCustomProperties(PanelNavegar.Controls(0), _
                                      BtnNavBackgroundC.BackColor, _
                                      NavHoverBackColor, _
                                      UseNavBorderColor, _
                                      BtnNavBorderC.FlatAppearance.BorderColor, _
                                      NavTextSize, _
                                      NavTextColor)

            'NavFiller backgroud
            BtnNavFillerBackgroundC.BackColor = NavFillerBackColor
            BtnNavFillerBackgroundC.FlatAppearance.MouseOverBackColor = NavFillerBackColor
            BtnNavFillerBackgroundC.FlatAppearance.BorderColor = NavFillerBackColor
            BtnNavFillerBackgroundC.FlatAppearance.BorderSize = 1

            ' Uses the same on/off border logic as the navigation border swatch, driven by
            ' UseNavFillerBorderColor.
            If UseNavFillerBorderColor Then
                BtnNavFillerBorderC.FlatAppearance.BorderColor = NavFillerBorderColor
                BtnNavFillerBorderC.FlatAppearance.BorderSize = 1
                UseBtnNavFillerBorderC.Checked = True
            Else
                BtnNavFillerBorderC.FlatAppearance.BorderSize = 0
                UseBtnNavFillerBorderC.Checked = False
            End If

            'NavFiller Hover backgroud
            BtnNavFillerHoverBackgroundC.BackColor = NavFillerHoverBackColor
            BtnNavFillerHoverBackgroundC.FlatAppearance.MouseOverBackColor = NavFillerHoverBackColor
            BtnNavFillerHoverBackgroundC.FlatAppearance.BorderColor = NavFillerHoverBackColor
            ' The filler preview is PanelNavegar.Controls(1). It is passed 0 and Nothing for text
            ' size and colour, unlike the navigation button above.
            SetButtonCustomProperties(PanelNavegar.Controls(1), _
                                      BtnNavFillerBackgroundC.BackColor, _
                                      NavFillerHoverBackColor, _
                                      UseNavFillerBorderColor, _
                                      BtnNavFillerBorderC.FlatAppearance.BorderColor, _
                                      0, _
                                      Nothing)

            'Menu backgroud
            BtnMenuBackgroundC.BackColor = MenuBackColor
            BtnMenuBackgroundC.FlatAppearance.MouseOverBackColor = MenuBackColor
            BtnMenuBackgroundC.FlatAppearance.BorderColor = MenuBackColor
            BtnMenuBackgroundC.FlatAppearance.BorderSize = 1

            ' The menu border swatch follows the same rule: with the flag set, it shows a
            ' one-pixel border in MenuBorderColor; otherwise the border size is 0 and the previous
            ' colour is kept.
            If UseMenuBorderColor Then
                BtnMenuBorderC.FlatAppearance.BorderColor = MenuBorderColor
                BtnMenuBorderC.FlatAppearance.BorderSize = 1
                UseBtnMenuBorderC.Checked = True
            Else
                BtnMenuBorderC.FlatAppearance.BorderSize = 0
                UseBtnMenuBorderC.Checked = False
            End If

            'Menu Hover backgroud
            BtnMenuHoverBackgroundC.BackColor = MenuHoverBackColor
            BtnMenuHoverBackgroundC.FlatAppearance.MouseOverBackColor = MenuHoverBackColor
            BtnMenuHoverBackgroundC.FlatAppearance.BorderColor = MenuHoverBackColor
            ' The menu preview is PanelMenu.Controls(0), which takes MenuTextSize and
            ' MenuTextColor. The border argument again comes from the swatch, not from
            ' MenuBorderColor.
            SetButtonCustomProperties(PanelMenu.Controls(0), _
                                      BtnMenuBackgroundC.BackColor, _
                                      MenuHoverBackColor, _
                                      UseMenuBorderColor, _
                                      BtnMenuBorderC.FlatAppearance.BorderColor, _
                                      MenuTextSize, _
                                      MenuTextColor)

            'Menu Filler backgroud
            BtnMenuFillerBackgroundC.BackColor = MenuFillerBackColor
            BtnMenuFillerBackgroundC.FlatAppearance.MouseOverBackColor = MenuFillerBackColor
            BtnMenuFillerBackgroundC.FlatAppearance.BorderColor = MenuFillerBackColor
            BtnMenuFillerBackgroundC.FlatAppearance.BorderSize = 1

            ' The same border switch applies to the menu filler, driven by
            ' UseMenuFillerBorderColor.
            If UseMenuFillerBorderColor Then
                BtnMenuFillerBorderC.FlatAppearance.BorderColor = MenuFillerBorderColor
                BtnMenuFillerBorderC.FlatAppearance.BorderSize = 1
                UseBtnMenuFillerBorderC.Checked = True
            Else
                BtnMenuFillerBorderC.FlatAppearance.BorderSize = 0
                UseBtnMenuFillerBorderC.Checked = False
            End If

            'Menu Filler Hover backgroud
            BtnMenuFillerHoverBackgroundC.BackColor = MenuFillerHoverBackColor
            BtnMenuFillerHoverBackgroundC.FlatAppearance.MouseOverBackColor = MenuFillerHoverBackColor
            BtnMenuFillerHoverBackgroundC.FlatAppearance.BorderColor = MenuFillerHoverBackColor
            ' The menu filler preview is PanelMenu.Controls(1), which gets no text settings. It is
            ' the last control updated, so an earlier exception leaves it showing its old colours.
            SetButtonCustomProperties(PanelMenu.Controls(1), _
                                      BtnMenuFillerBackgroundC.BackColor, _
                                      MenuFillerHoverBackColor, _
                                      UseMenuFillerBorderColor, _
                                      BtnMenuFillerBorderC.FlatAppearance.BorderColor, _
                                      0, _
                                      Nothing)


        Catch ex As Exception
            ' Errors are shown, not rethrown. The message carries the method path, the exception
            ' text and the stack trace.
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/SetButtonsCustomProperties: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the navigation background colour. The dialog opens with the shared custom
    ''' colours and the current value, and Cancel changes nothing. On OK the new colour goes to
    ''' NavBackColor, then ThemeWorkingOn, the swatch and the preview, in that order, so each later
    ''' step sees the new value.
    ''' </summary>
    Private Sub BtnNavBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnNavBackgroundC.Click
        Try
            ' CustomColors has to be set before ShowDialog for the user's saved colours to appear
            ' in the dialog's palette.
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = NavBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The palette is read back only after OK, so custom colours added in a cancelled
                ' dialog are not kept.
                MyCustomColors = ColorDialogRGB.CustomColors
                NavBackColor = ColorDialogRGB.Color
                ' The colour is stored as six hex digits with no alpha. For R=255, G=128, B=0, the
                ' format gives "#FF8000", and each X2 pads a single digit, so 10 becomes "0A".
                ThemeWorkingOn.NavBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavBackColor.R, NavBackColor.G, NavBackColor.B)
                'Actualizamos el valor del boton
                BtnNavBackgroundC.BackColor = NavBackColor
                ' Only BackColor and MouseOverBackColor change here. BorderColor keeps its earlier
                ' value until SetButtonsCustomProperties runs again.
                BtnNavBackgroundC.FlatAppearance.MouseOverBackColor = NavBackColor
                ' The preview is reapplied from the form fields rather than from the swatches,
                ' with 0 and Nothing as the text size and colour arguments.
                SetButtonCustomProperties(PanelNavegar.Controls(0), _
                                          NavBackColor, _
                                          NavHoverBackColor, _
                                          UseNavBorderColor, _
                                          NavBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnNavBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Cursor is the form's own property, so the hand shows for the whole form while the pointer is
    ''' over this swatch. MouseLeave puts the default back.
    ''' </summary>
    Private Sub BtnNavBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnNavBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnNavBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnNavBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picking a filler border colour also switches that border on. The swatch gets a one-pixel
    ''' border, and the flag is set to True in ThemeWorkingOn, in the form field and on the
    ''' checkbox, so the colour shows even if the border was off before.
    ''' </summary>
    Private Sub BtnNavFillerBorderC_Click(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerBorderC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = NavFillerBorderColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                NavFillerBorderColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.NavFillerBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavFillerBorderColor.R, NavFillerBorderColor.G, NavFillerBorderColor.B)
                BtnNavFillerBorderC.FlatAppearance.BorderColor = NavFillerBorderColor
                BtnNavFillerBorderC.FlatAppearance.BorderSize = 1
                ' Both copies of the flag are set so the saved theme and the next
                ' SetButtonsCustomProperties pass agree with the checkbox.
                ThemeWorkingOn.UseNavFillerBorderColor = True
                UseNavFillerBorderColor = True
                UseBtnNavFillerBorderC.Checked = True
                ' UseNavFillerBorderColor was just set to True, so this call always receives the
                ' border as enabled.
                SetButtonCustomProperties(PanelNavegar.Controls(1), _
                                          NavFillerBackColor, _
                                          NavFillerHoverBackColor, _
                                          UseNavFillerBorderColor, _
                                          NavFillerBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnNavFillerBorderC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This hand/default cursor pair applies to the filler border swatch.
    ''' </summary>
    Private Sub BtnNavFillerBorderC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerBorderC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnNavFillerBorderC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerBorderC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the navigation filler background. The border flag and border colour are left as they
    ''' are, so only the fill of PanelNavegar.Controls(1) changes.
    ''' </summary>
    Private Sub BtnNavFillerBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = NavFillerBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                NavFillerBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.NavFillerBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavFillerBackColor.R, NavFillerBackColor.G, NavFillerBackColor.B)
                BtnNavFillerBackgroundC.BackColor = NavFillerBackColor
                BtnNavFillerBackgroundC.FlatAppearance.MouseOverBackColor = NavFillerBackColor
                ' The preview takes its hover colour from NavFillerHoverBackColor, which this
                ' handler does not touch.
                SetButtonCustomProperties(PanelNavegar.Controls(1), _
                                          NavFillerBackColor, _
                                          NavFillerHoverBackColor, _
                                          UseNavFillerBorderColor, _
                                          NavFillerBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnNavFillerBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the filler background swatch.
    ''' </summary>
    Private Sub BtnNavFillerBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnNavFillerBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the navigation filler hover colour. The swatch displays the hover colour as its own
    ''' fill, while the preview receives it as its second colour argument.
    ''' </summary>
    Private Sub BtnNavFillerHoverBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerHoverBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = NavFillerHoverBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                NavFillerHoverBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.NavFillerHoverBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavFillerHoverBackColor.R, NavFillerHoverBackColor.G, NavFillerHoverBackColor.B)
                BtnNavFillerHoverBackgroundC.BackColor = NavFillerHoverBackColor
                BtnNavFillerHoverBackgroundC.FlatAppearance.MouseOverBackColor = NavFillerHoverBackColor
                ' NavFillerBackColor is passed unchanged as the preview's back colour.
                SetButtonCustomProperties(PanelNavegar.Controls(1), _
                                          NavFillerBackColor, _
                                          NavFillerHoverBackColor, _
                                          UseNavFillerBorderColor, _
                                          NavFillerBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnNavFillerHoverBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the filler hover swatch.
    ''' </summary>
    Private Sub BtnNavFillerHoverBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerHoverBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnNavFillerHoverBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnNavFillerHoverBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the menu background colour and applies it to PanelMenu.Controls(0), the menu's first
    ''' preview.
    ''' </summary>
    Private Sub BtnMenuBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnMenuBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.MenuBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuBackColor.R, MenuBackColor.G, MenuBackColor.B)
                BtnMenuBackgroundC.BackColor = MenuBackColor
                BtnMenuBackgroundC.FlatAppearance.MouseOverBackColor = MenuBackColor
                ' As in the navigation handlers, text size and colour are passed as 0 and Nothing
                ' here.
                SetButtonCustomProperties(PanelMenu.Controls(0), _
                                 MenuBackColor, _
                                 MenuHoverBackColor, _
                                 UseMenuBorderColor, _
                                 MenuBorderColor, _
                                 0, _
                                 Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnMenuBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the menu background swatch.
    ''' </summary>
    Private Sub BtnMenuBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnMenuBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnMenuBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnMenuBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Picks the navigation hover colour. It feeds the same preview as the navigation background,
    ''' PanelNavegar.Controls(0), so both handlers pass the full set of navigation fields.
    ''' </summary>
    Private Sub BtnNavHoverBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnNavHoverBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = NavHoverBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                NavHoverBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.NavHoverBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", NavHoverBackColor.R, NavHoverBackColor.G, NavHoverBackColor.B)
                BtnNavHoverBackgroundC.BackColor = NavHoverBackColor
                BtnNavHoverBackgroundC.FlatAppearance.MouseOverBackColor = NavHoverBackColor
                ' NavBackColor is passed as it stands, so only the hover colour of the preview
                ' changes.
                SetButtonCustomProperties(PanelNavegar.Controls(0), _
                                          NavBackColor, _
                                          NavHoverBackColor, _
                                          UseNavBorderColor, _
                                          NavBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnNavHoverBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the navigation hover swatch.
    ''' </summary>
    Private Sub BtnNavHoverBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnNavHoverBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnNavHoverBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnNavHoverBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the menu filler border colour. Like the navigation filler border, it turns the border
    ''' on in ThemeWorkingOn, in the field and on UseBtnMenuFillerBorderC before updating the
    ''' preview.
    ''' </summary>
    Private Sub BtnMenuFillerBorderC_Click(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerBorderC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuFillerBorderColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuFillerBorderColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.MenuFillerBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuFillerBorderColor.R, MenuFillerBorderColor.G, MenuFillerBorderColor.B)
                BtnMenuFillerBorderC.FlatAppearance.BorderColor = MenuFillerBorderColor
                BtnMenuFillerBorderC.FlatAppearance.BorderSize = 1
                ThemeWorkingOn.UseMenuFillerBorderColor = True
                UseMenuFillerBorderColor = True
                UseBtnMenuFillerBorderC.Checked = True
                ' The preview for the menu filler is PanelMenu.Controls(1), reached by position.
                SetButtonCustomProperties(PanelMenu.Controls(1), _
                                          MenuFillerBackColor, _
                                          MenuFillerHoverBackColor, _
                                          UseMenuFillerBorderColor, _
                                          MenuFillerBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnMenuFillerBorderC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the menu filler border swatch.
    ''' </summary>
    Private Sub BtnMenuFillerBorderC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerBorderC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnMenuFillerBorderC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerBorderC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the menu filler hover colour. The hex string goes to
    ''' ThemeWorkingOn.MenuFillerHoverBackColor before the swatch and preview are touched, so a
    ''' later exception still leaves the theme value changed.
    ''' </summary>
    Private Sub BtnMenuFillerHoverBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerHoverBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuFillerHoverBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuFillerHoverBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.MenuFillerHoverBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuFillerHoverBackColor.R, MenuFillerHoverBackColor.G, MenuFillerHoverBackColor.B)
                BtnMenuFillerHoverBackgroundC.BackColor = MenuFillerHoverBackColor
                BtnMenuFillerHoverBackgroundC.FlatAppearance.MouseOverBackColor = MenuFillerHoverBackColor
                SetButtonCustomProperties(PanelMenu.Controls(1), _
                                          MenuFillerBackColor, _
                                          MenuFillerHoverBackColor, _
                                          UseMenuFillerBorderColor, _
                                          MenuFillerBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnMenuFillerHoverBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the menu filler hover swatch.
    ''' </summary>
    Private Sub BtnMenuFillerHoverBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerHoverBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnMenuFillerHoverBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerHoverBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the menu filler background. The flags and the hover colour are left alone, so only the
    ''' filler fill changes.
    ''' </summary>
    Private Sub BtnMenuFillerBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuFillerBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuFillerBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.MenuFillerBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuFillerBackColor.R, MenuFillerBackColor.G, MenuFillerBackColor.B)
                BtnMenuFillerBackgroundC.BackColor = MenuFillerBackColor
                BtnMenuFillerBackgroundC.FlatAppearance.MouseOverBackColor = MenuFillerBackColor
                SetButtonCustomProperties(PanelMenu.Controls(1), _
                                          MenuFillerBackColor, _
                                          MenuFillerHoverBackColor, _
                                          UseMenuFillerBorderColor, _
                                          MenuFillerBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnMenuFillerBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' This cursor pair belongs to the menu filler background swatch.
    ''' </summary>
    Private Sub BtnMenuFillerBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnMenuFillerBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnMenuFillerBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Picks the menu hover colour and reapplies PanelMenu.Controls(0) with the unchanged
    ''' MenuBackColor and the current menu border settings.
    ''' </summary>
    Private Sub BtnMenuHoverBackgroundC_Click(sender As System.Object, e As System.EventArgs) Handles BtnMenuHoverBackgroundC.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = MenuHoverBackColor
            If ColorDialogRGB.ShowDialog = Windows.Forms.DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                MenuHoverBackColor = ColorDialogRGB.Color
                'Actualizamos el valor del boton
                ThemeWorkingOn.MenuHoverBackColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuHoverBackColor.R, MenuHoverBackColor.G, MenuHoverBackColor.B)
                BtnMenuHoverBackgroundC.BackColor = MenuHoverBackColor
                BtnMenuHoverBackgroundC.FlatAppearance.MouseOverBackColor = MenuHoverBackColor
                SetButtonCustomProperties(PanelMenu.Controls(0), _
                                          MenuBackColor, _
                                          MenuHoverBackColor, _
                                          UseMenuBorderColor, _
                                          MenuBorderColor, _
                                          0, _
                                          Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/BtnMenuHoverBackgroundC_Click: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' As with every swatch here, the hand cursor is form-wide and is reset only by the matching
    ''' MouseLeave.
    ''' </summary>
    Private Sub BtnMenuHoverBackgroundC_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnMenuHoverBackgroundC.MouseEnter
        Cursor = Cursors.Hand
    End Sub

    Private Sub BtnMenuHoverBackgroundC_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnMenuHoverBackgroundC.MouseLeave
        Cursor = Cursors.Default
    End Sub


End Class
