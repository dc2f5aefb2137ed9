' Holds one project's markets, works and submissions, and is the single place where they are
' looked up, changed, loaded, saved, imported and backed up. Lookups by ID or by 1-based index
' pass straight through to the three collections. Adding, updating or deleting submissions by ID
' or by work, loading and importing all re-run MarkWorksSoldPublished, so each work's sold and
' published flags follow its submissions. LoadProj splits one file into MARKETS, WORKS and
' SUBMISSIONS sections for the collections and then records the filename. Save writes those
' sections back in the same order to that filename, so a successful load or SaveAs must come
' first.
Option Explicit On

Imports Sonar3.clsSubs
Imports Sonar3.modSubs
Imports SJVars.clsShared

Friend Class clsProject
    Private cWorks As New clsWorks 'All works submitted
    Private cSubm As New clsSubs 'All subs submitted
    Private cMarkets As New clsMarkets 'All markets submitted to
    ''' <summary>
    ''' Empty after Clear or a failed load, and Save refuses to run while it is empty; only a
    ''' successful LoadProj or SaveAs sets it.
    ''' </summary>
    Private CurrentFilename As String 'Tracks the current project file
    Private Const XMLFileVersion As Int16 = 3
    ''' <summary>
    ''' Stays "None" until BackupProject succeeds, then holds the full path of the newest zip. Clear
    ''' does not reset it.
    ''' </summary>
    Private mvarLatestBackupFile As String = "None"

    Public ReadOnly Property LatestBackupFile() As String
        Get
            LatestBackupFile = mvarLatestBackupFile
        End Get
    End Property

    Public ReadOnly Property Markets() As clsMarkets
        Get
            Markets = cMarkets
        End Get
    End Property

    Public ReadOnly Property Works() As clsWorks
        Get
            Works = cWorks
        End Get
    End Property

    Public ReadOnly Property Subs() As clsSubs
        Get
            Subs = cSubm
        End Get
    End Property

    Public ReadOnly Property CurrentFile() As String
        Get
            CurrentFile = CurrentFilename
        End Get
    End Property

    Public ReadOnly Property SubCount() As Integer
        Get
            SubCount = cSubm.Count
        End Get
    End Property

    Public ReadOnly Property WorkCount() As Integer
        Get
            WorkCount = cWorks.Count
        End Get
    End Property

    Public ReadOnly Property MarketCount() As Integer
        Get
            MarketCount = cMarkets.Count
        End Get
    End Property

    ''' <summary>
    ''' Default property, so cProject(5) means the same as cProject.WorkByID(5).
    ''' </summary>
    Default Public ReadOnly Property WorkByID(ByVal ID As Integer) As clsWork
        Get
            WorkByID = cWorks.WorkByID(ID)
        End Get
    End Property

    Public ReadOnly Property MarketByID(ByVal ID As Integer) As clsMarket
        Get
            MarketByID = cMarkets.MarketByID(ID)
        End Get
    End Property

    Public ReadOnly Property SubByID(ByVal ID As Integer) As clsSub
        Get
            SubByID = cSubm.SubByID(ID)
        End Get
    End Property

    Public ReadOnly Property WorkByIndex(ByVal Index As Integer) As clsWork
        Get
            WorkByIndex = cWorks.WorkByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property MarketByIndex(ByVal Index As Integer) As clsMarket
        Get
            MarketByIndex = cMarkets.MarketByIndex(Index)
        End Get
    End Property

    Public ReadOnly Property SubByIndex(ByVal Index As Integer) As clsSub
        Get
            SubByIndex = cSubm.SubByIndex(Index)
        End Get
    End Property

    ''' <summary>
    ''' Removes only the work; submissions that point at it remain unless DeleteSubsBelongingToWork
    ''' is also called.
    ''' </summary>
    Public Sub DeleteWorkByID(ByVal WorkID As Integer)
        'Remove the work
        cWorks.RemoveWorkByID(WorkID)
    End Sub

    Public Sub DeleteSubByID(ByVal SubID As Integer)
        cSubm.RemoveSubByID(SubID)
        MarkWorksSoldPublished()
    End Sub

    Public Sub DeleteMarketByID(ByVal MarketID As Integer)
        cMarkets.RemoveMarketByID(MarketID)
    End Sub

    Public Sub AddWork(ByRef cWork As clsWork)
        cWorks.AddWork(cWork)
    End Sub

    Public Sub AddSub(ByRef cSub As clsSub)
        cSubm.AddSub(cSub)
        MarkWorksSoldPublished()
    End Sub

    Public Sub AddMarket(ByRef cMarket As clsMarket)
        cMarkets.AddMarket(cMarket)
    End Sub

    ''' <summary>
    ''' Linear scan that returns the IDCode of the first market whose title matches under
    ''' cText.StringsEqual. With duplicate titles the earliest in enumeration order wins; an empty
    ''' collection or no match gives NOT_FOUND.
    ''' </summary>
    Public Function MarketIDByTitle(ByVal Title As String) As Integer
        Dim cMarket As clsMarket

        MarketIDByTitle = NOT_FOUND
        For Each cMarket In cMarkets
            If cText.StringsEqual(Title, cMarket.Title) Then
                MarketIDByTitle = cMarket.IDCode
                Exit Function
            End If
        Next
    End Function

    Public Function WorkIDByTitle(ByVal Title As String) As Integer
        Dim cWork As clsWork

        WorkIDByTitle = NOT_FOUND
        For Each cWork In Works
            If cText.StringsEqual(Title, cWork.Title) Then
                WorkIDByTitle = cWork.IDCode
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Replaces the stored work by removing the entry with this IDCode and adding the passed object
    ''' in its place.
    ''' </summary>
    Public Sub UpdateWork(ByRef cWork As clsWork)
        cWorks.RemoveWorkByID(cWork.IDCode)
        cWorks.AddWork(cWork)
    End Sub

    Public Sub UpdateMarket(ByRef cMarket As clsMarket)
        cMarkets.RemoveMarketByID(cMarket.IDCode)
        cMarkets.AddMarket(cMarket)
    End Sub

    ''' <summary>
    ''' After the remove and re-add, the submission sits at the end of the Collection, so its index
    ''' changes for SubByIndex callers. If the ID was not present, only the add happens.
    ''' </summary>
    Public Sub UpdateSub(ByRef cSub As clsSub)
        cSubm.RemoveSubByID(cSub.IDCode)
        cSubm.AddSub(cSub)
        MarkWorksSoldPublished()
    End Sub

    ''' <summary>
    ''' Walks from the last index down to 1 because removing from a 1-based Collection shifts later
    ''' items down. With three subs where 2 and 3 match, i=3 removes one, i=2 removes the other and
    ''' i=1 is still checked; a forward loop would skip the item after each removal.
    ''' </summary>
    Public Sub DeleteSubsBelongingToWork(ByVal WorkID As Integer)
        Dim i As Integer

        For i = SubCount To 1 Step -1
            If cSubm.SubByIndex(i).WorkID = WorkID Then cSubm.RemoveSubByIndex(i)
        Next i
        MarkWorksSoldPublished()
    End Sub

    ''' <summary>
    ''' Uses the same backward walk, but does not call MarkWorksSoldPublished afterwards.
    ''' </summary>
    Public Sub DeleteSubsBelongingToMarket(ByVal MarketID As Integer)
        Dim i As Integer

        For i = SubCount To 1 Step -1
            If cSubm.SubByIndex(i).MarketID = MarketID Then cSubm.RemoveSubByIndex(i)
        Next i
    End Sub

    Public Sub Clear()
        cMarkets.Clear()
        cSubm.Clear()
        cWorks.Clear()
        CurrentFilename = ""
    End Sub

    Public ReadOnly Property ImageFolder() As String
        Get
            ' Points at an "Images" folder beside the current project file, so folder\proj.xml
            ' gives folder\Images.
            ImageFolder = cFile.PathCombine(cFile.PathOnly(CurrentFile), "Images")
        End Get
    End Property

    ''' <summary>
    ''' Clears everything first. If the file is missing it exits with the default False, which
    ''' leaves a blank project and no filename. A section that fails to parse sets the result to
    ''' False, but the later sections are still loaded.
    ''' </summary>
    Public Function LoadProj(ByVal Filename As String) As Boolean
        On Error GoTo HandleErrors

        Dim TempString As String
        Dim Data As String = ""

        cLog.AddAction("Attempting to load project file " & Filename)
        Clear()

        'Check to see if the file exists first. Note that in the
        'event of failure, all of the lines should be left clear
        'so that a "blank" project will be started.
        If Not cFile.FileExists(Filename) Then
            cLog.AddAction("Project file " & Filename & " not found.")
            Exit Function
        End If

        ' True is set only once the file is known to exist; each failing section below can then
        ' knock it back to False.
        LoadProj = True
        cSubs.BusyMouse()

        If Not cFile.LoadTextFile(Filename, Data) Then
            LoadProj = False
            cLog.AddAction("Unable to load project file!")
            cSubs.NormalMouse()
            Exit Function
        Else
            cLog.AddAction("Loading Markets")
            ' Each collection gets only the text of its own section, and the sections are loaded
            ' in the order markets, works, then submissions.
            TempString = cHtml.ExtractWithTags(Data, "<MARKETS>", "</MARKETS>")
            If cMarkets.CreateFromXML(TempString) = False Then
                LoadProj = False
                cLog.AddAction("FAILED!")
            End If

            cLog.AddAction("Loading Works")
            TempString = cHtml.ExtractWithTags(Data, "<WORKS>", "</WORKS>")
            If cWorks.CreateFromXML(TempString) = False Then
                LoadProj = False
                cLog.AddAction("FAILED!")
            End If

            cLog.AddAction("Loading Subs")
            TempString = cHtml.ExtractWithTags(Data, "<SUBMISSIONS>", "</SUBMISSIONS>")
            If cSubm.CreateFromXML(TempString) = False Then
                LoadProj = False
                cLog.AddAction("FAILED!")
            End If
            If LoadProj Then
                cLog.AddAction("Loading Complete")
            Else
                cLog.AddAction("Loading of project FAILED")
            End If
        End If

        'If we don't make a dir here, when we go to save, it will barf.
        If LoadProj = True Then
            'Note down the current filename for referencing later.
            CurrentFilename = Filename
            cFile.MkMissingDir(AutobackupFolder(DataPath))
            ' Zips the project exactly as it was read, before any edits in this session.
            BackupProject(Filename, "Automatic backup of")
        End If

        ' Runs even after a failed load, so the flags match whatever partial data did load.
        MarkWorksSoldPublished()
        cFile.MkMissingDir(ImageFolder)
        cSubs.NormalMouse()


        Exit Function
HandleErrors:
        ' Resume Next continues at the statement after the one that raised, so a load error is
        ' logged without stopping the rest of the load.
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
        LoadProj = False
    End Function

    ''' <summary>
    ''' Returns False after a message box when there is no filename, and also when the stream cannot
    ''' be opened or an exception occurs. The section tags match the ones LoadProj extracts, so a
    ''' saved file can be reloaded. MostRecentFile is updated whenever writing completed without an
    ''' exception, even if one section reported False.
    ''' </summary>
    Public Function Save() As Boolean
        Try
            Dim OutFile As IO.StreamWriter

            If CurrentFilename = "" Then
                MsgBox("Error: Trying to save project with NO filename. Please specify a filename and try again")
                Save = False
                Exit Function
            End If

            cSubs.BusyMouse()
            OutFile = cFile.OpenOutputStream(CurrentFilename)
            If Not OutFile Is Nothing Then
                OutFile.WriteLine("<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "iso-8859-1" & Chr(34) & "?>")
                OutFile.WriteLine("<SONAR3>")
                ' And, unlike AndAlso, writes every section even after one fails.
                Save = cMarkets.WriteXML(OutFile) And cWorks.WriteXML(OutFile) And cSubm.WriteXML(OutFile)
                OutFile.WriteLine("</SONAR3>")

                ' The file is closed before the settings update so its contents are complete when
                ' it is recorded as most recent.
                OutFile.Close()

                cSettings.sSet("MostRecentFile", CurrentFilename)
            Else
                Save = False
            End If
        Catch ex As Exception
            Save = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

        ' Placed after the Try block so the cursor is restored after an exception as well.
        cSubs.NormalMouse()
    End Function

    Public Function SaveAs(ByVal NewFilename As String) As Boolean
        ' The new name is kept even if the save then fails.
        CurrentFilename = NewFilename
        Return Save()
    End Function

    Public Function AutobackupFolder(ByVal DestPath As String) As String
        AutobackupFolder = System.IO.Path.Combine(DestPath, "Autobackups")
    End Function

    ''' <summary>
    ''' Zips the project file, the settings file and the current log into one archive in the
    ''' Autobackups folder under DataPath. The name is the abbreviated day name, then the prefix,
    ''' then the project name without extension, for example "Mon Automatic backup of
    ''' MyProject.zip". A given prefix and project therefore use at most seven names, one per
    ''' weekday.
    ''' </summary>
    Public Function BackupProject(ByVal ProjectFile As String, ByVal BackupPrefix As String) As Boolean
        BackupProject = False
        On Error GoTo HandleErrors

        Dim cFilenames As New Collection
        cFilenames.Add(ProjectFile)
        cFilenames.Add(SETTINGS_FILE)
        cFilenames.Add(cLog.CurrentLogFilename)

        Dim DestFolder As String
        Dim BackupFile As String

        DestFolder = cFile.PathOnly(ProjectFile)
        cFile.MkMissingDir(AutobackupFolder(DataPath))

        BackupFile = System.IO.Path.Combine(AutobackupFolder(DataPath), Format(Now, "ddd") & " " & BackupPrefix & " " & cFile.FileWithoutExt(cFile.FileOnly(ProjectFile)) & ".zip")

        Dim cBack As New SJZip.clsBackup
        If cBack.BackupToZip(cFilenames, BackupFile) Then
            cLog.LogEvent("Backup to " & BackupFile & " complete")
            BackupProject = True
            ' The path is recorded only when the zip succeeded.
            mvarLatestBackupFile = BackupFile
            Return True
        Else
            cLog.LogEvent("Backup to " & BackupFile & " failed")
            Return False
        End If
        Exit Function
HandleErrors:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod())
        Resume Next
    End Function

    ''' <summary>
    ''' Starts from an empty project and reads the three older data files from one folder. The
    ''' return value reflects only whether SaveAs to NewFile succeeded; the results of the
    ''' individual imports are not checked.
    ''' </summary>
    Public Function ImportSonar2(ByVal Path As String, ByVal NewFile As String) As Boolean
        Clear()

        ' The trailing separator lets the file-name constants be appended by plain concatenation.
        Path = cFile.AddSlashIfMissing(Path)
        cMarkets.ImportV2New(Path & FILE_MARKETS)
        cWorks.ImportV2New(Path & FILE_WORKS)
        cSubm.ImportV2New(Path & FILE_SUBS) 'This one needs to be last!
        MarkWorksSoldPublished()

        If cProject.SaveAs(NewFile) Then ImportSonar2 = True Else ImportSonar2 = False
    End Function

    Public Function SubIDUsed(ByVal IDCode As Long) As Boolean
        Return cSubm.SubIDUsed(IDCode)
    End Function

    ''' <summary>
    ''' Each submission marked as a sale or as published raises the matching flag on its work. Flags
    ''' are only ever set to True here, and submissions whose WorkID finds no work are skipped.
    ''' </summary>
    Private Sub MarkWorksSoldPublished()
        'Finds all subs containing a sale, or a
        'publication, then lets the relevant
        'work know so it can be shown with the
        'correct icon
        Dim CurSub As clsSub
        Dim Work As clsWork
        Dim WorkID As Integer

        For Each CurSub In cSubm
            If CurSub.Sale Or CurSub.Published Then
                WorkID = CurSub.WorkID
                Work = Works.WorkByID(WorkID)
                If Not Work Is Nothing Then
                    If CurSub.Sale Then Work.EverSold = True
                    If CurSub.Published Then Work.EverPublished = True
                End If
            End If
        Next
    End Sub

End Class
