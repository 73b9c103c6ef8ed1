' Drives the form's delayed and animated UI behaviour through shared WinForms timers, whose Tick
' handlers run on the UI thread and so can touch controls directly. The top menu panel slides in
' and out by stepping the shared MenuTopValue and copying it to PanelTopMenu.Top. InitShowMenuTop
' cancels any pending hide and starts the show timer; InitHideMenuTopTimer fires once and hands
' off to the accelerating hide timer. The remaining timers are one-shot: each handler stops its
' own timer first, then hides language buttons or the theme panel, applies a previewed theme, runs
' the handshake, reveals a floating control, or swaps the navigation and menu containers for the
' button held in ButtonToShowRelatedContainers.
Option Explicit On

Imports System.Threading
Imports System.Threading.Thread
Imports System.Xml.Serialization
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Globalization.CultureInfo
Imports System.Drawing.Imaging
Imports System.Security.Permissions

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Menús

#Region "Vars"

    ''' <summary>
    ''' If with two arguments returns the environment variable when it is set and the fixed default
    ''' only when it is Nothing, so an empty but defined variable still wins.
    ''' </summary>
    Public Shared UrlRoot As String = If(Environment.GetEnvironmentVariable("NORVOVIA_URLROOT"), "http://www.zenvirio.example")

    Public Shared Email As String = ""
    Public Shared ProgCode As String = ""

    ''' <summary>
    ''' Starts equal to DelayDisplayControlOnButton and is switched to DelayShowTheme by HideMenuTop
    ''' once the menu has been fully hidden for the first time.
    ''' </summary>
    Public Shared DelayInitHideMenuTop As Integer = DelayDisplayControlOnButton
    Public Shared OverRullHideThemes As Boolean = False
    ''' <summary>
    ''' Current vertical offset of PanelTopMenu shared by both slide animations: -37 is fully hidden
    ''' and 0 fully visible.
    ''' </summary>
    Public Shared MenuTopValue As Integer = 0
    Public Shared LabelLocationTopCorrection As Integer = 6 'lo pongo aquí arriba para que en el Diseñador se vea bien el LabelLocation

#End Region

#Region " ShowMenuTop"
#Region "ShowMenuTopTimer"

    Public Shared WithEvents ShowMenuTopTimer As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Stopping the pending hide first keeps a queued hide from pulling the menu back up while it
    ''' is sliding down.
    ''' </summary>
    Private Sub InitShowMenuTop()
        FormMain.InitHideMenuTopTimer.Stop()
        ' Seeding from the panel's real Top lets the slide resume from wherever a hide left it,
        ' rather than jumping to -37.
        FormMain.MenuTopValue = PanelTopMenu.Top
        FormMain.ShowMenuTopTimer.Interval = DelayShowMenuTop
        FormMain.ShowMenuTopTimer.Start()
    End Sub

    ''' <summary>
    ''' Each tick moves the menu 3 pixels down. From -37 it goes -34, -31 … -4, -1, and then snaps
    ''' to 0 on the 13th tick.
    ''' </summary>
    Private Shared Sub ShowMenuTop(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles ShowMenuTopTimer.Tick
        'No permitir calls al mismo tiempo
        Dim locker As New Object()
        SyncLock locker

            '¿Dónde estamos?
            'MenuTopValue va ir variando de -37 (oculto) a 0 (vivible), por tanto del evento rápidamente sin parar, se debe
            'pasar de -37 a 0, de 0 a 37, 74, etc.... hasta que pasado el 0 dejo de ocultar
            If FormMain.MenuTopValue < 0 Then
                ' Values of -2 or -1 would overshoot past 0 with a +3 step, so they are clamped
                ' straight to 0.
                If FormMain.MenuTopValue > -3 Then
                    FormMain.MenuTopValue = 0
                Else
                    FormMain.MenuTopValue = FormMain.MenuTopValue + 3
                End If
            End If

            'Visualmente
            FormMain.PanelTopMenu.Top = FormMain.MenuTopValue

            ' Reaching exactly 0 is the only stop condition, which is why the clamp above must
            ' land on 0 rather than step over it.
            If FormMain.MenuTopValue = 0 Then
                'Parar Timer
                FormMain.ShowMenuTopTimer.Stop()
            Else
                'Continuar Timer
                FormMain.ShowMenuTopTimer.Start()
            End If

        End SyncLock
    End Sub

#End Region
#End Region

#Region " HideMenuTop"
#Region "InitHideMenuTopTimer"
    ''' <summary>
    ''' One-shot delay timer. Its Tick marks the start of the hide animation.
    ''' </summary>
    Public Shared WithEvents InitHideMenuTopTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Resets MenuTopValue to 0 because the hide always starts from the shown position. It also
    ''' restores the hide interval to DelayHideMenuTop, which undoes the acceleration left over from
    ''' the previous hide.
    ''' </summary>
    Private Shared Sub InitHideMenuTop(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles InitHideMenuTopTimer.Tick
        FormMain.InitHideMenuTopTimer.Stop()
        FormMain.MenuTopValue = 0
        FormMain.HideMenuTopTimer.Interval = FormMain.DelayHideMenuTop
        FormMain.HideMenuTopTimer.Start()
    End Sub

#End Region

#Region "DoHideMenuTopTimer"
    Public Shared WithEvents HideMenuTopTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Each tick moves the menu up 2 pixels and shortens the next interval, so the slide speeds up
    ''' as it goes.
    ''' </summary>
    Private Shared Sub HideMenuTop(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles HideMenuTopTimer.Tick
        'No permitir calls al mismo tiempo
        Dim locker As New Object()
        SyncLock locker

            '¿Dónde estamos?
            'MenuTopValue va ir variando de -37 (oculto) a 0 (vivible), por tanto del evento rápidamente sin parar, se debe
            'pasar de 0 a -2, de -2 a -4, etc.... hasta que lega al limite y paro
            FormMain.MenuTopValue = FormMain.MenuTopValue - 2
            ' Steps run 0, -2 … -34, -36. Since -36 is below -35 it is clamped to -37, giving 18
            ' ticks in all and ending exactly on the hidden position.
            If FormMain.MenuTopValue < -35 Then FormMain.MenuTopValue = -37

            'Acelerar
            If FormMain.HideMenuTopTimer.Interval > 25 Then FormMain.HideMenuTopTimer.Interval -= FormMain.DelayHideMenuTopAccelerate

            'Visualmente
            FormMain.PanelTopMenu.Top = FormMain.MenuTopValue

            ' Only the exact hidden value -37 stops the timer, which the clamp above guarantees.
            If FormMain.MenuTopValue = -37 Then
                'Parar Timer
                FormMain.HideMenuTopTimer.Stop()
                ' From now on the delay before a later hide uses the theme display delay instead
                ' of the initial one.
                FormMain.DelayInitHideMenuTop = FormMain.DelayShowTheme 'Provisional
            Else
                'Continuar Timer
                FormMain.HideMenuTopTimer.Start()
            End If
        End SyncLock
    End Sub
#End Region

#Region "HideLangButtons"
    ''' <summary>
    ''' One-shot delay for hiding the language selector.
    ''' </summary>
    Public Shared WithEvents HideLangButtonsTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Hides all six language buttons together when the delay elapses.
    ''' </summary>
    Private Shared Sub HideLangButtons(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles HideLangButtonsTimer.Tick
        FormMain.HideLangButtonsTimer.Stop()

        FormMain.ButtonLangEN.Visible = False
        FormMain.ButtonLangDE.Visible = False
        FormMain.ButtonLangES.Visible = False
        FormMain.ButtonLangIT.Visible = False
        FormMain.ButtonLangNL.Visible = False
        FormMain.ButtonLangFR.Visible = False
    End Sub
#End Region

#Region "HideThemes"
    ''' <summary>
    ''' One-shot delay for hiding the theme list.
    ''' </summary>
    Public Shared WithEvents HideThemesTimer As New System.Windows.Forms.Timer
    Private Shared Sub HideThemes(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles HideThemesTimer.Tick
        FormMain.HideThemesTimer.Stop()
        ' OverRullHideThemes lets other code veto the hide that was scheduled earlier. While it is
        ' True, the panel stays visible even though the timer has already fired.
        If FormMain.OverRullHideThemes = False Then FormMain.FlowLayoutPanelThemes.Visible = False
    End Sub

#End Region

#End Region

#Region "ShowTheme"
    Public Shared WithEvents ShowThemeTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Applies the theme in FormMain.ShowTheme after the delay and records it in
    ''' ThemeTemporaryShown as the theme currently previewed.
    ''' </summary>
    Private Shared Sub DoShowTheme(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles ShowThemeTimer.Tick
        FormMain.ShowThemeTimer.Stop()
        UpdateGlobalVariablesAndDesignWithThisTheme(FormMain.ShowTheme)
        FormMain.ThemeTemporaryShown = FormMain.ShowTheme
    End Sub

#End Region

#Region "DoHandShake"
    ''' <summary>
    ''' One-shot timer used to run DoHandShake later from the message loop instead of inside the
    ''' caller's event handler.
    ''' </summary>
    Public Shared WithEvents DoHandShakeTimer As New System.Windows.Forms.Timer
    Private Shared Sub TimerEventDoHandShake(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles DoHandShakeTimer.Tick
        FormMain.DoHandShakeTimer.Stop()
        FormMain.DoHandShake()
    End Sub
#End Region

#Region "DisplayControlOnButton"
    Public Shared WithEvents DisplayControlOnButtonTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Moves ButtonDrag back onto the form and hides it, then shows ControlToShowInButton on top of
    ''' the button that contains it. Any failure, such as a parent that is not a _Button, is
    ''' silently ignored.
    ''' </summary>
    Private Shared Sub DisplayControlOnButton(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles DisplayControlOnButtonTimer.Tick

        Try
            FormMain.DisplayControlOnButtonTimer.Stop()
            FormMain.ButtonDrag.Visible = False
            FormMain.ButtonDrag.Parent = FormMain

            ' The control must sit inside a _Button. The cast throws otherwise, and the exception
            ' ends the handler without showing anything.
            Dim TheButtonToShowTheControl As _Button = CType(ControlToShowInButton.Parent, _Button)
            'Interrupción de los botones flotantes para evitar que se pongan y quiten rápidamente
            If TheButtonToShowTheControl.ImageAlign = ContentAlignment.BottomRight Then
                ' A BottomRight image is moved into the control's Tag and cleared from the button,
                ' so the image and the floating control are not both drawn at once.
                ControlToShowInButton.Tag = TheButtonToShowTheControl.Image
                TheButtonToShowTheControl.Image = Nothing
            End If
            ControlToShowInButton.Visible = True
            ControlToShowInButton.BringToFront()

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "ShowMenuRelatedContainers"
    Public Shared WithEvents TimerShowMenuRelatedContainers As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Stops its own timer, then shows the navigation panel in SplitContainerCenter.Panel1 and the
    ''' menu panel in Panel2 that are named in the pending button's tag, hiding whichever ones they
    ''' replace. Any exception is reported through ShowError with its stack trace.
    ''' </summary>
    Private Shared Sub ShowMenuRelatedContainers(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles TimerShowMenuRelatedContainers.Tick

        Try
            FormMain.TimerShowMenuRelatedContainers.Stop()

            Dim locker As New Object()

            SyncLock locker
                ' Copies the shared reference once, so the rest of the handler works on a single
                ' button.
                Dim TheButtonToShowRelatedContainers As _Button = ButtonToShowRelatedContainers
                If Not IsNothing(TheButtonToShowRelatedContainers) Then
                    ' BtnTag is a local copy of the button's Tag. Changes only take effect when
                    ' they are assigned back to Tag.
                    Dim BtnTag As ButtonTagStructure = TheButtonToShowRelatedContainers.Tag

                    '------
                    'Navs
                    '------
                    If Not TheButtonToShowRelatedContainers.ScrollInicio Then 'Si no está recuperando resultados por Scroll
                        ' The previous nav panel's scrolling is stopped before it can be replaced.
                        If Not IsNothing(ShowPannelNavShown) Then
                            ShowPannelNavShown.ScrollStop()
                        End If
                        ' Child areas are built the first time only. StopLoadingNavPanel is
                        ' cleared beforehand, so a True afterwards means the build was
                        ' interrupted.
                        If Not TheButtonToShowRelatedContainers.ChildAreasGenerated Then
                            FormMain.StopLoadingNavPanel = False
                            FormMain.AddChildAreas(BtnTag.Xelement, False, Nothing, TheButtonToShowRelatedContainers, False)
                            ' Re-read because AddChildAreas receives the button and may have
                            ' replaced its Tag, for instance with the new container name.
                            BtnTag = TheButtonToShowRelatedContainers.Tag
                            ' On interruption the partly built nav container is removed and its
                            ' name cleared. ChildAreasGenerated stays False, so the next click
                            ' rebuilds it.
                            If FormMain.StopLoadingNavPanel Then
                                FormMain.StopLoadingNavPanel = False
                                FormMain.SplitContainerCenter.Panel1.Controls.Remove(FormMain.SplitContainerCenter.Panel1.Controls(BtnTag.Container_Navs_Name))
                                BtnTag.Container_Navs_Name = ""
                                TheButtonToShowRelatedContainers.Tag = BtnTag
                            Else
                                TheButtonToShowRelatedContainers.ChildAreasGenerated = True
                            End If
                        End If

                        ' An empty name means no nav change. The name "0" means there is no panel
                        ' to show, so the current one stays visible.
                        If BtnTag.Container_Navs_Name <> "" Then
                            ShowPannelNavHide = ShowPannelNavShown
                            If BtnTag.Container_Navs_Name <> "0" Then
                                ShowPannelNav = FormMain.SplitContainerCenter.Panel1.Controls(BtnTag.Container_Navs_Name)
                            Else
                                ShowPannelNav = Nothing
                            End If

                            '¿Hay algo para mostrar?
                            If Not IsNothing(ShowPannelNav) Then
                                'Oculto el anterior
                                If Not IsNothing(ShowPannelNavHide) Then
                                    ShowPannelNavHide.Visible = False
                                    ShowPannelNavHide = Nothing
                                    ' The location label is only updated when an old panel was
                                    ' actually swapped out.
                                    FormMain.LabelLocation.Text = RoutingString(TheButtonToShowRelatedContainers)
                                End If

                                ShowPannelNav.Left = 0
                                ShowPannelNav.Visible = True
                                ShowPannelNav.BringToFront()
                                ShowPannelNavShown = ShowPannelNav
                            End If
                        End If

                        '------
                        'Menú
                        '------

                        If BtnTag.Container_Menus_Name <> "" Then
                            ' A button whose row sits at Y = 0 (and is not Home) puts its menu in
                            ' the lower slot. Every other case uses the upper slot at Top 0.
                            If TheButtonToShowRelatedContainers.Parent.Parent.Location.Y = 0 And BtnTag.BtnType <> BtnType.BtnHome Then 'sólo he mostrar el botón Up si el botón que he pulsado está en la posición inferior (-1)
                                ShowPannelDownMenuHide = ShowPannelDownMenuShown
                                If Not IsNothing(ShowPannelDownMenuHide) Then
                                    ShowPannelDownMenuHide.Visible = False
                                    ShowPannelDownMenuHide = Nothing
                                    ShowPannelDownMenuShown = Nothing
                                End If
                                ' Panel lookup is by control name. A missing name gives Nothing,
                                ' and nothing is shown.
                                ShowPannelMenu = FormMain.SplitContainerCenter.Panel2.Controls(BtnTag.Container_Menus_Name)

                                '¿Hay algo para mostrar?
                                If Not IsNothing(ShowPannelMenu) Then
                                    ' The first button of the row named "1" becomes the Up button,
                                    ' unless it is Home. A missing row or button throws and is
                                    ' reported by the catch below.
                                    Dim UpBtn As _Button = ShowPannelMenu.Controls("1").Controls("1")
                                    If UpBtn.TheBtnType <> BtnType.BtnHome Then
                                        UpBtn.Image = My.Resources.Up
                                        UpBtn.ImageAlign = ContentAlignment.TopCenter
                                        Dim UpBtnTag As ButtonTagStructure = UpBtn.Tag
                                        UpBtnTag.BtnType = BtnType.BtnUp
                                        UpBtn.Tag = UpBtnTag
                                    End If
                                    ShowPannelMenu.Left = 0
                                    ' The lower slot starts one button height plus margin below
                                    ' the top.
                                    ShowPannelMenu.Top = ButtonMenuHeight + ButtonMargin
                                    ShowPannelMenu.Visible = True
                                    ShowPannelMenu.BringToFront()
                                    ShowPannelDownMenuShown = ShowPannelMenu
                                End If
                                ' Clicking a Down button moves the menu to the lower slot, so the
                                ' upper menu is hidden as well.
                                If BtnTag.BtnType = BtnType.BtnDown Then
                                    If Not IsNothing(ShowPannelUpMenuShown) Then
                                        ShowPannelUpMenuShown.Visible = False
                                        ShowPannelUpMenuShown = Nothing
                                    End If
                                End If
                            Else
                                ShowPannelUpMenuHide = ShowPannelUpMenuShown
                                If Not IsNothing(ShowPannelUpMenuHide) Then
                                    ShowPannelUpMenuHide.Visible = False
                                    ShowPannelUpMenuHide = Nothing
                                    ShowPannelUpMenuShown = Nothing
                                End If
                                ShowPannelMenu = FormMain.SplitContainerCenter.Panel2.Controls(BtnTag.Container_Menus_Name)

                                '¿Hay algo para mostrar?
                                If Not IsNothing(ShowPannelMenu) Then
                                    ' In the upper slot the same first button is turned into a
                                    ' Down button instead.
                                    Dim DownBtn As _Button = ShowPannelMenu.Controls("1").Controls("1")
                                    If DownBtn.TheBtnType <> BtnType.BtnHome Then
                                        DownBtn.Image = My.Resources.Down
                                        DownBtn.ImageAlign = ContentAlignment.BottomCenter

                                        Dim UpBtnTag As ButtonTagStructure = DownBtn.Tag
                                        UpBtnTag.BtnType = BtnType.BtnDown
                                        DownBtn.Tag = UpBtnTag
                                    End If
                                    ShowPannelMenu.Left = 0
                                    ShowPannelMenu.Top = 0
                                    ShowPannelMenu.Visible = True
                                    ShowPannelMenu.BringToFront()
                                    ShowPannelUpMenuShown = ShowPannelMenu
                                End If
                                ' Clicking an Up button moves the menu to the upper slot, so the
                                ' lower menu is hidden.
                                If BtnTag.BtnType = BtnType.BtnUp Then
                                    If Not IsNothing(ShowPannelDownMenuShown) Then
                                        ShowPannelDownMenuShown.Visible = False
                                        ShowPannelDownMenuShown = Nothing
                                    End If
                                End If
                            End If


                        End If

                    End If

                End If
            End SyncLock

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ShowMenuRelatedContainers: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try

    End Sub
#End Region

#Region "ThreadRelated"
    ''' <summary>
    ''' Shared status flags for background work. The timer handlers in this class neither set nor
    ''' read them.
    ''' </summary>
    Public Shared ThreadRunning As Boolean = False
    Public Shared ThreadError As Boolean = False
#End Region

End Class
