''' <summary>
''' The program's message box: FormMain.ShowMsgBox fills it and reads FormMain.frmMsgResult after
''' ShowDialog returns.
''' </summary>
Public Class FormMsgBox

    ''' <summary>
    ''' Text handed to SendErrorReport when the box closes with the inform checkbox visible and
    ''' checked.
    ''' </summary>
    Public ErrorReport As String = ""
    Public FocusInitialized As Boolean = False

    ''' <summary>
    ''' Drag state for moving the borderless box by ButtonCerrar. DragFormPos holds the last screen
    ''' cursor position, and each move shifts the form by the difference.
    ''' </summary>
    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point

    Private Sub FormMsgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            DragMayStart = False
            DragStarted = False
            ' The button texts were set by ShowMsgBox; an empty one means that button is not used.
            ButtonAlternative.Visible = ButtonAlternative.Text <> ""
            ' If a language key is missing, the empty Catch skips the remaining texts, which keep
            ' their designer values.
            CheckBoxInformEllavia.Text = DataRowLanguageTexts.Item("TxtInform").ToString
            CheckBoxUseSecurityCopy.Text = DataRowLanguageTexts.Item("TxtSecurityCopy").ToString
            LabelClosing.Text = DataRowLanguageTexts.Item("TxtClosing").ToString
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FormMsgBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Without a window manager X sends no activation: raise it, so that ShowMsgBox's handler
        ' orders the buttons, then focus the first of them, as the caller's DefaultButton asks.
        If Not FocusInitialized Then OnActivated(EventArgs.Empty)
        ' Selects the first tab-stop control in Panel1. The wrap argument is False, so nothing
        ' cycles.
        Panel1.SelectNextControl(Nothing, True, True, True, False)
    End Sub

    Private Sub ButtonDefault_Click(sender As Object, e As EventArgs) Handles ButtonDefault.Click
        ' Any style other than YesNo yields Ok here and Cancel from the alternative button.
        If FormMain.frmMsgBtnTypes = MsgBoxStyle.YesNo Then
            FormMain.frmMsgResult = MsgBoxResult.Yes
        Else
            FormMain.frmMsgResult = MsgBoxResult.Ok
        End If
        Me.Close()
    End Sub

    Private Sub ButtonAlternative_Click(sender As Object, e As EventArgs) Handles ButtonAlternative.Click
        If FormMain.frmMsgBtnTypes = MsgBoxStyle.YesNo Then
            FormMain.frmMsgResult = MsgBoxResult.No
        Else
            FormMain.frmMsgResult = MsgBoxResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub FormMsgBox_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, whichever way the box is closed, and only after the result was set.
        If CheckBoxInformEllavia.Visible AndAlso CheckBoxInformEllavia.Checked Then SendErrorReport(ErrorReport)
        If CheckBoxUseSecurityCopy.Visible AndAlso CheckBoxUseSecurityCopy.Checked Then UseSecurityCopy()
    End Sub

    Private Sub ButtonCerrar_MouseDown(sender As Object, e As MouseEventArgs) Handles ButtonCerrar.MouseDown
        Me.DragMayStart = True
        Me.DragFormPos = Cursor.Position
    End Sub

    Private Sub ButtonCerrar_MouseLeave(sender As Object, e As EventArgs) Handles ButtonCerrar.MouseLeave
        ' Moving the cursor off the button ends the drag, so a quick move that outruns the form
        ' stops it.
        Me.DragMayStart = False
        Me.DragStarted = False
    End Sub

    Private Sub ButtonCerrar_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim CurPos As Point = Cursor.Position
        If Me.DragMayStart = True Then
            Me.DragStarted = True
            ' Example: Left 100, DragFormPos.X 500, cursor X 510 gives Left 100-(500-510)=110.
            Me.Location = New Point(Me.Left - (Me.DragFormPos.X - CurPos.X), Me.Top - (Me.DragFormPos.Y - CurPos.Y))
            Me.DragFormPos = CurPos
        End If
    End Sub

    Private Sub ButtonCerrar_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonCerrar.MouseUp
        Me.DragMayStart = False
        Me.DragStarted = False
    End Sub
End Class
