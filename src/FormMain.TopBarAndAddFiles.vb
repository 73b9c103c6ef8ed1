' Holds the form's top-bar handlers, the drag and filler-delete handlers for nav buttons, a file
' watcher that re-shows the hidden form, and the add-files import. Hovering any top-bar button
' stops scroll timers and keeps the top menu shown; the language buttons share one hide timer that
' hover stops and leave restarts. The import runs in three steps. ButtonAdd_MouseClick seeds
' MyAddFilesUsedData and starts BackgroundWorkerAddFiles. DoWork resizes images off the form's
' thread and reports one AddFilesEnlaceImgData per file. ProgressChanged turns each report into an
' XML item and a button, and RunWorkerCompleted finishes the area and saves, with
' BusyImportingDueToAdd marking the run.
Imports Norvovia.ModuleGeneral
Imports MBGlassStyleProgressBar
Imports System.IO
Imports System.Threading

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"

    ''' <summary>
    ''' Running placement state for one import: the panel and button last used, the next slot index,
    ''' the progress step per file and the count of files placed so far; ProgressChanged reads it
    ''' and writes it back after every file.
    ''' </summary>
    Public Structure AddFilesUsedData
        Public PanelArea As _Panel
        Public _ButtonToHandle As _Button
        Public ButtonIndex As Integer
        Public ProgressBarStep As Integer
        Public ProgressIndex As Integer
        ''' <summary>
        ''' Progress fields start at zero; the panel, button and index given here are the slot the
        ''' user clicked.
        ''' </summary>
        Public Sub New(ByVal pnlarea As _Panel, ByVal btntohandle As _Button, ByVal BtnIx As Integer)
            PanelArea = pnlarea '                                           PanelArea
            _ButtonToHandle = btntohandle '                                 _ButtonToHandle
            ButtonIndex = BtnIx '                                           ButtonIndex
            ProgressIndex = 0
            ProgressBarStep = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Per-file result passed from the worker thread to ProgressChanged as UserState: the path,
    ''' whether it is a usable image, the resized image's new name and whether it spans two slots.
    ''' </summary>
    Public Structure AddFilesEnlaceImgData
        Public Enlace As String
        Public PanelArea As _Panel
        Public IsAnImage As Boolean
        Public MakeDoubleButton As Boolean
        Public ImageResizeOk As Boolean
        Public ImageFileNewName As String
        ''' <summary>
        ''' PanelArea is left Nothing; only the flags and the new name get defaults.
        ''' </summary>
        Public Sub New(ByVal MyEnlace As String)
            Enlace = MyEnlace
            IsAnImage = False
            MakeDoubleButton = False
            ImageResizeOk = False
            ImageFileNewName = ""
            ImageResizeOk = False
        End Sub
    End Structure ' AddFilesEnlaceImgData

#End Region


    Private Sub ButtonDrag_MouseDown(sender As Object, e As MouseEventArgs) Handles ButtonDrag.MouseDown
        Dim mybtn As _Button
        ' The drag handle sits inside a _Button, so every handler here works on sender.Parent and
        ' forwards to that button's own mouse methods.
        mybtn = sender.parent
        mybtn._Button_MouseDown(mybtn, e)
    End Sub

    Private Sub ButtonDrag_MouseLeave(sender As Object, e As EventArgs) Handles ButtonDrag.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonDrag_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonDrag.MouseMove
        Dim mybtn As _Button
        mybtn = sender.parent
        Cursor = Cursors.Hand
        ' Any move marks DragInicio True, which makes the next release take the non-drag branch
        ' below.
        mybtn.DragInicio = True
        mybtn._Button_MouseMove(mybtn, e)
    End Sub

    Private Sub ButtonDrag_MouseUp(sender As Object, e As MouseEventArgs) Handles ButtonDrag.MouseUp
        Dim mybtn As _Button
        mybtn = sender.parent
        Cursor = Cursors.Default
        ' A release while DragInicio is still False starts a drag; otherwise the release is passed
        ' on as a normal mouse-up and DragInicio is set True again.
        If mybtn.DragInicio = False Then
            ' -- empezar arrastre
            ButtonDrag.Tag = True ' drag start
            ' The mouse button was released
            mybtn.DragInicio = False
            ' The source area is recorded before the button is reparented to the form, so the drop
            ' code still knows where it came from.
            ButtonDragging = mybtn
            ButtonDraggingTag = ButtonDragging.Tag
            ButtonDraggingFromArea = ButtonDragging.Parent
            ' COJO EL BOTON y cambio su panel padre a este formulario y muestro SUS datos enlace en el principal..
            mybtn.AddFillersInDragStartArea()
            ' Parenting to the form lets the button float over every panel while it is dragged.
            ButtonDragging.Parent = Me
            ButtonDragging.BringToFront()
            ' empezará a arrastrar el objeto desde el botón def hacia a donde lo arrastre.
            mybtn.DoDragDrop(mybtn.Tag, DragDropEffects.All)
        Else
            ' -- cerrar / paralizar flecha / etc
            ButtonDrag.Tag = False ' drag stop
            mybtn.DragInicio = True

            mybtn._Button_MouseUp(mybtn, e)
        End If
    End Sub


    Private Sub ButtonDelMenuFiller_Click(sender As Object, e As EventArgs) Handles ButtonDelMenuFiller.Click
        Dim btn As _Button
        Dim pnl As _Panel

        ' The filler button keeps the nav button it belongs to in its Tag; that button's index and
        ' parent panel say which slot to shift out.
        btn = sender.Tag '     get button clicked
        pnl = btn.Parent ' panel

        MenuShiftLeft(btn.index, pnl)

        ' The panel's parent is repainted because the shift moves buttons within the panel, and
        ' SaveXML then persists the new layout.
        pnl.Parent.Refresh()

        SaveXML()
    End Sub

    Private Sub ButtonDelMenuFiller_MouseEnter(sender As Object, e As EventArgs) Handles ButtonDelMenuFiller.MouseEnter
        ButtonDelMenuFiller.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonDelMenuFiller_MouseMove(sender As Object, e As MouseEventArgs) Handles ButtonDelMenuFiller.MouseMove
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonDelMenuFiller_MouseLeave(sender As Object, e As EventArgs) Handles ButtonDelMenuFiller.MouseLeave
        ButtonDelMenuFiller.FlatAppearance.BorderSize = 0
        Cursor = Cursors.Default
    End Sub


    Private Sub ButtonMin_MouseEnter(sender As Object, e As EventArgs) Handles ButtonMin.MouseEnter
        ' Every top-bar hover stops scrolling and calls ShowPanelMenuTop so the menu does not
        ' auto-hide while the pointer is on it.
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
    End Sub

    Private Sub ButtonMin_MouseLeave(sender As Object, e As EventArgs) Handles ButtonMin.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonCerrar_MouseEnter(sender As Object, e As EventArgs) Handles ButtonCerrar.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonCerrar_MouseLeave(sender As Object, e As EventArgs) Handles ButtonCerrar.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub ButtonLang_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLang.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()

        ' ButtonLang.Tag holds the current language code, so only the other languages' buttons are
        ' revealed.
        If Not (ButtonLang.Tag = "EN") Then ButtonLangEN.Visible = True
        If Not (ButtonLang.Tag = "DE") Then ButtonLangDE.Visible = True
        If Not (ButtonLang.Tag = "ES") Then ButtonLangES.Visible = True
        If Not (ButtonLang.Tag = "IT") Then ButtonLangIT.Visible = True
        If Not (ButtonLang.Tag = "NL") Then ButtonLangNL.Visible = True
        If Not (ButtonLang.Tag = "FR") Then ButtonLangFR.Visible = True

        ' stop timer
        HideLangButtonsTimer.Stop()
    End Sub

    Private Sub ButtonLang_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLang.MouseLeave
        ' Leaving starts the countdown; the list hides only if no language button is entered
        ' within DelayHideLanguages.
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
    End Sub

    Private Sub ButtonLangDE_Click(sender As Object, e As EventArgs) Handles ButtonLangDE.Click
        ' Each language button passes itself as sender, so SetLanguage can tell from the sender
        ' which language was picked.
        SetLanguage(sender, New System.EventArgs)
    End Sub

    Private Sub ButtonLangDE_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLangDE.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
        HideLangButtonsTimer.Stop()
        ButtonLangDE.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonLangDE_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLangDE.MouseLeave
        Cursor = Cursors.Default
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
        ButtonLangDE.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonLangEN_Click(sender As Object, e As EventArgs) Handles ButtonLangEN.Click
        SetLanguage(sender, New System.EventArgs)
    End Sub

    Private Sub ButtonLangEN_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLangEN.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
        HideLangButtonsTimer.Stop()
        ButtonLangEN.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonLangEN_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLangEN.MouseLeave
        Cursor = Cursors.Default
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
        ButtonLangEN.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonLangES_Click(sender As Object, e As EventArgs) Handles ButtonLangES.Click
        SetLanguage(sender, New System.EventArgs)
    End Sub

    Private Sub ButtonLangES_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLangES.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
        HideLangButtonsTimer.Stop()
        ButtonLangES.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonLangES_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLangES.MouseLeave
        Cursor = Cursors.Default
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
        ButtonLangES.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonLangIT_Click(sender As Object, e As EventArgs) Handles ButtonLangIT.Click
        SetLanguage(sender, New System.EventArgs)
    End Sub

    Private Sub ButtonLangIT_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLangIT.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
        HideLangButtonsTimer.Stop()
        ButtonLangIT.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonLangIT_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLangIT.MouseLeave
        Cursor = Cursors.Default
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
        ButtonLangIT.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonLangNL_Click(sender As Object, e As EventArgs) Handles ButtonLangNL.Click
        SetLanguage(sender, New System.EventArgs)
    End Sub

    Private Sub ButtonLangNL_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLangNL.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
        HideLangButtonsTimer.Stop()
        ButtonLangNL.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonLangNL_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLangNL.MouseLeave
        Cursor = Cursors.Default
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
        ButtonLangNL.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonLangFR_Click(sender As Object, e As EventArgs) Handles ButtonLangFR.Click
        SetLanguage(sender, New System.EventArgs)
    End Sub

    Private Sub ButtonLangFR_MouseEnter(sender As Object, e As EventArgs) Handles ButtonLangFR.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
        HideLangButtonsTimer.Stop()
        ButtonLangFR.FlatAppearance.BorderSize = 1
    End Sub

    Private Sub ButtonLangFR_MouseLeave(sender As Object, e As EventArgs) Handles ButtonLangFR.MouseLeave
        Cursor = Cursors.Default
        HideLangButtonsTimer.Interval = DelayHideLanguages
        HideLangButtonsTimer.Start()
        ButtonLangFR.FlatAppearance.BorderSize = 0
    End Sub

    Private Sub ButtonInstall_Click(sender As Object, e As EventArgs) Handles ButtonInstall.Click
        ' Ignored while an add-files import is running.
        If BusyImportingDueToAdd Then Exit Sub

        ' Acts only once LastVersion has a value; CloseMeWhenReStarting and the ButtonClickedTag
        ' fields are set first because OpenProgDoc reads them.
        If (LastVersion <> "") Then
            CloseMeWhenReStarting = True
            ButtonClickedTag.path = "http://www.launcher.example/"
            ButtonClickedTag.runin = ""
            ButtonClickedTag.par = ""

            OpenProgDoc()
        End If
    End Sub

    Private Sub ButtonInstall_MouseEnter(sender As Object, e As EventArgs) Handles ButtonInstall.MouseEnter
        ScrollsStop(False) '                    stop all scroll timers

        ShowPanelMenuTop()
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonInstall_MouseLeave(sender As Object, e As EventArgs) Handles ButtonInstall.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub DoubleRunWatcherOnChanged(source As Object, e As FileSystemEventArgs)
        Try
            ' Events are switched off first so a burst of access notifications re-shows the form
            ' just once.
            DoubleRunWatcher.EnableRaisingEvents = False
            ' FileSystemWatcher raises Changed on a worker thread, so the Visible change is
            ' marshalled to the form's thread.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() Me.Visible = True)
            Else
                Me.Visible = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Protected Sub InitReshowWhenNewNorvoviaProcessStarted()
        Try
            ' Raising is paused while the watcher is created or re-armed.
            If Not IsNothing(DoubleRunWatcher) Then DoubleRunWatcher.EnableRaisingEvents = False

            ' The watcher and its handler are created once; later calls only re-enable it, so the
            ' handler is never attached twice.
            If IsNothing(DoubleRunWatcher) Then
                DoubleRunWatcher = New FileSystemWatcher()
                DoubleRunWatcher.EnableRaisingEvents = False
                DoubleRunWatcher.Path = (MyDocuments + "\Norvovia\").Replace("\"c, IO.Path.DirectorySeparatorChar)
                ' Only access to the marker file in the app folder under MyDocuments is watched;
                ' touching that file is what brings the hidden form back.
                DoubleRunWatcher.NotifyFilter = NotifyFilters.LastAccess
                DoubleRunWatcher.Filter = "doublerun.txt"
                AddHandler DoubleRunWatcher.Changed, AddressOf DoubleRunWatcherOnChanged
            End If

            DoubleRunWatcher.EnableRaisingEvents = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormMain_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Try

            ' When the form is shown the watcher is disarmed, and when it is hidden it is armed,
            ' so only a hidden form reacts to the marker file.
            If HandleVisibilityChanges Then

                If (Me.Visible) Then
                    If (Not IsNothing(DoubleRunWatcher)) Then
                        DoubleRunWatcher.EnableRaisingEvents = False
                    End If
                Else
                    ' --- calling zenvirio or alternate multiple to open --- tell me if I'm double clicked..
                    InitReshowWhenNewNorvoviaProcessStarted()

                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub PanelTopMenu_MouseEnter(sender As Object, e As EventArgs) Handles PanelTopMenu.MouseEnter
        ShowPanelMenuTop()
    End Sub

    Private Sub ShowPanelMenuTop()
        ' Both hide timers are stopped before InitShowMenuTop so a pending hide cannot undo the
        ' show.
        HideMenuTopTimer.Stop()
        InitHideMenuTopTimer.Stop()
        InitShowMenuTop()
    End Sub

    Private Sub FlowLayoutPanelThemes_MouseEnter(sender As Object, e As EventArgs) Handles FlowLayoutPanelThemes.MouseEnter
        ShowPanelMenuTop()
    End Sub

    Private Delegate Sub NewSetObjectVisibility(ByVal TheControl As Control, ByVal SetVisible As Boolean)

    ''' <summary>
    ''' Re-invokes itself through the delegate on the control's own thread when called from another
    ''' thread, which lets the worker toggle controls; failures are ignored.
    ''' </summary>
    Private Sub SetObjectVisibility(TheControl As Control, SetVisible As Boolean)
        Try
            If TheControl.InvokeRequired Then
                TheControl.Invoke(New NewSetObjectVisibility(AddressOf SetObjectVisibility), New Object() {TheControl, SetVisible})
            Else
                TheControl.Visible = SetVisible
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Add on an empty nav slot: the files picked are added from that slot on by
    ''' BackgroundWorkerAddFiles.
    ''' </summary>
    Private Sub ButtonAdd_MouseClick(sender As Object, e As MouseEventArgs) Handles ButtonAdd.MouseClick
        Try
            ' One import at a time: clicks during a run are ignored.
            If BackgroundWorkerAddFiles.IsBusy Then Exit Sub
            ' _ButtonToHandle is the empty slot the menu was opened on; its tag index is where the
            ' first picked file will go.
            Dim TagButtonToHandle As ButtonTagStructure = _ButtonToHandle.Tag
            Dim FileDialog As New OpenFileDialog
            FileDialog.Multiselect = True
            If FileDialog.ShowDialog() = DialogResult.OK Then
                MyAddFilesUsedData = New AddFilesUsedData(_ButtonToHandle.Parent, _ButtonToHandle, TagButtonToHandle.index)
                ' The picked paths array becomes e.Argument in DoWork.
                BackgroundWorkerAddFiles.RunWorkerAsync(FileDialog.FileNames)
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ButtonAdd_MouseClick: " + ex.Message + vbCrLf + vbCrLf + ex.StackTrace, False, True, False)
        End Try
    End Sub

    Private Sub BackgroundWorkerAddFiles_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerAddFiles.DoWork
        Dim progressIndex As Integer = 0
        Dim data As AddFilesEnlaceImgData

        Try
            ' Set at the start so ButtonInstall_Click is ignored during the import.
            BusyImportingDueToAdd = True

            Dim vChildFilesEnlace As String()
            vChildFilesEnlace = e.Argument

            ' The per-file step is rounded to an integer: 4 files give 25, and 3 files give 33, so
            ' the bar then stops at 99.
            MyAddFilesUsedData.ProgressBarStep = (100 / vChildFilesEnlace.Length)

            ' The progress bar belongs to the form's thread, so the reset goes through Invoke.
            MyProgressBar.Invoke(New MethodInvoker(Sub() MyProgressBar.Value = 0))
            For Each EnlaceImg As String In vChildFilesEnlace
                SetObjectVisibility(MyProgressBar, True)
                SetObjectVisibility(ButtonStop, True)

                SetObjectVisibility(LabelLocation, False)
                SetObjectVisibility(ButtonHome, False)

                progressIndex = progressIndex + 1

                ' ------ 
                data = New AddFilesEnlaceImgData(EnlaceImg)

                ' The text after the last dot, uppercased, must appear within ImageExtensions:
                ' "C:\pics\a.jpg" tests "JPG". With no dot, InStrRev gives 0 and the whole path is
                ' tested.
                data.IsAnImage = ImageExtensions.ToUpper.Contains(Mid(EnlaceImg, InStrRev(EnlaceImg, ".") + 1).ToUpper)

                If data.IsAnImage Then
                    ' The copy gets a timestamp name plus the original extension with its dot,
                    ' e.g. the timestamp followed by ".png".
                    data.ImageFileNewName = GetTimeStamp()

                    data.ImageFileNewName = data.ImageFileNewName + Mid(EnlaceImg, InStrRev(EnlaceImg, "."))
                    If (ImageForDoubleSizedButton(EnlaceImg)) Then
                        data.MakeDoubleButton = True
                        ' A double button spans two slots plus the margin between them, so its
                        ' image is twice ButtonNavWidth plus ButtonMargin wide.
                        data.ImageResizeOk = ImageResizeAndSave(EnlaceImg, MyDocuments + "\Norvovia\imgs\" + data.ImageFileNewName,
                                                                (ButtonNavWidth * 2) + ButtonMargin, ButtonNavHeight)
                    Else
                        ' A failed resize leaves ImageResizeOk False, and ProgressChanged then
                        ' adds the file as a plain button.
                        data.ImageResizeOk = ImageResizeAndSave(EnlaceImg, MyDocuments + "\Norvovia\imgs\" + data.ImageFileNewName,
                                                            ButtonNavWidth, ButtonNavHeight)
                    End If
                End If
                ' ------

                BackgroundWorkerAddFiles.ReportProgress((100 * progressIndex) / vChildFilesEnlace.Length, data)
                ' ------


                Thread.Sleep(300)

                ' --- repetir para el número de imágenes

                ' --- cancelación se chequea despues que el bloque hailla realizado todos los pasos
                If BackgroundWorkerAddFiles.CancellationPending Then
                    ' Set the e.Cancel flag so that the 
                    ' WorkerCompleted event knows that the process was cancelled.
                    e.Cancel = True
                    Exit For
                End If

            Next
            ' Also reached after Exit For, so a cancelled run clears the busy flag here as well.
            BusyImportingDueToAdd = False


        Catch ex As Exception
            ' Failures end the loop and reach RunWorkerCompleted as its error; it still resets the
            ' busy flag and the visibility changes.
            BackgroundWorkerAddFiles.CancelAsync()
            Throw
        End Try
    End Sub

    Private Sub BackgroundWorkerAddFiles_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorkerAddFiles.ProgressChanged
        ' TO SYNC progres changed and windows functions
        Dim objLock As New Object
        SyncLock objLock
            Dim data As AddFilesEnlaceImgData
            Dim btntag As ButtonTagStructure

            ' Slot, panel and index come from MyAddFilesUsedData, which the previous file left
            ' pointing just past its own button.
            data = CType(e.UserState, AddFilesEnlaceImgData)

            Dim EnlaceImg = data.Enlace

            Dim rightPanelArea As _Panel = MyAddFilesUsedData.PanelArea
            btntag = MyAddFilesUsedData._ButtonToHandle.Tag
            Dim ButtonIndex As Integer = MyAddFilesUsedData.ButtonIndex

            Dim MyPnlCtnr As _PanelContainer = rightPanelArea.Parent

            ' -- name & path
            Dim FName As String = "" ' file name (no path or extension) uppercase
            Dim FPath As String = "" ' file path (no file name)
            Dim HasRealImage As Boolean = False

            MyAddFilesUsedData.ProgressIndex = MyAddFilesUsedData.ProgressIndex + 1

            ' Splits the path on the last separator and the last dot: "C:\docs\report.pdf" gives
            ' FPath "C:\docs" and FName "REPORT".
            FPath = Mid(EnlaceImg, 1, InStrRev(EnlaceImg, IO.Path.DirectorySeparatorChar) - 1)
            FName = Mid(EnlaceImg, InStrRev(EnlaceImg, IO.Path.DirectorySeparatorChar) + 1, InStrRev(EnlaceImg, ".") - InStrRev(EnlaceImg, IO.Path.DirectorySeparatorChar) - 1).ToUpper

            btntag = GetButtonTag(BtnType.BtnNav, AreaEnum.AreaNav, "", "", ButtonIndex)

            Dim myItem As XElement

            ' Attributes start empty and are filled below; index is set last because a double
            ' button may still move it.
            myItem = <ITEM index="" type="" title="" path="" par="" runin=""></ITEM>
            myItem.Attribute("type").Value = BtnType.BtnNav
            myItem.Attribute("title").Value = FName
            myItem.Attribute("path").Value = EnlaceImg
            myItem.Attribute("runin").Value = FPath

            HasRealImage = False
            If data.IsAnImage Then

                ' A failed resize turns the file back into a plain one-slot button with its title
                ' shown.
                If data.ImageResizeOk Then
                    HasRealImage = True
                    myItem.SetAttributeValue("imglarge", data.ImageFileNewName)
                Else
                    HasRealImage = False
                    data.IsAnImage = False
                    data.MakeDoubleButton = False
                End If


            End If

            ' Both flags are always written, so every item states doublesize and title_hide
            ' explicitly.
            myItem.SetAttributeValue("doublesize", data.MakeDoubleButton)
            myItem.SetAttributeValue("title_hide", HasRealImage)

            If data.MakeDoubleButton Then

                ' add break for -> doble button
                If (ButtonIndex Mod AreaNavColumns = 0) Then ' ..no room
                    ButtonIndex = ButtonIndex + 1
                    ' If that overflows the panel, the existing right-hand panel is found by its
                    ' index_right key in the container, or a new nav area is created.
                    If ButtonIndex > rightPanelArea.local_buttons_max Then
                        ' If there's more than 1 line then AddNewPanel
                        If (rightPanelArea.index_right > 0) Then
                            ' if a right panel already exists.. don't create a new one (even if the button TAG parent property points to the old area..)
                            rightPanelArea = MyPnlCtnr.Controls(rightPanelArea.index_right.ToString)
                        Else
                            rightPanelArea = GetNewArea(UseCurrentContainer, AreaEnum.AreaNav, True, MyPnlCtnr, Nothing, False)
                        End If
                    End If
                End If

            End If

            ' Indices continue from the running ButtonIndex even when the item goes to another
            ' panel.
            myItem.Attribute("index").Value = ButtonIndex

            ' The item joins the target panel's XML root, which SaveXML later writes out.
            rightPanelArea.Xelement_Root.Add(myItem)


            btntag.BtnType = BtnType.BtnNav
            btntag.name = FName
            btntag.path = EnlaceImg
            btntag.runin = FPath
            btntag.DoubleSize = data.MakeDoubleButton
            btntag.name_hide = HasRealImage

            If data.IsAnImage Then
                btntag.ImgLarge = data.ImageFileNewName
            End If

            btntag.Xelement = myItem

            ' The new button replaces the form-level _ButtonToHandle, so that field now points to
            ' the last button added.
            _ButtonToHandle = New _Button(btntag)

            If data.MakeDoubleButton Then
                ' A double button is hidden and parented first; DropButtonHereAndMoveRight then
                ' places it at the index, moving later buttons right, and it takes two slots.
                _ButtonToHandle.Visible = False
                _ButtonToHandle.Parent = rightPanelArea

                DropButtonHereAndMoveRight(_ButtonToHandle, ButtonIndex, Nothing)

                ButtonIndex = ButtonIndex + 2
            Else
                ' A single button replaces the control keyed by its index, the filler in that
                ' slot, and takes one slot.
                rightPanelArea.Controls.RemoveByKey(ButtonIndex.ToString)
                rightPanelArea.Controls.Add(_ButtonToHandle)
                ButtonIndex = ButtonIndex + 1
            End If


            ' ------
            MyProgressBar.Value = MyAddFilesUsedData.ProgressBarStep * MyAddFilesUsedData.ProgressIndex


            ' Saving the button, panel and next index lets the next report continue where this one
            ' ended, even on a new panel.
            MyAddFilesUsedData._ButtonToHandle = _ButtonToHandle
            MyAddFilesUsedData.PanelArea = rightPanelArea

            MyAddFilesUsedData.ButtonIndex = ButtonIndex
        End SyncLock
    End Sub

    Private Sub BackgroundWorkerAddFiles_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorkerAddFiles.RunWorkerCompleted
        ' After an error only the message is shown; nothing is saved.
        If e.Error IsNot Nothing Then
            ' There was an error!
            MessageBox.Show(e.Error.Message)
        ElseIf e.Cancelled Then
            ' The user cancelled the process
            MyAddFilesUsedData.PanelArea.CompleteAreaCreateNewFillerAreaIfDataOnLastColumn()
            SaveXML()
        Else

            ' No errors - finished loading display

            MyAddFilesUsedData.PanelArea.CompleteAreaCreateNewFillerAreaIfDataOnLastColumn()
            SaveXML()
        End If
        ' The busy flag and the progress and stop controls are reset on every outcome.
        BusyImportingDueToAdd = False

        SetObjectVisibility(MyProgressBar, False)
        SetObjectVisibility(ButtonStop, False)
        SetObjectVisibility(ButtonHome, True)
        SetObjectVisibility(LabelLocation, True)
    End Sub


    Private Sub ButtonStop_Click(sender As Object, e As EventArgs) Handles ButtonStop.Click
        ' One button serves both jobs: it cancels a running import, and otherwise sets
        ' StopLoadingNavPanel.
        If BackgroundWorkerAddFiles.IsBusy Then
            BackgroundWorkerAddFiles.CancelAsync()
        Else
            StopLoadingNavPanel = True
        End If
    End Sub

    Private Sub ButtonStop_MouseHover(sender As Object, e As EventArgs) Handles ButtonStop.MouseHover
        Cursor = Cursors.Hand
    End Sub

    Private Sub ButtonStop_MouseLeave(sender As Object, e As EventArgs) Handles ButtonStop.MouseLeave
        Cursor = Cursors.Default
    End Sub
End Class
