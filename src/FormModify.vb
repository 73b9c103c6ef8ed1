' Edits one navigation tile, held in _ButtonToHandle, through a dialog. Load copies the tile's tag
' and XML attributes into text boxes, checkboxes, image pickers and colour swatches. Every edit
' goes to a preview _Button and to the working tag _ButtonToHandleTag. OK writes the result to the
' tile and its XElement, adds or pushes neighbouring tiles when the width changes, and calls
' SaveXML. Cancel puts back the tag captured on entry. _ButtonToHandle must already point at the
' tile before the form is constructed, because the field initializers read its Tag. Load must
' build the preview before InitControls, which reads the preview's colours.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Norvovia.ModuleGeneral
Imports Norvovia.ModuleComun

Public Class FormModify

    Dim SessionTimeStamp As String = GetTimeStamp()
    ''' <summary>
    ''' The working tag. The image, colour, size and bold handlers change it during the session, and
    ''' ButtonClose_Click writes it back to the tile.
    ''' </summary>
    Private _ButtonToHandleTag As ButtonTagStructure = _ButtonToHandle.Tag
    ''' <summary>
    ''' The tag as it was when the form opened. ButtonAnular_Click assigns it back to the tile to
    ''' discard the session's edits.
    ''' </summary>
    Private _ButtonToHandleTagOnEnter As ButtonTagStructure = _ButtonToHandle.Tag
    ''' <summary>
    ''' Preview tile shown in PanelButtonToEdit. Text, font, colours, image and size are tried out
    ''' on it first, and ButtonClose_Click copies them from it to the real tile.
    ''' </summary>
    Private _ButtonToHandleToShow As _Button
    ''' <summary>
    ''' The tile's XML element. Only ButtonClose_Click writes attributes to it, and InitControls
    ''' reads title_bold and title_hide from it.
    ''' </summary>
    Private _ButtonToHandleXElement As Xml.Linq.XElement = _ButtonToHandleTag.Xelement

    ''' <summary>
    ''' Width state at entry. ButtonClose_Click compares it with the final DoubleSize to decide
    ''' whether neighbouring tiles must be added or moved.
    ''' </summary>
    Private DoubleSizeOnEnter As Boolean
    ''' <summary>
    ''' Stays True until Load finishes, so CheckBoxTextBold_CheckedChanged and
    ''' CheckBoxShowText_Click ignore the values InitControls sets in code.
    ''' </summary>
    Private FormInitiating As Boolean = True
    ''' <summary>
    ''' Link path at load. OK falls back to it when the link box has been emptied.
    ''' </summary>
    Private PathInXML As String = ""

    ''' <summary>
    ''' Drag state for moving the borderless form by ButtonCerrar. DragFormPos holds the last screen
    ''' cursor position seen.
    ''' </summary>
    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point
    ''' <summary>
    ''' Set only by ButtonToDefault_Click. It forces ButtonClose_Click to take the reset branch
    ''' whatever the current choices are.
    ''' </summary>
    Private SetDefault As Boolean = False

    Private Sub FormModify_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            FormAlignment(Me)
            ' The preview is built from the same tag as the real tile. Its child controls are
            ' removed and its clicks are disabled, so it only displays.
            _ButtonToHandleToShow = New _Button(_ButtonToHandle.Tag)
            _ButtonToHandleToShow.click_events_disabled = True
            _ButtonToHandleToShow.Controls.Clear()
            _ButtonToHandleToShow.Location = New Point(0, 0)
            PanelButtonToEdit.Controls.Add(_ButtonToHandleToShow)

            ' Must follow the creation of the preview, because InitControls copies the preview's
            ' colours into the swatches and resizes it.
            InitControls()
            DoubleSizeOnEnter = _ButtonToHandleTag.DoubleSize

            'geting values from structure
            TextBoxName.Text = _ButtonToHandleTag.name
            TextBoxDir.Text = _ButtonToHandleTag.runin
            TextBoxEnlace.Text = _ButtonToHandleTag.path
            TextBoxPar.Text = _ButtonToHandleTag.par

            'showing or not size options
            ButtonSizeFoto.Visible = True
            If Not _ButtonToHandleTag.DoubleSize Then
                If _ButtonToHandleTag.index Mod AreaNavColumns = 0 Then
                    ButtonSizeFoto.Visible = False
                End If
            End If

            PathInXML = _ButtonToHandleTag.path

            ' The checkbox values were set while FormInitiating was True, so their handlers did
            ' nothing. The preview's text and font are therefore applied here by hand.
            If CheckBoxShowText.Checked Then
                _ButtonToHandleToShow.Text = TextBoxName.Text
            Else
                _ButtonToHandleToShow.Text = ""
            End If
            If CheckBoxTextBold.Checked Then
                _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Bold)
            Else
                _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
            End If

            DragMayStart = False
            DragStarted = False
            ' Reached only when no step above threw. After an exception, FormInitiating stays True
            ' and the two checkbox handlers keep returning early.
            FormInitiating = False
        Catch ex As Exception
            ' Every handler in this form follows the same pattern: an exception is reported
            ' through ShowError with the method name and stack trace, and is not thrown again.
            ShowError(MsgErrorId.err_codigo, "FormModify/FormModify_Load: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub InitControls()
        Try
            'initialize componet's language
            Text = ""
            ' Captions come from the current language row by key. Text is blanked, so the window
            ' shows no title of its own.
            LabelName.Text = DataRowLanguageTexts("TxtTitle").ToString
            LabelPath.Text = DataRowLanguageTexts("TxtPath").ToString
            LabelRunIn.Text = DataRowLanguageTexts("TxtWPth").ToString
            LabelPar.Text = DataRowLanguageTexts("TxtPars").ToString
            ButtonClose.Text = DataRowLanguageTexts("TxtOK").ToString
            ButtonAnular.Text = DataRowLanguageTexts("TxtCANCEL").ToString
            ' ButtonCerrar acts as the drag handle, not as a close button; see the Manage Drag
            ' region.
            ButtonCerrar.Text = DataRowLanguageTexts("TxtChange").ToString.ToUpper
            ButtonToDefault.Text = DataRowLanguageTexts("TxtDefault").ToString

            'initial values
            CheckBoxTextBold.Checked = False
            ' Bold stays off when title_bold is missing or empty. Otherwise the string is
            ' converted to Boolean, and a value that doesn't convert raises into the catch below,
            ' which skips the rest of the setup.
            If _ButtonToHandleXElement.Attribute("title_bold") IsNot Nothing Then
                If _ButtonToHandleXElement.Attribute("title_bold").Value <> "" Then
                    CheckBoxTextBold.Checked = _ButtonToHandleXElement.Attribute("title_bold").Value
                End If
            End If

            ' Text shows by default. title_hide stores the inverse of the checkbox, so "True"
            ' unchecks it.
            CheckBoxShowText.Checked = True
            If _ButtonToHandleXElement.Attribute("title_hide") IsNot Nothing Then
                If _ButtonToHandleXElement.Attribute("title_hide").Value <> "" Then
                    CheckBoxShowText.Checked = Not CBool(_ButtonToHandleXElement.Attribute("title_hide").Value)
                End If
            End If

            'Images management
            'get ImgSmall
            If _ButtonToHandleTag.ImgSmall = "" Then
                ButtonGetImgSmall.Image = My.Resources.MakeFotoSmall
                ButtonDelSmall.Visible = False
            Else
                ' Image attributes hold only a file name. The file itself lives under
                ' MyDocuments\Norvovia\imgs. Small images are loaded with False and large ones
                ' with True here and everywhere else in this form.
                ButtonGetImgSmall.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgSmall, False)
            End If

            'Get ImgLarge
            If _ButtonToHandleTag.ImgLarge = "" Then
                ButtonGetImgLarge.Image = My.Resources.MakeFotoLarge
                ButtonDelLarge.Visible = False
            Else
                ButtonGetImgLarge.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgLarge, True)
            End If

            ' Sizes the preview to 246 by 120 when double, or 120 by 120 when single. It also
            ' parks the size toggle at the preview's right edge.
            UpdateButtonSizeFoto(_ButtonToHandleTag.DoubleSize)

            ' Each swatch also uses its colour on hover, so it doesn't change while the mouse is
            ' over it.
            BtnBackColor.BackColor = _ButtonToHandleToShow.BackColor
            BtnBackColor.FlatAppearance.MouseOverBackColor = _ButtonToHandleToShow.BackColor

            BtnHoverBackColor.BackColor = _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor
            BtnHoverBackColor.FlatAppearance.MouseOverBackColor = _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/InitControls: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

#Region "Getting Enlace & Multimedia"

#Region "Buttons Close & Anular"

    Private Sub ButtonGetImgSmall_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ButtonGetImgSmall.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonGetImgSmall_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ButtonGetImgSmall.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonGetImgLarge_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ButtonGetImgLarge.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonGetImgLarge_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ButtonGetImgLarge.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonAnular_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnular.Click
        Try
            ' Only the Tag is restored. Image files already written to the imgs folder during this
            ' session stay on disk, and the XElement is untouched because only OK writes to it.
            _ButtonToHandle.Tag = _ButtonToHandleTagOnEnter
            Me.Close()

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonAnular_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

#End Region

    Private Sub ButtonGetImgLarge_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetImgLarge.Click
        Try
            ' A timestamp plus the picked file's extension becomes the stored file name, so each
            ' pick gets a new file. For example, picking C:\Pics\cat.png sets DefaultGetImageDir
            ' to C:\Pics and appends ".png" to the timestamp.
            Dim HoraActual As String = GetTimeStamp()
            ' Create an instance of the open file dialog box.
            Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()
            Dim resized As Boolean = False

            ' Set filter options and filter index.
            If DefaultGetImageDir = "" Then DefaultGetImageDir = My.Computer.FileSystem.SpecialDirectories.MyPictures
            openFileDialog1.InitialDirectory = DefaultGetImageDir
            openFileDialog1.Filter = "(*.gif;*.jpg;*.png;*.bmp)|*.gif;*.jpg;*.png;*.bmp|All files (*.*)|*.*"
            openFileDialog1.FilterIndex = 1
            openFileDialog1.RestoreDirectory = True

            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                DefaultGetImageDir = Mid(openFileDialog1.FileName, 1, InStrRev(openFileDialog1.FileName, IO.Path.DirectorySeparatorChar) - 1)
                ' InStrRev returns 0 when the path has no dot, and Mid with a start of 0 throws.
                ' That exception ends in the catch below.
                HoraActual &= Mid(openFileDialog1.FileName, InStrRev(openFileDialog1.FileName, "."))
                If _ButtonToHandleTag.DoubleSize Then
                    ' A double tile spans two tiles plus the gap between them. For example, a
                    ' width of 100 and a margin of 10 give an image of 210 by ButtonNavHeight.
                    resized = ImageResizeAndSave(openFileDialog1.FileName, MyDocuments & "\Norvovia\imgs\" & HoraActual, ButtonNavWidth * 2 + ButtonMargin, ButtonNavHeight)
                Else
                    resized = ImageResizeAndSave(openFileDialog1.FileName, MyDocuments & "\Norvovia\imgs\" & HoraActual, ButtonNavWidth, ButtonNavHeight)
                End If
                ' On success the large image goes to the preview centred, to the tag, and to the
                ' picker thumbnail, and the delete button appears.
                If resized Then
                    UpdateButtonSizeFoto(_ButtonToHandleTag.DoubleSize)
                    _ButtonToHandleToShow.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & HoraActual, True)
                    _ButtonToHandleToShow.ImageAlign = ContentAlignment.MiddleCenter
                    _ButtonToHandleTag.ImgLarge = HoraActual
                    ButtonGetImgLarge.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & HoraActual, True)
                    ButtonDelLarge.Visible = True
                Else
                    ' When resizing fails, the preview falls back to the linked file's icon, and
                    ' both image names are cleared, not just the large one.
                    _ButtonToHandleToShow.Image = ExtractIconMS.GetIcon(TextBoxEnlace.Text).ToBitmap
                    _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                    _ButtonToHandleTag.ImgLarge = ""
                    _ButtonToHandleTag.ImgSmall = ""
                    ButtonGetImgLarge.Image = My.Resources.MakeFotoLarge
                    ButtonGetImgSmall.Image = My.Resources.MakeFotoSmall
                End If
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonGetImgLarge_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonGetPath_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetPath.Click
        Try
            Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

            ' Set filter options and filter index.
            If DefaultGetProgDir = "" Then DefaultGetProgDir = My.Computer.FileSystem.SpecialDirectories.ProgramFiles

            If TextBoxDir.Text <> "" Then
                If My.Computer.FileSystem.DirectoryExists(TextBoxDir.Text) Then
                    openFileDialog1.InitialDirectory = TextBoxDir.Text
                Else
                    openFileDialog1.InitialDirectory = DefaultGetProgDir
                End If
            Else
                openFileDialog1.InitialDirectory = DefaultGetProgDir
            End If

            openFileDialog1.Filter = "(*.exe;*.bat;*.sln;*.mdb;*.rf;*.doc;*.docx;*.xls;*.xlsx;*.gif;*.jpg;*.bmp;*.tif;*.rar;*.zip;*.txt;*.pdf;*.xml;*.ini)|*.exe;*.bat;*.sln;*.mdb;*.rf;*.doc;*.docx;*.xls;*.xlsx;*.gif;*.jpg;*.bmp;*.tif;*.rar;*.zip;*.txt;*.pdf;*.xml;*.ini|All files (*.*)|*.*"
            openFileDialog1.FilterIndex = 1
            openFileDialog1.RestoreDirectory = True

            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                TextBoxEnlace.Text = openFileDialog1.FileName
                ' The run-in folder becomes everything before the last separator. For example,
                ' C:\Tools\app.exe gives C:\Tools, which is also remembered for the next pick.
                TextBoxDir.Text = Mid(TextBoxEnlace.Text, 1, InStrRev(TextBoxEnlace.Text, IO.Path.DirectorySeparatorChar) - 1)
                DefaultGetProgDir = TextBoxDir.Text

                ' A blank name is filled with the file name between the last separator and the
                ' last dot, in upper case. C:\Tools\app.exe gives APP. A file name without a dot
                ' makes the length negative, and Mid throws.
                If TextBoxName.Text = "" Then TextBoxName.Text = Mid(TextBoxEnlace.Text, InStrRev(TextBoxEnlace.Text, IO.Path.DirectorySeparatorChar) + 1, InStrRev(TextBoxEnlace.Text, ".") _
                                                                                - InStrRev(TextBoxEnlace.Text, IO.Path.DirectorySeparatorChar) - 1).ToUpper
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonGetPath_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonGetImgSmall_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetImgSmall.Click
        Try
            Dim HoraActual As String = GetTimeStamp()

            ' Create an instance of the open file dialog box.
            Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

            ' Set filter options and filter index.
            If DefaultGetImageDir = "" Then DefaultGetImageDir = My.Computer.FileSystem.SpecialDirectories.MyPictures
            openFileDialog1.InitialDirectory = DefaultGetImageDir
            openFileDialog1.Filter = "(*.gif;*.jpg;*.png;*.bmp)|*.gif;*.jpg;*.png;*.bmp|All files (*.*)|*.*"
            openFileDialog1.FilterIndex = 1
            openFileDialog1.RestoreDirectory = True

            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                DefaultGetImageDir = Mid(openFileDialog1.FileName, 1, InStrRev(openFileDialog1.FileName, IO.Path.DirectorySeparatorChar) - 1)
                HoraActual &= Mid(openFileDialog1.FileName, InStrRev(openFileDialog1.FileName, "."))
                ' Small images are resized to 32 by 32; a picture that can't be read or saved
                ' leaves the tile as it was.
                If Not ImageResizeAndSave(openFileDialog1.FileName, MyDocuments & "\Norvovia\imgs\" & HoraActual, 32, 32) Then Exit Sub
                ' The large image takes priority on the tile. A new small image replaces the
                ' preview's picture only when no large image is set.
                _ButtonToHandleTag.ImgSmall = HoraActual
                If _ButtonToHandleTag.ImgLarge = "" Then
                    _ButtonToHandleToShow.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & HoraActual, False)
                    _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                End If

                ButtonGetImgSmall.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & HoraActual, False)
                ButtonDelSmall.Visible = True
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonGetImgSmall_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

#End Region

#Region "DeleteButtons"

    Private Sub ButtonDelLarge_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDelLarge.Click
        Try
            ' After removing the large image, the preview falls back to the small image, or to the
            ' link's icon when there is none. The size toggle is hidden because it only applies
            ' with a large image.
            If _ButtonToHandleTag.ImgLarge <> "" Then
                _ButtonToHandleTag.ImgLarge = ""
                If _ButtonToHandleTag.ImgSmall = "" Then
                    _ButtonToHandleToShow.Image = ExtractIconMS.GetIcon(TextBoxEnlace.Text).ToBitmap
                Else
                    _ButtonToHandleToShow.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgSmall, False)
                End If
                _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                ButtonGetImgLarge.Image = My.Resources.MakeFotoLarge
                ButtonDelLarge.Visible = False
                ButtonSizeFoto.Visible = False
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonDelLarge_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonDelSmall_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDelSmall.Click
        Try
            ' Removing the small image changes the preview only when no large image is covering
            ' it.
            If _ButtonToHandleTag.ImgSmall <> "" Then
                _ButtonToHandleTag.ImgSmall = ""
                If _ButtonToHandleTag.ImgLarge = "" Then
                    _ButtonToHandleToShow.Image = ExtractIconMS.GetIcon(TextBoxEnlace.Text).ToBitmap
                    _ButtonToHandleToShow.ImageAlign = ContentAlignment.BottomRight
                End If
                ButtonGetImgSmall.Image = My.Resources.MakeFotoSmall
                ButtonDelSmall.Visible = False
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonDelSmall_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

#End Region

#Region "Close & Check Form"

    Private Sub ButtonClose_Click(sender As System.Object, e As System.EventArgs) Handles ButtonClose.Click
        Try
            ' This local refers to the same element as the _ButtonToHandleXElement field, and all
            ' attribute writes below go to it.
            Dim ButtonToHandleXElement As Xml.Linq.XElement = _ButtonToHandleTag.Xelement

            ' An emptied link box reverts to the path the tile had when the form opened.
            If TextBoxEnlace.Text = "" Then TextBoxEnlace.Text = PathInXML

            If TextBoxName.Text <> "" Then
                'what if TextBoxDir is empty?
                If TextBoxDir.Text = "" Then
                    ' With a name present and no run-in folder, the folder is cut from the link at
                    ' its last backslash, or else at its last slash. A link with neither leaves it
                    ' empty.
                    If InStrRev(TextBoxEnlace.Text, "\") > 0 Then
                        TextBoxDir.Text = Mid(TextBoxEnlace.Text, 1, InStrRev(TextBoxEnlace.Text, "\") - 1)
                    ElseIf InStrRev(TextBoxEnlace.Text, "/") > 0 Then
                        TextBoxDir.Text = Mid(TextBoxEnlace.Text, 1, InStrRev(TextBoxEnlace.Text, "/") - 1)
                    Else
                        TextBoxDir.Text = ""
                    End If
                End If
            ElseIf TextBoxEnlace.Text <> "" Then
                ' With no name, one is guessed from the link's dot-separated parts. 'file' has one
                ' part and gives an empty name. 'aa//bb.cc' gives 'aa//bb', then at '//' gives
                ' 'bb'. 'C:\dir\file.txt' has no '//' and gives an empty name. 'x.y.z' gives 'y'.
                Dim SplittedString() As String = Split(TextBoxEnlace.Text, ".")
                Dim amount As Integer = SplittedString.Length
                Select Case amount
                    Case 1
                        TextBoxName.Text = ""
                    Case 2
                        TextBoxName.Text = SplittedString(SplittedString.Length - 2)
                        SplittedString = Split(TextBoxName.Text, "//")
                        If SplittedString.Length = 2 Then
                            TextBoxName.Text = SplittedString(1)
                        Else
                            TextBoxName.Text = ""
                        End If
                    Case Is > 2
                        TextBoxName.Text = SplittedString(SplittedString.Length - 2)
                    Case Else
                End Select
            End If

            ' The reset branch runs when Default was pressed, or when the current choices already
            ' match the global nav colours, regular font and visible text. The tile then takes the
            ' global look, and the personalization attributes are removed by setting them to
            ' Nothing. A tile that looks like the default therefore stores no overrides.
            If SetDefault Or IsDefaultSetting() Then
                _ButtonToHandle.Text = TextBoxName.Text
                _ButtonToHandle.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
                _ButtonToHandle.ForeColor = NavTextColor
                _ButtonToHandle.BackColor = NavBackColor
                _ButtonToHandle.FlatAppearance.MouseOverBackColor = NavHoverBackColor

                _ButtonToHandleTag.backcolor = ""
                _ButtonToHandleTag.hoverbackcolor = ""
                _ButtonToHandleTag.name_bold = False
                _ButtonToHandleTag.name_color = ""
                _ButtonToHandleTag.name_hide = False
                ButtonToHandleXElement.SetAttributeValue("title_bold", Nothing)
                ButtonToHandleXElement.SetAttributeValue("title_color", Nothing)
                ButtonToHandleXElement.SetAttributeValue("title_hide", Nothing)
                ButtonToHandleXElement.SetAttributeValue("backcolor", Nothing)
                ButtonToHandleXElement.SetAttributeValue("hoverbackcolor", Nothing)
            Else
                ' Custom branch: the tile copies the text, font and colours of the preview and
                ' swatches, and the choices are saved as attributes.
                If CheckBoxShowText.Checked Then
                    _ButtonToHandle.Text = TextBoxName.Text
                Else
                    _ButtonToHandle.Text = ""
                End If
                If CheckBoxTextBold.Checked Then
                    _ButtonToHandle.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Bold)
                Else
                    _ButtonToHandle.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
                End If

                _ButtonToHandle.ForeColor = _ButtonToHandleToShow.ForeColor
                _ButtonToHandle.BackColor = BtnBackColor.BackColor
                _ButtonToHandle.FlatAppearance.MouseOverBackColor = BtnHoverBackColor.BackColor

                'save personalization
                ButtonToHandleXElement.SetAttributeValue("title_bold", CheckBoxTextBold.Checked)
                ' Colours are stored as #RRGGBB with alpha dropped. For example, R=255, G=128, B=0
                ' gives "#FF8000".
                ButtonToHandleXElement.SetAttributeValue("title_color", String.Format("#{0:X2}{1:X2}{2:X2}", _ButtonToHandleToShow.ForeColor.R, _ButtonToHandleToShow.ForeColor.G, _ButtonToHandleToShow.ForeColor.B))
                ButtonToHandleXElement.SetAttributeValue("title_hide", Not CheckBoxShowText.Checked)
                ' backcolor and hoverbackcolor come from the tag strings. The colour dialogs set
                ' these strings, and they otherwise keep whatever the tag held at load.
                ButtonToHandleXElement.SetAttributeValue("backcolor", _ButtonToHandleTag.backcolor)
                ButtonToHandleXElement.SetAttributeValue("hoverbackcolor", _ButtonToHandleTag.hoverbackcolor)
            End If
            ' These attributes are written in both branches, including doublesize and both image
            ' names, which may be empty.
            ButtonToHandleXElement.SetAttributeValue("title", TextBoxName.Text)
            ButtonToHandleXElement.SetAttributeValue("doublesize", _ButtonToHandleTag.DoubleSize)   'estado original es "false"
            ButtonToHandleXElement.SetAttributeValue("imgsmall", _ButtonToHandleTag.ImgSmall)
            ButtonToHandleXElement.SetAttributeValue("imglarge", _ButtonToHandleTag.ImgLarge)
            ButtonToHandleXElement.SetAttributeValue("path", TextBoxEnlace.Text)
            ButtonToHandleXElement.SetAttributeValue("par", TextBoxPar.Text)
            ButtonToHandleXElement.SetAttributeValue("runin", TextBoxDir.Text)

            'update ButtonImage
            If _ButtonToHandleTag.ImgLarge <> "" Then
                _ButtonToHandle.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgLarge, True)
                _ButtonToHandle.ImageAlign = ContentAlignment.MiddleCenter
            ElseIf _ButtonToHandleTag.ImgSmall <> "" Then
                _ButtonToHandle.Image = GetImageFromFile(MyDocuments & "\Norvovia\imgs\" & _ButtonToHandleTag.ImgSmall, False)
                _ButtonToHandle.ImageAlign = ContentAlignment.BottomRight
            Else
                _ButtonToHandle.Image = ExtractIconMS.GetIcon(TextBoxEnlace.Text).ToBitmap
                _ButtonToHandle.ImageAlign = ContentAlignment.BottomRight
            End If
            ' FormMain.ControlToShowInButton is handed the tile's new image through its Tag.
            FormMain.ControlToShowInButton.Tag = _ButtonToHandle.Image

            'create button tag
            _ButtonToHandleTag.name = TextBoxName.Text
            _ButtonToHandleTag.path = TextBoxEnlace.Text
            _ButtonToHandleTag.runin = TextBoxDir.Text
            _ButtonToHandleTag.par = TextBoxPar.Text

            _ButtonToHandle.Tag = _ButtonToHandleTag

            _ButtonToHandle.SetToolTipIfRequiered()

            'set design according to doublesize state
            SetBtnDesign(_ButtonToHandle, _ButtonToHandle.TheBtnType, BtnStyle.StyleDefault)

            ' Neighbours change only when the width differs from the width at entry, so toggling
            ' twice leaves the layout alone.
            If DoubleSizeOnEnter <> _ButtonToHandleTag.DoubleSize Then
                If _ButtonToHandleTag.DoubleSize Then
                    _ButtonToHandle.Size = New Size(ButtonNavWidth * 2 + ButtonMargin, ButtonNavHeight)
                Else
                    _ButtonToHandle.Size = New Size(ButtonNavWidth, ButtonNavHeight)
                End If

                If _ButtonToHandleTag.DoubleSize Then
                    ' A tile that becomes double passes the next index, index + 1, to
                    ' DropButtonHereAndMoveRight.
                    DropButtonHereAndMoveRight(Nothing, _ButtonToHandleTag.index + 1, _ButtonToHandle.Parent)
                Else
                    ' A tile that becomes single leaves its second slot empty. A filler tile with
                    ' the next index, for example 4 for a tile at 3, is added to the same parent
                    ' to fill it.
                    Dim ThisBtnTag As ButtonTagStructure = GetButtonTag(BtnType.BtnFillerNav, _ButtonToHandleTag.area, "", "", _ButtonToHandleTag.index + 1)
                    _ButtonToHandle.Parent.Controls.Add(New _Button(ThisBtnTag))
                    _ButtonToHandle.Parent.Refresh()
                End If
            End If
            ' The XML is saved only after the tile, its tag and the layout are updated. Close
            ' follows, and is skipped if anything above threw.
            SaveXML()

            Me.Close()

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonClose_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when bold is off, text is shown, and the preview's background, hover and text
    ''' colours all equal NavBackColor, NavHoverBackColor and NavTextColor. It also returns True on
    ''' an exception, which sends OK down the reset branch.
    ''' </summary>
    Private Function IsDefaultSetting() As Boolean
        Try
            If Not CheckBoxTextBold.Checked And _
                CheckBoxShowText.Checked And _
                    _ButtonToHandleToShow.BackColor = NavBackColor And _
                    _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor = NavHoverBackColor And _
                    _ButtonToHandleToShow.ForeColor = NavTextColor Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return True
        End Try

    End Function

    Private Sub ButtonAaRGBText_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAaRGBText.Click
        Try
            ' MyCustomColors is shared by all three colour dialogs. Custom swatches a user adds in
            ' one dialog appear in the others and are kept after OK.
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = _ButtonToHandleToShow.ForeColor

            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                _ButtonToHandleToShow.ForeColor = ColorDialogRGB.Color
                ' The text colour is stored on the tag as #RRGGBB. ButtonClose_Click, however,
                ' writes title_color from the preview's ForeColor.
                _ButtonToHandleTag.name_color = String.Format("#{0:X2}{1:X2}{2:X2}", _ButtonToHandleToShow.ForeColor.R, _ButtonToHandleToShow.ForeColor.G, _ButtonToHandleToShow.ForeColor.B)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonAaRGBText_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub TextBoxName_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxName.TextChanged
        ' Typing updates the preview live, but only while the show-text box is checked.
        If CheckBoxShowText.Checked Then _ButtonToHandleToShow.Text = TextBoxName.Text Else _ButtonToHandleToShow.Text = ""
    End Sub

    Private Sub CheckBoxTextBold_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxTextBold.CheckedChanged
        Try
            ' Skips the programmatic change made in InitControls. Load applies that state itself.
            If FormInitiating Then Exit Sub
            If CheckBoxTextBold.Checked Then
                _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Bold)
            Else
                _ButtonToHandleToShow.Font = New Font(_ButtonToHandleToShow.Font, FontStyle.Regular)
            End If
            _ButtonToHandleTag.name_bold = CheckBoxTextBold.Checked
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/CheckBoxTextBold_CheckedChanged: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Handled on Click rather than CheckedChanged, so only user clicks reach here. The
    ''' FormInitiating guard covers the load phase as well.
    ''' </summary>
    Private Sub CheckBoxShowText_Click(sender As System.Object, e As System.EventArgs) Handles CheckBoxShowText.Click
        Try
            If FormInitiating Then Exit Sub
            If CheckBoxShowText.Checked Then
                _ButtonToHandleToShow.Text = TextBoxName.Text
            Else
                _ButtonToHandleToShow.Text = ""
            End If
            _ButtonToHandleTag.name_hide = Not CheckBoxShowText.Checked
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/CheckBoxShowText_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

#End Region

#Region "Cambio de tamaño de foto"

    Private Sub ButtonSizeFoto_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSizeFoto.Click
        Try
            ' Flips the preview between one nav width and two widths plus the margin, then moves
            ' the toggle to the preview's new right edge. DoubleSize is flipped last, so the test
            ' above reads the state before the click.
            If _ButtonToHandleTag.DoubleSize Then
                _ButtonToHandleToShow.Size = New Size(ButtonNavWidth, ButtonNavHeight)
                ButtonSizeFoto.Left = PanelButtonToEdit.Left + _ButtonToHandleToShow.Left + _ButtonToHandleToShow.Width
            Else
                _ButtonToHandleToShow.Size = New Size(ButtonNavWidth * 2 + ButtonMargin, ButtonNavHeight)
                ButtonSizeFoto.Left = PanelButtonToEdit.Left + _ButtonToHandleToShow.Left + _ButtonToHandleToShow.Width
            End If
            _ButtonToHandleTag.DoubleSize = Not _ButtonToHandleTag.DoubleSize

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonSizeFoto_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub UpdateButtonSizeFoto(ForLargeFoto As Boolean)
        Try
            If ForLargeFoto Then
                ' These sizes are fixed in pixels, unlike ButtonSizeFoto_Click, which uses
                ' ButtonNavWidth and ButtonMargin.
                _ButtonToHandleToShow.Size = New Size(246, 120)
                ButtonSizeFoto.Left = PanelButtonToEdit.Left + _ButtonToHandleToShow.Left + _ButtonToHandleToShow.Width
            Else
                _ButtonToHandleToShow.Size = New Size(120, 120)
                ButtonSizeFoto.Left = PanelButtonToEdit.Left + _ButtonToHandleToShow.Left + _ButtonToHandleToShow.Width
            End If
            ButtonSizeFoto.Visible = True
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/UpdateButtonSizeFoto: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub ButtonSizeFoto_MouseEnter(sender As System.Object, e As System.EventArgs) Handles ButtonSizeFoto.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonSizeFoto_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ButtonSizeFoto.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Botones de color"

    Private Sub BtnBackColor_Click(sender As System.Object, e As System.EventArgs) Handles BtnBackColor.Click
        Try
            ColorDialogRGB.Color = _ButtonToHandleToShow.BackColor
            ColorDialogRGB.CustomColors = MyCustomColors

            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                _ButtonToHandleToShow.BackColor = ColorDialogRGB.Color
                ' The background is stored on the tag as #RRGGBB, and ButtonClose_Click writes
                ' that string to the backcolor attribute.
                _ButtonToHandleTag.backcolor = String.Format("#{0:X2}{1:X2}{2:X2}", _ButtonToHandleToShow.BackColor.R, _ButtonToHandleToShow.BackColor.G, _ButtonToHandleToShow.BackColor.B)
                BtnBackColor.BackColor = ColorDialogRGB.Color
                BtnBackColor.FlatAppearance.MouseOverBackColor = ColorDialogRGB.Color
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/BtnBackColor_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub BtnBackColor_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnBackColor.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub BtnBackColor_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnBackColor.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtnHoverBackColor_Click(sender As System.Object, e As System.EventArgs) Handles BtnHoverBackColor.Click
        Try
            ColorDialogRGB.CustomColors = MyCustomColors
            ColorDialogRGB.Color = _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor

            If ColorDialogRGB.ShowDialog() = DialogResult.OK Then
                MyCustomColors = ColorDialogRGB.CustomColors
                _ButtonToHandleToShow.FlatAppearance.MouseOverBackColor = ColorDialogRGB.Color
                ' The hover colour is taken from the dialog's colour and stored as #RRGGBB. The
                ' swatch shows it both normally and on hover.
                _ButtonToHandleTag.hoverbackcolor = String.Format("#{0:X2}{1:X2}{2:X2}", ColorDialogRGB.Color.R, ColorDialogRGB.Color.G, ColorDialogRGB.Color.B)
                BtnHoverBackColor.BackColor = ColorDialogRGB.Color
                BtnHoverBackColor.FlatAppearance.MouseOverBackColor = ColorDialogRGB.Color
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/BtnHoverBackColor_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub BtnHoverBackColor_MouseEnter(sender As System.Object, e As System.EventArgs) Handles BtnHoverBackColor.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub BtnHoverBackColor_MouseLeave(sender As System.Object, e As System.EventArgs) Handles BtnHoverBackColor.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Manage Drag"

    Private Sub ButtonCerrar_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseDown
        ' Screen coordinates are used, so the reference point stays valid while the form itself
        ' moves.
        DragMayStart = True

        DragFormPos = Cursor.Position
    End Sub

    ''' <summary>
    ''' Leaving the handle ends the drag, so a fast movement past its edge stops the form from
    ''' following.
    ''' </summary>
    Private Sub ButtonCerrar_MouseLeave(sender As System.Object, e As System.EventArgs) Handles ButtonCerrar.MouseLeave
        DragMayStart = False
        DragStarted = False
    End Sub

    Private Sub ButtonCerrar_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseMove
        Dim CursorPos As Point = Cursor.Position
        If DragMayStart Then
            DragStarted = True
            ' The form moves by the cursor's change since the last event. For example, a form at
            ' (100,100) with the cursor going from (300,200) to (310,195) moves to (110,95).
            Me.Location = New Point(Me.Left - (DragFormPos.X - CursorPos.X), Me.Top - (DragFormPos.Y - CursorPos.Y))
            ' The reference point is updated after every move, so each event applies only the
            ' newest change.
            DragFormPos = CursorPos
        End If
    End Sub

    Private Sub ButtonCerrar_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ButtonCerrar.MouseUp
        DragMayStart = False
        DragStarted = False
    End Sub

#End Region

#Region "Return to default"

    Private Sub ButtonToDefault_Click(sender As System.Object, e As System.EventArgs) Handles ButtonToDefault.Click
        Try
            ' Sets the flag and then reuses the OK path, so the reset is saved and the form closes
            ' just as with OK.
            SetDefault = True
            ButtonClose_Click(ButtonClose, New System.EventArgs)

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FormModify/ButtonToDefault_Click: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

#End Region

End Class
