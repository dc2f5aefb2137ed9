Imports System.Runtime.InteropServices

''' <summary>
''' Sonar3.exe run as a user runs it: started with a file, then its window closed.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensTheNamedFileAndClosingSavesEverything()
        ' Everything this test writes, the settings included, lives in a new folder.
        Dim Folder As String = NewTempFolder()
        ' Its own name, so its window's title is no other test's.
        Dim Filename As String = Path.Combine(Folder, "started.sonar3")
        NewProject(Folder)
        AddWork("Started")
        cProject.SaveAs(Filename)
        ' XDG_CONFIG_HOME is pointed at Folder/config below, and the log, backups and ini are then
        ' found here, so this is the settings folder the started program uses.
        Dim Settings As String = Path.Combine(Folder, "config", "Sonar3")
        Directory.CreateDirectory(Settings)
        ' The ini turns off the update check at start.
        File.WriteAllText(Path.Combine(Settings, "Sonar3.ini"), "NoAutoUpdateCheck=True" & vbLf)

        ' Both paths are quoted, so spaces in them survive as single arguments to mono.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sonar3.exe") & """ """ & Filename & """")
        ' Process.Start only applies the environment variables set below when UseShellExecute is
        ' False.
        Info.UseShellExecute = False
        Info.EnvironmentVariables("XDG_CONFIG_HOME") = Path.Combine(Folder, "config")
        Using Program As Process = Process.Start(Info)
            ' The title is built from the file name "started", so another test's window cannot
            ' match.
            Dim Window As IntPtr = X11.WaitForWindow("Sonar3 - started (Unregistered Version)", 60)
            Assert.NotEqual(IntPtr.Zero, Window)
            ' The file is emptied after the window appears. Finding the work title in it at the
            ' end therefore proves that closing wrote it.
            File.WriteAllText(Filename, "")
            ' A close asked for while the window is still starting may go unheard, so it is
            ' asked again, as a user clicks again.
            For i As Integer = 1 To 15
                X11.AskToClose(Window)
                If Program.WaitForExit(2000) Then Exit For
            Next
            If Not Program.HasExited Then Program.Kill()
            ' A process that had to be killed fails here, as does one that exits with an error.
            Assert.Equal(0, Program.ExitCode)
        End Using

        Dim Log As String = File.ReadAllText(Path.Combine(Settings, "log.txt"))
        Assert.Contains("Attempting to load project file " & Filename, Log)
        Assert.Contains("Loading Complete", Log)
        ' Exactly one automatic backup zip named after this project.
        Assert.Single(Directory.GetFiles(Path.Combine(Settings, "Autobackups"), "* Automatic backup of started.zip"))
        Dim Ini As String = File.ReadAllText(Path.Combine(Settings, "Sonar3.ini"))
        Assert.Contains("MostRecentFile=" & Filename, Ini)
        Assert.Contains("MainCol0=", Ini)
        Assert.Contains("<Title>Started</Title>", File.ReadAllText(Filename))
    End Sub

    ''' <summary>
    ''' Finds a top-level window by its title and asks it to close, as a window manager does.
    ''' </summary>
    Private Class X11
        <DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal Name As IntPtr) As IntPtr
        End Function
        <DllImport("libX11")> Private Shared Function XDefaultRootWindow(ByVal Display As IntPtr) As IntPtr
        End Function
        <DllImport("libX11")> Private Shared Function XQueryTree(ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Root As IntPtr, ByRef Parent As IntPtr, ByRef Children As IntPtr, ByRef Count As Integer) As Integer
        End Function
        <DllImport("libX11")> Private Shared Function XFetchName(ByVal Display As IntPtr, ByVal Window As IntPtr, ByRef Name As IntPtr) As Integer
        End Function
        <DllImport("libX11")> Private Shared Function XInternAtom(ByVal Display As IntPtr, ByVal Name As String, ByVal OnlyIfExists As Boolean) As IntPtr
        End Function
        <DllImport("libX11")> Private Shared Function XSendEvent(ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Propagate As Boolean, ByVal Mask As IntPtr, ByVal XEvent() As Byte) As Integer
        End Function
        <DllImport("libX11")> Private Shared Function XFlush(ByVal Display As IntPtr) As Integer
        End Function
        <DllImport("libX11")> Private Shared Function XCloseDisplay(ByVal Display As IntPtr) As Integer
        End Function

        ''' <summary>
        ''' The search uses its own display connection, closed in Finally whether or not the window
        ''' is found. It tries four times per second for the given number of seconds, and returns
        ''' IntPtr.Zero if the window never appears.
        ''' </summary>
        Public Shared Function WaitForWindow(ByVal Title As String, ByVal Seconds As Integer) As IntPtr
            Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
            Try
                For i As Integer = 1 To Seconds * 4
                    Dim Found As IntPtr = Find(Display, XDefaultRootWindow(Display), Title)
                    If Found <> IntPtr.Zero Then Return Found
                    Threading.Thread.Sleep(250)
                Next
                Return IntPtr.Zero
            Finally
                XCloseDisplay(Display)
            End Try
        End Function

        ''' <summary>
        ''' A depth-first search from the given window down through its children, by exact title.
        ''' XFetchName returns non-zero only when the window has a name.
        ''' </summary>
        Private Shared Function Find(ByVal Display As IntPtr, ByVal Window As IntPtr, ByVal Title As String) As IntPtr
            Dim Name As IntPtr
            If XFetchName(Display, Window, Name) <> 0 AndAlso Marshal.PtrToStringAnsi(Name) = Title Then Return Window
            Dim Root, Parent, Children As IntPtr
            Dim Count As Integer
            If XQueryTree(Display, Window, Root, Parent, Children, Count) = 0 Then Return IntPtr.Zero
            For i As Integer = 0 To Count - 1
                ' Children is an array of window IDs, each the size of a pointer.
                Dim Found As IntPtr = Find(Display, Marshal.ReadIntPtr(Children, i * IntPtr.Size), Title)
                If Found <> IntPtr.Zero Then Return Found
            Next
            Return IntPtr.Zero
        End Function

        ''' <summary>
        ''' Sends the WM_DELETE_WINDOW client message (an XClientMessageEvent, 64-bit layout).
        ''' </summary>
        Public Shared Sub AskToClose(ByVal Window As IntPtr)
            ' The 192 bytes are zero-filled. Fields are set at their 64-bit offsets: type at 0,
            ' send_event set to true at 16, display at 24, window at 32, message_type WM_PROTOCOLS
            ' at 40, format 32 at 48, and the WM_DELETE_WINDOW atom as the first data long at 56.
            Dim Display As IntPtr = XOpenDisplay(IntPtr.Zero)
            Dim XEvent(191) As Byte
            BitConverter.GetBytes(33).CopyTo(XEvent, 0)
            BitConverter.GetBytes(1).CopyTo(XEvent, 16)
            BitConverter.GetBytes(Display.ToInt64).CopyTo(XEvent, 24)
            BitConverter.GetBytes(Window.ToInt64).CopyTo(XEvent, 32)
            BitConverter.GetBytes(XInternAtom(Display, "WM_PROTOCOLS", False).ToInt64).CopyTo(XEvent, 40)
            BitConverter.GetBytes(32).CopyTo(XEvent, 48)
            BitConverter.GetBytes(XInternAtom(Display, "WM_DELETE_WINDOW", False).ToInt64).CopyTo(XEvent, 56)
            ' An event mask of zero with no propagation delivers the event to the client that
            ' created the window, which is the program under test.
            XSendEvent(Display, Window, False, IntPtr.Zero, XEvent)
            ' XFlush pushes the event out before the connection is closed.
            XFlush(Display)
            XCloseDisplay(Display)
        End Sub
    End Class

End Class
