' Partial definition of the main application window, tied to the designer-generated code by the
' DesignerGenerated attribute. It declares the form's child controls, its background worker, and
' fields for progress, scrolling, theme and message-box state. It also overrides disposal of the
' component container and has a constructor that builds the designed layout.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Owned components are released only on an explicit Dispose call, and only when a
            ' container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this call sits in Finally, the base form still releases its own resources
            ' even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim WhiteSquare As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonLangES As System.Windows.Forms.Button
    Friend WithEvents ButtonLangIT As System.Windows.Forms.Button
    Friend WithEvents ButtonLang As System.Windows.Forms.Button
    Friend WithEvents ButtonInstall As System.Windows.Forms.Button
    Friend WithEvents ButtonLangFR As System.Windows.Forms.Button
    Friend WithEvents PanelTopMenu As System.Windows.Forms.Panel
    Friend WithEvents LabelLogo As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorkerAddFiles As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonStop As System.Windows.Forms.Button

#Region "Declares"

#Region "Shared Variables"

    Public ZenvirioVersion As String = "V2.2"
    Private BalloonTipClicked As Boolean = False
    Private FirstRun As Boolean = False

    Private StopLoadingNavPanel As Boolean = False
    Public MyAddFilesUsedData As AddFilesUsedData
    ''' <summary>
    ''' The progress bar is created by the field initializer, so it already exists before the
    ''' constructor body runs.
    ''' </summary>
    Private MyProgressBar As New MBGlassStyleProgressBar.MBProgressBar
    Private DoubleRunWatcher As FileSystemWatcher
    Private ScrollStartY As Integer
    Private InitScrollNav As Boolean = True
    Private ButtonNextFreeIndex As Integer = 1
    Private PanelControlKeepOpen As Boolean = False

    Public Shared ControlToShowInButton As Control

    Public iniciobutton_set As Boolean = False

    ''' <summary>
    ''' These fields are Shared, so every FormMain instance reads and writes one common value.
    ''' </summary>
    Public Shared frmMsg As FormMsgBox
    Public Shared frmMsgResult As MsgBoxResult
    Public Shared frmMsgBtnTypes As MsgBoxStyle
    Public Shared frmMsgBtnFocus As Integer

    ''' <summary>
    ''' These constants give the two Boolean values direction names, so a flag can be passed as up
    ''' or down.
    ''' </summary>
    Const ProceedWithMenuUp As Boolean = True
    Const ProceedWithMenuDown As Boolean = False

#End Region

#Region "Themes"

    Dim TryTheme As BtnTagThemeStructure
    Public CurrentTheme As BtnTagThemeStructure
    Private Shared ThemeTemporaryShown As BtnTagThemeStructure
    Private Shared ShowTheme As BtnTagThemeStructure

#End Region

#Region "Layout"

    Const DelayShowMenuTop As Integer = 50
    Dim SplitContainerCenterTopCorrection As Integer = 0
    Private Shared PanelBtnControl As Panel

#End Region

#Region "Timers"

#End Region

    Friend WithEvents _Button As _Button

#End Region

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent assigns them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
