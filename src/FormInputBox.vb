''' <summary>
''' Prompts for a text value: the caller sets InputResult before showing the form, Load keeps that
''' value as the fallback, OK stores the text box contents and Cancel restores the fallback, and
''' both only hide the form. Holding the mouse on ButtonCerrar drags the window, with MouseUp or
''' MouseLeave ending the drag.
''' </summary>
Public Class FormInputBox

    Public InputResult As String
    Private DefaultResult As String


    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point

    Private Sub FormInputBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            DragMayStart = False
            DragStarted = False
            DefaultResult = InputResult


            ' If the language lookup throws, the exception is swallowed and any caption not yet
            ' set keeps its designer text.
            Me.ButtonDefault.Text = DataRowLanguageTexts.Item("TxtOK").ToString
            Me.ButtonAlternative.Text = DataRowLanguageTexts.Item("TxtCANCEL").ToString

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonDefault_Click(sender As Object, e As EventArgs) Handles ButtonDefault.Click
        InputResult = TextBoxInput.Text
        Me.Hide()
    End Sub

    Private Sub ButtonAlternative_Click(sender As Object, e As EventArgs) Handles ButtonAlternative.Click

        InputResult = DefaultResult
        Me.Hide()
    End Sub


    Private Sub ButtonCerrar_MouseDown(sender As Object, e As MouseEventArgs) Handles ButtonCerrar.MouseDown
        Me.DragMayStart = True
        Me.DragFormPos = Cursor.Position
    End Sub

    Private Sub ButtonCerrar_MouseLeave(sender As Object, e As EventArgs) Handles ButtonCerrar.MouseLeave
        Me.DragMayStart = False
        Me.DragStarted = False
    End Sub

    Private Sub ButtonCerrar_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim CurPos As Point = Cursor.Position


        If Me.DragMayStart = True Then
            Me.DragStarted = True
            ' Shifts the form by the cursor's movement: with Left 100 and the cursor moving from X
            ' 500 to 510, Left becomes 100 - (500 - 510) = 110.
            Me.Location = New Point(Me.Left - (Me.DragFormPos.X - CurPos.X), Me.Top - (Me.DragFormPos.Y - CurPos.Y))
            ' Resets the reference point so the next move applies only the new change.
            Me.DragFormPos = CurPos
        End If
    End Sub

    Private Sub ButtonCerrar_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonCerrar.MouseUp
        Me.DragMayStart = False
        Me.DragStarted = False
    End Sub
End Class
