Imports System.IO
Imports System.Net.Mail
Imports System.Xml.Linq
Imports Microsoft.Win32

Module ModuleComun
    Private TimeStampsUsed As New Collection

#Region "XML-methods"
    ''' <summary>
    ''' Public function: Loads xml  (datos.xml) in memory
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadXML()
        Try
            xmlTree = XDocument.Load(MyDocuments & "\Norvovia\datos.xml")
            xmlProgramas = xmlTree.Root
        Catch ex As Exception
            ' A failure to load the program list ends the application, reports it, and offers the
            ' security copy.
            ShowError(MsgErrorId.err_codigo, "ModuleComun/LoadXML: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Public function: Save xml tree (datos.xml)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveXML()
        Try
            xmlTree.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Norvovia\datos.xml")
        Catch ex As Exception
            ' A failed save is reported and also ends the application.
            ShowError(MsgErrorId.err_codigo, "ModuleComun/SaveXML: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Public function: Load themes xml (themes.xml) in memory, load also ThemesDataSet from myDocuments
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadXMLThemes()
        'Load xml from file twice, the second copy for backup purposes.
        Try
            xmlThemes = XDocument.Load(MyDocuments & "\Norvovia\themes\themes.xml")
            ' The second load gives an independent tree, so edits made through xmlThemes leave
            ' xmlThemesBackup unchanged.
            xmlThemesBackup = XDocument.Load(MyDocuments & "\Norvovia\themes\themes.xml")
            ' Cleared first so ReadXml does not merge rows into the ones already loaded.
            FormMain.ThemesDataSet.Clear()
            FormMain.ThemesDataSet.ReadXml(MyDocuments & "\Norvovia\themes\themes.xml")
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleComun/LoadXMLThemes: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Public function: Save xml themes (themes.xml)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SaveXMLThemes()
        Try
            xmlThemes.Save(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Norvovia\themes\themes.xml")
            'We need to renew the DataTable
            FormMain.ThemesDataSet.Clear()
            ' Reset also drops the schema, so the tables are rebuilt from the file just saved.
            ' This must come after the Save to pick up the new content.
            FormMain.ThemesDataSet.Reset()
            FormMain.ThemesDataSet.ReadXml(MyDocuments & "\Norvovia\themes\themes.xml")
        Catch ex As Exception
            ShowError(MsgErrorId.err_codigo, "ModuleComun/SaveXMLThemes: " & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, True, True)
        End Try
    End Sub
#End Region
#Region "user-levels and license-levels"
    ''' <summary>
    ''' Result codes of the handshake with the web application.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum HandshakeResult
        go_live = 10
        registration_Required = 11
        payment_Required = 12
        access_authorized = 20
        access_unauthorized = 21
        web_error = 30
        prog_error = 50
    End Enum
    Public Enum MsgErrorId
        err_codigo = 10
        err_web = 11
        err_auth_code_email = 12
        err_auth_lock = 13
        err_open_prog_doc = 15
    End Enum
#End Region
#Region "MiscFunctions"
    ''' <summary>
    ''' Public function: Checks if a given mail-address email exists in a correct format 
    ''' </summary>
    ''' <param name="Email"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EmailOkay(ByVal Email As String) As Boolean
        Dim Isvalid As Boolean = False
        Dim mailPar() As String
        Dim mailAdd As MailAddress

        Try
            'Check if Email has 1 @-char
            mailPar = Split(Email, "@")
            ' Exactly one "@" is required.
            If mailPar.Length = 2 Then
                'Check if 2nd. part of mailpar has at least one.
                mailPar = Split(mailPar(1), ".")
                ' The domain part must contain at least one dot.
                If mailPar.Length > 1 Then
                    ' The MailAddress constructor throws on a malformed address, and the Catch
                    ' turns that into False. The object itself is not used.
                    mailAdd = New MailAddress(Email)
                    Isvalid = True
                End If
            End If
            Return Isvalid
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Public function: Checks if a given program-code ProgCode exists in a correct format (MMddyyyyHHmmss) 
    ''' </summary>
    ''' <param name="ProgCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ProgCodeOkay(ByVal ProgCode As String) As Boolean
        'The string ProgCode has the format MMddyyyyHHmmss
        Dim pattern As String
        Dim myProvider As System.Globalization.DateTimeFormatInfo

        ' A 13-character code is taken as one whose leading month zero was dropped. It is padded
        ' back to the 14 characters of MMddyyyyHHmmss.
        If ProgCode.Length = 13 Then ProgCode = "0" & ProgCode
        'Construct pattern to check
        pattern = "#" & (Mid(ProgCode, 1, 2) & "/" & Mid(ProgCode, 3, 2)) & "/" & Mid(ProgCode, 5, 4) & _
                " " & (Mid(ProgCode, 9, 2) & ":" & Mid(ProgCode, 11, 2) & ":" & Mid(ProgCode, 13, 2)) & "#"

        Try
            'Construct for format required
            myProvider = New System.Globalization.DateTimeFormatInfo
            myProvider.ShortDatePattern = "MM/dd/yyyy"
            myProvider.ShortTimePattern = "HH:mm:ss"

            ' ProgCodeAsDate is not local. It receives the parsed date as a side effect that
            ' callers can read.
            If Date.TryParse(pattern, myProvider, Globalization.DateTimeStyles.None, ProgCodeAsDate) Then
                ' Codes dated a day or more after now are rejected.
                If DateDiff(DateInterval.Day, ProgCodeAsDate, Now()) >= 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Clears the side-effect date so a failed check leaves no stale value.
            ProgCodeAsDate = Nothing
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Show MessageBox in case of Error
    ''' </summary>
    ''' <param name="Msg"></param>
    ''' <param name="MsgStyle"></param>
    ''' <param name="Title"></param>
    ''' <remarks></remarks>
    Public Sub ShowMsgErr(ByVal Msg As String, ByVal MsgStyle As MsgBoxStyle, ByVal Title As String)
        Try
            'This just shows a Msgbox
            MsgBox(Msg, MsgStyle, Title)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Funtion that shows an InputBox based on local resource.messages, presented by the user language
    ''' The result is returned.
    ''' </summary>
    ''' <param name="InputPrompt"></param>
    ''' <param name="InputTitle"></param>
    ''' <param name="InputDefault"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ShowInputBox(ByVal InputPrompt As String, ByVal InputTitle As String, ByVal InputDefault As String) As String
        Dim StrA() As String
        Dim sMsg As String
        Dim ss As String
        Dim rtn As String

        Try
            'The string InputPrompt is en string with parameters ## to obtain several lines.
            StrA = Split(InputPrompt, "#")
            sMsg = ""
            rtn = ""

            'Check if the form is already opened (by looking in Application.OpenForms)
            If IsNothing(Application.OpenForms.Item("FormInputBox")) Then
                'If not in list of OpenForms, proceed as usual
                'Start set message-box
                If StrA.Count > 1 Then
                    For Each ss In StrA
                        sMsg = sMsg & ss & Environment.NewLine
                    Next
                    FormInputBox.TextBoxMsg.Text = sMsg
                Else
                    FormInputBox.TextBoxMsg.Text = InputPrompt
                End If
                FormInputBox.TextBoxInput.Text = InputDefault
                FormInputBox.InputResult = InputDefault
                FormInputBox.ButtonCerrar.Text = InputTitle
                'Show the form-message-box
                FormInputBox.ShowDialog(FormMain)
                'Retrieve the values
                rtn = FormInputBox.InputResult
                'Free the memory
                FormInputBox = Nothing
                Return rtn
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Show error message in a panel form, based on resource language file
    ''' </summary>
    ''' <param name="ErrCode"></param>
    ''' <param name="MsgDetails"></param>
    ''' <remarks></remarks>
    Public Sub ShowError(ByVal ErrCode As Integer, Optional ByVal MsgDetails As String = "", Optional ByVal ExitApp As Boolean = False, Optional ByVal InformEllavia As Boolean = False, Optional ByVal AskToUseSecurityCopy As Boolean = False)
        Dim MsgError As String

        Try
            'First read the error-file
            MsgError = DataRowLanguageTexts.Item("Err" & ErrCode.ToString).ToString
            SpotTopLeft = Nothing
            'Shows the error-message on the form.
            FormMain.ShowMsgBox("", MsgError, MsgBoxStyle.Critical, MsgDetails, InformEllavia, ExitApp, AskToUseSecurityCopy)
            'Terminate the application
            If ExitApp Then
                ' The tray icon is hidden before exiting so it does not linger in the notification
                ' area.
                FormMain.NotifyIconGomi.Visible = False
                Application.Exit()
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Find offp-registry.functions"
    Public Function GetSafari() As String
        Return GetOfficeAppPath("Safari")
    End Function
    Public Function GetOpera() As String
        Return GetOfficeAppPath("Opera")
    End Function
    Public Function GetIExplorer() As String
        Return GetOfficeAppPath("IExplorer")
    End Function
    Public Function GetFireFox() As String
        Return GetOfficeAppPath("FireFox")
    End Function
    Public Function GetGoogleChrome() As String
        Return GetOfficeAppPath("Chrome")
    End Function
    Public Function GetNotePadPath() As String
        Return GetOfficeAppPath("NotePad")
    End Function
    Public Function GetWordPath() As String
        Return GetOfficeAppPath("Word.Application")
    End Function
    Public Function GetExcelPath() As String
        Return GetOfficeAppPath("Excel.Application")
    End Function
    Public Function GetAccessPath() As String
        Return GetOfficeAppPath("Access.Application")
    End Function
    Public Function GetOutlookPath() As String
        Return GetOfficeAppPath("Outlook.Application")
    End Function
    Public Function GetPowerPointPath() As String
        Return GetOfficeAppPath("PowerPoint.Application")
    End Function
    ''' <summary>
    ''' Private function used to retrieve application paths (browsers, notepad and Office) from the registry
    ''' </summary>
    ''' <param name="ProgID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetOfficeAppPath(ByVal ProgID As String) As String
        Dim CLSID As String
        Dim FilePath As String
        Dim ipos As Integer

        Try
            If ProgID = "NotePad" Then
                ' Registry.GetValue returns Nothing when the key is missing, and VB compares
                ' Nothing equal to "". Callers may therefore get Nothing as well as "" for a
                ' program that is not found.
                FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\Applications\notepad.exe\shell\open\command", "", "")
                ' Strips the argument placeholder, so a command ending in " %1" becomes the
                ' executable path alone.
                ipos = InStr(FilePath, "%")
                If ipos > 0 Then FilePath = Trim(Left(FilePath, ipos - 1))
                Return FilePath
            ElseIf ProgID = "Chrome" Then
                FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\Applications\chrome.exe\shell\open\command", "", "")
                If FilePath <> "" Then
                    ' A quoted command such as "path" -- "%1" splits on the quote into 5 parts,
                    ' and part 1 is the bare path. With only the path quoted ("path" %1) there are
                    ' 3 parts, so the text is returned unchanged.
                    If Split(FilePath, """").Count > 3 Then FilePath = Split(FilePath, """")(1)
                Else
                    ' Falls back to the ChromeHTML class when no chrome.exe application entry
                    ' exists.
                    FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\ChromeHTML\shell\open\command", "", "")
                    If FilePath <> "" Then
                        If Split(FilePath, """").Count > 3 Then FilePath = Split(FilePath, """")(1)
                    End If
                End If
                Return FilePath
            ElseIf ProgID = "FireFox" Then
                FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\Applications\firefox.exe\shell\open\command", "", "")
                If FilePath <> "" Then
                    If Split(FilePath, """").Count > 3 Then FilePath = Split(FilePath, """")(1)
                End If
                Return FilePath
            ElseIf ProgID = "IExplorer" Then
                FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\Applications\iexplore.exe\shell\open\command", "", "")
                If FilePath <> "" Then
                    ' Here one quoted pair is enough: "path" %1 splits into 3 parts, and part 1 is
                    ' the path.
                    If Split(FilePath, """").Count > 2 Then FilePath = Split(FilePath, """")(1)
                End If
                Return FilePath
            ElseIf ProgID = "Opera" Then
                FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\Applications\opera.exe\shell\open\command", "", "")
                If FilePath <> "" Then
                    If Split(FilePath, """").Count > 2 Then FilePath = Split(FilePath, """")(1)
                End If
                Return FilePath
            ElseIf ProgID = "Safari" Then
                FilePath = Registry.GetValue("HKEY_CLASSES_ROOT\Applications\Safari.exe\shell\open\command", "", "")
                If FilePath <> "" Then
                    If Split(FilePath, """").Count > 2 Then FilePath = Split(FilePath, """")(1)
                End If
                Return FilePath
            Else
                'Through registry check classes root path for office appl and get
                'class ID for getting exact path of the office appl
                CLSID = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\" & ProgID & "\CLSID", "", "")
                If CLSID <> "" Then 'Got the classed ID
                    'Get exact path of office appl through clsid 
                    FilePath = Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Classes\CLSID\" & CLSID & "\LocalServer32", "", "")
                    If FilePath <> "" Then
                        'remove any extra parameters or switches if came with Filepath and return filepath
                        ipos = InStr(FilePath, "/")
                        If ipos > 0 Then FilePath = Trim(Left(FilePath, ipos - 1))
                        Return FilePath
                    Else
                        'If filepath not found return that office appl not found
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End If
        Catch ex As Exception
            Return ""
        End Try
        Return ""
    End Function

#End Region
    ''' <summary>
    ''' Gets time in format for create secid
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTimeStamp() As String
        SyncLock New Object
            Dim rtn As String

            rtn = Format(DateTime.Now, "MMddyyyyHHmmss")
            'Check for possible double timestamp
            While TimeStampsUsed.Contains(rtn)
                rtn = Format(DateTime.Now, "MMddyyyyHHmmss")
            End While
            'New timestamp issued, so add to que
            TimeStampsUsed.Add(rtn, rtn)

            Return rtn
        End SyncLock
    End Function
    ''' <summary>
    ''' Sends an error-report by e-mail.
    ''' </summary>
    ''' <param name="Msg">The content of the Letter</param>
    ''' <remarks></remarks>
    Public Sub SendErrorReport(ByVal Msg As String)
        'Define e-mails for automatic sending error reports
        Dim SendFrom As New MailAddress("errors@vendor.example", "ZENVIRIO 8 Error report", System.Text.Encoding.UTF8)
        Dim SendTo As New MailAddress("info@vendor.example", "info@vendor.example", System.Text.Encoding.UTF8)
        Dim email As New MailMessage(SendFrom, SendTo)
        With email
            .Subject = "Error report from Zenvirio 8 " & FormMain.ZenvirioVersion
            .Body = Msg
        End With
        Try
            Dim SmtpMail As New SmtpClient(If(Environment.GetEnvironmentVariable("NORVOVIA_SMTP_HOST"), "mail.vendor.example"), CInt(If(Environment.GetEnvironmentVariable("NORVOVIA_SMTP_PORT"), "25")))
            ' The mailbox account comes from the settings NORVOVIA_SMTP_USER and NORVOVIA_SMTP_PASSWORD.
            SmtpMail.Credentials = New System.Net.NetworkCredential(Environment.GetEnvironmentVariable("NORVOVIA_SMTP_USER"), Environment.GetEnvironmentVariable("NORVOVIA_SMTP_PASSWORD"))
            ' Send failures are swallowed. No retry is made and nothing is shown to the user.
            SmtpMail.Send(email)
        Catch ex As Exception
            'Nothing to do
        End Try
    End Sub
    ''' <summary>
    ''' Removes images linked to its corresponding programs or them window-title don't exist in xmlTree.
    ''' Useful to clean the imgs directory in case of massive imports of data.xml.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RemoveNotUsedImages()
        Dim DirInfoPath As String
        Dim myFiles() As String
        Dim DataSearch As String
        Dim currentFile As String
        Dim currentFileThemes As String

        Try
            DirInfoPath = MyDocuments & "\Norvovia\imgs"
            ' A missing imgs folder ends the whole cleanup, so the themes folder is not visited
            ' either.
            If Not IO.Directory.Exists(DirInfoPath) Then Exit Sub

            'We need to obtain a string with all the images used in programs (.. from datos.xml)
            DataSearch = PrepareSearchInString(xmlProgramas)

            myFiles = Directory.GetFiles(DirInfoPath)

            For Each currentFile In myFiles
                'Check if filename is used, is not in DataSearch, remove the file.
                If DataSearch.ToUpper.Contains("#" & Mid(currentFile.ToUpper, InStrRev(currentFile, IO.Path.DirectorySeparatorChar) + 1)) = False Then
                    File.Delete(currentFile)
                End If
            Next

            'Get the other directory
            DirInfoPath = MyDocuments & "\Norvovia\themes"
            If Not IO.Directory.Exists(DirInfoPath) Then Exit Sub

            'We need to obtain a string with all the images used in themes (.. from themes.xml)
            DataSearch = PrepareSearchInStringThemes()

            myFiles = Directory.GetFiles(DirInfoPath)

            For Each currentFileThemes In myFiles
                'Check if filename is used, is not in DataSearch, remove the file.
                If DataSearch.ToUpper.Contains("#" & Mid(currentFileThemes.ToUpper, InStrRev(currentFileThemes, IO.Path.DirectorySeparatorChar) + 1)) = False Then
                    File.Delete(currentFileThemes)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Recursive function reading the programs-data in datos.xml and producing a long string (#filename1#filename2#....)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrepareSearchInString(ByRef inXmlNode As XElement) As String
        Dim rtn As String = ""

        ' Every child node is cast to XElement. A text or comment node throws here, which ends the
        ' cleanup before any file is deleted.
        For Each Childnode As XElement In inXmlNode.Nodes
            ' Only elements that have attributes are searched. An element without attributes also
            ' hides all of its descendants.
            If Childnode.HasAttributes Then
                If Not Childnode.Attribute("imglarge") Is Nothing Then
                    If Childnode.Attribute("imglarge").Value <> "" Then _
                        rtn = rtn & "#" & Childnode.Attribute("imglarge").Value
                End If
                If Not Childnode.Attribute("imgsmall") Is Nothing Then
                    If Childnode.Attribute("imgsmall").Value <> "" Then _
                        rtn = rtn & "#" & Childnode.Attribute("imgsmall").Value
                End If
                If Childnode.HasElements Then _
                    rtn = rtn & PrepareSearchInString(Childnode)
            End If
        Next

        Return rtn
    End Function
    ''' <summary>
    ''' Function reading the themes-data in themes/themes.xml and producing a long string (#themes.xml#filename1#filename2#....)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrepareSearchInStringThemes() As String
        Dim rtn As String = ""
        Try
            ' themes.xml lives in the same folder as the theme images, so it is listed to keep it
            ' from being deleted.
            rtn = "#themes.xml"
            Dim themes = From theme In xmlThemes.Elements("Themes").ElementAtOrDefault(0).Elements("Theme") _
                              Where Not CStr(theme.Element("Id")) = "" _
                              Select theme
            ' A theme without an Icon or BackgroundImg element adds an empty name.
            For Each Childnode As XElement In themes
                rtn = rtn & "#" & CStr(Childnode.Element("Icon"))
                rtn = rtn & "#" & CStr(Childnode.Element("BackgroundImg"))
            Next Childnode

            Return rtn
        Catch ex As Exception
            ' Nothing, not "": the caller's search then throws and the cleanup of the themes
            ' folder ends before any file is deleted.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Wraps a two-argument lambda as an IComparer so it can be passed to sorting methods that
    ''' expect one.
    ''' </summary>
    Public Class GenericCompare(Of T)
        Implements IComparer(Of T)

        Private Func As Func(Of T, T, Integer)
        Public Sub New(ByVal Func As Func(Of T, T, Integer))
            Me.Func = Func
        End Sub
        Public Function Compare(ByVal x As T, ByVal y As T) As Integer Implements System.Collections.Generic.IComparer(Of T).Compare
            Return Func(x, y)
        End Function
    End Class
End Module
