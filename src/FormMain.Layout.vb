' Sizes and places the main form's controls from the screen bounds, rebuilds the theme buttons
' from the XML theme list, and builds the button areas from the XML tree. InitControls picks
' button sizes, margins, text size and top corrections from the screen width and height. It then
' derives the split container geometry and the navigation grid capacity from them, and positions
' the progress bar, stop, home, location label, top menu and small overlay panels relative to that
' geometry. InitThemesApplyDefaults empties and refills the theme panel and applies each theme
' marked as default. CreatePanelsAndButtons loads the XML and hands its root to AddChildAreas
' while layout is suspended. Failures go to ShowError, except an XmlException while building,
' which shows a message and exits the application.
Imports System.Threading
Imports System.Xml
Imports System.Xml.Linq
Imports System.Windows.Forms

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

#Region "Variables"

    Private Const DelayShowMenuRelatedContainers As Integer = 300
    ''' <summary>
    ''' Height given to PanelTopMenu in InitControls.
    ''' </summary>
    Private Const PanelTopMenuHeight As Integer = 40
    Private Const DelayHideMenuTop As Integer = 100
    Private Const DelayHideLanguages As Integer = 1000
    ''' <summary>
    ''' Used as HideThemesTimer.Interval in InitControls, so it is in the timer's millisecond units.
    ''' </summary>
    Private Const DelayHideThemes As Integer = 8000


#End Region

#Region "Init"

    ''' <summary>
    ''' Rebuilds FlowLayoutPanelThemes from the theme XML and makes CurrentTheme the Tag of a button
    ''' built from the node marked Default.
    ''' </summary>
    Public Sub InitThemesApplyDefaults(ByVal FirstCall As Boolean)
        Try
            ' Iterates a ToList snapshot because disposing a child control removes it from its
            ' parent's Controls, which would otherwise change the collection during the loop.
            For Each OldThemeButton As Control In FlowLayoutPanelThemes.Controls.Cast(Of Control).ToList()
                OldThemeButton.Dispose()
            Next
            FlowLayoutPanelThemes.Controls.Clear()
            LoadXMLThemes()
            ' tries to init the current with the default value
            For Each NodeTheme As XElement In xmlThemes.Root.Elements
                ' The element text is converted to Boolean for the comparison, so text that is not
                ' a Boolean throws and ends up in the Catch. If several nodes are marked default,
                ' each is applied in turn and the last one wins; if none is, CurrentTheme keeps
                ' its previous value.
                If NodeTheme.Element("Default").Value = True Then
                    ' This button is only used for its Tag and is never added to the panel.
                    Dim ThemeButton As Button = CreateThemeButton(NodeTheme)
                    If Not IsNothing(ThemeButton) Then
                        CurrentTheme = ThemeButton.Tag
                        UpdateGlobalVariablesAndDesignWithThisTheme(CurrentTheme)
                    Else
                        ' Reported through the Catch below, which also skips the second loop, so
                        ' the panel stays empty.
                        Throw New Exception("Error in setting the CurrentTheme")
                    End If
                End If
            Next
            For Each NodeTheme As XElement In xmlThemes.Root.Elements
                ' Only themes with an Id above 0 get a visible button; a default theme with such
                ' an Id gets a separate button instance here.
                If NodeTheme.Element("Id").Value > 0 Then
                    Dim ThemeButton As Button = CreateThemeButton(NodeTheme)
                    If Not IsNothing(ThemeButton) Then
                        FlowLayoutPanelThemes.Controls.Add(ThemeButton)
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception midway leaves the panel holding only the buttons added so far.
            ShowError(MsgErrorId.err_codigo, "InitThemesApplyDefaults: " & ex.Message & vbNewLine & vbNewLine &
                     ex.StackTrace, True, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses screen-dependent sizes, then lays out every fixed control from them, so later code
    ''' reading AreaNavColumns, AreaNavRows and the button sizes sees values derived here.
    ''' </summary>
    Private Sub InitControls()
        Try
            Dim x As Integer
            ' Full bounds of the primary screen, not the form's client area.
            Dim screen_rect As Rectangle = My.Computer.Screen.Bounds

            SplitContainerCenter.Left = 0
            ' Temporary width; it is replaced from Me.Width further down.
            SplitContainerCenter.Width = screen_rect.Width - 5

            ' The bands cover every width. A band that skips a field leaves its earlier value; for
            ' example, 970 to 1000 leaves MenuWithImgSmall and both top corrections unchanged.
            Select Case screen_rect.Width
                Case Is < 860 'for 800*600
                    ProgDefaultTextSize = 11
                    ButtonNavWidth = 80
                    ButtonNavHeight = 80
                    ButtonMenuWidth = 80
                    ButtonMenuHeight = 60
                    ButtonMargin = 2
                    MenuWithImgSmall = False
                    LabelLocationTopCorrection = 2
                    SplitContainerCenterTopCorrection = 5
                Case 860 To 969
                    ProgDefaultTextSize = 11
                    ButtonNavWidth = 90
                    ButtonNavHeight = 90
                    ButtonMenuWidth = 90
                    ButtonMenuHeight = 60
                    ButtonMargin = 2
                    MenuWithImgSmall = False
                    LabelLocationTopCorrection = 2
                    SplitContainerCenterTopCorrection = 25
                Case 970 To 1000
                    ProgDefaultTextSize = 11
                    ButtonNavWidth = 90
                    ButtonNavHeight = 90
                    ButtonMenuWidth = 90
                    ButtonMenuHeight = 80
                    ButtonMargin = 4
                Case 1001 To 1050
                    ProgDefaultTextSize = 11
                    ButtonNavWidth = 100
                    ButtonNavHeight = 100
                    ButtonMenuWidth = 100
                    ButtonMenuHeight = 80
                    ButtonMargin = 4
                    ' The later assignment wins, so the effective text size in this band is 15.
                    ProgDefaultTextSize = 15
                    LabelLocationTopCorrection = 2
                    SplitContainerCenterTopCorrection = 17
                Case 1051 To 1149
                    ProgDefaultTextSize = 11
                    ButtonNavWidth = 90
                    ButtonNavHeight = 90
                    ButtonMenuWidth = 90
                    ButtonMenuHeight = 70
                    ButtonMargin = 4
                    ProgDefaultTextSize = 15
                    LabelLocationTopCorrection = 2
                    SplitContainerCenterTopCorrection = 5
                Case 1150 To 1200
                    ButtonNavWidth = 95
                    ButtonNavHeight = 110
                    ButtonMenuWidth = 95
                    ButtonMenuHeight = 80
                    ButtonMargin = 4
                    ProgDefaultTextSize = 15
                    LabelLocationTopCorrection = 2
                    SplitContainerCenterTopCorrection = 19
                ' In this band, button sizes depend on height. For example, 1280*1024 falls into
                ' 971 To 1030: nav 115x130, menu 115x85, margin 4, text size 15, and
                ' SplitContainerCenterTopCorrection keeps its prior value.
                Case 1201 To 1300 'for 1280*1024
                    'Cases bellow only relate to 1201 to 1300 screens
                    Select Case screen_rect.Height

                        Case Is < 725 '1280*768
                            ButtonNavWidth = 115
                            ButtonNavHeight = 95
                            ButtonMenuWidth = 115
                            ButtonMenuHeight = 70
                            ButtonMargin = 4
                            LabelLocationTopCorrection = 2
                            SplitContainerCenterTopCorrection = 6
                        Case 726 To 770 '1280*738(842)
                            ButtonNavWidth = 108
                            ButtonNavHeight = 108
                            ButtonMenuWidth = 108
                            ButtonMenuHeight = 70
                            ButtonMargin = 4
                            LabelLocationTopCorrection = 2
                        Case 771 To 810
                            ButtonNavWidth = 108
                            ButtonNavHeight = 108
                            ButtonMenuWidth = 108
                            ButtonMenuHeight = 70
                            ButtonMargin = 4
                            LabelLocationTopCorrection = 2
                        Case 811 To 970
                            ButtonNavWidth = 115
                            ButtonNavHeight = 125
                            ButtonMenuWidth = 115
                            ButtonMenuHeight = 85
                            ButtonMargin = 4
                            LabelLocationTopCorrection = 2
                        Case 971 To 1030
                            ButtonNavWidth = 115
                            ButtonNavHeight = 130
                            ButtonMenuWidth = 115
                            ButtonMenuHeight = 85
                            ButtonMargin = 4
                            LabelLocationTopCorrection = 2
                        ' Heights matching no case keep whatever button sizes were set before.
                        Case Else
                            'do nothing (standard settings for 1201 to 1300 screen)
                    End Select
                    ProgDefaultTextSize = 15
                ' Example 1920*1080: height above 1050 gives nav 130x140, menu 130x95, margin 6,
                ' correction 14, text 11. A width of exactly 1440 forces the margin to 5 even when
                ' the height case set 6.
                Case Is > 1300
                    Select Case screen_rect.Height
                        Case Is > 1050
                            ButtonNavWidth = 130
                            ButtonNavHeight = 140
                            ButtonMenuWidth = 130
                            ButtonMenuHeight = 95
                            ButtonMargin = 6
                    End Select
                    Select Case screen_rect.Width
                        Case 1440
                            ButtonMargin = 5
                    End Select
                    LabelLocationTopCorrection = 2
                    SplitContainerCenterTopCorrection = 14
                    ProgDefaultTextSize = 11
                Case Else
                    ' do nothing
            End Select

            ' Pre-define SplitContainerCenter.Top dependent on screen sizes (heights) to assure best values on all screens
            Select Case screen_rect.Height
                ' Base top of the centre area by screen height; the width-based correction is
                ' added afterwards.
                Case 0 To 550  'Tiny display
                    SplitContainerCenter.Top = 58
                Case 551 To 700 '800*600 (640*480)
                    SplitContainerCenter.Top = 55
                Case 701 To 730
                    SplitContainerCenter.Top = 55
                Case 731 To 770
                    SplitContainerCenter.Top = 45
                Case 771 To 829
                    SplitContainerCenter.Top = 45
                Case 830
                    SplitContainerCenter.Top = 80
                Case 831 To 865   'Wide-screens 1280*768 - Limit this higher for largest buttons.
                    SplitContainerCenter.Top = 45
                Case 866 To 970 '1024*768 (1280*1024 with large buttons (135)) OK
                    SplitContainerCenter.Top = 100
                Case 971 To 1030
                    SplitContainerCenter.Top = 70
                Case Is > 1030
                    SplitContainerCenter.Top = 75
                Case Else
                    ' do nothing
            End Select
            ' Must come after the height-based base value so both adjustments apply.
            SplitContainerCenter.Top += SplitContainerCenterTopCorrection
            SplitContainerCenter.Height = screen_rect.Height - SplitContainerCenter.Top
            ' Reserves two menu rows plus margins for Panel2. For example, menu height 85 and
            ' margin 4 give ((85+4)*2)+4 = 182, so the splitter sits at Height - 177.
            SplitContainerCenter.SplitterDistance = SplitContainerCenter.Height - (((ButtonMenuHeight + ButtonMargin) * 2) + ButtonMargin) + 5

            'Allow Stretching of Button areas to fill up panels when space left over
            SplitContainerPanel1Height = SplitContainerCenter.Panel1.Height
            ' Integer division counts only whole nav rows. For example, Panel1 height 700 with
            ' 130+4 per row gives 5 rows.
            AreaNavRows = SplitContainerCenter.Panel1.Height \ (ButtonNavHeight + ButtonMargin)
            ' Snaps the splitter to exactly fit those rows; in the example this is 5*134+4 = 674,
            ' and any leftover height moves to Panel2.
            SplitContainerCenter.SplitterDistance = (AreaNavRows * (ButtonNavHeight + ButtonMargin)) + ButtonMargin
            ' The width now follows the form, and the column count below is taken from Panel1
            ' after this change.
            SplitContainerCenter.Width = Me.Width - SplitContainerCenter.Left
            ' For example, Panel1 width 1900 with 115+4 per column gives 15 columns.
            AreaNavColumns = SplitContainerCenter.Panel1.Width \ (ButtonNavWidth + ButtonMargin)
            AreaNavMaxButtons = AreaNavColumns * AreaNavRows
            ' The menu area holds a single row, so its capacity equals the column count.
            AreaMenuMaxButtons = AreaNavColumns

            ' init the gui
            'init Topmenu
            PanelTopMenu.Top = 0
            PanelTopMenu.Height = PanelTopMenuHeight
            PanelTopMenu.Width = Me.Width
            PanelTopMenu.Left = 0


            Me.Controls.Add(MyProgressBar)

            MyProgressBar.BackColor = Color.Transparent
            MyProgressBar.BackgroundColor = Color.FromArgb(201, 201, 201)
            ' Replaces the grey set just before, so the effective background is black.
            MyProgressBar.BackgroundColor = Color.Black

            MyProgressBar.Color = ColorTranslator.FromHtml("#FF6600")
            MyProgressBar.HighlightColor = Color.White
            MyProgressBar.Left = SplitContainerCenter.Left + ButtonMargin
            MyProgressBar.Top = SplitContainerCenter.Top - MyProgressBar.Height
            ' Provisional placement; the left and width are overridden once ButtonStop has been
            ' placed.
            MyProgressBar.Width = ((ButtonNavWidth + ButtonMargin) * AreaNavColumns) - ButtonMargin
            MyProgressBar.BringToFront()
            MyProgressBar.Visible = False


            'STOP progressbar Button
            ButtonStop.Top = SplitContainerCenter.Top - ButtonStop.Height + 4
            ButtonStop.Left = SplitContainerCenter.Left + ButtonMargin
            ButtonStop.Visible = True
            ButtonStop.BringToFront()

            ' The bar starts 4 px right of the stop button and ends 8 px short of the split
            ' container's right edge.
            MyProgressBar.Left = ButtonStop.Left + ButtonStop.Width + 4
            MyProgressBar.Width = SplitContainerCenter.Width - MyProgressBar.Left - 8


            ' Only ButtonHome.Width is used here, so it does not matter that ButtonHome is
            ' positioned later.
            LabelLocation.Left = SplitContainerCenter.Left + ButtonHome.Width + 8
            LabelLocation.Height = 35
            ' The bottom of the label sits on the top of the centre area, shifted down by
            ' LabelLocationTopCorrection.
            LabelLocation.Top = SplitContainerCenter.Top - LabelLocation.Height +
                LabelLocationTopCorrection
            LabelLocation.Width = SplitContainerCenter.Width

            LabelLocation.Text = ""

            LabelLogo.Text = "Zenvirio 8   " & ZenvirioVersion

            'init timers
            HideThemesTimer.Interval = DelayHideThemes

            ' Kept stopped here; nothing in this method starts it.
            DisplayControlOnButtonTimer.Stop()
            Me.TopMost = False

            ButtonCerrar.Top = 3
            ButtonCerrar.Visible = True
            ButtonMin.Top = 3
            ButtonMin.Visible = True
            ButtonLang.Top = 3
            ButtonLangEN.Top = ButtonLang.Top
            ButtonLangDE.Top = ButtonLang.Top
            ButtonLangES.Top = ButtonLang.Top
            ButtonLangIT.Top = ButtonLang.Top
            ButtonLangNL.Top = ButtonLang.Top
            ButtonLangFR.Top = ButtonLang.Top
            ' Sits 2 px lower than the language buttons on the same row.
            ButtonInstall.Top = ButtonLang.Top + 2

            PictureBoxLogo.Top = 3
            PictureBoxLogo.Visible = True
            ButtonThemes.Top = 3
            ButtonThemes.Visible = True
            With FlowLayoutPanelThemes
                ' A single 38 px high row, hidden until shown elsewhere; HideThemesTimer uses
                ' DelayHideThemes.
                .VerticalScroll.Maximum = 0
                .AutoScroll = True
                .Width = 300
                .Top = 3
                .Height = 38
                .FlowDirection = FlowDirection.LeftToRight
                .Visible = False
            End With

            ButtonHome.Top = SplitContainerCenter.Top - ButtonHome.Height
            ButtonHome.Left = SplitContainerCenter.Left + ButtonMargin
            ButtonHome.Visible = True


            ' sub sub Panel Amount(Mod Del) for those who whant
            ' sub sub background b for text ground for example
            PanelControl.Top = ButtonNavHeight - PanelControl.Height - 3
            PanelControl.Left = 0
            PanelControl.Width = ButtonNavWidth

            ' Splits the spare width into three equal gaps (left, between, right), clamped to 0
            ' when the buttons are wider than the area. For example, nav width 115 with two 30 px
            ' buttons gives 18, so Mod is at 18 and Del at 66.
            x = (ButtonNavWidth - ButtonMod.Width - ButtonDel.Width) \ 3
            If x < 0 Then x = 0
            ButtonMod.Left = x
            ButtonDel.Left = ButtonMod.Left + ButtonMod.Width + x

            PanelControlFiller.Top = 0
            PanelControlFiller.Height = ButtonNavHeight
            PanelControlFiller.Left = 0
            PanelControlFiller.Width = ButtonNavWidth

            Dim y As Integer
            ' Three buttons need four gaps, hence the division by 4.
            y = (ButtonNavWidth - ButtonWWW.Width - ButtonAdd.Width - ButtonFolder.Width) \ 4
            If y < 0 Then
                y = 0
            End If
            ' Vertically centres the row within the nav height; the loop further down recomputes
            ' these tops.
            ButtonWWW.Top = (ButtonNavHeight \ 2) - (ButtonWWW.Height \ 2)
            ButtonAdd.Top = ButtonWWW.Top
            ButtonFolder.Top = ButtonWWW.Top

            ButtonWWW.Left = y
            ButtonAdd.Left = ButtonWWW.Left + ButtonWWW.Width + y
            ButtonFolder.Left = ButtonAdd.Left + ButtonAdd.Width + y

            'init des menu
            PanelControlMenu.Top = ButtonMenuHeight - PanelControlMenu.Height - 3
            PanelControlMenu.Left = 0
            PanelControlMenu.Width = ButtonMenuWidth

            ' x is reused here, so from this point it holds the menu spacing rather than the nav
            ' spacing.
            x = (ButtonMenuWidth - ButtonModMenu.Width - ButtonDelMenu.Width) \ 3
            If x < 0 Then x = 0
            ButtonModMenu.Left = x
            ButtonDelMenu.Left = ButtonModMenu.Left + ButtonModMenu.Width + x


            PanelControlFillerMenu.Top = 0
            PanelControlFillerMenu.Height = ButtonMenuHeight
            PanelControlFillerMenu.Left = 0
            PanelControlFillerMenu.Width = ButtonMenuWidth

            y = (ButtonMenuWidth - ButtonAddMenu.Width - ButtonDelMenuFiller.Width) \ 3
            If y < 0 Then
                y = 0
            End If
            ButtonAddMenu.Top = (ButtonMenuHeight \ 2) - (ButtonAddMenu.Height \ 2)
            ButtonDelMenuFiller.Top = ButtonAddMenu.Top

            ButtonAddMenu.Left = y
            ButtonDelMenuFiller.Left = ButtonAddMenu.Left + ButtonAddMenu.Width + y

            'remodification of mod delete button size if button area is small
            If ButtonNavWidth < 100 Then
                If ButtonNavWidth = 80 Then
                    ButtonMod.Left = x + 1
                Else
                    ButtonMod.Left = x
                End If

                ' Del overlaps Mod's right edge by 1 px.
                ButtonDel.Left = ButtonMod.Left + ButtonMod.Width - 1
                PanelControl.Margin = New Padding(0)
                PanelControlFiller.Margin = New Padding(0)
                'Pictures incorrectly padded :-(
                ButtonMod.Image = My.Resources.btnPanelModS
                ButtonDel.Image = My.Resources.BinS
                ButtonWWW.Image = My.Resources.wwwS
                ButtonAdd.Image = My.Resources.LinkS
                ButtonMod.Margin = New Padding(0)
                ButtonDel.Margin = New Padding(0)
                ButtonWWW.Margin = New Padding(0)
                ButtonAdd.Margin = New Padding(0)

            End If


            'Center Middle Vertical Left Panel Fillers
            For Each Control As Button In PanelControlFiller.Controls
                ' Each child is cast to Button, so any other control type would throw and be
                ' reported by the Catch. CInt rounds the half-pixel centre to even.
                Control.Top = CInt((PanelControlFiller.Height / 2) - (Control.Height / 2))
            Next


            'Center Middle Vertical Left Panel Menu's
            For Each Control As Button In PanelControl.Controls
                ' Aligns every child 4 px above the panel's bottom edge.
                Control.Top = PanelControl.Height - Control.Height - 4
            Next

            ' 1800000 ms is 30 minutes; the timer is stopped here, so it only runs once started
            ' elsewhere.
            DoHandShakeTimer.Interval = 1800000
            DoHandShakeTimer.Stop()


            'BackgroundWorkers
            BackgroundWorkerHandShake.WorkerReportsProgress = False
            ' The handshake worker reports no progress and cannot be cancelled.
            BackgroundWorkerHandShake.WorkerSupportsCancellation = False

        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "InitControls: " & ex.Message & vbNewLine & vbNewLine &
                     ex.StackTrace, True, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the layout XML and builds the button areas from its root.
    ''' </summary>
    Private Sub CreatePanelsAndButtons()
        Try
            LoadXML()
            ' Suspending layout avoids a relayout for every control added while building the tree.
            SplitContainerCenter.SuspendLayout()
            AddChildAreas(xmlTree.Root, True, Nothing, Nothing, False)

            SplitContainerCenter.ResumeLayout()
        Catch ExceptXML As XmlException
            ' A malformed layout file ends the program after the message.
            ShowMsgBox("", ExceptXML.Message, MsgBoxStyle.Critical, "", False, False, False)
            System.Windows.Forms.Application.Exit()
        Catch ex As Exception
            ' Resumes layout so the container does not stay suspended after a partial build.
            SplitContainerCenter.ResumeLayout()
            ShowError(MsgErrorId.err_codigo, "CreatePanelsAndButtons: " & ex.Message & vbNewLine & vbNewLine &
                     ex.StackTrace, True, True, False)
        End Try

    End Sub

#End Region

End Class
