''' <summary>
''' Asks for a URL and hands it back through AddURL. Load localises the buttons, lays out the title
''' bar and clears the text box and the drag flags. Enter with non-empty text, or ButtonClose,
''' stores the text and closes. ButtonAnular stores an empty string instead. Dragging ButtonCerrar
''' moves the form, using the same press/move/release logic as the theme editor.
''' </summary>
Public Class FormWWW
    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point

#Region "Events"

    Private Sub FormWWW_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' In a single-line If the Else binds to the inner If, so Enter with empty text does
        ' nothing. Otherwise the text is stored and the form closes; other keys are ignored.
        If e.KeyCode = Keys.Enter Then If TextBoxURL.Text = "" Then Exit Sub Else AddURL = TextBoxURL.Text : Me.Close()
    End Sub

    Private Sub FormWWW_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        FormAlignment(Me)
        ButtonClose.Text = DataRowLanguageTexts("TxtOK").ToString
        ToolTipMain.SetToolTip(ButtonClose, DataRowLanguageTexts("TxtOK").ToString)
        ' Title Bar Preparation
        ButtonCerrar.Top = PictureBoxLogo.Top + 1
        ' The drag handle fills the width right of the logo. For example, a panel 400 wide with a
        ' 40-wide logo at Left 0 gives Left 45 and Width 355.
        ButtonCerrar.Width = PanelForm.Width - PictureBoxLogo.Width - 5
        ButtonCerrar.Left = PictureBoxLogo.Left + PictureBoxLogo.Width + 5
        ButtonClose.Top = 4
        ' The OK button sits 8 pixels from the panel's right edge, and the cancel button sits 8
        ' pixels left of it.
        ButtonClose.Left = PanelForm.Left + PanelForm.Width - ButtonClose.Width - 8
        ButtonClose.Text = DataRowLanguageTexts("TxtOK").ToString
        ToolTipMain.SetToolTip(ButtonClose, DataRowLanguageTexts("TxtOK").ToString)
        ButtonAnular.Top = 4
        ButtonAnular.Left = ButtonClose.Left - ButtonAnular.Width - 8
        ButtonAnular.Text = DataRowLanguageTexts("TxtCANCEL").ToString
        ToolTipMain.SetToolTip(ButtonAnular, ButtonAnular.Text & " www")
        TextBoxURL.Text = ""
        DragMayStart = False
        DragStarted = False
    End Sub

    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click
        AddURL = TextBoxURL.Text
        Me.Close()
    End Sub

    Private Sub ButtonAnular_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnular.Click
        ' An empty AddURL marks a cancel; the Enter path never stores an empty value.
        AddURL = ""
        Me.Close()
    End Sub

    Private Sub ButtonCerrar_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseDown
        DragMayStart = True
        DragFormPos = Cursor.Position
    End Sub

    Private Sub ButtonCerrar_MouseLeave(sender As Object, e As System.EventArgs) Handles ButtonCerrar.MouseLeave
        DragMayStart = False
        DragStarted = False
    End Sub

    ''' <summary>
    ''' Same cursor-delta arithmetic as the theme editor's handler, so the form follows the pointer
    ''' while the button is held.
    ''' </summary>
    Private Sub ButtonCerrar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim MouseNewPos As Point = Cursor.Position
        If DragMayStart Then
            DragStarted = True
            Me.Location = (New Point(Me.Left - (DragFormPos.X - MouseNewPos.X), Me.Top - (DragFormPos.Y - MouseNewPos.Y)))
            DragFormPos = MouseNewPos
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button, or leaving it, disarms the drag, so later moves over the button do not
    ''' shift the form.
    ''' </summary>
    Private Sub ButtonCerrar_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseUp
        DragMayStart = False
        DragStarted = False
    End Sub

#End Region

End Class
