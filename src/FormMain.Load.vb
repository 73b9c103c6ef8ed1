Imports System.Threading
Imports System.Globalization
Imports System.Resources
Imports Microsoft.Win32

Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cuando se arrastra un icono y este pasa por encima de un botón el tiempo en que se reduce DelayInitHideMenuTop
    ''' </summary>
    Private Const DelayHideMenuTopAccelerate As Integer = 10

    ''' <summary>
    ''' El botón que se está arrastrando sigue la posición del cursor
    ''' </summary>
    Private Sub FormMain_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim CursorPoint As Point = System.Windows.Forms.Cursor.Position
        If Not IsNothing(ButtonDragging) Then
            ' The dragged button is kept 10 pixels right of and below the cursor position.
            ButtonDragging.Location = New Point(CursorPoint.X + 10, CursorPoint.Y + 10)
        End If
    End Sub

    Private Sub FormMain_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
    End Sub

    ''' <summary>
    ''' Acciones que hay que realizar en la carga del formulario principal
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form stays hidden and fully transparent while data, themes and panels are built,
            ' and is shown only once they exist.
            Me.Visible = False
            Me.Opacity = 0
            Me.WindowState = FormWindowState.Maximized

            ' Si Zenvirio ya está iniciado se sale de la ejecución
            If NorvoviaAlreadyStarted() Then Application.Exit() : Exit Sub
            Me.Visible = True
            InitNotifyIcon()

            InitControls()
            ' Data files must exist and be loaded before themes and panels, since both read from
            ' them.
            FindCreateXMLDatos()
            InitThemesApplyDefaults(True)
            CreatePanelsAndButtons()

            ProgressBarOverruled = False
            Me.Opacity = 100
            ' Este proceso se realiza al ejecutar Zenvirio por primera vez despues de instalarlo
            If Not DoHandShake() Then Application.Exit()

            ' Visibility handling is enabled only after setup, so the changes made during loading
            ' do not trigger it.
            HandleVisibilityChanges = True
            InitHideMenuTopTimer.Interval = DelayInitHideMenuTop
        Catch ex As Exception
            ' Any failure during start-up ends the program without a message.
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Añade al menú las carpetas y enlaces por defecto
    ''' </summary>
    Public Sub AddDefaultsInmenu()
        ' The XML is reloaded first because the caller has just copied InitDatos.xml to disk. The
        ' default folders and links are appended after its content.
        LoadXML()
        Dim FolderNode As XElement = AddDefaultFolder("Office")
        AddDefaultLink(GetExcelPath(), FolderNode)
        AddDefaultLink(GetOutlookPath(), FolderNode)
        AddDefaultLink(GetPowerPointPath(), FolderNode)
        AddDefaultLink(GetWordPath(), FolderNode)
        FolderNode = AddDefaultFolder("Internet")
        AddDefaultLink(GetGoogleChrome(), FolderNode)
        AddDefaultLink(GetFireFox(), FolderNode)
        AddDefaultLink(GetIExplorer(), FolderNode)
        AddDefaultLink(GetOpera(), FolderNode)
        AddDefaultLink(GetSafari(), FolderNode)
        AddDefaultLink(GetNotePadPath())
        AddDefaultLink("%SystemRoot%\system32\calc.exe")
        SaveXML()
    End Sub

    ''' <summary>
    ''' Crea una carpeta en el menú principal
    ''' </summary>
    Public Function AddDefaultFolder(ByVal Folder As String) As XElement
        Dim NewNode As XElement
        Try
            ' A folder is an ITEM with an empty path. SetMissingAttributes numbers such entries in
            ' the AreaDef series.
            NewNode = <ITEM title="" path="" par="" runin=""></ITEM>
            NewNode.Attribute("title").Value = Folder
            NewNode.Attribute("path").Value = ""
            NewNode.Attribute("par").Value = ""
            NewNode.Attribute("runin").Value = ""
            xmlProgramas.Add(NewNode)
            Return NewNode
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "AddDefaultFolder: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Añade un enlace a la carpeta indicada o al menú principal si el programa existe
    ''' </summary>
    Public Sub AddDefaultLink(ByVal Enlace As String, Optional ByRef CurrentNode As XElement = Nothing)
        Dim RunIn, Title As String
        Dim NewNode As XElement
        Try
            RunIn = ""
            Title = ""
            ' File.Exists does not expand environment variables, so %SystemRoot% is replaced by
            ' hand before checking.
            If InStr(Enlace, "%SystemRoot%") > 0 Then Enlace = Replace(Enlace, "%SystemRoot%", Environment.ExpandEnvironmentVariables("%SystemRoot%"))
            ' An empty path (program not found) or a missing file adds nothing and raises no
            ' error.
            If Enlace <> "" Then
                If IO.File.Exists(Enlace) Then
                    ' RunIn is the folder and Title the upper-cased file name without extension.
                    ' For example, "C:\Apps\chrome.exe" gives RunIn "C:\Apps" and Title "CHROME".
                    RunIn = Mid(Enlace, 1, InStrRev(Enlace, "\") - 1)
                    Title = Mid(Enlace, InStrRev(Enlace, "\") + 1, InStrRev(Enlace, ".") - InStrRev(Enlace, "\") - 1).ToUpper
                    If Title = "WINWORD" Then Title = "WORD"
                    NewNode = <ITEM title="" path="" par="" runin=""></ITEM>
                    NewNode.Attribute("title").Value = Title
                    NewNode.Attribute("path").Value = Enlace
                    NewNode.Attribute("par").Value = ""
                    NewNode.Attribute("runin").Value = RunIn
                    ' With no folder given, or when AddDefaultFolder returned Nothing after an
                    ' error, the link goes to the top level of the menu.
                    If Not IsNothing(CurrentNode) Then
                        CurrentNode.Add(NewNode)
                    Else
                        xmlProgramas.Add(NewNode)
                    End If
                End If
            End If
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "AddDefaultLink: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, False, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Carga los textos del idioma seleccionado y los aplica a los controles
    ''' </summary>
    Public Sub LoadXMLLanguages()
        Dim OldHandleVisibilityChanges As Boolean = HandleVisibilityChanges
        Dim LanguageCode As String
        Dim LanguageRow, DefaultLanguageRow As DataRow
        Dim LanguageMenuItem As MenuItem
        Dim NotifyMenu As ContextMenu
        Dim i As Integer
        Try
            LanguageCode = ""
            LanguageRow = Nothing
            DefaultLanguageRow = Nothing
            DataRowLanguageTexts = Nothing
            ' Visibility handlers are muted while controls are hidden and changed. The previous
            ' state is restored only at the end of a successful run.
            HandleVisibilityChanges = False

            If ProgDataSet.Tables("prog").Rows(0)("Language") <> "windows" Then
                LanguageCode = ProgDataSet.Tables("prog").Rows(0)("Language").ToString.ToLower
            Else
                ' "windows" means using the current culture's two-letter code. That code is
                ' compared exactly against TwoLetterISOLanguageName.
                LanguageCode = CultureInfo.CurrentCulture.TwoLetterISOLanguageName
            End If

            LanguagesDataSet.ReadXml(MyDocuments & "\Norvovia\languages.xml")
            For Each LanguageRow In LanguagesDataSet.Tables("headers").Rows
                If LanguageRow("TwoLetterISOLanguageName").ToString = LanguageCode Then
                    DataRowLanguageTexts = LanguageRow
                ElseIf LanguageRow("TwoLetterISOLanguageName").ToString = "en" Then
                    DefaultLanguageRow = LanguageRow
                End If
            Next

            ' Si no se encuentra el idioma se usa el inglés
            If DataRowLanguageTexts Is Nothing Then
                LanguageCode = "EN"
                DataRowLanguageTexts = DefaultLanguageRow
            End If

            ' The resolved code replaces "windows" in prog.xml. Once saved, the setting no longer
            ' follows later changes to the Windows language.
            ProgDataSet.Tables("prog").Rows(0)("Language") = LanguageCode
            ProgDataSet.WriteXml(MyDocuments & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)

            NotifyMenu = NotifyIconGomi.ContextMenu.GetContextMenu
            ' The tray language submenu is built only while it is empty. Later calls from
            ' SetLanguage do not add duplicate entries, but the entry captions and the balloon
            ' text keep the language active when the menu was first built.
            If NotifyMenu.MenuItems(0).MenuItems.Count = 0 Then
                ' These fixed row numbers assume the headers table in languages.xml lists DE, EN,
                ' ES, NL, IT, FR as rows 0 to 5. Reordering that file changes which flag shows
                ' which tooltip.
                ToolTipMain.SetToolTip(ButtonLangEN, LanguagesDataSet.Tables("headers").Rows(1)("TxtLanguage").ToString)
                ToolTipMain.SetToolTip(ButtonLangDE, LanguagesDataSet.Tables("headers").Rows(0)("TxtLanguage").ToString)
                ToolTipMain.SetToolTip(ButtonLangES, LanguagesDataSet.Tables("headers").Rows(2)("TxtLanguage").ToString)
                ToolTipMain.SetToolTip(ButtonLangIT, LanguagesDataSet.Tables("headers").Rows(4)("TxtLanguage").ToString)
                ToolTipMain.SetToolTip(ButtonLangNL, LanguagesDataSet.Tables("headers").Rows(3)("TxtLanguage").ToString)
                ToolTipMain.SetToolTip(ButtonLangFR, LanguagesDataSet.Tables("headers").Rows(5)("TxtLanguage").ToString)
                For i = 0 To 5
                    LanguageMenuItem = New MenuItem(LanguagesDataSet.Tables("headers").Rows(i)("TxtLanguage").ToString, New EventHandler(AddressOf SetLanguage))
                    LanguageMenuItem.Tag = LanguagesDataSet.Tables("headers").Rows(i)("TwoLetterISOLanguageName").ToString
                    NotifyMenu.MenuItems(0).MenuItems.Add(LanguageMenuItem)
                Next
                NotifyIconGomi.BalloonTipText = DataRowLanguageTexts("MsgBalloon").ToString
            End If

            ToolTipMain.SetToolTip(ButtonThemes, DataRowLanguageTexts("TxtThemes").ToString)
            ToolTipMain.SetToolTip(ButtonCerrar, DataRowLanguageTexts("TxtClose").ToString)
            ToolTipMain.SetToolTip(ButtonMin, DataRowLanguageTexts("TxtHide").ToString)
            ButtonInstall.Text = DataRowLanguageTexts("MsgInstall").ToString
            ButtonLang.Tag = LanguageCode.ToUpper
            ButtonLangEN.Visible = False
            ButtonLangDE.Visible = False
            ButtonLangES.Visible = False
            ButtonLangIT.Visible = False
            ButtonLangNL.Visible = False
            ButtonLangFR.Visible = False
            ToolTipMain.SetToolTip(ButtonLang, DataRowLanguageTexts("TxtLanguage").ToString)

            Select Case LanguageCode.ToUpper
                Case "EN"
                    ButtonLang.Image = ButtonLangEN.Image
                Case "DE"
                    ButtonLang.Image = ButtonLangDE.Image
                Case "ES"
                    ButtonLang.Image = ButtonLangES.Image
                Case "IT"
                    ButtonLang.Image = ButtonLangIT.Image
                Case "NL"
                    ButtonLang.Image = ButtonLangNL.Image
                Case "FR"
                    ButtonLang.Image = ButtonLangFR.Image
                Case Else
                    ButtonLang.Image = ButtonLangEN.Image
                    ButtonLang.Tag = "EN"
            End Select

            ButtonLang.Visible = True
            HandleVisibilityChanges = OldHandleVisibilityChanges
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "LoadXMLLanguages: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Cambia el idioma seleccionado desde el menú del icono de notificación
    ''' </summary>
    Private Sub SetLanguage(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The menu item's Tag holds the two-letter code set when the tray menu was built.
            ProgDataSet.Tables("prog").Rows(0)("Language") = sender.tag
            ProgDataSet.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Norvovia\prog.xml", XmlWriteMode.WriteSchema)
            LoadXMLLanguages()
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "SetLanguage: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Inicia los datos de la aplicación, crear directorio del usuario, copiar archivos de datos por defecto, etc
    ''' </summary>
    Private Sub FindCreateXMLDatos()
        Try

            Dim DocumentsPath As String = MyDocuments
            Dim FromPathFolder As String

            ' Si no existe la carpeta de las imágenes se crea junto con las bases
            If Not IO.Directory.Exists(DocumentsPath & "\Norvovia") Then
                FirstRun = True
                IO.Directory.CreateDirectory(DocumentsPath & "\Norvovia")
                IO.Directory.CreateDirectory(DocumentsPath & "\Norvovia\imgs")
                IO.Directory.CreateDirectory(DocumentsPath & "\Norvovia\themes")
            End If

            ' Copiamos siempre los idiomas por si hubiera que actualizar valores a última versión
            IO.File.Copy(Environment.CurrentDirectory & "\Data\InitLanguages.xml", DocumentsPath & "\Norvovia\languages.xml", True)
            ' En el primer inicio se copian archivos por defecto
            If Not IO.File.Exists(DocumentsPath & "\Norvovia\prog.xml") Then IO.File.Copy(Environment.CurrentDirectory & "\Data\InitProg.xml", DocumentsPath & "\Norvovia\prog.xml")

            ' Se lee el archivo XML que contiene los datos generales del programa
            ProgDataSet.ReadXml(MyDocuments & "\Norvovia\prog.xml")

            ' Se crea la variable que contendrá el idioma seleccionado
            LoadXMLLanguages()

            ' Si faltan los datos principales del programa los restaura antes de continuar
            If Not IO.File.Exists(DocumentsPath & "\Norvovia\datos.xml") Then
                ' Si existe la versión light importamos los datos al 8 antes de restaurar los datos por defecto
                If IO.File.Exists(DocumentsPath & "\ZenvirioLight\datos.xml") Then
                    SpotTopLeft = New Point
                    ' The ZenvirioLight data is offered first. If the user declines, the Zenvirio
                    ' folder is tried next, and only then are the defaults used.
                    If ShowMsgBox("", Replace(DataRowLanguageTexts.Item("MsgImport").ToString, "xx", "Zenvirio Light"), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then
                        IO.File.Copy(DocumentsPath & "\ZenvirioLight\datos.xml", DocumentsPath & "\Norvovia\datos.xml")

                        ' Se copian las imágenes
                        FromPathFolder = DocumentsPath & "\ZenvirioLight\imgs"
                        Dim FromPathLenght As Integer = FromPathFolder.Length
                        Dim FoundFiles() As String = System.IO.Directory.GetFiles(FromPathFolder, "*.*")
                        Dim FileName As String = ""
                        For Each FoundFile As String In FoundFiles
                            ' GetFiles returns full paths of top-level files only. Cutting the
                            ' folder length plus one separator leaves just the file name. Existing
                            ' files of the same name are overwritten.
                            FileName = FoundFile.Substring(FromPathLenght + 1)
                            IO.File.Copy(IO.Path.Combine(FromPathFolder, FileName), IO.Path.Combine(DocumentsPath & "\Norvovia\imgs", FileName), True)
                        Next
                        ' Se copian los temas
                        FromPathFolder = DocumentsPath & "\ZenvirioLight\themes"
                        FromPathLenght = FromPathFolder.Length
                        FoundFiles = System.IO.Directory.GetFiles(FromPathFolder, "*.*")
                        For Each FoundFile As String In FoundFiles
                            FileName = FoundFile.Substring(FromPathLenght + 1)
                            IO.File.Copy(IO.Path.Combine(FromPathFolder, FileName), IO.Path.Combine(DocumentsPath & "\Norvovia\themes", FileName), True)
                        Next


                        ' Cambiamos los atributos de las carpetas por las de la 8
                        LoadXML()
                        ' Imported data lacks the attributes and indices this layout needs, so
                        ' they are added before the file is saved back.
                        SetMissingAttributes(xmlProgramas)
                        SaveXML()

                    Else
                        ' Si existe la versión Zenvirio 5 importamos los datos al 8 antes de restaurar los datos por defecto
                        If IO.File.Exists(DocumentsPath & "\Zenvirio\datos.xml") Then
                            SpotTopLeft = New Point
                            If ShowMsgBox("", Replace(DataRowLanguageTexts.Item("MsgImport").ToString, "xx", "Zenvirio"), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then
                                IO.File.Copy(DocumentsPath & "\Zenvirio\datos.xml", DocumentsPath & "\Norvovia\datos.xml")
                                ' Cambiamos los atributos de las carpetas por las de la 8
                                LoadXML()
                                SetMissingAttributes(xmlProgramas)
                                SaveXML()
                            Else
                                ' Restauramos los datos por defecto
                                IO.File.Copy(Environment.CurrentDirectory & "\Data\InitDatos.xml", DocumentsPath & "\Norvovia\datos.xml")
                                AddDefaultsInmenu()
                            End If
                        Else
                            ' Restauramos los datos por defecto
                            IO.File.Copy(Environment.CurrentDirectory & "\Data\InitDatos.xml", DocumentsPath & "\Norvovia\datos.xml")
                            AddDefaultsInmenu()
                        End If
                    End If
                Else
                    ' Si existe la versión Zenvirio 5 importamos los datos al 8 antes de restaurar los datos por defecto
                    If IO.File.Exists(DocumentsPath & "\Zenvirio\datos.xml") Then
                        SpotTopLeft = New Point
                        If ShowMsgBox("", Replace(DataRowLanguageTexts.Item("MsgImport").ToString, "xx", "Zenvirio"), MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, "", False, False, False) = MsgBoxResult.Yes Then
                            IO.File.Copy(DocumentsPath & "\Zenvirio\datos.xml", DocumentsPath & "\Norvovia\datos.xml")
                            ' Cambiamos los atributos de las carpetas por las de la 8
                            LoadXML()
                            SetMissingAttributes(xmlProgramas)
                            SaveXML()
                        Else
                            ' Restauramos los datos por defecto
                            IO.File.Copy(Environment.CurrentDirectory & "\Data\InitDatos.xml", DocumentsPath & "\Norvovia\datos.xml")
                            AddDefaultsInmenu()
                        End If
                    Else
                        ' Restauramos los datos por defecto
                        IO.File.Copy(Environment.CurrentDirectory & "\Data\InitDatos.xml", DocumentsPath & "\Norvovia\datos.xml")
                        AddDefaultsInmenu()
                    End If
                End If
            End If

            ' Si falta ell archivo de distribución por defecto de los botones lo restaura antes de continuar
            If Not IO.File.Exists(DocumentsPath & "\Norvovia\themes\themes.xml") Then IO.File.Copy(Environment.CurrentDirectory & "\Data\InitThemes.xml", DocumentsPath & "\Norvovia\themes\themes.xml")

            ' Si es la primera ejecución se copian los archivos Defaults y temas
            If FirstRun Then
                ' The security copy is made before the theme images are copied and after datos.xml
                ' is in place.
                CreateSecurityCopy()

                IO.File.Copy(Environment.CurrentDirectory & "\Data\7.jpg", MyDocuments & "\Norvovia\themes\7.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\8.jpg", MyDocuments & "\Norvovia\themes\8.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\12132012153629.jpg", MyDocuments & "\Norvovia\themes\12132012153629.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\12132012154451.jpg", MyDocuments & "\Norvovia\themes\12132012154451.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\12142012144308.jpg", MyDocuments & "\Norvovia\themes\12142012144308.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\12142012144309.jpg", MyDocuments & "\Norvovia\themes\12142012144309.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\03052013145924.png", MyDocuments & "\Norvovia\themes\03052013145924.png", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\01142013123728.jpg", MyDocuments & "\Norvovia\themes\01142013123728.jpg", True)
                IO.File.Copy(Environment.CurrentDirectory & "\Data\01142013124210.jpg", MyDocuments & "\Norvovia\themes\01142013124210.jpg", True)
            End If

            ' Archivo de control de ejecucion simultanea de Zenvirio
            If Not IO.File.Exists(MyDocuments & "\Norvovia\doublerun.txt") Then IO.File.Copy(Environment.CurrentDirectory & "\Data\doublerun.txt", MyDocuments & "\Norvovia\doublerun.txt", True)
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "FindCreateXMLDatos: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Numbers the children of a node for the current layout. Links with a path get indices from 1
    ''' (AreaNav). Folders and entries with an empty path get indices from 2 (AreaDef). Both
    ''' counters are local, so each nested folder restarts at 1 and 2. Any exception ends the pass
    ''' silently and leaves the nodes already updated as they are.
    ''' </summary>
    Private Sub SetMissingAttributes(ByRef inXmlNode As XElement)
        Try
            Dim NewXMLNode As XElement
            Dim AreaNav, AreaDef As Integer
            AreaNav = 1
            AreaDef = 2
            For Each NewXMLNode In inXmlNode.Nodes
                If NewXMLNode.Attribute("path") Is Nothing Then NewXMLNode.SetAttributeValue("path", "")
                If NewXMLNode.Attribute("par") Is Nothing Then NewXMLNode.SetAttributeValue("par", "")
                If NewXMLNode.Attribute("runin") Is Nothing Then NewXMLNode.SetAttributeValue("runin", "")
                ' An entry with children is a folder. Its path, runin and par are cleared whatever
                ' they held, and its children are numbered recursively.
                If NewXMLNode.HasElements Then
                    NewXMLNode.SetAttributeValue("index", AreaDef.ToString)
                    AreaDef += 1
                    NewXMLNode.SetAttributeValue("path", "")
                    NewXMLNode.SetAttributeValue("runin", "")
                    NewXMLNode.SetAttributeValue("par", "")
                    SetMissingAttributes(NewXMLNode)
                Else
                    If NewXMLNode.Attribute("path").Value = "" Then
                        NewXMLNode.SetAttributeValue("index", AreaDef.ToString)
                        AreaDef += 1
                    Else
                        ' A double-size link may not start on a row's last column, so it skips one
                        ' index when AreaNav is a multiple of AreaNavColumns. After taking its
                        ' index it uses one more slot. With AreaNavColumns = 4, a double link
                        ' reached at 4 gets index 5 and also takes 6, and the next link gets 7.
                        If Not NewXMLNode.Attribute("doublesize") Is Nothing Then If CBool(NewXMLNode.Attribute("doublesize").Value) And AreaNav Mod AreaNavColumns = 0 Then AreaNav += 1
                        NewXMLNode.SetAttributeValue("index", AreaNav.ToString)
                        AreaNav += 1
                        If Not NewXMLNode.Attribute("doublesize") Is Nothing Then If CBool(NewXMLNode.Attribute("doublesize").Value) Then AreaNav += 1
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
