' Stand-in for the maker's SJVars library: the Shared helper instances that Sonar3 reaches as
' cLog, cFile, cHtml, cSettings and the rest. Only the members that Sonar3 calls are here.
Imports System.IO

Namespace SJVars

    Public Class clsShared
        Public Shared cLog As New clsLog
        Public Shared cFile As New clsFile
        Public Shared cHtml As New clsHtml
        Public Shared cText As New clsText
        Public Shared cSettings As New clsSettings
        Public Shared cSubs As New clsGeneralSubs
        Public Shared cDelay As New clsDelay
        Public Shared cDateSubs As New clsDateSubs
        Public Shared cSpecialFolders As New clsSpecialFolders
        Public Shared cMenuSubs As New clsMenuSubs
        Public Shared cFileSel As New clsFileSel
        Public Shared cGetDate As New clsGetDate
        Public Shared cHelp As New clsHelp
        Public Shared cWWW As New clsWWW
        Public Shared cReg As New clsReg
        Public Shared cDecrypt As New clsDecrypt
        Public Shared App As New clsApp
    End Class

    ''' <summary>
    ''' Keeps a list of recent actions and writes them, with events, to the log file.
    ''' </summary>
    Public Class clsLog
        Private mvarFilename As String = ""
        Private Actions As New List(Of String)

        Public ReadOnly Property CurrentLogFilename() As String
            Get
                Return mvarFilename
            End Get
        End Property

        Public Sub OverrideLogFilename(ByVal Filename As String)
            mvarFilename = Filename
        End Sub

        Public Sub AddAction(ByVal Text As String)
            Actions.Add(Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & Text)
        End Sub

        Public Sub AddAction(ByVal Text1 As String, ByVal Text2 As String, ByVal Text3 As String)
            AddAction(Trim(Text1 & " " & Text2 & " " & Text3))
        End Sub

        ' Errors are written at once, so they survive a crash.
        Public Sub AddAction(ByVal E As ErrObject, ByVal Method As Reflection.MethodBase)
            AddAction("ERROR " & E.Number & " in " & MethodName(Method) & ": " & E.Description)
            WriteActionsToLog()
        End Sub

        Public Sub AddAction(ByVal Ex As Exception, ByVal Method As Reflection.MethodBase)
            AddAction("ERROR in " & MethodName(Method) & ": " & Ex.Message)
            WriteActionsToLog()
        End Sub

        ''' <summary>
        ''' Writes the event to the log at once; WithActions writes the pending actions first.
        ''' </summary>
        Public Sub LogEvent(ByVal Text As String, Optional ByVal WithActions As Boolean = False)
            If WithActions Then WriteActionsToLog()
            WriteLines(New String() {Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & Text})
        End Sub

        ''' <summary>
        ''' Actions are kept until a log file is set.
        ''' </summary>
        Public Sub WriteActionsToLog()
            If mvarFilename = "" Then Exit Sub
            If WriteLines(Actions.ToArray) Then Actions.Clear()
        End Sub

        Private Function WriteLines(ByVal Lines() As String) As Boolean
            If mvarFilename = "" Then Return False
            Try
                File.AppendAllLines(mvarFilename, Lines)
                Return True
            Catch
                Return False
            End Try
        End Function

        Private Function MethodName(ByVal Method As Reflection.MethodBase) As String
            If Method Is Nothing Then Return "?"
            Return Method.DeclaringType.Name & "." & Method.Name
        End Function
    End Class

    Public Class clsText
        Public Function JoinStrings(ByVal First As String, ByVal Second As String) As String
            Return First & Second
        End Function

        Public Function StringsEqual(ByVal First As String, ByVal Second As String) As Boolean
            Return String.Compare(First, Second, StringComparison.OrdinalIgnoreCase) = 0
        End Function
    End Class

    Public Class clsGeneralSubs
        Public Function AppVersion() As String
            Dim a As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
            If a Is Nothing Then Return ""
            Return a.GetName().Version.ToString
        End Function

        Public Sub BusyMouse()
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Sub NormalMouse()
            Cursor.Current = Cursors.Default
        End Sub
    End Class

    Public Class clsDelay
        Public Sub DoEvents()
            Application.DoEvents()
        End Sub

        Public Sub DoEventsForced()
            Application.DoEvents()
            Application.DoEvents()
        End Sub

        ''' <summary>
        ''' Waits while still letting the windows repaint.
        ''' </summary>
        Public Sub Sleep(ByVal Milliseconds As Integer)
            Dim EndAt As Date = Now.AddMilliseconds(Milliseconds)
            Do While Now < EndAt
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Sub
    End Class

    Public Class clsDateSubs
        ''' <summary>
        ''' The short date of the current culture, which DateValue reads back.
        ''' </summary>
        Public Function ShortFormatDate(ByVal D As Date) As String
            Return FormatDateTime(D, DateFormat.ShortDate)
        End Function
    End Class

    Public Class clsSpecialFolders
        Public ReadOnly Property MyDocsFolder() As String
            Get
                Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Get
        End Property
    End Class

    Public Class clsMenuSubs
        Public Sub EnableDropdownItems(ByVal Menu As ToolStripMenuItem)
            SetDropdownItems(Menu, True)
        End Sub

        Public Sub DisableDropdownItems(ByVal Menu As ToolStripMenuItem)
            SetDropdownItems(Menu, False)
        End Sub

        Private Sub SetDropdownItems(ByVal Menu As ToolStripMenuItem, ByVal Enabled As Boolean)
            For Each Item As ToolStripItem In Menu.DropDownItems
                Item.Enabled = Enabled
            Next
        End Sub
    End Class

    Public Class clsHelp
        Public Sub ShowHelpFile(ByVal Folder As String, ByVal Filename As String)
            clsShared.cFile.RunFile(Path.Combine(Folder, Filename))
        End Sub
    End Class

    ''' <summary>
    ''' Web links. The update links are built from the UpdateURL setting, so a run can point them
    ''' at a folder or a server on this machine.
    ''' </summary>
    Public Class clsWWW
        Public Const DefaultUpdateURL As String = "http://www.bluefinapps.example"

        Public Sub WebSiteVisit(ByVal Handle As Integer, ByVal URL As String)
            clsShared.cFile.RunFile(URL)
        End Sub

        Public Function GenVersionLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return GenLink(ProgName, Beta, "Version.txt")
        End Function

        Public Function GenDetailsLink(ByVal ProgName As String, ByVal Beta As Boolean) As String
            Return GenLink(ProgName, Beta, "Details.txt")
        End Function

        Private Function GenLink(ByVal ProgName As String, ByVal Beta As Boolean, ByVal Suffix As String) As String
            Dim Base As String = clsShared.cSettings.sGet("UpdateURL", DefaultUpdateURL).TrimEnd("/"c)
            Return Base & "/" & ProgName & IIf(Beta, "Beta", "") & Suffix
        End Function
    End Class

    ''' <summary>
    ''' The licence check: this build has no way to check a code, so it always refuses.
    ''' </summary>
    Public Class clsReg
        Public Function PassedReg(ByVal ProductCode As String, ByVal RegName As String, ByVal RegSerial As String) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Decodes nothing: the stored registration stays unread.
    ''' </summary>
    Public Class clsDecrypt
        Public Function DecryptWithUnwrapW(ByVal Text As String) As String
            Return ""
        End Function
    End Class

    Public Class clsApp
        Public ReadOnly Property Title() As String
            Get
                Dim a As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
                If a Is Nothing Then Return ""
                Return a.GetName().Name
            End Get
        End Property

        Public ReadOnly Property Path() As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory
            End Get
        End Property
    End Class

End Namespace
