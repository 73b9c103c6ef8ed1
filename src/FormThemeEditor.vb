' Designer-side half of the theme editor form: it disposes the designer's component container and
' declares the controls and form-level state that the form's other code shares. Field initializers
' run before the constructor body, so the flags and session stamp are set before
' InitializeComponent creates the controls.
Imports Norvovia.ModuleGeneral
Imports Norvovia.ModuleComun
Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormThemeEditor
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' are skipped when the container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls.
    ''' </summary>
    Friend WithEvents CheckBoxFondoRGB As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonAaRGBTitel As System.Windows.Forms.Button
    Friend WithEvents ButtonAaTitel As System.Windows.Forms.Button
    Friend WithEvents LabelTitel As System.Windows.Forms.Label
    Friend WithEvents BtnMenuBorderC As System.Windows.Forms.Button
    Friend WithEvents BtnNavBorderC As System.Windows.Forms.Button
    Friend WithEvents UseBtnMenuBorderC As System.Windows.Forms.CheckBox
    Friend WithEvents UseBtnMenuFillerBorderC As System.Windows.Forms.CheckBox
    Friend WithEvents UseBtnNavFillerBorderC As System.Windows.Forms.CheckBox
    Friend WithEvents UseBtnNavBorderC As System.Windows.Forms.CheckBox

    Private ThemeWorkingOn As BtnTagThemeStructure
    ''' <summary>
    ''' Starts True, so it is already set while the controls are being built.
    ''' </summary>
    Private IgnoreEventsDueToSoftwareActions As Boolean = True
    Private FirstRunTerminated As Boolean = False
    Private TextSizeGoingUp As Boolean = True
    ''' <summary>
    ''' Evaluated once per form instance.
    ''' </summary>
    Private ThemeEditorSession As String = GetTimeStamp()

    ' Variables para mover la forma sin contorno
    Public DragMayStart As Boolean = False
    Public DragStarted As Boolean = False
    Public DragFormPos As Point

    Sub New()
        ' Llamada necesaria para el diseñador.
        InitializeComponent()
    End Sub

End Class
