Imports Norvovia

''' <summary>The licence handshake against the refusing licence stand-in.</summary>
Public Class LicenceTests

    ''' <summary>
    ''' Type queues one answer for the next FormInputBox. Launcher removes an answer once it is
    ''' used, so each call answers exactly one box, and two calls answer two boxes in the order they
    ''' open. The answer fills the box's text and presses its default button.
    ''' </summary>
    Private Shared Sub Type(Text As String)
        Launcher.Answer(Of FormInputBox)(Sub(Box)
                                     Box.TextBoxInput.Text = Text
                                     Box.ButtonDefault.PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Note queues one answer for a FormMsgBox that stores the message text and then presses the
    ''' default button. Launcher's dialog timer leaves the registration prompt alone, so only
    ''' messages opened after the prompt are stored. A message with no queued answer would be
    ''' reported as unexpected and fail the run.
    ''' </summary>
    Private Shared Sub Note(Messages As List(Of String))
        Launcher.Answer(Of FormMsgBox)(Sub(Box)
                                     Messages.Add(Box.TextBoxMsg.Text)
                                     Box.ButtonDefault.PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>
    ''' A language entry holds its lines joined by "#". Here each "#" becomes a line break, so the
    ''' result can be compared with TextBoxMsg.Text.
    ''' </summary>
    Private Shared Function Text(Key As String) As String
        Return Replace(ModuleGeneral.DataRowLanguageTexts(Key).ToString, "#", Environment.NewLine)
    End Function

    ''' <summary>
    ''' Each call reads prog.xml from the data folder again, so an assertion sees what the program
    ''' wrote to disk. It returns the first row of the "prog" table.
    ''' </summary>
    Private Shared Function StoredProg() As DataRow
        Dim Prog As New DataSet()
        Prog.ReadXml(Path.Combine(Launcher.DataFolder, "prog.xml"))
        Return Prog.Tables("prog").Rows(0)
    End Function

    ''' <summary>
    ''' The licence callback runs in place of a job once the registration prompt is up. It queues
    ''' answers for two input boxes (email, then order id) and for one message. Then it presses the
    ''' prompt's default button, which leads to those dialogs.
    ''' </summary>
    <Fact> Public Sub RegistrationIsRefusedByTheLicenceServerAndTheProgramEnds()
        Dim Messages As New List(Of String)
        Dim Refusal As String = Nothing
        Launcher.Run(Nothing, licence:=Sub(Prompt)
                                           Refusal = Text("Err12")
                                           Type("user@example.org")
                                           Type("A-1001")
                                           Note(Messages)
                                           Prompt.ButtonDefault.PerformClick()
                                       End Sub)
        ' The expected value is a one-element array, so a second message fails the test as surely
        ' as a different text would.
        Assert.Equal({Refusal}, Messages.Select(Function(m) m.Trim()))
        Assert.Equal("", StoredProg()("key"))
        Assert.Equal("", StoredProg()("email"))
    End Sub

    ''' <summary>
    ''' Only one input answer is queued. If an order-id box opened after the email, nothing would
    ''' answer it, and the run would end at Launcher's deadline as "the test ran out of time".
    ''' </summary>
    <Fact> Public Sub MalformedEmailIsRefusedBeforeTheOrderIdIsAsked()
        Dim Messages As New List(Of String)
        Dim Refusal As String = Nothing
        Launcher.Run(Nothing, licence:=Sub(Prompt)
                                           Refusal = Text("Err12")
                                           Type("user.example.org")
                                           Note(Messages)
                                           Prompt.ButtonDefault.PerformClick()
                                       End Sub)
        Assert.Equal({Refusal}, Messages.Select(Function(m) m.Trim()))
    End Sub

    ''' <summary>
    ''' Note is queued before Run starts, and Launcher's registration timer does nothing while any
    ''' answer is waiting. Prepare runs after Run has removed the data folders. It creates the
    ''' themes and imgs folders and a prog.xml with email and key filled in, so no registration
    ''' prompt may appear, and the licence callback fails if it does.
    ''' </summary>
    <Fact> Public Sub StoredKeyIsRefusedClearedAndReported()
        Dim Messages As New List(Of String)
        Note(Messages)
        Launcher.Run(Nothing, prepare:=Sub()
                                           Directory.CreateDirectory(Path.Combine(Launcher.DataFolder, "themes"))
                                           Directory.CreateDirectory(Path.Combine(Launcher.DataFolder, "imgs"))
                                           Dim Prog As String = File.ReadAllText(Path.Combine(Launcher.ProgramFolder, "Data", "InitProg.xml"))
                                           ' Each replacement only works if InitProg.xml holds the
                                           ' email and key elements empty and written exactly like
                                           ' this; otherwise the file is copied unchanged.
                                           Prog = Prog.Replace("<email></email>", "<email>user@example.org</email>").Replace("<key></key>", "<key>01152020101010</key>")
                                           File.WriteAllText(Path.Combine(Launcher.DataFolder, "prog.xml"), Prog)
                                       End Sub, licence:=Sub(Prompt) Assert.True(False, "asked to register"))
        Assert.Equal(1, Messages.Count)
        ' Only the first line of Err13 is compared, as a prefix, so the message may go on with
        ' more lines.
        Assert.StartsWith(Split(Text("Err13"), Environment.NewLine)(0), Messages(0))
        Assert.Equal("", StoredProg()("key"))
        Assert.Equal("", StoredProg()("email"))
    End Sub

End Class
