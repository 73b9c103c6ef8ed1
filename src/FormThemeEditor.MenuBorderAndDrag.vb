' Toggles whether the theme's menu buttons draw a border colour and keeps every copy of that
' setting in step: the theme being edited (a hex string plus a flag), the form's own colour and
' flag, the sample button's flat border, and the first control in PanelMenu as a live preview. It
' also lets the form be dragged by ButtonCerrar. MouseDown arms a drag and records the cursor's
' screen position, each MouseMove shifts the form by the cursor's movement since the last event,
' and MouseUp or MouseLeave disarms it.
Partial Public Class FormThemeEditor
    Inherits System.Windows.Forms.Form

    Private Sub UseBtnMenuBorderC_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles UseBtnMenuBorderC.CheckedChanged
        Try
            ' Returns early while the flag is set, so checkbox changes made from code do not write
            ' back into the theme.
            If IgnoreEventsDueToSoftwareActions Then Exit Sub

            If UseBtnMenuBorderC.Checked = True Then
                ' Transparent has zero alpha and would give an invisible border, so turning the
                ' border on starts from white.
                If MenuBorderColor = Color.Transparent Then MenuBorderColor = Color.White
                ' Alpha is dropped; for example R=255, G=128, B=0 is stored as "#FF8000".
                ThemeWorkingOn.MenuBorderColor = String.Format("#{0:X2}{1:X2}{2:X2}", MenuBorderColor.R, MenuBorderColor.G, MenuBorderColor.B)
                BtnMenuBorderC.FlatAppearance.BorderColor = MenuBorderColor
                BtnMenuBorderC.FlatAppearance.BorderSize = 1
                ThemeWorkingOn.UseMenuBorderColor = True
                UseMenuBorderColor = True
                SetButtonCustomProperties(PanelMenu.Controls(0), MenuBackColor, MenuHoverBackColor, True, MenuBorderColor, 0.0F, Nothing)

            Else
                ' Clearing to Transparent means re-enabling later falls back to white again.
                ThemeWorkingOn.MenuBorderColor = ""
                MenuBorderColor = Color.Transparent
                BtnMenuBorderC.FlatAppearance.BorderSize = 0
                ThemeWorkingOn.UseMenuBorderColor = False
                UseMenuBorderColor = False
                SetButtonCustomProperties(PanelMenu.Controls(0), MenuBackColor, MenuHoverBackColor, False, Color.Transparent, 0.0F, Nothing)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormThemeEditor/UseBtnMenuBorderC_CheckedChanged: " & ex.Message & vbCrLf & vbCrLf _
                      & ex.StackTrace, False, True, False)
        End Try
    End Sub

#Region "Softwareformlogic"
    Private Sub ButtonCerrar_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseDown
        DragMayStart = True
        DragFormPos = Cursor.Position
    End Sub

    Private Sub ButtonCerrar_MouseLeave(sender As Object, e As System.EventArgs) Handles ButtonCerrar.MouseLeave
        DragMayStart = False
        DragStarted = False
    End Sub

    ''' <summary>
    ''' Screen coordinates are used because the button moves with the form. Example: Left=100 and
    ''' press at X=500, then a move to 510 gives Left = 100 - (500 - 510) = 110. Storing 510 makes
    ''' the next move measure from there.
    ''' </summary>
    Private Sub ButtonCerrar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim MouseNewPos As Point = Cursor.Position
        If DragMayStart Then
            DragStarted = True
            Me.Location = (New Point(Me.Left - (DragFormPos.X - MouseNewPos.X), Me.Top - (DragFormPos.Y - MouseNewPos.Y)))
            DragFormPos = MouseNewPos
        End If
    End Sub

    Private Sub ButtonCerrar_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseUp
        DragMayStart = False
        DragStarted = False
    End Sub
#End Region

End Class
