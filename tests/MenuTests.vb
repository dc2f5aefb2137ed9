Imports System.IO.Compression

''' <summary>
''' The main window's menus, clicked as a user clicks them, with the dialogs they open answered.
''' </summary>
Public Class MenuTests
    Implements IDisposable

    ''' <summary>
    ''' A new window is made for each test by the constructor and is disposed again by Dispose.
    ''' </summary>
    Private Main As frmMain
    ''' <summary>
    ''' Field initializers run in declaration order before the body of Sub New, so this folder
    ''' exists before Opened is set up below and before NewProject saves test.sonar3 into it.
    ''' </summary>
    Private Folder As String = NewTempFolder()
    Private Filename As String
    ''' <summary>
    ''' RecordOpener puts an xdg-open script first on PATH, so any path or address the program hands
    ''' to the desktop opener is appended as a line to this file instead of being opened.
    ''' </summary>
    Private Opened As String = RecordOpener(Folder)

    ''' <summary>
    ''' xUnit builds a fresh instance for every test, so each test starts with its own main window
    ''' and a new cProject saved as test.sonar3 in this instance's folder.
    ''' </summary>
    Public Sub New()
        Main = OpenMainWindow()
        Filename = NewProject(Folder)
    End Sub

    ''' <summary>
    ''' What the opener was handed, once it has been handed Count things.
    ''' </summary>
    Private Function OpenedPaths(ByVal Count As Integer) As String()
        ' The opener runs as a separate shell process, so its lines can arrive after the click
        ' returns. This polls every 50 ms, up to 100 times (about 5 seconds), until at least Count
        ' lines exist. If the file never appears, ReadAllLines throws and the test fails.
        For i As Integer = 1 To 100
            If File.Exists(Opened) AndAlso File.ReadAllLines(Opened).Length >= Count Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Return File.ReadAllLines(Opened)
    End Function

    <Fact>
    Public Sub NewProjectThenCloseSavesItAndLeavesNoFileOpen()
        ' The name differs from the constructor's test.sonar3, so the asserts below can only pass
        ' if the dialog's answer was used.
        Dim NewFile As String = Path.Combine(Folder, "new.sonar3")
        ' The driver must exist before the click, because PerformClick does not return while the
        ' save dialog is modal. The driver's timer answers the dialog from the message loop.
        Using Driver As New DialogDriver
            Driver.AnswerFileDialog(NewFile, "Save")
            Main.mnuNewFile.PerformClick()
        End Using
        ' The new project replaces the constructor's project and starts with no works.
        Assert.Equal(NewFile, cProject.CurrentFile)
        Assert.Equal(0, cProject.WorkCount)

        ' The work is added straight to cProject, with no window, so only the close below can have
        ' written it to NewFile.
        AddWork("Draft")
        Main.mnuCloseFile.PerformClick()
        Assert.True(String.IsNullOrEmpty(cProject.CurrentFile))
        Assert.Contains("<Title>Draft</Title>", File.ReadAllText(NewFile))
        ' With no file open, the list shows a single placeholder row.
        Assert.Equal("No database loaded", Main.ListView1.Items(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub MenusOfferOnlyWhatCanAct()
        ' Each check opens the drop-down, reads Enabled as a user would see it, and closes the
        ' menu again so the next check starts from a closed menu.
        Dim Offered = Function(Menu As ToolStripMenuItem, Item As ToolStripItem) As Boolean
                          Menu.ShowDropDown()
                          Dim Enabled As Boolean = Item.Enabled
                          Menu.HideDropDown()
                          Return Enabled
                      End Function
        ' A project with no file behind it: only Open and the log viewer should be offered.
        cProject = New clsProject
        Assert.False(Offered(Main.mnuFile, Main.mnuSaveFile))
        Assert.True(Offered(Main.mnuFile, Main.mnuOpenFile))
        Assert.False(Offered(Main.mnuWorks, Main.mnuAddWork))
        Assert.False(Offered(Main.mnuUtil, Main.mnuBackupData))
        Assert.True(Offered(Main.mnuUtil, Main.ViewLogFileToolStripMenuItem))

        ' Loading the saved test.sonar3 gives the project a current file, and that is all that
        ' changes before the second set of checks.
        cProject.LoadProj(Filename)
        Assert.True(Offered(Main.mnuFile, Main.mnuSaveFile))
        Assert.True(Offered(Main.mnuWorks, Main.mnuAddWork))
        Assert.True(Offered(Main.mnuMarkets, Main.mnuDeleteMarket))
        Assert.True(Offered(Main.mnuSubs, Main.mnuAddSub))
        Assert.True(Offered(Main.mnuUtil, Main.mnuBackupData))
    End Sub

    <Fact>
    Public Sub FindThenFindNextSelectEachMatchingWork()
        ' Two of the three titles contain "alpha". The search below types "ALPHA", so matching
        ' must ignore case, and Beta lies between the two matches.
        AddWork("Alpha one")
        AddWork("Beta")
        AddWork("Alpha two")
        ' Assigning the index a combo box already holds raises no change event. Moving to 1 and
        ' back to 0 forces a real change to index 0, so the list reflects the works just added.
        Main.cmbFilter.SelectedIndex = 1
        Main.cmbFilter.SelectedIndex = 0
        Using Driver As New DialogDriver
            ' The find prompt is picked by its caption together with having a text box, which
            ' tells it apart from a message box with the same caption.
            Driver.Answer(Function(f) f.Text = "Sonar3" AndAlso f.Controls.OfType(Of TextBox).Any,
                          Sub(f)
                              f.Controls.OfType(Of TextBox).First.Text = "ALPHA"
                              ClickButton(f, "OK")
                          End Sub)
            Main.mnuFindWork.PerformClick()
        End Using
        Assert.Equal("Alpha one", Main.ListView1.FocusedItem.Text)
        ' Find Next has to step past Beta to reach the second match.
        Main.mnuFindNextWork.PerformClick()
        Assert.Equal("Alpha two", Main.ListView1.FocusedItem.Text)
    End Sub

    <Fact>
    Public Sub DeletingAWorkTakesItsSubmissions()
        Dim Mag As clsMarket = AddMarket("Mag")
        Dim Gone As clsWork = AddWork("Gone")
        ' Each work gets one submission at the same market, so the count after deleting tells the
        ' two apart.
        AddSub(Gone, Mag, #1/1/2021#)
        AddSub(AddWork("Kept"), Mag, #1/1/2021#)
        Using Driver As New DialogDriver
            ' The steps run strictly in queue order, because the driver only tests the head of the
            ' queue. The picker comes first, then the two message boxes.
            Driver.Answer(AddressOf IsPicker, Sub(f) PickTag(f, Gone.IDCode))
            Driver.AnswerMessageBox("OK")
            Driver.AnswerMessageBox("OK")
            Main.mnuDeleteWork.PerformClick()
            ' Zero pending steps shows that the picker and both message boxes actually appeared.
            Assert.Equal(0, Driver.Pending)
        End Using
        Assert.False(cProject.Works.WorkIDUsed(Gone.IDCode))
        ' Only Kept's submission is left.
        Assert.Equal(1, cProject.SubCount)
    End Sub

    <Fact>
    Public Sub SubmissionSavedFromTheSubmissionWindowIsStillOut()
        AddMarket("Mag")
        Dim Other As clsMarket = AddMarket("Other")
        Dim Story As clsWork = AddWork("Story")
        Using Driver As New DialogDriver
            Driver.Answer(Function(f) TypeOf f Is frmSubEntry,
                          Sub(f)
                              Dim Entry As frmSubEntry = CType(f, frmSubEntry)
                              ' The market is chosen by its place in the combo list rather than by
                              ' index 1, so the order in which markets are listed does not matter.
                              Entry.cmbMarkets.SelectedIndex = Entry.cmbMarkets.Items.IndexOf("Other")
                              Entry.cmdSave.PerformClick()
                              ' The comment is changed between the two saves. A second save that
                              ' added a new submission would leave two; one submission holding
                              ' "Resaved" shows that the second save updated the first.
                              Entry.txtComments.Text = "Resaved"
                              Entry.cmdSave.PerformClick()
                              Entry.cmdExit.PerformClick()
                          End Sub)
            Main.mnuAddSub.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using
        Assert.Equal(1, cProject.SubCount)
        Dim Added As clsSub = cProject.SubByIndex(1)
        Assert.Equal("Resaved", Added.Comments)
        ' Story is the only work, so the window can only have taken it.
        Assert.Equal(Story.IDCode, Added.WorkID)
        Assert.Equal(Other.IDCode, Added.MarketID)
        Assert.Equal(Today, Added.DateSent)
        ' Date.FromOADate(-1) is the "no reply yet" marker, the same value AddSub stores.
        Assert.Equal(Date.FromOADate(-1), Added.Dateback)
        Assert.Contains("Sent to Other", Main.ListView1.Items(0).SubItems(2).Text)
    End Sub

    <Fact>
    Public Sub SubmissionIsRefusedWhileTheProjectHasNoMarket()
        AddWork("Story")
        Using Driver As New DialogDriver
            Driver.Answer(Function(f) TypeOf f Is frmSubEntry,
                          Sub(f)
                              Dim Entry As frmSubEntry = CType(f, frmSubEntry)
                              Entry.txtComments.Text = "First try"
                              Entry.cmdSave.PerformClick()
                              Entry.cmdExit.PerformClick()
                          End Sub)
            ' Both message-box steps sit behind the window's step in the queue, so they are
            ' answered only after the window is open and Save has been clicked.
            Driver.AnswerMessageBox("OK")
            Driver.AnswerMessageBox("OK")
            Main.mnuAddSub.PerformClick()
            Assert.Equal(0, Driver.Pending)
            ' Said(0) holds everything the first message box showed, gathered by AllText before OK
            ' was pressed.
            Assert.Contains("add a market", Driver.Said(0))
        End Using
        Assert.Equal(0, cProject.SubCount)
    End Sub

    <Fact>
    Public Sub WorkSavedTwiceFromTheAddWindowIsAddedOnceWithItsPicture()
        ' A 400 by 100 image, so the thumbnail can be checked for a 4:1 shape.
        Using Wide As New Drawing.Bitmap(400, 100)
            Wide.Save(Path.Combine(Folder, "wide.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim Thumbnail As Drawing.Size
        Using Driver As New DialogDriver
            Driver.Answer(Function(f) TypeOf f Is frmWork,
                          Sub(f)
                              Dim Window As frmWork = CType(f, frmWork)
                              Window.txtTitle.Text = "Tale"
                              Window.TabControl1.SelectedTab = Window.TabPage4
                              ' The file dialog this opens is answered by the second queued step.
                              ' The action runs through BeginInvoke from the message loop, so the
                              ' driver's timer keeps ticking while the dialog is modal.
                              Window.cmdChoosePic.PerformClick()
                              Thumbnail = Window.picThumbnail.Size
                              Window.cmdSave.PerformClick()
                              ' The word count changes between the two saves. The asserts below
                              ' expect one work that carries "3000".
                              Window.txtWords.Text = "3000"
                              Window.cmdSave.PerformClick()
                              Window.cmdExit.PerformClick()
                          End Sub)
            Driver.AnswerFileDialog(Path.Combine(Folder, "wide.png"), "Open")
            Main.mnuAddWork.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using
        Assert.Equal(1, cProject.WorkCount)
        Assert.Equal("3000", cProject.WorkByIndex(1).Words)
        ' The new project's image folder is made for the copy, and the thumbnail keeps the
        ' picture's 4:1 shape.
        Assert.Equal(Path.Combine(cProject.ImageFolder, "wide.png"), cProject.WorkByIndex(1).ImageFile)
        ' Integer division with a margin of one allows for rounding. For example, a width of 200
        ' gives an allowed height of 49 to 51.
        Assert.InRange(Thumbnail.Height, Thumbnail.Width \ 4 - 1, Thumbnail.Width \ 4 + 1)
        Assert.Single(Main.ListView1.Items.Cast(Of ListViewItem).Where(Function(Item) Item.Text = "Tale"))
    End Sub

    <Fact>
    Public Sub BackupZipsProjectSettingsAndLogAndShowsItsFolder()
        ' Sonar3.ini is written first so that the backup has a settings file to include.
        cSettings.SaveSettings(SETTINGS_FILE)
        Using Driver As New DialogDriver
            Driver.AnswerMessageBox("OK")
            Main.mnuBackupData.PerformClick()
        End Using
        Dim Names As New List(Of String)
        Using Zip As ZipArchive = ZipFile.OpenRead(cProject.LatestBackupFile)
            For Each Entry As ZipArchiveEntry In Zip.Entries
                Names.Add(Entry.Name)
            Next
        End Using
        ' Exact names in exact order: the project, the settings file, then the log.
        Assert.Equal(New String() {"test.sonar3", "Sonar3.ini", "log.txt"}, Names.ToArray)
        ' After the backup, the folder holding the zip is the first path handed to the opener.
        Assert.Equal(Path.GetDirectoryName(cProject.LatestBackupFile), OpenedPaths(1)(0))
    End Sub

    <Fact>
    Public Sub ToolsAndHelpHandTheirPathsToTheDesktop()
        ' Each click waits for one more recorded line before the next click, so Paths(0) to
        ' Paths(3) follow the order of the clicks.
        Main.ViewLogFileToolStripMenuItem.PerformClick()
        OpenedPaths(1)
        Main.OpenSettingsFolderToolStripMenuItem.PerformClick()
        OpenedPaths(2)
        Using Driver As New DialogDriver
            Driver.AnswerMessageBox("OK")
            ' Help shows a message box, answered with OK, before its page is handed to the opener.
            Main.mnuHelpHelp.PerformClick()
        End Using
        OpenedPaths(3)
        Main.mnuSonarPage.PerformClick()
        Dim Paths() As String = OpenedPaths(4)
        Assert.Equal(cLog.CurrentLogFilename, Paths(0))
        Assert.True(File.Exists(Paths(0)))
        Assert.Equal(DataPath, Paths(1))
        ' The help page is a local index.htm file that must exist, while the Sonar page is handed
        ' over as a web address.
        Assert.True(File.Exists(Paths(2)))
        Assert.Equal("index.htm", Path.GetFileName(Paths(2)))
        Assert.Equal("http://www.bluefinapps.example/Sonar3.html", Paths(3))
    End Sub

    <Fact>
    Public Sub RegisteringLeavesTheProgramUnregistered()
        Using Driver As New DialogDriver
            Driver.Answer(Function(f) TypeOf f Is Spacejock.frmReg,
                          Sub(f)
                              ' Every text box on the registration window gets the same name, and
                              ' then Register is pressed.
                              For Each Box As TextBox In f.Controls.OfType(Of TextBox)
                                  Box.Text = "Some Writer"
                              Next
                              ClickButton(f, "Register")
                          End Sub)
            Driver.AnswerMessageBox("OK")
            ' After the message box, a registration window is open again, and it is cancelled.
            Driver.Answer(Function(f) TypeOf f Is Spacejock.frmReg, Sub(f) ClickButton(f, "Cancel"))
            Main.RegisterToolStripMenuItem.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using
        ' The name alone does not register the program, and the window title still says so.
        Assert.False(Registered)
        Assert.EndsWith("(Unregistered Version)", Main.Text)
    End Sub

    <Fact>
    Public Sub UpdateCheckOffersANewerVersionAndDownloadsIt()
        ' A version file and an updater file in a local folder, served through a file URI set as
        ' UpdateURL.
        Dim Offer As String = NewTempFolder()
        File.WriteAllText(Path.Combine(Offer, "Sonar3Version.txt"), "99.1")
        File.WriteAllText(Path.Combine(Offer, "Sonar3Upd.exe"), "update")
        cSettings.sSet("UpdateURL", New Uri(Offer).AbsoluteUri)
        Using Driver As New DialogDriver
            ' The updater window's Download button copies Sonar3Upd.exe into DataPath.
            Driver.Answer(Function(f) TypeOf f Is Spacejock.frmUpdater, Sub(f) ClickButton(f, "Download"))
            Main.CheckForUpdateToolStripMenuItem.PerformClick()
            Assert.Equal(0, Driver.Pending)
        End Using
        Assert.Equal("update", File.ReadAllText(Path.Combine(DataPath, "Sonar3Upd.exe")))
        Assert.StartsWith("Downloaded Sonar3Upd.exe", Main.tsbStatus.Text)
        ' cSettings is shared by all tests, so UpdateURL is cleared afterwards. It is cleared only
        ' when the asserts above pass.
        cSettings.sSet("UpdateURL", "")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMainWindow(Main)
    End Sub
End Class
