''' <summary>
''' Collects a folder name and hands it back through AddMenu, which is set before each Close: the
''' typed text on Enter or OK, or an empty string on cancel. The strip ButtonCerrar serves as a drag
''' handle: mouse down arms DragMayStart with the cursor position, each move shifts the form by the
''' cursor's change, and mouse up or leave disarms it.
''' </summary>
Public Class FormAddMenu

    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point

    Private Sub FormAddMenu_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Enter Then

            ' Enter with an empty box does nothing and leaves the dialog open, while the OK button
            ' accepts an empty name.
            If TextBoxFolderName.Text <> "" Then
                AddMenu = TextBoxFolderName.Text

                Me.Close()
            End If
        End If
    End Sub

    Private Sub FormAddMenu_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        FormAlignment(Me)
        ButtonClose.Text = DataRowLanguageTexts.Item("TxtOK").ToString
        ToolTipMain.SetToolTip(ButtonClose, DataRowLanguageTexts.Item("TxtOK").ToString)
        ButtonCerrar.Top = PictureBoxLogo.Top + 1
        ButtonCerrar.Width = PanelForm.Width - PictureBoxLogo.Width - 5
        ButtonCerrar.Left = PictureBoxLogo.Left + PictureBoxLogo.Width + 5
        ButtonClose.Top = 4
        ' Places OK 8 pixels inside the panel's right edge, and Cancel then sits 8 pixels to its
        ' left.
        ButtonClose.Left = PanelForm.Left + PanelForm.Width - ButtonClose.Width - 8
        ButtonClose.Text = DataRowLanguageTexts.Item("TxtOK").ToString
        ToolTipMain.SetToolTip(ButtonClose, DataRowLanguageTexts.Item("TxtOK").ToString)
        ButtonAnular.Top = 4
        ButtonAnular.Left = ButtonClose.Left - ButtonAnular.Width - 8
        ButtonAnular.Text = DataRowLanguageTexts.Item("TxtCANCEL").ToString
        ToolTipMain.SetToolTip(ButtonAnular, ButtonAnular.Text + " www")

        ' Clears the box and the drag flags so each load starts with no leftover name and no armed
        ' drag.
        TextBoxFolderName.Text = ""
        DragMayStart = False
        DragStarted = False
    End Sub

    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click
        AddMenu = TextBoxFolderName.Text
        Me.Close()
    End Sub

    Private Sub ButtonAnular_Click(sender As Object, e As System.EventArgs) Handles ButtonAnular.Click
        AddMenu = ""
        Me.Close()
    End Sub

    Private Sub ButtonCerrar_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseDown
        Me.DragMayStart = True
        ' Uses screen coordinates, so the reference stays valid while the form moves under the
        ' cursor.
        Me.DragFormPos = Cursor.Position
    End Sub

    Private Sub ButtonCerrar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ButtonCerrar.MouseLeave
        ' Leaving the handle ends the drag, so a move that outruns the strip stops moving the
        ' form.
        Me.DragMayStart = False
        Me.DragStarted = False
    End Sub

    Private Sub ButtonCerrar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim MousePos As Point

        MousePos = Cursor.Position
        If Me.DragMayStart = True Then
            Me.DragStarted = True
            ' Moves the form by the cursor's change since the last event: Left 100, a stored X of
            ' 500 and the cursor at 520 give Left 120.
            Me.Location = New Point(Me.Left - (Me.DragFormPos.X - MousePos.X), Me.Top - (Me.DragFormPos.Y - MousePos.Y))
            ' Rebases the reference so the next move applies only the newest change.
            Me.DragFormPos = MousePos
        End If
    End Sub

    Private Sub ButtonCerrar_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseUp
        Me.DragMayStart = False
        Me.DragStarted = False
    End Sub

End Class
