' Drives the main window of a submissions tracker that lists each work with the state of its
' latest submission, filtered by the cmbFilter combo. Menu actions open a helper form or call the
' shared project object cProject, then call FillList with CurrentStyle so the list reflects the
' change. FillList groups the project's submissions by work, picks the latest by send date and
' decides for each filter whether to show a row. frmMain_Load must create cProject and the list
' sorter before it sets the filter index, because setting the index triggers the first fill. A
' close by the user is routed through EndProgram, which saves the project and settings, may launch
' a downloaded installer and then ends the process.
Imports SJVars

Friend Class frmMain

    ''' <summary>
    ''' Passed as the product key to the update link builders and the registration form, and printed
    ''' in the report footer.
    ''' </summary>
    Const ProgName As String = "Sonar3"

    ''' <summary>
    ''' Full path of a downloaded installer, set by the updater's InstallFile event. EndProgram
    ''' launches it after hiding the window when it is not empty.
    ''' </summary>
    Private RunOnExit As String

    ''' <summary>
    ''' Assigned as ListView1.ListViewItemSorter at load. Its SortColumn and Order are changed by
    ''' column clicks and reused by every later Sort call, including the one at the end of FillList.
    ''' </summary>
    Private lvwColumnSorter As New Spacejock.clsListViewSort

    ''' <summary>
    ''' Filter last passed to FillList. Menu handlers refill with it so the user's filter survives
    ''' an edit, and PrintList names it in the report heading.
    ''' </summary>
    Dim CurrentStyle As eWithWhat
    ''' <summary>
    ''' Kept between searches so Shift+F3 can repeat the search and the prompt can offer the
    ''' previous text as its default.
    ''' </summary>
    Dim FindText As String

    ''' <summary>
    ''' Values follow the order of the captions added to cmbFilter, so a combo index casts straight
    ''' to a filter: 0 Show All, 1 Sold, 2 Ready to send, 3 Under Submission, 4 Trunked.
    ''' </summary>
    Private Enum eWithWhat
        AllWorks = 0
        SoldWorks = 1
        Notout = 2
        waiting = 3
        Trunked = 4
    End Enum

    Private Sub cmbFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbFilter.SelectedIndexChanged
        ' The cast depends on the caption order in InitialScreenSetup. Setting SelectedIndex in
        ' code also raises this event, and that is how frmMain_Load produces the first fill.
        FillList(CType(cmbFilter.SelectedIndex, eWithWhat))
    End Sub

    Public Sub cmdAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbout.Click
        Dim frmAbout As New Spacejock.frmAbout(cLog)
        frmAbout.HideDonate()
        frmAbout.Show()
    End Sub

    Private Sub frmMain_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Plain F3 prompts for new search text; Shift+F3 repeats the last search, starting from
        ' the focused row.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 Then
            If eventArgs.Shift Then
                mnuFindNextWork_Click(mnuFindNextWork, New System.EventArgs())
            Else
                mnuFindWork_Click(mnuFindWork, New System.EventArgs())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the filter captions in eWithWhat order and sets the column widths. Items are added
    ''' without selecting one, so no fill happens here.
    ''' </summary>
    Private Sub InitialScreenSetup()
        'List all the combo box achoices
        cmbFilter.Items.Add("Show All")
        cmbFilter.Items.Add("Sold")
        cmbFilter.Items.Add("Ready to send")
        cmbFilter.Items.Add("Under Submission")
        cmbFilter.Items.Add("Trunked")

        SetupGrid()
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' A failing step jumps to GetOut, which logs the error and resumes at the next statement,
        ' so startup carries on past a bad settings file or a project that will not load.
        On Error GoTo GetOut
        cSubs.BusyMouse()

        'Figure out the right settings folder location
        Dim f As New Spacejock.clsFindSettingsFolder(cLog)
        ' DataPath is shared with the rest of the program. It must be set before the test write,
        ' the log redirection and the settings path below.
        DataPath = f.FindSettingsFolder(INI_FILE, False)

        'Check the folder exists, or create it, then see if you can write to it
        cFile.MkMissingDir(DataPath)
        ' Tests writability by writing a small file and then erasing it. A failure only warns the
        ' user; startup continues.
        If Not cFile.WriteAsciiForced(System.IO.Path.Combine(DataPath, "test.tmp"), "Test") Then
            MsgBox("Your data folder (" & DataPath & " does not exist, cannot be created or is read-only. Sonar3 will not work properly until you fix this.")
        Else
            cFile.EraseFile(System.IO.Path.Combine(DataPath, "test.tmp"))
        End If


        'Setup log file location
        cLog.OverrideLogFilename(System.IO.Path.Combine(DataPath, "log.txt"))
        cLog.LogEvent(App.Title & " " & cSubs.AppVersion() & " startup", True)

        'Load splash screen here....
        Dim frmSplash As New frmSplash
        frmSplash.Show()

        ' Lets the splash screen paint before the slower setup steps run.
        cDelay.DoEvents()

        'Set the listview sorter
        ListView1.ListViewItemSorter = lvwColumnSorter
        'Create the project object
        cProject = New clsProject

        ' The sorter and cProject must both exist before anything triggers FillList, which reads
        ' both of them.
        InitialScreenSetup()

        'Load settings
        SETTINGS_FILE = System.IO.Path.Combine(DataPath, INI_FILE)
        ' Settings must be loaded before the most recent file name and the window layout are read
        ' from them.
        cSettings.LoadSettings(SETTINGS_FILE)

        'Check command line args to see if there's a file specified
        Dim FileToOpen As String
        ' My.Application.CommandLineArgs excludes the program path, so the first argument is the
        ' file to open.
        If My.Application.CommandLineArgs.Count > 0 Then
            'Command line args exist
            FileToOpen = My.Application.CommandLineArgs(0)
            ' A failed load is only logged, and startup continues with whatever state LoadProj
            ' left.
            If Not cProject.LoadProj(FileToOpen) Then
                cLog.AddAction("Failed to load project from commandline", "", "")
                cLog.AddAction(FileToOpen, "", "")
            End If
        Else
            'No commandline arg - try the most recently used file
            FileToOpen = cSettings.sGet("MostRecentFile", "")
            ' An empty setting means no earlier project is recorded, so nothing is loaded.
            If FileToOpen <> "" Then
                If Not cProject.LoadProj(FileToOpen) Then
                    cLog.AddAction("Failed to load most recent project", "", "")
                    cLog.AddAction(FileToOpen, "", "")
                End If 'If file loaded okay
            End If 'If file to open is not blank
        End If 'If there's a command line arg

        ' Runs after SetupGrid, so saved window and column sizes replace the default widths.
        cSettings.ReadWindowSettings("Main", Me, True)
        cSettings.ReadColumnSettings("Main", ListView1)

        ' Raises SelectedIndexChanged, which runs the first FillList with the Show All filter.
        cmbFilter.SelectedIndex = 0

        ' FillList has already set the title using the default registration state. This call sets
        ' it again with the state read from settings.
        CheckReg()

        ' Keeps the splash screen up for another second, then hides and closes it.
        cDelay.Sleep(1000)
        frmSplash.Hide()
        cDelay.DoEvents()
        frmSplash.Close()

        cSubs.NormalMouse()

        ' The updater must exist before the timer is enabled, because TimerUpdate_Tick calls into
        ' it.
        Updater = New Spacejock.frmUpdater(cSettings, cLog, False)

        TimerUpdate.Enabled = True
        cDelay.DoEvents()
        Exit Sub
GetOut:
        ' Logs the error against this method and resumes at the statement after the one that
        ' failed.
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close started by the user is cancelled and handed to EndProgram, which saves and
        ' then ends the process itself. Other close reasons, such as a system shutdown, go ahead
        ' without that save.
        If eventArgs.CloseReason = CloseReason.UserClosing Then
            eventArgs.Cancel = True
            EndProgram()
        End If
    End Sub


    Public Sub mnuAboutImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAboutImport.Click
        ShowImportMessagebox()
    End Sub


    Public Sub mnuAddMarket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddMarket.Click
        ' Handlers of this shape open a helper form that does its own work, close it, then refill
        ' the list with the current filter. Errors are logged and execution resumes.
        On Error GoTo GetOut

        Dim frmMarket As New frmMarket
        frmMarket.AddMarket()
        frmMarket.Close()
        frmMarket = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub mnuAddWork_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddWork.Click
        On Error GoTo GetOut
        Dim frmNewWork As New frmWork
        frmNewWork.AddWork()
        frmNewWork.Close()
        frmNewWork = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub mnuAddSub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAddSub.Click
        On Error GoTo GetOut

        Dim frmSub As New frmSubEntry
        frmSub.AddSub()
        frmSub.Close()
        frmSub = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub mnuBackupData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBackupData.Click
        ' With no open project there is nothing to back up, and the item does nothing.
        If cProject.CurrentFile <> "" Then
            cProject.BackupProject(cProject.CurrentFile, "Manual backup of")
            ' Opens the folder that holds the new backup, then reports the backup's full path.
            cFile.RunFile(cFile.PathOnly(cProject.LatestBackupFile))
            MsgBox("Backed up to " & cProject.LatestBackupFile)
        End If
    End Sub

    Public Sub mnuCloseFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCloseFile.Click
        ' The current project is saved before it is cleared.
        If cProject.CurrentFile <> "" Then
            cProject.Save()
            cProject.Clear()
        End If
        cProject = Nothing
        ' A fresh empty project leaves CurrentFile empty. The dropdown handlers below check that
        ' value to disable the project menus.
        cProject = New clsProject
        FillList(CType(cmbFilter.SelectedIndex, eWithWhat))
    End Sub


    Public Sub mnuDeleteMarket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDeleteMarket.Click
        On Error GoTo GetOut
        Dim MarketID As Integer

        Dim frmPick As New frmPickItem
        frmPick.ListMarkets("Select a market to delete")

        MarketID = frmPick.SelectedID
        ' A SelectedID of 0 or less means no market was picked.
        If MarketID > 0 Then
            If (MsgBox("WARNING! This will delete all submissions to this market as well.  Are you sure?", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                ' Only after the user confirms is the market deleted, followed at once by every
                ' submission made to it.
                cProject.DeleteMarketByID(MarketID)
                cProject.DeleteSubsBelongingToMarket(MarketID)
            End If
        End If

        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub mnuDeleteWork_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDeleteWork.Click
        Dim frmPick As New frmPickItem
        Dim frmWork As New frmWork
        Dim WorkID As Integer

        frmPick.ListWork("Select an item to delete")
        WorkID = frmPick.SelectedID
        ' Only an ID above zero is passed on to DeleteWork.
        If WorkID > 0 Then
            frmWork.DeleteWork(WorkID)
            frmWork.Close()
        End If
        FillList(CurrentStyle)
    End Sub


    Public Sub mnuDeleteSub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDeleteSub.Click
        On Error GoTo GetOut
        Dim frmSubs As New frmSubList
        frmSubs.ShowSubs(False)
        frmSubs.Close()
        frmSubs = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub mnuEditMarket_Click()
        On Error GoTo GetOut
        Dim frmPick As New frmPickItem
        Dim frmMarket As frmMarket
        Dim MarketID As Integer

        frmPick.ListMarkets("Select a market to edit")
        MarketID = frmPick.SelectedID
        ' The edit form is created only when a market was picked. The list is refilled either way.
        If MarketID > 0 Then
            frmMarket = New frmMarket
            frmMarket.EditMarket(MarketID)
            frmMarket.Close()
            frmMarket = Nothing
        End If
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub
    Public Sub mnuEditWork_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEditWork.Click
        On Error GoTo GetOut
        Dim frmPick As New frmPickItem
        ' The pick list handles editing itself on double-click, so only a refill is needed once it
        ' returns.
        frmPick.ListWork("All works (double-click to edit an entry)")
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub mnuEditSub_Click()
        On Error GoTo GetOut
        Dim frmSubs As New frmSubList
        ' This handler and mnuViewSub_Click pass True to ShowSubs; the delete and by-market
        ' handlers pass False.
        frmSubs.ShowSubs(True)
        frmSubs.Close()
        frmSubs = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub mnuFindNextWork_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindNextWork.Click
        ' With no earlier search text, falls back to the prompting search.
        If FindText = "" Then
            mnuFindWork_Click(mnuFindWork, New System.EventArgs())
            Exit Sub
        End If

        Dim x As Short
        'Nothing is selected, so start at 0
        If ListView1.FocusedItem Is Nothing Then
            ' When no row has focus, the first row is focused and the scan below begins at the row
            ' after it.
            If (ListView1.Items.Count > 0) Then ListView1.FocusedItem = ListView1.Items(0)
        End If

        'below here the FocusedItem is not nothing, so it's safe
        If Not ListView1.FocusedItem Is Nothing Then
            'search from the item after this one to the end
            For x = ListView1.FocusedItem.Index + 1 To ListView1.Items.Count - 1
                ' Matches anywhere in the title column, ignoring case. The scan stops at the last
                ' row without wrapping, so the selection stays as it was when nothing further
                ' matches.
                If InStr(1, ListView1.Items(x).Text, FindText, CompareMethod.Text) > 0 Then
                    ListView1.Items(x).Selected = True
                    ListView1.FocusedItem = ListView1.Items(x)
                    ListView1.FocusedItem.EnsureVisible()
                    Exit For
                End If
            Next

        End If


    End Sub

    Public Sub mnuFindWork_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindWork.Click
        Dim x As Short

        ' The previous text is offered as the default. Cancelling or clearing the box empties
        ' FindText, so the next Shift+F3 prompts again.
        FindText = InputBox("Enter your search string", "", FindText)
        If FindText = "" Then Exit Sub

        ' Scans from the first row, then selects, focuses and scrolls to the first title that
        ' contains the text.
        For x = 0 To ListView1.Items.Count - 1
            If InStr(1, ListView1.Items(x).Text, FindText, CompareMethod.Text) > 0 Then
                ListView1.Items(x).Selected = True
                ListView1.FocusedItem = ListView1.Items(x)
                ListView1.FocusedItem.EnsureVisible()
                Exit For
            End If
        Next

    End Sub

    Public Sub mnuHelpHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpHelp.Click
        ' Opens index.htm from the help folder under the program path, then shows a notice about
        ' the manual.
        cHelp.ShowHelpFile(System.IO.Path.Combine(App.Path, "help"), "index.htm")
        MsgBox("The Sonar 3 help file isn't ready yet, so the Sonar 2 manual is included instead.")

    End Sub

    Public Sub mnuImport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImport.Click
        Dim Filename As String
        Dim defaultpath As String
        ' The folder used for the last import is remembered in settings. My Documents is the
        ' default the first time.
        defaultpath = cSettings.sGet("ImportFolder", cSpecialFolders.MyDocsFolder)


        Filename = cFileSel.AskForFilename("Select your import file", defaultpath, "*.txt;*.csv")

        ' An empty name means the dialog was cancelled.
        If Filename = "" Then Exit Sub
        cSettings.sSet("ImportFolder", cFile.PathOnly(Filename))

        ' The list is refilled after the import so new submissions show at once.
        ImportSubs(Filename)
        FillList(CurrentStyle)
    End Sub

    Public Sub mnuImportSonar2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImportSonar2.Click
        On Error GoTo GetOut

        If cProject.CurrentFile <> "" Then
            MsgBox("Please save and close your current project before importing a Sonar2 database.")
            Exit Sub
        End If

        Dim DatPath As String
        Dim Filename As String
        Dim FileOnly As String
        Dim ProjFile As String
        Dim StartFolder As String

        ' The suggested start folder sits under Program Files. When it is missing, My Documents is
        ' used instead.
        DatPath = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.ProgramFiles, "Sonar2")

        MsgBox("To import Sonar2 data, on the next screen navigate to your Sonar2 data folder (usually " & DatPath & ") and select one of the three DAT files. The other two will be loaded automatically.")

        StartFolder = DatPath
        If Not cFile.FolderExists(StartFolder) Then StartFolder = cSpecialFolders.MyDocsFolder

        Filename = cFileSel.AskForFilename("Select stories.dat, markets.dat or subs.dat", StartFolder, "*.dat")

        FileOnly = LCase(cFile.FileOnly(Filename))

        ' Only the lower-cased file name is checked against the three expected names. The folder
        ' that holds the chosen file is what gets imported.
        If FileOnly <> FILE_WORKS And FileOnly <> FILE_MARKETS And FileOnly <> FILE_SUBS Then
            MsgBox("You MUST select one of stories.dat, markets.dat or subs.dat.")
            Exit Sub
        End If

        ProjFile = cFileSel.GetOutputFilename("Enter a new project file name", cSpecialFolders.MyDocsFolder, "Imported Sonar2 Project.sonar3", "*.sonar3")

        If ProjFile <> "" Then
            cSubs.BusyMouse()
            ' Only the folder of the chosen file is passed, together with the path of the new
            ' project file.
            cProject.ImportSonar2(cFile.PathOnly(Filename), ProjFile)
            FillList(CType(cmbFilter.SelectedIndex, eWithWhat))
        End If

        ' Restores the normal cursor on every path past the name check, including when no project
        ' name was entered.
        cSubs.NormalMouse()
        Exit Sub
GetOut:

        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub mnuListAllSubs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListAllSubs.Click
        Dim frmPick As New frmPickItem
        frmPick.ListSubs("All submissions (Double-click to edit)")
        FillList(CurrentStyle)
    End Sub

    Public Sub mnuNewFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuNewFile.Click
        Dim NewFile As String

        ' When a name is given, the open project is saved and cleared. SaveAs then writes the
        ' empty project under the new name, which becomes the current file.
        NewFile = cFileSel.GetOutputFilename("Enter a new project file name", cSpecialFolders.MyDocsFolder, "New Project.sonar3", "*.sonar3")

        If NewFile <> "" Then
            If cProject.CurrentFile <> "" Then
                cProject.Save()
            End If
            cProject.Clear()
            cProject.SaveAs(NewFile)
            FillList(CType(cmbFilter.SelectedIndex, eWithWhat))
        End If
    End Sub


    Public Sub mnuOpenFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpenFile.Click
        Dim Filename As String

        ' Starts browsing in the data folder. A new clsProject replaces the old one before
        ' loading, so no data from the previous project is carried over.
        Filename = cFileSel.GetFile(DataPath, "My Project.Sonar3", "Select a SONAR3 file to open", "*.sonar3")
        If Filename <> "" Then
            If cProject.CurrentFile <> "" Then
                cProject.Save()
                cProject.Clear()
            End If
            cProject = New clsProject
            cProject.LoadProj(Filename)
            FillList(CType(cmbFilter.SelectedIndex, eWithWhat))
        End If
    End Sub


    Public Sub mnuQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Click
        EndProgram()
    End Sub



    Public Sub mnuSaveFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveFile.Click
        cProject.Save()
    End Sub

    Public Sub mnuSaveFileAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSaveFileAs.Click
        ' Save As is offered only for a project that already has a file. A new project gets its
        ' file through File-New instead.
        If cProject.CurrentFile = "" Then
            MsgBox("Use 'File-New' to create a project.")
            Exit Sub
        End If

        Dim NewFile As String

        NewFile = cFileSel.GetOutputFilename("Enter a new project file name", cSpecialFolders.MyDocsFolder, "New Project.sonar3", "*.sonar3")

        If NewFile <> "" Then
            ' SaveAs returns False on failure. The user is told and can choose another location or
            ' name.
            If Not cProject.SaveAs(NewFile) Then
                MsgBox("There was an error saving your project. Please try again with a new location and/or filename.")
            End If
        End If
    End Sub


    Public Sub mnuSonarPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSonarPage.Click
        cWWW.WebSiteVisit(Me.Handle.ToInt32, "http://www.bluefinapps.example/Sonar3.html")
    End Sub

    Public Sub mnuSpacejock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSpacejock.Click
        cWWW.WebSiteVisit(Me.Handle.ToInt32, "http://www.bluefinapps.example")
    End Sub

    Public Sub mnuViewMarket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewMarket.Click
        Dim frmPick As New frmPickItem
        frmPick.ListMarkets("All markets (Double-click to edit)")
        FillList(CurrentStyle)
    End Sub


    Public Sub mnuViewSub_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewSub.Click
        On Error GoTo GetOut

        Dim frmSubs As New frmSubList
        frmSubs.ShowSubs(True)
        frmSubs.Close()
        frmSubs = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    Public Sub mnuViewSubByMarket_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuViewSubByMarket.Click
        On Error GoTo GetOut
        Dim frmSubs As New frmSubList
        frmSubs.ShowSubs(False)
        frmSubs.Close()
        frmSubs = Nothing
        FillList(CurrentStyle)
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Public Sub mnuWritingArticles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuWritingArticles.Click
        ' The running version is appended to the page request.
        cWWW.WebSiteVisit(Me.Handle.ToInt32, "http://www.bluefinapps.example/Articles.html?Sonar" & cSubs.AppVersion)
    End Sub

    Private Sub TimerUpdate_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerUpdate.Tick
        ' The timer disables itself on the first tick, so the automatic check runs at most once
        ' per session.
        TimerUpdate.Enabled = False
        ' The updater's own settings decide whether automatic checks are switched off and whether
        ' one is due now.
        If Updater.NoAutoCheck() Then Exit Sub

        If Updater.DoCheckNow() Then
            ' Automatic checks pass SuppressForm True; checks from the menu and the status bar
            ' pass False.
            CheckForUpdate(True, False)
        End If
    End Sub

    ''' <summary>
    ''' Builds the version and detail links for ProgName on the chosen channel and picks the
    ''' installer name, for example Sonar3BetaUpd.exe when Beta is True. DataPath, the running
    ''' version and the product name go to the updater with them.
    ''' </summary>
    Private Sub CheckForUpdate(ByVal SuppressForm As Boolean, ByVal Beta As Boolean)
        Dim URL As String
        Dim DetailURL As String
        Dim UpdFile As String

        URL = cWWW.GenVersionLink(ProgName, Beta)
        DetailURL = cWWW.GenDetailsLink(ProgName, Beta)
        If Beta Then
            UpdFile = "Sonar3BetaUpd.exe"
        Else
            UpdFile = "Sonar3Upd.exe"
        End If


        Updater.CheckForUpdate(SuppressForm, URL, DetailURL, UpdFile, DataPath, My.Application.Info.Version.ToString, My.Application.Info.ProductName)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so the Updater_ handlers below receive its events. It stays Nothing
    ''' until the end of frmMain_Load.
    ''' </summary>
    Private WithEvents Updater As Spacejock.frmUpdater

    Private Sub Updater_NewVersionAvailable(ByVal VersionString As String) Handles Updater.NewVersionAvailable
        ' The status text invites a click, and tsbStatus_Click then runs a full check with its
        ' form shown.
        tsbStatus.Text = VersionString & " is available. Click here for details."
    End Sub

    Public Sub Updater_Finished() Handles Updater.Finished
        cLog.LogEvent("Updater has finished.", False)
    End Sub


    Public Sub Updater_Status(ByVal Message As String) Handles Updater.Status
        tsbStatus.Text = Message
    End Sub


    Public Sub Updater_InstallFile(ByVal SaveToFolder As String, ByVal UpdateFilename As String) Handles Updater.InstallFile
        ' Only records the installer path; nothing is run until EndProgram.
        RunOnExit = System.IO.Path.Combine(SaveToFolder, UpdateFilename)
    End Sub


    ''' <summary>
    ''' If Save returns False, shutdown stops here and the window stays open, because FormClosing
    ''' already cancelled the close. An exception during the save is logged and shutdown continues.
    ''' </summary>
    Private Sub EndProgram()
        Dim ex As Exception

        Try
            'Close the open project if there's one open
            If cProject.CurrentFile <> "" Then
                If Not cProject.Save() Then Exit Sub
            End If

        Catch ex
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try


        'Save settings and quit
        cSettings.StoreWindowSettings("Main", Me)
        ' Window and column layout are stored in settings before the settings file is written.
        cSettings.StoreColumnSettings("Main", ListView1)
        cSettings.SaveSettings(SETTINGS_FILE)

        ' The window is hidden before any installer starts. The two-second pause gives the
        ' installer time to launch before the process ends.
        Me.Hide()

        If RunOnExit <> "" Then
            cFile.RunFile(RunOnExit)
            cDelay.DoEventsForced()
            cDelay.Sleep(2000)
        End If

        ' Pending log actions are written last, then End stops the process with no further form
        ' events.
        cLog.WriteActionsToLog()

        End

    End Sub

    Private Sub FillList(ByVal WithWhat As eWithWhat)
        '---------------------------------------------------------
        ' FillList fills the ListView using the currently selected
        ' filter. WithWhat is 0-4 (see eWithWhat).
        '---------------------------------------------------------

        On Error GoTo GetOut
        ' Recorded first, so later refills reuse this filter even if an error interrupts the fill.
        CurrentStyle = WithWhat
        Dim NumDays As Integer
        Dim NeverAdded As Boolean
        Dim LatestSub As clsSub
        Dim LatestDate As DateTime
        Dim LatestSubID As Integer
        Dim TotalIncome As Decimal
        Dim AddedRow As Boolean
        Dim ShowRow As Boolean
        Dim lvwItem As ListViewItem
        ' Holds the IDs of submissions not yet matched to a work.
        Dim Worklist As New Collection
        Dim cMarket As clsMarket
        Dim SingleSub As clsSub
        Dim i As Integer
        Dim WorkSubID As Integer
        Dim cWork As clsWork
        Dim WorkStatus As String

        ' The title is refreshed on every fill, so opening, creating or closing a project updates
        ' it.
        UpdateWindowTitle()

        ' BeginUpdate stops redrawing while the rows are rebuilt; EndUpdate below resumes it.
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        AddedRow = False

        'Setup the worklist to contain ALL the subs.
        'Each time a sub is added to a row, it is removed from this worklist
        'At the end, add a row for work with no subs as well
        For Each SingleSub In cProject.Subs
            ' Starts with every submission ID. Each ID is removed when its work claims it, so
            ' later works scan fewer entries.
            Worklist.Add(SingleSub.IDCode)
        Next

        For Each cWork In cProject.Works
            ' Per-work state is reset. -1 means no latest submission yet, and the OA zero date is
            ' earlier than any real send date.
            LatestSubID = -1
            LatestDate = DateTime.FromOADate(0.0#)
            TotalIncome = 0.0#
            NeverAdded = True

            'Look for ALL subs in the WORKLIST with a WorkID that matches this sub
            For i = Worklist.Count To 1 Step -1
                ' Walks backwards so Remove(i) does not shift entries still to be visited. For
                ' example, with IDs 7, 9 and 12, removing 9 at position 2 leaves 7 at position 1,
                ' which is visited next.
                If cProject.SubByID(Worklist(i)).WorkID = cWork.IDCode Then
                    'Add this sub to the row (Income+latest date)
                    WorkSubID = Worklist(i)
                    Worklist.Remove(i)
                    SingleSub = cProject.SubByID(WorkSubID)
                    ' Income adds up the payments from all of the work's submissions, not just the
                    ' latest one.
                    TotalIncome = TotalIncome + SingleSub.Payment
                    NeverAdded = False

                    'If the added sub is more recent than the last one. Set the date
                    If SingleSub.DateSent > LatestDate Then
                        LatestSubID = WorkSubID
                        LatestDate = SingleSub.DateSent
                    End If 'if most recent
                End If 'if sub is for this work
            Next 'for each sub

            'If there's no sub in the last row.....
            If NeverAdded Then

                'if filter is show all or never out and trunked or not trunked
                If ((WithWhat = eWithWhat.AllWorks) Or (WithWhat = eWithWhat.Notout And Not cWork.Trunked) Or (WithWhat = eWithWhat.Trunked And cWork.Trunked)) Then
                    ' A work never submitted shows under Show All, under Ready to send when not
                    ' trunked and under Trunked when trunked. The Sold and Under Submission
                    ' filters never list it.
                    EnterUnsubRow(cWork)
                    AddedRow = True
                End If

                'We're done with this work
                NeverAdded = False
            Else
                'Prepare to add a row for this Work + Sub <- LatestSub
                ShowRow = False

                LatestSub = cProject.SubByID(LatestSubID)
                ' The market shown is the one the latest submission went to.
                cMarket = cProject.MarketByID(LatestSub.MarketID)

                NumDays = NumDaysOut(LatestSub.DateSent, LatestSub.Dateback)

                ' This sets ShowRow for any work that ever sold. Under the Sold filter, such a
                ' work is listed whatever its latest submission's outcome.
                If ((WithWhat = eWithWhat.AllWorks) Or (WithWhat = eWithWhat.SoldWorks And cWork.EverSold)) Then
                    ' Every branch below assigns WorkStatus again, so the row's text always
                    ' describes the latest submission.
                    WorkStatus = "$ Previously Sold"
                    ShowRow = True
                End If

                ' A return date at or before the OA zero date means the submission is still out.
                ' Such a row shows under Show All and Under Submission.
                If LatestSub.Dateback <= DateTime.FromOADate(0.0#) Then
                    WorkStatus = "> Sent to " + cMarket.Title + " on " & cDateSubs.ShortFormatDate(LatestSub.DateSent) & " (Out " & NumDays & " days)"
                    If ((WithWhat = eWithWhat.AllWorks) Or (WithWhat = eWithWhat.waiting)) Then
                        ShowRow = True
                    End If
                Else 'lstsub.Dateback is <> 0
                    ' Returned with a sale: the return date is shown as the sale date, and the row
                    ' appears under Show All and Sold.
                    If LatestSub.Sale Then
                        WorkStatus = "$ Sold to " & Trim(cMarket.Title) & " on " & cDateSubs.ShortFormatDate(LatestSub.Dateback) & " (Out " & NumDays & " days)"
                        If ((WithWhat = eWithWhat.AllWorks) Or (WithWhat = eWithWhat.SoldWorks)) Then
                            ShowRow = True
                        End If
                    Else 'Not a sale
                        ' Returned without a sale. For example, a work that is not trunked shows
                        ' under filters 0 and 2 but not 4, and under filter 1 only when EverSold
                        ' has already set ShowRow.
                        WorkStatus = "< Returned by " + cMarket.Title + " on " & cDateSubs.ShortFormatDate(LatestSub.Dateback) & " (Out " & NumDays & " days) " & IIf(cWork.Trunked, " (TRUNKED)", "")
                        If ((WithWhat = eWithWhat.AllWorks) Or (WithWhat = eWithWhat.Notout And Not cWork.Trunked) Or (WithWhat = eWithWhat.Trunked And cWork.Trunked)) Then
                            ShowRow = True
                        End If
                    End If
                End If

                If ShowRow Then
                    ' TotalIncome covers every submission of the work, while LatestSub supplies
                    ' the dates and the sale colour.
                    EnterSubRow(cWork, WorkStatus, LatestSub, TotalIncome)
                    AddedRow = True
                End If
            End If
        Next

        If Not AddedRow Then
            ' When no row qualifies, a single placeholder row gives the reason in the status
            ' column. It has no Tag, so double-clicking it opens nothing.
            lvwItem = ListView1.Items.Add("")
            lvwItem.SubItems.Add("")
            If cProject.CurrentFile = "" Then
                lvwItem.SubItems.Add("No database loaded")
            Else
                If cProject.WorkCount = 0 Then
                    lvwItem.SubItems.Add("No works in database " + cFile.FileOnly(cProject.CurrentFile))
                Else
                    lvwItem.SubItems.Add("No works matching filter '" & cmbFilter.Text & "'")
                End If
            End If

        End If

        ListView1.EndUpdate()
        ' Rows are placed as they are added, before their other cells are filled, so sort once
        ' now that every cell holds its value.
        ListView1.Sort()
        ' Lets the list repaint before the handler returns.
        cDelay.DoEvents()

        Exit Sub
GetOut:
        ' Error number 52000 is not logged: it sets NeverAdded and resumes at the next statement.
        ' Any other error is logged and then resumed past.
        Select Case Err.Number
            Case 52000
                NeverAdded = True
                Resume Next
            Case Else
        End Select
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub SetupGrid()
        On Error GoTo GetOut

        ' Default widths for the first six columns. Saved widths from ReadColumnSettings in
        ' frmMain_Load replace them afterwards.
        ListView1.Columns(0).Width = 260
        ListView1.Columns(1).Width = 140
        ListView1.Columns(2).Width = 500
        ListView1.Columns(3).Width = 90
        ListView1.Columns(4).Width = 90
        ListView1.Columns(5).Width = 120

        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub EnterUnsubRow(ByRef Work As clsWork)
        On Error GoTo GetOut

        Dim lLoop As Integer
        Dim strText As String
        Dim lvwItem As ListViewItem

        ' Seven empty cells follow the title, so every column index from 1 to 7 exists before any
        ' cell is written.
        lvwItem = ListView1.Items.Add(Work.Title)
        ' Turning off the shared item style lets each cell take its own colour.
        lvwItem.UseItemStyleForSubItems = False
        For lLoop = 1 To 7
            lvwItem.SubItems.Add("")
        Next

        If Work.Trunked Then
            strText = "Trunked, Never submitted"
        Else
            strText = "Work has never been submitted"
        End If

        ' Only the status column is filled. The date, sold and income cells stay empty for a work
        ' never submitted.
        lvwItem.SubItems(2).Text = strText

        'Store the ID of the work and sub
        lvwItem.Tag = CStr(Work.IDCode)

        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub EnterSubRow(ByVal Work As clsWork, ByVal WorkStatus As String, ByVal cSub As clsSub, ByVal Income As Decimal)

        On Error GoTo GetOut
        'Adds a row for one work with its latest sub
        Dim lLoop As Integer
        Dim lvwItem As ListViewItem

        ' The Tag set at the end holds the work ID as text, which ViewWork reads back when the row
        ' is double-clicked.
        lvwItem = ListView1.Items.Add(Work.Title)
        lvwItem.UseItemStyleForSubItems = False
        For lLoop = 1 To 7
            lvwItem.SubItems.Add("")
        Next

        ' The date column shows the send date while a submission is out and the return date once
        ' it is back. Text in yyyy-MM-dd form sorts the same way as the dates it holds.
        If cSub.Dateback <= DateTime.FromOADate(0.0#) Then
            lvwItem.SubItems(1).Text = Format(cSub.DateSent, "yyyy-MM-dd")
        Else
            lvwItem.SubItems(1).Text = Format(cSub.Dateback, "yyyy-MM-dd")
        End If

        lvwItem.SubItems(2).Text = WorkStatus
        ' The status colour follows the latest submission only: green for a sale, red otherwise,
        ' including a submission still out.
        If cSub.Sale Then
            lvwItem.SubItems(2).ForeColor = Color.DarkGreen
        Else
            lvwItem.SubItems(2).ForeColor = Color.DarkRed
        End If


        'Third set: Sold Y/N
        If Work.EverSold Then
            lvwItem.SubItems(3).Text = "Y"
        Else
            lvwItem.SubItems(3).Text = "N"
        End If

        ' An income of exactly zero shows a dash; for example, 12.5 shows as 12.50.
        If Income > 0.0# Then
            lvwItem.SubItems(5).Text = Format(Income, "0.00")
        Else
            lvwItem.SubItems(5).Text = "-"
        End If

        If Work.EverPublished Then
            lvwItem.SubItems(4).Text = "Y"
        Else
            lvwItem.SubItems(4).Text = "N"
        End If

        ' Words and Genre are shown exactly as the work stores them.
        lvwItem.SubItems(6).Text = Work.Words
        lvwItem.SubItems(7).Text = Work.Genre

        'Store the ID of the work and sub
        lvwItem.Tag = CStr(Work.IDCode)

        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub


    ''' <summary>
    ''' Builds the report from the rows currently in the list, so it prints the filtered and sorted
    ''' view with a heading named after CurrentStyle. The cursor is restored on both success and
    ''' error.
    ''' </summary>
    Private Sub PrintList()
        Dim lvwItem As ListViewItem
        Dim Report As New Spacejock.clsReport(cLog, cSettings, "Sonar subs list")
        Dim strSTitle As String = ""
        Dim ex As Exception

        Try
            cSubs.BusyMouse()

            Report.AddTitle()
            Report.AddBR(1)
            strSTitle = "Status of "
            Select Case CurrentStyle
                Case eWithWhat.AllWorks
                    strSTitle = strSTitle + "all works."
                Case eWithWhat.SoldWorks
                    strSTitle = strSTitle + "SOLD works only."
                Case eWithWhat.Notout
                    strSTitle = strSTitle + "works not currently submitted."
                Case eWithWhat.waiting
                    strSTitle = strSTitle + "works under submission."
                Case eWithWhat.Trunked
                    strSTitle = strSTitle + "trunked works."

            End Select
            Report.AddCentered(strSTitle)
            Report.AddBR(1)

            Report.OpenTable("")
            'Headers
            Report.OpenRow("")
            Report.AddCell("Work Title", "")
            Report.AddCell("Details", "")
            Report.AddCell("Sale?", "")
            Report.AddCell("Published?", "")
            Report.CloseRow()

            ' Takes the title, status, sold and published columns. Date, income, words and genre
            ' are left out.
            For Each lvwItem In ListView1.Items
                Report.OpenRow("")
                Report.AddCell(lvwItem.Text, "")
                Report.AddCell(lvwItem.SubItems(2).Text, "")
                Report.AddCell(lvwItem.SubItems(3).Text, "")
                Report.AddCell(lvwItem.SubItems(4).Text, "")
                Report.CloseRow()
            Next

            Report.CloseTable()
            Report.AddFooter(ProgName)


            Report.Show()
            cSubs.NormalMouse()

        Catch ex
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
            cSubs.NormalMouse()
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the column already sorted flips its direction; a new column starts ascending. The
    ''' choice stays in lvwColumnSorter, so later fills sort the same way.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If lvwColumnSorter.Order = SortOrder.Ascending Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.ListView1.Sort()
    End Sub

    ''' <summary>
    ''' Remembers the focused row's position, opens the work for editing, refills, then focuses the
    ''' row at the same position. After the re-sort that position may hold a different work.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListView1.DoubleClick
        Dim i As Short

        If ListView1.FocusedItem Is Nothing Then Exit Sub
        i = ListView1.FocusedItem.Index
        ViewWork()
        FillList(CurrentStyle)
        If ListView1.Items.Count > i Then ListView1.FocusedItem = ListView1.Items.Item(i)

    End Sub

    Private Sub ViewWork()
        On Error GoTo GetOut

        If ListView1.FocusedItem Is Nothing Then Exit Sub


        Dim WorkID As Integer
        ' The Tag holds the work ID as text and is converted to Integer here. A row without a Tag
        ' gives 0 and returns early.
        WorkID = ListView1.FocusedItem.Tag

        If WorkID = 0 Then Exit Sub

        Dim FrmWork As frmWork
        FrmWork = New frmWork()
        FrmWork.EditWork(WorkID)
        FrmWork.Close()
        FrmWork = Nothing
        Exit Sub
GetOut:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        Resume Next
    End Sub

    Private Sub ViewLogFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewLogFileToolStripMenuItem.Click, ViewLogFileToolStripMenuItem1.Click
        ' Pending actions are written first, so the log that opens is up to date.
        cLog.WriteActionsToLog()
        cFile.RunFile(cLog.CurrentLogFilename)
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click

    End Sub

    Private Sub PrintListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintListToolStripMenuItem.Click
        ' Processes pending messages so the menu closes before the report is built.
        Application.DoEvents()
        PrintList()
    End Sub

    Private Sub MainMenu1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked

    End Sub

    Private Sub tsbStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStatus.Click
        ' A click on the status bar runs a non-beta check with its form shown.
        CheckForUpdate(False, False)
    End Sub

    Private Sub pbarx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbarx.Click

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub mnuSubs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubs.Click

    End Sub


    Private Sub mnuSubs_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSubs.DropDownOpening
        ' Each of the Subs, Works and Markets menus is enabled as a whole only while the project
        ' has a file, and disabled otherwise.
        If cProject.CurrentFile <> "" Then
            cMenuSubs.EnableDropdownItems(mnuSubs)
        Else
            cMenuSubs.DisableDropdownItems(mnuSubs)
        End If
    End Sub

    Private Sub mnuWorks_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWorks.DropDownOpening
        If cProject.CurrentFile <> "" Then
            cMenuSubs.EnableDropdownItems(mnuWorks)
        Else
            cMenuSubs.DisableDropdownItems(mnuWorks)
        End If

    End Sub

    Private Sub mnuMarkets_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMarkets.DropDownOpening
        If cProject.CurrentFile <> "" Then
            cMenuSubs.EnableDropdownItems(mnuMarkets)
        Else
            cMenuSubs.DisableDropdownItems(mnuMarkets)
        End If
    End Sub

    Private Sub mnuUtil_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuUtil.DropDownOpening
        ' Everything is disabled first, then the items that need no project are enabled again.
        ' Backup and import return only when a project is open.
        cMenuSubs.DisableDropdownItems(mnuUtil)

        mnuAboutImport.Enabled = True
        CheckForUpdateToolStripMenuItem.Enabled = True
        BetaToolStripMenuItem.Enabled = True
        ViewLogFileToolStripMenuItem.Enabled = True
        OpenSettingsFolderToolStripMenuItem.Enabled = True

        If cProject.CurrentFile <> "" Then
            mnuBackupData.Enabled = True
            mnuImport.Enabled = True
        End If

    End Sub

    Private Sub mnuFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Click

    End Sub

    Private Sub mnuFile_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile.DropDownOpening
        ' With a project open, every File item is enabled. Without one, only new, open, quit and
        ' the import of old data files are enabled.
        cMenuSubs.DisableDropdownItems(mnuFile)
        If cProject.CurrentFile <> "" Then
            cMenuSubs.EnableDropdownItems(mnuFile)
        Else
            mnuNewFile.Enabled = True
            mnuOpenFile.Enabled = True
            mnuQuit.Enabled = True
            mnuImportSonar2.Enabled = True
        End If
    End Sub

    Private Sub cmbFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFilter.Click

    End Sub

    Private Sub CheckForUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForUpdateToolStripMenuItem.Click
        CheckForUpdate(False, False)
    End Sub

    Private Sub CheckForBetaUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForBetaUpdateToolStripMenuItem.Click
        CheckForUpdate(False, True)
    End Sub


    Private Sub ExportListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportListToolStripMenuItem.Click
        Dim filename As String

        filename = cFileSel.GetOutputFilename("Export to CSV", cSpecialFolders.MyDocsFolder, "Sonar3Export.csv", "*.csv")

        If filename <> "" Then
            ' On failure, the message suggests deleting an existing file or closing another app
            ' that holds it.
            If Not cFile.ExportListviewToCSV(filename, ListView1, True) Then
                MsgBox("There was an error writing your data to " & filename & vbCrLf & "If this file exists, you might want to delete it and try again." & vbCrLf & "Or, if the file is open in another app you must close it before trying to export.")
            End If
        End If

    End Sub

    Private Sub RegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterToolStripMenuItem.Click
        ' Once the modal dialog closes, CheckReg reads the stored details again, so Registered and
        ' the title reflect any new entry.
        Dim f As New Spacejock.frmReg(cLog, cSettings, "SNR3", ProgName)
        f.ShowDialog()
        CheckReg()
        If Registered Then
            cLog.LogEvent("Registered to " & RegName, False)
        End If

    End Sub

    Private Sub CheckReg()
        ' The shared registration state is reset first, so Registered stays False unless PassedReg
        ' accepts the values read below.
        RegName = ""
        RegSerial = ""
        Registered = False

        Try
            ' Each stage has its own Try. A decryption failure is logged, and the check still runs
            ' with whatever values were read.
            RegName = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegName", ""))
            RegSerial = cDecrypt.DecryptWithUnwrapW(cSettings.sGet("RegSer", ""))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        Try
            If cReg.PassedReg("SNR3", RegName, RegSerial) Then
                Registered = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

        ' Refreshes the title with the new registration state.
        UpdateWindowTitle()
    End Sub

    Private Sub UpdateWindowTitle()
        'Updates the main window title
        Me.Text = "Sonar3 - (c) Bluefin Apps"
        ' This check lets the method run before cProject exists; the title then gets no
        ' registration suffix.
        If cProject Is Nothing Then Exit Sub
        If cProject.CurrentFile <> "" Then
            ' An open project replaces the base title with its file name, stripped of folder and
            ' extension. For example, a file named Poems.sonar3 gives a title ending " - Poems
            ' (Unregistered Version)" when not registered.
            Me.Text = "Sonar3 - " + cFile.FileWithoutExt(cFile.FileOnly(cProject.CurrentFile))
        End If

        If Registered Then
            Me.Text = Me.Text + " (Registered Version)"
        Else
            Me.Text = Me.Text + " (Unregistered Version)"
        End If

    End Sub

    Private Sub OpenSettingsFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSettingsFolderToolStripMenuItem.Click
        Try
            ' Any error while opening the folder is ignored.
            cFile.RunFile(DataPath)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuUtil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUtil.Click

    End Sub
End Class
